' Stand-in for the Access/Jet OLE DB provider (System.Data.OleDb) over SQLite, because Mono has no
' working OleDb. A .bbd file is an SQLite database; Mono.Data.Sqlite does the work.
Namespace OleDb

    ''' <summary>The schema rowsets that GetOleDbSchemaTable answers (the real OLE DB GUIDs).</summary>
    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Indexes As New Guid("c8b5221e-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Views As New Guid("c8b5222c-5cf3-11ce-ade5-00aa0044773d")
    End Class

    ''' <summary>
    ''' A Jet connection string opened as an SQLite file. Only Data Source counts; Provider, the
    ''' workgroup file, user and password are ignored. Each instance has its own SQLite handle, so
    ''' two connections to one file can be used from two threads.
    ''' </summary>
    Public Class OleDbConnection
        Inherits DbConnection

        Friend ReadOnly Sqlite As New SqliteConnection()
        Private _ConnectionString As String = ""

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetStr))
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal value As String)
                _ConnectionString = value
                Dim Jet As New DbConnectionStringBuilder() With {.ConnectionString = value}
                Dim File As Object = Nothing
                If Not Jet.TryGetValue("Data Source", File) Then Return
                ' Windows paths from settings: SQLite opens the file natively, where MONO_IOMAP does not reach.
                File = CStr(File).Replace("\"c, IO.Path.DirectorySeparatorChar)
                Sqlite.ConnectionString = New SqliteConnectionStringBuilder() With {.DataSource = CStr(File)}.ToString()
            End Set
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        Public Overrides Sub Open()
            Sqlite.Open()
        End Sub

        Public Overrides Sub Close()
            Sqlite.Close()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Sqlite.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Sqlite.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Sqlite.ServerVersion
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        ''' <summary>
        ''' Indexes: TABLE_NAME, INDEX_NAME, PRIMARY_KEY, with each table's key as the index
        ''' "PrimaryKey" (Jet's name). Views: TABLE_NAME, VIEW_DEFINITION (the text after AS).
        ''' Tables: TABLE_NAME, TABLE_TYPE. Restrictions are ignored.
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            Dim Result As New DataTable()
            Dim SQL As String
            If schema = OleDbSchemaGuid.Indexes Then
                Result.Columns.Add("TABLE_NAME", GetType(String))
                Result.Columns.Add("INDEX_NAME", GetType(String))
                Result.Columns.Add("PRIMARY_KEY", GetType(Boolean))
                SQL = "select m.name as TABLE_NAME, 'PrimaryKey' as INDEX_NAME, 1 as PRIMARY_KEY from sqlite_master m " &
                      "where m.type='table' and exists (select 1 from pragma_table_info(m.name) where pk>0) " &
                      "union all select tbl_name, name, 0 from sqlite_master where type='index' and sql is not null"
            ElseIf schema = OleDbSchemaGuid.Views Then
                Result.Columns.Add("TABLE_NAME", GetType(String))
                Result.Columns.Add("VIEW_DEFINITION", GetType(String))
                SQL = "select name as TABLE_NAME, sql as VIEW_DEFINITION from sqlite_master where type='view'"
            ElseIf schema = OleDbSchemaGuid.Tables Then
                Result.Columns.Add("TABLE_NAME", GetType(String))
                Result.Columns.Add("TABLE_TYPE", GetType(String))
                SQL = "select name as TABLE_NAME, upper(type) as TABLE_TYPE from sqlite_master " &
                      "where type in ('table','view') and name not like 'sqlite!_%' escape '!'"
            Else
                Throw New NotSupportedException("Schema rowset " & schema.ToString() & " is not supported by the OleDb stand-in")
            End If
            Using Adapter As New SqliteDataAdapter(New SqliteCommand(SQL, Sqlite))
                Adapter.Fill(Result)
            End Using
            If schema = OleDbSchemaGuid.Views Then
                For Each Row As DataRow In Result.Rows
                    Row("VIEW_DEFINITION") = AccessSql.ViewBody(CStr(Row("VIEW_DEFINITION")))
                Next
            End If
            Return Result
        End Function

    End Class

End Namespace
