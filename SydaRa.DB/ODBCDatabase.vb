' Two ODBC-backed implementations of BaseDatabase: MySql builds a MySQL driver connection string
' from its parts, and ODBCDatabase takes either a full connection string or a DSN with
' credentials. Each class creates its OdbcConnection lazily in DBConn and caches it in the
' inherited _DBConn. Every query helper builds an OdbcCommand on that connection and applies the
' inherited CommandTimeout. The Format* methods turn names and values into SQL text, which callers
' splice into statements for GetDT, RunSQL and the other helpers. ODBCDatabase.db_GetColumns
' describes a table by running one query twice, through GetDT with schema and through GetDR for
' driver type names, and merges both into Column objects.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports SydaRa.DB.DBInspector.DBEntities
Public Class MySql
    Inherits BaseDatabase

    Private Server As String
    Private DatabaseName As String
    Private Port As String
    Private UserName As String
    Private Password As String

    Public Sub New()
        ' Default constructor
    End Sub

    ''' <summary>
    ''' Builds the connection string from the parameters, which shadow the private fields of the
    ''' same names. With Port "" the PORT segment is left out, giving "DRIVER={MySQL ODBC 3.51
    ''' Driver};SERVER=db1;DATABASE=...". Values are concatenated unescaped, so a semicolon inside
    ''' any part would split the string into extra keywords.
    ''' </summary>
    Public Sub New(ByVal Server As String, ByVal DatabaseName As String, ByVal Port As String, ByVal UserName As String, ByVal Password As String)
        ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver};SERVER=" & Server & ";"
        If Port <> "" Then ConnectionString &= "PORT=" & Port & ";"
        ConnectionString = ConnectionString & "DATABASE=" & DatabaseName & ";USER=" & UserName & ";PASSWORD=" & Password & ";OPTION=3;"
    End Sub

    ''' <summary>
    ''' Creates the connection once and returns the same instance on every later call. It is not
    ''' opened here, so the wrapped exception can only come from the OdbcConnection constructor
    ''' rejecting the connection string, not from reaching the server. Only the original message
    ''' survives in the new Exception.
    ''' </summary>
    Public Overrides Function DBConn() As IDbConnection
        If _DBConn Is Nothing Then
            Try
                _DBConn = New OdbcConnection(ConnectionString)
            Catch ex As Exception
                Throw New Exception("Could not connect to database: " & ex.Message)
            End Try
        End If
        Return _DBConn
    End Function


    ''' <summary>
    ''' Runs no query and returns an empty table holding only the column layout (name, text,
    ''' length).
    ''' </summary>
    Public Overrides Function db_GetStoredProcedures(Optional ByVal IgnoreSystemObjects As Boolean = True) As System.Data.DataTable
        Dim dt As New DataTable
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("text", GetType(String))
        dt.Columns.Add("length", GetType(Long))
        Return dt
    End Function

    Public Overrides Function db_GetFunctions() As System.Data.DataTable
        Dim dt As New DataTable
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("text", GetType(String))
        dt.Columns.Add("length", GetType(Long))
        Return dt
    End Function

    Public Overrides Function db_GetTriggers() As System.Data.DataTable
        Dim dt As New DataTable
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("text", GetType(String))
        dt.Columns.Add("length", GetType(Long))
        Return dt
    End Function

    ''' <summary>
    ''' The table is created empty, so the loop body has no rows to visit and the method returns
    ''' just the three-column layout.
    ''' </summary>
    Public Overrides Function db_GetViews() As System.Data.DataTable
        Dim dt As New DataTable
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("view_definition", GetType(String))
        dt.Columns.Add("length", GetType(Long))
        For Each Row As DataRow In dt.Rows
            Row("text") = "create view [" & CType(Row("name"), String) & "] as " & CType(Row("text"), String)
            Row("length") = CType(Row("text"), String).Length
        Next
        Return dt
    End Function

    ''' <summary>
    ''' With FillSchema set, the adapter first loads key, length, identity and nullability metadata,
    ''' so dt.PrimaryKey and column MaxLength are populated before the rows are filled.
    ''' </summary>
    Public Overrides Function GetDT(ByVal SQL As String, Optional ByVal FillSchema As Boolean = False) As DataTable
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        Dim adapter As OdbcDataAdapter
        Dim dt As New DataTable
        adapter = New OdbcDataAdapter(cmd)
        If FillSchema Then adapter.FillSchema(dt, SchemaType.Mapped)
        adapter.Fill(dt)
        Return dt
    End Function


    ''' <summary>
    ''' DataAdapter.Fill adds one table per result set returned by the statement, named Table,
    ''' Table1 and so on.
    ''' </summary>
    Public Overrides Function GetDS(ByVal SQL As String) As DataSet
        Dim cmd As OdbcCommand = GetCmd(SQL)
        cmd.CommandTimeout = CommandTimeout
        Dim ds As New DataSet
        Dim da As New OdbcDataAdapter(cmd)
        da.Fill(ds)
        Return ds
    End Function


    ''' <summary>
    ''' Like the other catalog methods here, returns an empty table whose three column names come
    ''' from the parameters, so callers can keep their own field names.
    ''' </summary>
    Public Overrides Function db_GetPrimaryKeys(Optional ByVal TableNameFieldName As String = "table_name", Optional ByVal IndexNameFieldName As String = "index_name", Optional ByVal PrimaryKeyFieldName As String = "primary_key") As System.Data.DataTable
        Dim dt As New DataTable
        dt.Columns.Add(TableNameFieldName, GetType(String))
        dt.Columns.Add(IndexNameFieldName, GetType(String))
        dt.Columns.Add(PrimaryKeyFieldName, GetType(String))
        Return dt
    End Function

    Public Overrides Function db_GetIndexes(ByVal Tablename As String) As System.Data.DataTable
        Dim dt As New DataTable
        dt.Columns.Add("table_name", GetType(String))
        dt.Columns.Add("index_name", GetType(String))
        dt.Columns.Add("column_names", GetType(String))
        dt.Columns.Add("IsClustered", GetType(Boolean))
        dt.Columns.Add("IsNonClustered", GetType(Boolean))
        dt.Columns.Add("IsUnique", GetType(Boolean))
        dt.Columns.Add("IgnoreDuplicateKeys", GetType(Boolean))
        Return dt
    End Function


    Public Overrides Function db_GetTables() As DataTable
        ' Reads the MSysObjects catalog, keeps only rows with type=1, and drops names whose first
        ' four characters are "MSys". Owner names are returned as empty strings.
        Dim SQL As String = "select '' as ownername, Name as tablename from MSysObjects where type=1 and Mid([name],1,4)<>""MSys"""
        Return GetDT(SQL)
    End Function

    Public Overrides Function GetCmd(ByVal SQL As String) As IDbCommand
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        Return cmd
    End Function

    ''' <summary>
    ''' The reader is returned open and the command is not disposed, so the caller owns the reader
    ''' and must close it.
    ''' </summary>
    Public Overrides Function GetDR(ByVal SQL As String) As IDataReader
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        Return cmd.ExecuteReader
    End Function

    Public Overrides Function GetScalar(ByVal SQL As String) As Object
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        Return cmd.ExecuteScalar
    End Function

    ''' <summary>
    ''' Any failure, including one from DBConn, is rethrown as a plain Exception prefixed "Could not
    ''' query database: ". The command is disposed in both outcomes.
    ''' </summary>
    Public Overrides Sub RunSQL(ByVal SQL As String)
        Dim cmd As OdbcCommand
        Try
            cmd = New OdbcCommand(SQL, DBConn)
            cmd.CommandTimeout = CommandTimeout
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the supplied SQL statement against the database.
    ''' </summary>
    ''' <param name="DBU">Updater object containing database action to perform.</param>
    ''' <returns>The primary key of the record inserted.</returns>
    Public Overloads Function RunSQL(ByVal DBU As DBUpdater) As Integer
        Dim cmd As OdbcCommand
        Dim lPrimaryKey As Integer
        Try
            Dim SQL As String
            ' An empty WhereClause selects the insert statement, and any other value selects the
            ' update statement.
            If DBU.WhereClause = "" Then
                SQL = DBU.InsertSQL
            Else
                SQL = DBU.UpdateSQL
            End If
            cmd = New OdbcCommand(SQL, DBConn)
            cmd.CommandTimeout = CommandTimeout
            cmd.ExecuteNonQuery()

            ' The key lookup happens only after an insert with a named primary key. For an update,
            ' or an insert without PrimaryKeyName, the method returns 0, the default value of
            ' lPrimaryKey.
            If DBU.PrimaryKeyName <> "" AndAlso DBU.WhereClause = "" Then
                ' The returned key is the one that this connection's insert generated.
                SQL = "select LAST_INSERT_ID()"
                cmd.Dispose()
                cmd = New OdbcCommand(SQL, DBConn)
                cmd.CommandTimeout = CommandTimeout
                ' ExecuteScalar returns an Object that is implicitly converted to Integer on
                ' assignment, so a key beyond the Integer range would fail here and surface as the
                ' wrapped exception.
                lPrimaryKey = cmd.ExecuteScalar()
            End If
        Catch ex As Exception
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try
        Return lPrimaryKey
    End Function

    ''' <summary>
    ''' Strips existing brackets before adding them again, so both "Name" and "[Name]" become
    ''' "[Name]" rather than "[[Name]]".
    ''' </summary>
    Public Overrides Function FormatColumnName(ByVal ColumnName As String) As String
        ColumnName = ColumnName.TrimStart("[").TrimEnd("]")
        Return "[" & ColumnName & "]"
    End Function

    ''' <summary>
    ''' Escaping happens before the type check, so it applies to every branch. For a varchar value
    ''' a\b'c, backslashes are doubled and single quotes doubled, giving 'a\\b''c'. Numeric, binary
    ''' and unknown types return the escaped text without quotes.
    ''' </summary>
    Public Overrides Function FormatFieldValue(ByVal FieldValue As String, ByVal FieldType As DBInspector.DBEntities.ColumnTypes) As String
        FieldValue = FieldValue.Replace("\", "\\").Replace("'", "''")
        Select Case FieldType
            Case DBInspector.DBEntities.ColumnTypes.varchar : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.ntext : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.nvarchar : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.text : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.char : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.nchar : Return "'" & FieldValue & "'"

            Case DBInspector.DBEntities.ColumnTypes.smalldatetime
                Return "'" & FieldValue & "'"

            Case DBInspector.DBEntities.ColumnTypes.datetime
                Return "'" & FieldValue & "'"

            Case DBInspector.DBEntities.ColumnTypes.real
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.decimal
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.image
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.bigint
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.bit
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.int
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.smallint
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.timestamp
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.float
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.sql_variant
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.tinyint
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.uniqueidentifier
                Return "'" & FieldValue & "'"

            Case DBInspector.DBEntities.ColumnTypes.varbinary
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.binary
                Return FieldValue

            Case Else : Return FieldValue
        End Select
    End Function

    ''' <summary>
    ''' Example: ("Orders", "dbo") gives "[dbo].[Orders]". With OwnerName "" only "[Orders]" is
    ''' returned.
    ''' </summary>
    Public Overrides Function FormatTableName(ByVal TableName As String, Optional ByVal OwnerName As String = "") As String
        Dim retVal As String = "[" & TableName.TrimStart("[").TrimEnd("]") & "]"
        If OwnerName <> "" Then
            retVal = "[" & OwnerName.TrimStart("[").TrimEnd("]") & "]." & retVal
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Formats the table name but returns an empty list without querying the table.
    ''' </summary>
    Public Overrides Function db_GetColumns(ByVal TableName As String, Optional ByVal OwnerName As String = "", Optional ByVal Columns As String = "") As System.Collections.ArrayList
        Dim FormattedTableName As String = FormatTableName(TableName, OwnerName)
        Return New System.Collections.ArrayList
    End Function


    Public Overrides Function db_GetCreateTableSql(ByVal TableName As String, ByVal Columns As System.Collections.ArrayList) As String

    End Function

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "MySQL"
        End Get
    End Property
End Class

Public Class ODBCDatabase
    Inherits BaseDatabase
    Public UserName As String
    Public Password As String
    Public DSN As String

    ''' <summary>
    ''' Uses the given string unchanged as the connection string.
    ''' </summary>
    Public Sub New(ConnString As String)
        ConnectionString = ConnString
    End Sub

    ''' <summary>
    ''' Example: ("Sales", "u", "p") gives "Dsn=Sales;Uid=u;Pwd=p". The public UserName, Password
    ''' and DSN fields are not set by this constructor.
    ''' </summary>
    Public Sub New(ByVal DSNName As String, ByVal UserName As String, ByVal Password As String)
        ConnectionString = "Dsn=" & DSNName & ";Uid=" & UserName & ";Pwd=" & Password
    End Sub
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Unlike MySql.RunSQL, driver exceptions propagate unwrapped here. The affected-row count is
    ''' read into i but not returned.
    ''' </summary>
    Public Overrides Sub RunSQL(SQL As String)
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        Dim i As Integer = cmd.ExecuteNonQuery()

    End Sub

    Public Overrides Function GetScalar(SQL As String) As Object
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        Dim o As Object = cmd.ExecuteScalar()
        Return o
    End Function

    ''' <summary>
    ''' The caller owns the open reader and must close it. The command stays undisposed.
    ''' </summary>
    Public Overrides Function GetDR(SQL As String) As IDataReader
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        Dim dr As OdbcDataReader = cmd.ExecuteReader()
        Return dr
    End Function

    Public Overrides Function GetDT(SQL As String, Optional FillSchema As Boolean = False) As DataTable
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        ' When FillSchema is set, the adapter loads keys, lengths, identity and nullability before
        ' the rows. Otherwise columns carry only the name and data type from the reader schema.
        If FillSchema Then
            Dim adapter As New OdbcDataAdapter(cmd)
            Dim schemaDt As New DataTable
            adapter.FillSchema(schemaDt, SchemaType.Mapped)
            adapter.Fill(schemaDt)
            cmd.Dispose()
            Return schemaDt
        End If
        ' Without FillSchema, the reader is copied through ConvertDataReaderToDataTable instead of
        ' an adapter. The resulting table has no primary key or length metadata.
        Dim dr As OdbcDataReader = cmd.ExecuteReader()
        Dim dt As DataTable = Nothing
        Try
            dt = ConvertDataReaderToDataTable(dr)
        Finally
            cmd.Dispose()
            ' The reader is closed here, after every row has been copied or when copying fails.
            dr.Close()
        End Try
        Return dt
    End Function

    Public Overrides Function GetDS(SQL As String) As DataSet
        Dim cmd As OdbcCommand = GetCmd(SQL)
        cmd.CommandTimeout = CommandTimeout
        Dim ds As New DataSet
        Dim da As New OdbcDataAdapter(cmd)
        da.Fill(ds)
        Return ds
    End Function

    Public Overrides Function GetCmd(SQL As String) As IDbCommand
        Dim cmd As New OdbcCommand(SQL, DBConn)
        cmd.CommandTimeout = CommandTimeout
        Return cmd
    End Function


    ''' <summary>
    ''' Creates one column per schema-table row from its ColumnName and DataType, then copies each
    ''' row by ordinal, so column order matches the reader's field order. An empty result yields a
    ''' table with columns and no rows. Two result columns with the same name would make Columns.Add
    ''' throw a DuplicateNameException.
    ''' </summary>
    Private Function ConvertDataReaderToDataTable(reader As IDataReader) As DataTable
        Dim schemaTable As DataTable = reader.GetSchemaTable()
        Dim resultTable As DataTable = New DataTable()
        Dim i As Integer = 0
        For i = 0 To schemaTable.Rows.Count - 1
            Dim schemaRow As DataRow = schemaTable.Rows(i)
            Dim columnName As String = CType(schemaRow("ColumnName"), String)
            ' Add the column definition to the data table
            Dim column As New DataColumn(columnName, CType(schemaRow("DataType"), Type))
            resultTable.Columns.Add(column)
        Next

        ' Fill the data table we just created
        While reader.Read()
            Dim newRow As DataRow = resultTable.NewRow()
            For i = 0 To reader.FieldCount - 1
                newRow(i) = reader.GetValue(i)
            Next
            resultTable.Rows.Add(newRow)
        End While

        Return resultTable
    End Function


    Public Overrides Function db_GetFunctions() As DataTable
        Throw New Exception("Not implemented")
    End Function

    Public Overrides Function db_GetIndexes(TableName As String) As DataTable
        Throw New Exception("Not implemented")
    End Function

    Public Overrides Function db_GetPrimaryKeys(Optional TableNameFieldName As String = "table_name", Optional IndexNameFieldName As String = "index_name", Optional PrimaryKeyFieldName As String = "primary_key") As DataTable
        Throw New Exception("Not implemented")
    End Function

    Public Overrides Function db_GetStoredProcedures(Optional IgnoreSystemObjects As Boolean = True) As DataTable
        Throw New Exception("Not implemented")
    End Function

    Public Overrides Function db_GetTables() As DataTable
        Throw New Exception("Not implemented")
    End Function

    Public Overrides Function db_GetTriggers() As DataTable
        Throw New Exception("Not implemented")
    End Function

    Public Overrides Function db_GetViews() As DataTable
        Throw New Exception("Not implemented")
    End Function

    ''' <summary>
    ''' Same lazy caching as MySql.DBConn: nothing is opened here, so failures come only from
    ''' parsing the connection string.
    ''' </summary>
    Public Overrides Function DBConn() As IDbConnection
        If _DBConn Is Nothing Then
            Try
                _DBConn = New OdbcConnection(ConnectionString)
            Catch ex As Exception
                Throw New Exception("Could not connect to database: " & ex.Message)
            End Try
        End If
        Return _DBConn
    End Function


    ''' <summary>
    ''' Brackets are added only when the name contains a space. "Order Date" becomes "[Order Date]",
    ''' while "Name" and "[Name]" are returned exactly as given.
    ''' </summary>
    Public Overrides Function FormatColumnName(ColumnName As String) As String
        If ColumnName.IndexOf(" ") = -1 Then Return ColumnName
        ColumnName = ColumnName.TrimStart("[").TrimEnd("]")
        Return "[" & ColumnName & "]"
    End Function

    ''' <summary>
    ''' Only single quotes are doubled here; backslashes are left alone, unlike the MySql version.
    ''' Quoting rules per type match that version.
    ''' </summary>
    Public Overrides Function FormatFieldValue(FieldValue As String, FieldType As DBInspector.DBEntities.ColumnTypes) As String
        FieldValue = FieldValue.Replace("'", "''")
        Select Case FieldType
            Case DBInspector.DBEntities.ColumnTypes.varchar : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.ntext : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.nvarchar : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.text : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.char : Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.nchar : Return "'" & FieldValue & "'"

            Case DBInspector.DBEntities.ColumnTypes.smalldatetime
                Return "'" & FieldValue & "'"

            Case DBInspector.DBEntities.ColumnTypes.datetime
                Return "'" & FieldValue & "'"

            Case DBInspector.DBEntities.ColumnTypes.real
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.decimal
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.image
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.bigint
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.bit
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.int
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.smallint
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.timestamp
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.float
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.sql_variant
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.tinyint
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.uniqueidentifier
                Return "'" & FieldValue & "'"

            Case DBInspector.DBEntities.ColumnTypes.varbinary
                Return FieldValue

            Case DBInspector.DBEntities.ColumnTypes.binary
                Return FieldValue

            Case Else : Return FieldValue
        End Select
    End Function

    ''' <summary>
    ''' OwnerName is accepted but ignored. A name with a space, such as "Order Lines", becomes
    ''' "[Order Lines]"; any other name is returned unchanged.
    ''' </summary>
    Public Overrides Function FormatTableName(TableName As String, Optional OwnerName As String = "") As String
        Dim retVal As String
        If TableName.IndexOf(" ") = -1 Then
            retVal = TableName
        Else
            retVal = "[" & TableName.TrimStart("[").TrimEnd("]") & "]"
        End If
        Return retVal
    End Function

    Public Overrides Function db_GetColumns(TableName As String, Optional OwnerName As String = "", Optional Columns As String = "") As ArrayList
        Dim FormattedTableName As String = FormatTableName(TableName, OwnerName)
        ' An empty column list means all columns. Example: Columns "Id, Name" gives sort "Id" and
        ' SQL "select top 1 Id, Name from T order by Id", while "*" selects the whole table.
        If Columns.Length = 0 Then Columns = "*"
        Dim arr As New ArrayList
        Dim SQL As String
        Dim sort As String
        If Columns = "*" Then
            SQL = "select * from " & FormattedTableName
        Else
            sort = Columns.ToString.Split(",")(0).Trim
            SQL = "select top 1 " & Columns.ToString & " from " & FormattedTableName & " order by " & sort
        End If

        ' FillSchema is required here because PrimaryKey, MaxLength, AutoIncrement and AllowDBNull
        ' read below come from the adapter's schema load.
        Dim dt As DataTable = Me.GetDT(SQL, True)
        Dim dr As OdbcDataReader
        Dim ColumnType As String
        Dim ColumnName As String
        Dim columnTypeHash As New Hashtable
        dr = Nothing
        Try
            ' The same SQL is run a second time through a reader, only to get driver type names
            ' via GetDataTypeName. The reader is closed in Finally even if reading names fails.
            dr = Me.GetDR(SQL)
            For x As Integer = 0 To dr.FieldCount - 1
                ColumnType = dr.GetDataTypeName(x)
                ColumnName = dr.GetName(x)
                ' Keyed by column name, so a repeated name in the result keeps only the last type
                ' read.
                columnTypeHash(ColumnName) = ColumnType
            Next
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
        End Try
        Dim odbcType As ODBCColumnTypes
        Dim gColType As ColumnTypes
        Dim PrimaryKey As Boolean
        Dim Length As Integer
        For Each c As DataColumn In dt.Columns
            odbcType = ODBCColumnTypes.none
            Try
                ' Enum.Parse needs the driver's type name to match an ODBCColumnTypes member name
                ' exactly, since the default comparison is case-sensitive. A name missing from the
                ' hash passes Nothing and throws as well. Either failure is traced and the column
                ' is treated as String.
                odbcType = [Enum].Parse(GetType(ODBCColumnTypes), columnTypeHash(c.ColumnName))
            Catch ex As Exception
                Trace.WriteLine("ODBC column type '" & columnTypeHash(c.ColumnName) & "' has not been mapped to the ODBCColumnTypes enumeration. Type 'string' will be assumed for column " & c.ColumnName, "error")
                odbcType = ODBCColumnTypes.String
            End Try
            gColType = ColumnTypes.none
            ' The ODBCColumnTypes value is converted to ColumnTypes through its underlying number,
            ' so the two enumerations must keep matching values for the mapping to hold.
            gColType = odbcType
            Length = c.MaxLength
            ' A MaxLength of -1 means the schema gave no length. Only Memo columns are then given
            ' 255; every other type keeps -1.
            If Length = -1 Then
                Select Case odbcType
                    Case ODBCColumnTypes.Memo
                        Length = 255
                End Select
            End If
            ' A column counts as a key column if it appears anywhere in dt.PrimaryKey, so each
            ' column of a composite key is flagged True.
            PrimaryKey = Not (Array.IndexOf(dt.PrimaryKey, c) = -1)
            ' Each Column is tagged with DBProviders.MSAccess, whatever driver is behind the
            ' connection.
            Dim col As New DBInspector.DBEntities.Column(DBProviders.MSAccess, c.ColumnName, gColType, PrimaryKey, Length, c.AutoIncrement, c.AllowDBNull, False, "", "")
            arr.Add(col)
        Next
        ' The list is reordered with ColumnComparer, so its order may differ from the query's
        ' column order.
        arr.Sort(New DBInspector.DBEntities.Column.ColumnComparer)
        Return arr
    End Function

    Public Overrides Function db_GetCreateTableSql(TableName As String, Columns As ArrayList) As String

    End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Generic ODBC Database"
        End Get
    End Property
End Class
