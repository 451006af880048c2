Imports System.Data
Imports OleDb

''' <summary>
''' Legacy Access helper. All state is Shared, so one path and one cached connection serve the
''' whole application domain.
''' </summary>
<Obsolete("Use a BaseDatabase instead")> _
Public Class Database

#Region " Public Properties "

    Private Shared _DBConn As OleDbConnection
    Private Shared _DatabasePath As String = ""

    Public Shared Property DatabasePath() As String
        Get
            ' Reading an unset path throws, so every member that builds a connection string
            ' fails before any connection exists.
            If _DatabasePath = "" Then Throw New Exception("The database path has not been set")
            Return _DatabasePath
        End Get
        Set(ByVal Value As String)
            _DatabasePath = Value
        End Set
    End Property

    Public Shared Function GetConnection() As OleDbConnection
        ' Each call returns a new, already opened connection, separate from the shared DBConn.
        ' The caller must close it.
        Dim myDBConn As OleDbConnection = New OleDbConnection(ConnectionString)
        myDBConn.Open()
        Return myDBConn
    End Function

    Private Shared ReadOnly Property ConnectionString() As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabasePath
        End Get
    End Property

    Public Shared Property DBConn() As OleDbConnection
        Get
            ' Created lazily from the path current at first read. A later change to
            ' DatabasePath is not picked up unless DBConn is set to Nothing.
            If _DBConn Is Nothing Then
                Try
                    _DBConn = New OleDbConnection(ConnectionString)
                Catch ex As Exception
                    Throw New Exception("Could not connect to database: " & ex.Message)
                End Try
            End If
            Return _DBConn
        End Get
        Set(ByVal Value As OleDbConnection)
            _DBConn = Value
        End Set
    End Property

#End Region

#Region " OpenConnection(), CloseConnection() methods "

    Public Shared Sub OpenConnection()
        Try
            ' Open errors are ignored; they surface on the first command run against the
            ' connection.
            If DBConn.State <> ConnectionState.Open Then DBConn.Open()
        Catch
        End Try
    End Sub

    Public Shared Sub CloseConnection()
        Try
            DBConn.Close()
        Catch
        End Try
    End Sub

#End Region

#Region "Public GetDT, GetDR methods"

    Public Shared Function GetDT(ByVal Conn As OleDbConnection, ByVal SQL As String) As DataTable
        Dim Cmd As OleDbCommand
        Dim DA As OleDbDataAdapter
        Dim DT As New DataTable
        Try
            Cmd = New OleDbCommand(SQL, Conn)
            DA = New OleDbDataAdapter(Cmd)
            DA.Fill(DT)
            Return DT
        Catch ex As Exception
            ' On any failure the error and the SQL are traced, and Nothing is returned instead
            ' of a table.
            Trace.WriteLine(ex.ToString & " (" & SQL & ")")
        End Try
        Return Nothing
    End Function

    Public Shared Function GetDR(ByVal Conn As OleDbConnection, ByVal SQL As String) As OleDbDataReader
        Dim Cmd As OleDbCommand
        Cmd = New OleDbCommand(SQL, Conn)
        ' Conn must already be open; the caller owns the reader and must close it.
        Return Cmd.ExecuteReader()
    End Function

#End Region

#Region "Public GetScalar method"

    Public Shared Function GetScalar(ByVal Conn As OleDbConnection, ByVal SQL As String) As Integer
        Dim Cmd As OleDbCommand
        Cmd = New OleDbCommand(SQL, Conn)
        Dim o As Object = Cmd.ExecuteScalar()
        ' CInt returns 0 for Nothing and throws for a DBNull result.
        Return CInt(o)
    End Function

#End Region

#Region " Public RunSQL method "

    Public Shared Sub RunSQL(ByVal DBConn As OleDbConnection, ByVal SQL As String)
        Dim Cmd As OleDbCommand = Nothing
        Try
            Cmd = New OleDbCommand(SQL, DBConn)
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            Cmd.Dispose()
        End Try
    End Sub

    Public Shared Function RunSQL(ByVal DBConn As OleDbConnection, ByVal DBU As DBUpdater) As Integer
        Dim Cmd As OleDbCommand = Nothing
        Try
            Dim SQL As String
            ' An empty WhereClause selects an insert; any other value selects an update.
            If DBU.WhereClause = "" Then
                SQL = DBU.InsertSQL()
            Else
                SQL = DBU.UpdateSQL()
            End If
            Cmd = New OleDbCommand(SQL, DBConn)
            Cmd.ExecuteNonQuery()
            If DBU.PrimaryKeyName <> "" Then
                ' The returned value is the highest key in the table, read by a separate query
                ' after the statement runs.
                SQL = "select max(" & DBU.PrimaryKeyName & ") from " & DBU.TableName
                Cmd = New OleDbCommand(SQL, DBConn)
                Return CType(Cmd.ExecuteScalar(), Integer)
            End If
        Catch ex As Exception
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            Cmd.Dispose()
        End Try
        ' Returned only when no primary key name is set.
        Return 0
    End Function

#End Region

End Class
