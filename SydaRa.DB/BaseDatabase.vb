' Defines the shared base for database providers. Subclasses supply the connection, commands,
' queries, schema lookups and SQL formatting, while this class adds connection opening, closing
' and disposal on top of the overridable DBConn function. OpenConnection, CloseConnection and
' Dispose all go through DBConn, but State reads the _DBConn field directly, so it reports Closed
' until a subclass assigns that field. Shared factory methods use reflection over the assembly
' that holds BaseDatabase to build one provider by type name or to list one instance of each
' concrete subclass.
Imports OleDb
Imports System.Data.SqlClient
Imports System.Data
Imports System.Reflection
Imports SydaRa
Imports SydaRa.DB.DBInspector
Imports SydaRa.DB.DBInspector.DBEntities

Public MustInherit Class BaseDatabase
    Implements IDisposable

    ''' <summary>
    ''' Only State reads this field here; when it is Nothing, State returns Closed without calling
    ''' DBConn.
    ''' </summary>
    Protected _DBConn As IDbConnection
    Public ConnectionString As String
    Public CommandTimeout As Integer = 30
    ''' <summary>
    ''' When True, OpenConnection swallows any failure to open, so the caller goes on with a
    ''' connection that may still be closed.
    ''' </summary>
    Public AllowEmptyConnectionString As Boolean = False

    Public MustOverride Sub RunSQL(ByVal SQL As String)
    Public MustOverride ReadOnly Property Description() As String
    Public MustOverride Function db_GetCreateTableSql(ByVal TableName As String, ByVal Columns As ArrayList) As String
    Public MustOverride Function GetScalar(ByVal SQL As String) As Object
    Public MustOverride Function DBConn() As IDbConnection
    Public MustOverride Function GetCmd(ByVal SQL As String) As IDbCommand
    Public MustOverride Function GetDT(ByVal SQL As String, Optional ByVal FillSchema As Boolean = False) As DataTable
    Public MustOverride Function GetDS(ByVal SQL As String) As DataSet
    Public MustOverride Function GetDR(ByVal SQL As String) As IDataReader

    Public MustOverride Function db_GetPrimaryKeys(Optional ByVal TableNameFieldName As String = "table_name", Optional ByVal IndexNameFieldName As String = "index_name", Optional ByVal PrimaryKeyFieldName As String = "primary_key") As DataTable
    Public MustOverride Function db_GetTables() As DataTable
    Public MustOverride Function db_GetIndexes(ByVal TableName As String) As DataTable
    Public MustOverride Function db_GetStoredProcedures(Optional ByVal IgnoreSystemObjects As Boolean = True) As DataTable
    Public MustOverride Function db_GetFunctions() As DataTable
    Public MustOverride Function db_GetViews() As DataTable
    Public MustOverride Function db_GetTriggers() As DataTable
    Public MustOverride Function db_GetColumns(ByVal TableName As String, Optional ByVal OwnerName As String = "", Optional ByVal Columns As String = "") As ArrayList

    ' Formatting methods
    Public MustOverride Function FormatTableName(ByVal TableName As String, Optional ByVal OwnerName As String = "") As String
    Public MustOverride Function FormatColumnName(ByVal ColumnName As String) As String
    Public MustOverride Function FormatFieldValue(ByVal FieldValue As String, ByVal FieldType As ColumnTypes) As String

#Region "Generic Methods"

    Public Sub OpenConnection()
        Try
            ' The connection is opened only when it is not already Open, since ADO.NET connections
            ' throw if Open is called twice. Any other failure is rethrown with the provider's
            ' message unless AllowEmptyConnectionString is set.
            If DBConn.State <> ConnectionState.Open Then
                DBConn.Open()
            End If
        Catch ex As Exception
            If Not AllowEmptyConnectionString Then
                Throw New Exception("The database connection could not be opened: " & ex.Message)
            End If
        End Try
    End Sub

    Public ReadOnly Property State() As ConnectionState
        Get
            If _DBConn Is Nothing Then Return ConnectionState.Closed
            Return _DBConn.State
        End Get
    End Property

    Public Sub CloseConnection()
        Try
            ' Any exception from Close is discarded, so this call never throws from closing.
            DBConn.Close()
        Catch
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is closed first if needed, and then the connection returned by DBConn is
        ' disposed.
        If DBConn.State <> ConnectionState.Closed Then
            CloseConnection()
        End If
        DBConn.Dispose()
    End Sub

#End Region

#Region " Provider-Specific methods & classes "

    ' DBMS Types
    Public Shared Function GetAvailableTypes() As List(Of BaseDatabase)
        Dim list As New List(Of BaseDatabase)
        Dim asm As Assembly = Assembly.GetAssembly(GetType(BaseDatabase))
        Dim myType As Type
        For Each myType In asm.GetTypes()
            ' Only non-abstract subclasses are instantiated, so intermediate abstract providers
            ' are left out of the list.
            If ((myType.IsSubclassOf(GetType(BaseDatabase))) And (Not myType.IsAbstract)) Then
                Try
                    ' The type name is matched without regard to case, and no constructor
                    ' arguments are passed. A type that fails to construct is written to Trace and
                    ' skipped, so the rest of the list is still built.
                    Dim BaseDB As BaseDatabase = asm.CreateInstance(myType.FullName, True, BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing)
                    list.Add(BaseDB)
                Catch ex As Exception
                    Trace.WriteLine("Database type '" & myType.FullName & "' could not be reflected (" & ex.Message & ")", "info")
                End Try
            End If
        Next myType
        Return list
    End Function

#End Region

    Public Shared Function CreateInstance(ByVal TypeName As String) As BaseDatabase
        Dim ret As BaseDatabase = Nothing
        Dim asm As Assembly = Assembly.GetAssembly(GetType(BaseDatabase))
        Try
            ' Assembly.CreateInstance returns Nothing when no type of this name exists in the
            ' assembly. An exception raised while constructing the type is replaced by the message
            ' below.
            ret = asm.CreateInstance(TypeName, True, BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing)
        Catch ex As Exception
            Throw New Exception("There is no database connection of type '" & TypeName & "'")
        End Try
        Return ret
    End Function

End Class
