Namespace Forms
    ''' <summary>
    ''' Checks on the components the application needs.
    ''' </summary>
    Public Module Library
        ''' <summary>
        ''' True if the data engine can be loaded. The program's OleDb classes (the OleDb assembly
        ''' beside the exe) stand in for MDAC, so their presence is what is checked.
        ''' </summary>
        Public Function MDACInstalled() As Boolean
            Return Type.GetType("OleDb.OleDbConnection, OleDb", False) IsNot Nothing
        End Function
    End Module
End Namespace
