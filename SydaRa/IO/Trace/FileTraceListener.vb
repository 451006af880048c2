Imports System.IO

Namespace IO.Trace
    ''' <summary>
    ''' Writes trace output to a log file that starts with a header line. LogFull is raised once
    ''' when the file reaches MaxSize bytes, and again only after ClearLog.
    ''' </summary>
    Public Class FileTraceListener
        Inherits System.Diagnostics.TraceListener

        Public Event LogFull()
        Public ReadOnly FileName As String
        Private ReadOnly Header As String
        Private ReadOnly MaxSize As Integer
        Private Full As Boolean = False

        Public Sub New(ByVal FileName As String, ByVal Header As String, ByVal MaxSize As Integer)
            Me.FileName = FileName
            Me.Header = Header
            Me.MaxSize = MaxSize
            If Not File.Exists(FileName) OrElse New FileInfo(FileName).Length = 0 Then ClearLog()
        End Sub

        Public Overrides Sub Write(ByVal Message As String)
            Dim Size As Long
            SyncLock Me
                File.AppendAllText(FileName, Message)
                Size = New FileInfo(FileName).Length
            End SyncLock
            If Size >= MaxSize AndAlso Not Full Then
                Full = True
                RaiseEvent LogFull()
            End If
        End Sub

        Public Overrides Sub WriteLine(ByVal Message As String)
            Write(Message & Environment.NewLine)
        End Sub

        ''' <summary>Empties the log, leaving only its header.</summary>
        Public Sub ClearLog()
            SyncLock Me
                File.WriteAllText(FileName, Header & Environment.NewLine)
                Full = False
            End SyncLock
        End Sub
    End Class
End Namespace
