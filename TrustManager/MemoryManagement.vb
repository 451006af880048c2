''' <summary>Gives back the memory a closed window held.</summary>
Public Class MemoryManagement
    Public Shared Sub FlushMemory()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        GC.Collect()
    End Sub
End Class
