Imports SydaRa.DB.DBInspector.DBEntities
Imports OleDb

''' <summary>
''' OLE DB implementation of the BaseDatabase members. The table and column-type queries assume
''' an Access database, because they read MSysObjects and parse MSAccessColumnTypes.
''' </summary>
Public MustInherit Class OleDbDatabase
    Inherits BaseDatabase

    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' Creates if necessary the connection to the underlying database. OpenConnection opens it.
    ''' </summary>
    ''' <returns>The database connection, open or closed</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Public Overrides Function DBConn() As Data.IDbConnection
        ' The connection is built once and cached in _DBConn. Every later call returns that
        ' same instance.
        If _DBConn Is Nothing Then
            Try
                _DBConn = New OleDbConnection _
                    (ConnectionString)
            Catch ex As Exception
                ' Constructor errors, such as a malformed connection string, are rethrown as a
                ' plain Exception that carries only the original message.
                Throw New Exception _
                    ("Could not connect to database: " & ex.Message)
            End Try
        End If
        Return _DBConn
    End Function

#Region "Inspector Methods"

    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' This should return all stored procedures for the database as
    ''' a DataTable of name, text and length.
    ''' </summary>
    ''' <param name="IgnoreSystemObjects">If true no system objects will be included in the table returned</param>
    ''' <returns>A DataTable</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Overrides Function db_GetStoredProcedures(Optional ByVal IgnoreSystemObjects As Boolean = True) As System.Data.DataTable
        ' The name, text and length columns give every object list the same shape, so callers
        ' can treat them alike.
        Dim l_schema_table As DataTable = New DataTable
        l_schema_table.Columns.Add("name", GetType(String))
        l_schema_table.Columns.Add("text", GetType(String))
        l_schema_table.Columns.Add("length", GetType(Long))


        Return l_schema_table
    End Function

    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' This should return all UDFs for the database as
    ''' a DataTable of name, text and length.
    ''' </summary>
    ''' <returns>A DataTable</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Overrides Function db_GetFunctions() As System.Data.DataTable
        Dim l_schema_table As DataTable = New DataTable
        l_schema_table.Columns.Add("name", GetType(String))
        l_schema_table.Columns.Add("text", GetType(String))
        l_schema_table.Columns.Add("length", GetType(Long))

        Return l_schema_table
    End Function

    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' This should return all triggers for the database as
    ''' a DataTable of name, text and length.
    ''' </summary>
    ''' <returns>A DataTable</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Overrides Function db_GetTriggers() As System.Data.DataTable
        Dim l_schema_table As DataTable = New DataTable
        l_schema_table.Columns.Add("name", GetType(String))
        l_schema_table.Columns.Add("text", GetType(String))
        l_schema_table.Columns.Add("length", GetType(Long))

        Return l_schema_table
    End Function


    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' This should return all views for the database as
    ''' a DataTable of name, text and length.
    ''' </summary>
    ''' <returns>A DataTable</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Overrides Function db_GetViews() As System.Data.DataTable
        ' The schema columns are renamed to the shared name/text shape. This throws if the
        ' views rowset has no table_name or view_definition column.
        Dim l_schema_table As DataTable = GetSchema(OleDbSchemaGuid.Views)
        l_schema_table.Columns("table_name").ColumnName = "name"
        l_schema_table.Columns("view_definition").ColumnName = "text"
        l_schema_table.Columns.Add("length", GetType(Long))

        Dim row As DataRow
        For Each row In l_schema_table.Rows
            ' Wraps each body into a runnable statement. For example, view V with body "select
            ' 1" becomes "create view [V] as select 1".
            row.Item("text") = "create view [" & CStr(row.Item("name")) & "] as " & CStr(row.Item("text"))
            ' Set after text is rewritten, so the length counts the whole statement. The
            ' example above gives 27.
            row.Item("length") = CStr(row.Item("text")).Length
        Next

        Return l_schema_table

    End Function
#End Region


    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns an arraylist of columns for the indicated table or view
    ''' </summary>
    ''' <param name="TableName">The name of the table for which to retrieve columns</param>
    ''' <param name="OwnerName">The name of the Owner of the Table for which to retrieve columns (not valid for this RDBMS)</param>
    ''' <param name="Columns">A Comma delimited list of column names (not used by this provider)</param>
    ''' <returns>An ArrayList of SydaRa.DB.DBInspector.DBEntities.Column objects</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Public Overrides Function db_GetColumns(ByVal TableName As String, Optional ByVal OwnerName As String = "", Optional ByVal Columns As String = "") As Collections.ArrayList

        ' Column details come from two reads of the first row. A schema-filled DataTable gives
        ' key, length, autoincrement and nullability. A reader gives the provider type names.
        Dim arTmp As ArrayList
        arTmp = New ArrayList
        Dim hs As Hashtable
        hs = New Hashtable

        ' Brackets are added here, so TableName may be passed with or without them.
        Dim stbl As String = FormatTableName(TableName, OwnerName)

        ' Get the DataTable by selecting top 1 * from the Table/View
        Dim tmp_dt As DataTable = GetDT("select top 1 * from " & stbl, True)

        ' A DataReader is used to get the data type names of the columns
        Dim tmp_dr As OleDbDataReader = Nothing
        Try
            tmp_dr = GetDR("select top 1 * from " & stbl)
            Dim i As Integer
            For i = 0 To tmp_dr.FieldCount - 1
                ' Keyed by column name. Type names such as DBTYPE_I4 must match
                ' MSAccessColumnTypes members by name for the parse below.
                hs(CType(tmp_dr.GetName(i), String)) = CType(tmp_dr.GetDataTypeName(i), String)
            Next
        Finally
            ' The reader is closed even when the query fails, because an open reader keeps the
            ' connection busy.
            If Not (tmp_dr Is Nothing) Then
                If Not tmp_dr.IsClosed Then tmp_dr.Close()
            End If
        End Try

        Dim dc As DataColumn
        For Each dc In tmp_dt.Columns
            Dim coltype As New MSAccessColumnTypes
            ' Enum.Parse throws when a type name is not in MSAccessColumnTypes or the column
            ' is missing from hs. One unmapped column therefore fails the whole call.
            coltype = System.Enum.Parse(GetType(MSAccessColumnTypes), CStr(hs(dc.ColumnName)))

            Dim dbu_type As New ColumnTypes
            ' The cast keeps the number, not the name, so each member carries the value of its
            ' ColumnTypes match. For example, DBTYPE_I4 = 13 becomes int.
            dbu_type = CType(coltype, ColumnTypes)

            ' A column counts as a key only if FillSchema placed it in PrimaryKey, which is
            ' why GetDT is called with FillSchema set.
            Dim isprimarykey As Boolean = Array.IndexOf(tmp_dt.PrimaryKey, dc) <> -1

            Dim col As New Column(DBProviders.MSAccess, dc.ColumnName, dbu_type, isprimarykey, dc.MaxLength, dc.AutoIncrement, dc.AllowDBNull, False, "", "")

            arTmp.Add(col)
        Next

        ' The returned order is decided by ColumnComparer, not by the column positions in the
        ' table.
        arTmp.Sort(New SydaRa.DB.DBInspector.DBEntities.Column.ColumnComparer)

        Return arTmp

    End Function


    '''**********************************************************************
    ''' <summary>
    ''' Returns a DataTable on the passed SQL statement.
    ''' </summary>
    ''' <param name="SQL">SQL statement to populate DataTable</param>
    ''' <param name="FillSchema">If true the schema of the source is loaded before filling</param>
    ''' <returns>A DataTable Object</returns>
    ''' <remarks> </remarks>
    '''***********************************************************************
    Public Overrides Function GetDT(ByVal SQL As String, Optional ByVal FillSchema As Boolean = False) As System.Data.DataTable

        Dim TheCommand As New OleDbCommand(SQL, DBConn)
        TheCommand.CommandTimeout = CommandTimeout
        Dim adapter As OleDbDataAdapter
        Dim tmp_dt As DataTable = New DataTable
        adapter = New OleDbDataAdapter(TheCommand)
        ' FillSchema loads keys, max lengths, nullability and autoincrement into the empty
        ' table before the rows are filled. Fill alone brings only names and types.
        If FillSchema Then
            adapter.FillSchema(tmp_dt, SchemaType.Mapped)
        End If
        adapter.Fill(tmp_dt)

        Return tmp_dt
    End Function

    '''**********************************************************************
    ''' <summary>
    ''' Returns a command object for the passed SQL statement
    ''' </summary>
    ''' <param name="SQL">SQL statement of the command</param>
    ''' <returns>A Command Object</returns>
    ''' <remarks> </remarks>
    '''***********************************************************************
    Public Overrides Function GetCmd(ByVal SQL As String) As System.Data.IDbCommand

        ' The command is bound to the cached connection but not run. The caller executes and
        ' disposes it.
        Dim TheCommand As New OleDbCommand(SQL, DBConn)
        TheCommand.CommandTimeout = CommandTimeout
        Return TheCommand

    End Function

    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the schema information of the connection for the given schema
    ''' </summary>
    ''' <param name="Schema">An OleDbSchemaGuid value</param>
    ''' <returns>A datatable of schema information</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Public Function GetSchema(ByVal Schema As Guid) As DataTable
        ' Nothing as the restriction list returns every row of the requested rowset, across
        ' all tables.
        Dim l_schema_table As DataTable = CType(DBConn(), OleDbConnection).GetOleDbSchemaTable(Schema, Nothing)
        Return l_schema_table
    End Function

    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' This should return all primary keys for the database as
    ''' a datatable
    ''' </summary>
    ''' <returns>A datatable of table_name, index_name, primary_key</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Overrides Function db_GetPrimaryKeys(Optional ByVal TableNameFieldName As String = "table_name", Optional ByVal IndexNameFieldName As String = "index_name", Optional ByVal PrimaryKeyFieldName As String = "primary_key") As System.Data.DataTable
        ' Returns every index row. The primary_key column flags the key indexes; it does not
        ' filter the rows.
        Dim l_schema_table As DataTable = GetSchema(OleDbSchemaGuid.Indexes)

        ' Each new name must not clash with another column in the rowset, or the rename
        ' throws.
        l_schema_table.Columns("table_name").ColumnName = TableNameFieldName
        l_schema_table.Columns("index_name").ColumnName = IndexNameFieldName
        l_schema_table.Columns("primary_key").ColumnName = PrimaryKeyFieldName

        Return l_schema_table

    End Function


    Overrides Function db_GetIndexes(ByVal Tablename As String) As System.Data.DataTable
        Dim l_schema_table As DataTable = New DataTable

        With l_schema_table
            .Columns.Add("table_name", GetType(String))
            .Columns.Add("index_name", GetType(String))
            .Columns.Add("column_names", GetType(String))
            .Columns.Add("IsClustered", GetType(Boolean))
            .Columns.Add("IsNonClustered", GetType(Boolean))
            .Columns.Add("IsUnique", GetType(Boolean))
            .Columns.Add("IgnoreDuplicateKeys", GetType(Boolean))
        End With

        Return l_schema_table
    End Function


    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a datatable of tables for the database 
    ''' </summary>
    ''' <returns>Columns Returned: ownername, tablename: all other information is retrieved by other methods</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Public Overrides Function db_GetTables() As Data.DataTable

        ' Type 1 in MSysObjects selects local tables, and the Mid test drops names that begin
        ' with MSys. ownername is always empty because Access tables have no owner.
        Dim sql_string As String = "select '' as ownername, Name as tablename from MSysObjects where type=1 and Mid([name],1,4)<>""MSys"" order by Name"

        Return GetDT(sql_string, False)

    End Function

#Region "SQL Data Acess Methods"


    '''**********************************************************************
    ''' <summary>
    ''' Returns a DataSet on the passed SQL statement. If you need special 
    ''' connection properties to run the SQL, then set those properites the
    ''' acces the DBConn method BEFORE calling this method.
    ''' </summary>
    ''' <param name="SQL">SQL statement to populate DataSet</param>
    ''' <returns>A DataSet Object</returns>
    ''' <remarks> </remarks>
    '''***********************************************************************
    Public Overrides Function GetDS(ByVal SQL As String) As System.Data.DataSet

        Dim Command As OleDbCommand = DirectCast(GetCmd(SQL), OleDbCommand)
        Command.CommandTimeout = CommandTimeout
        Dim tmp_ds As DataSet = New DataSet

        Dim adapter As New OleDbDataAdapter(Command)
        ' Fill opens a closed connection itself and closes it again afterwards. Each result
        ' set becomes one table in the DataSet.
        adapter.Fill(tmp_ds)

        Return tmp_ds
    End Function

    '''**********************************************************************
    ''' <summary>
    ''' Returns a Typed DataReader on the passed SQL statement. 
    ''' Remember to close the DataReader object after using it.
    ''' If you need special connection properties to run the SQL, then 
    ''' set those properites the acces the DBConn method BEFORE calling 
    ''' this method.
    ''' </summary>
    ''' <param name="SQL">SQL statement to populate DataReader</param>
    ''' <returns>A DataReader Object</returns>
    ''' <remarks> </remarks>
    '''***********************************************************************
    Public Overrides Function GetDR(ByVal SQL As String) As System.Data.IDataReader

        Dim TheCommand As New OleDbCommand(SQL, DBConn)
        TheCommand.CommandTimeout = CommandTimeout
        ' The reader holds the connection until the caller closes it. No other command can run
        ' on that connection in the meantime.
        Return TheCommand.ExecuteReader()

    End Function

    '''**********************************************************************
    ''' <summary>
    ''' Returns a Typed Scalar value for the passed SQL statement
    ''' </summary>
    ''' <param name="SQL">SQL statement to populate a Scalar Value</param>
    ''' <returns>A Scalar value</returns>
    ''' <remarks> </remarks>
    '''***********************************************************************
    Public Overrides Function GetScalar(ByVal SQL As String) As Object

        Dim TheCommand As New OleDbCommand(SQL, DBConn)
        TheCommand.CommandTimeout = CommandTimeout
        ' Returns the first column of the first row. The result is Nothing when there are no
        ' rows and DBNull when that value is null.
        Return TheCommand.ExecuteScalar()

    End Function


    '''**********************************************************************
    ''' <summary>
    ''' Runs the passed SQL as a Non Query Command. 
    ''' </summary>
    ''' <param name="SQL">SQL statement to RUN</param>
    ''' <remarks> </remarks>
    '''***********************************************************************
    Public Overrides Sub RunSQL(ByVal SQL As String)
        Dim TheCommand As OleDbCommand = Nothing
        Try
            TheCommand = New OleDbCommand(SQL, DBConn)
            TheCommand.CommandTimeout = CommandTimeout
            TheCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' The original error is replaced by a plain Exception that carries only its
            ' message.
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            If TheCommand IsNot Nothing Then TheCommand.Dispose()
        End Try
    End Sub

    Public Overloads Function RunSQL(ByVal DBU As DBUpdater) As Integer
        Dim TheCommand As OleDbCommand = Nothing
        Dim rval As Integer
        Try
            Dim SQL As String
            ' An empty WhereClause selects the insert statement; any other value selects the
            ' update.
            If DBU.WhereClause = "" Then ' This is an insert
                SQL = DBU.InsertSQL
            Else ' this is an update
                SQL = DBU.UpdateSQL
            End If

            TheCommand = New OleDbCommand(SQL, DBConn)
            TheCommand.CommandTimeout = CommandTimeout
            TheCommand.ExecuteNonQuery()

            ' Reads the key that this connection's insert generated. rval stays 0 after an update
            ' or when PrimaryKeyName is empty.
            If DBU.PrimaryKeyName <> "" AndAlso DBU.WhereClause = "" Then ' try getting the primary key value for new records
                SQL = "select @@IDENTITY"
                TheCommand.Dispose()
                TheCommand = New OleDbCommand(SQL, DBConn)
                TheCommand.CommandTimeout = CommandTimeout
                rval = CInt(TheCommand.ExecuteScalar())
            End If

        Catch ex As Exception
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            If TheCommand IsNot Nothing Then TheCommand.Dispose()
        End Try
        Return rval
    End Function

#End Region

#Region "Method Overrides"

    ''-------------------------------------------------------------------------------
    ''' <summary>
    ''' Formats a column name, provider dependent, taking into account
    ''' escape characters and/or special characters.
    ''' </summary>
    ''' <param name="ColumnName">The ColumnName to be formatted</param>
    ''' <returns>The formatted ColumnName</returns>
    ''' <remarks> </remarks>
    ''-------------------------------------------------------------------------------
    Public Overrides Function FormatColumnName(ByVal ColumnName As String) As String
        Dim rval As String

        ' Every leading [ and trailing ] is trimmed before rewrapping, so "[Order]" and
        ' "Order" both give "[Order]". Inner brackets are kept.
        ColumnName = ColumnName.TrimStart(Chr(91)) ' remove begin escape character if found
        ColumnName = ColumnName.TrimEnd(Chr(93)) ' remove end escape character if found

        rval = "[" & ColumnName & "]"

        Return rval
    End Function

    '''**********************************************************************
    ''' <summary>
    ''' Formats a string database value for use in SQL, with
    ''' options to override base implementation. This is the must be overrided,
    ''' if the individual providers do not override the implementation, 
    ''' then day, time, boolean, and numeric values will probably not parse
    ''' correctly in SQL statements.
    ''' </summary>
    ''' <param name="FieldValue">The string value to format for use in SQL</param>
    ''' <param name="FieldType">An overriding datatype</param>
    ''' <returns>A conversion specific string value</returns>
    ''' <remarks> </remarks>
    '''***********************************************************************
    Overrides Function FormatFieldValue(ByVal FieldValue As String, ByVal FieldType As ColumnTypes) As String
        Dim rval As String

        ' Quotes are doubled for every type before the switch, so O'Neil is sent as 'O''Neil'.
        FieldValue = FieldValue.Replace("'", "''") ' fortify against injection attacks - modify text fields only to double apostrophes etc

        Select Case FieldType

            Case ColumnTypes.char, ColumnTypes.nchar, ColumnTypes.ntext, ColumnTypes.nvarchar, ColumnTypes.text, ColumnTypes.varchar
                rval = "'" & FieldValue & "'"

            Case ColumnTypes.datetime, ColumnTypes.smalldatetime
                ' Access date literals sit between # marks. H is the 24-hour clock, written
                ' with invariant separators, which keeps morning and afternoon
                ' apart.
                rval = "#" & CDate(FieldValue).ToString("yyyy-MM-dd H:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"

            Case ColumnTypes.decimal, ColumnTypes.money, ColumnTypes.real, ColumnTypes.float, ColumnTypes.numeric, ColumnTypes.smallmoney
                ' A value that is not numeric throws InvalidCastException instead of being
                ' quoted.
                rval = CDbl(FieldValue).ToString(System.Globalization.CultureInfo.InvariantCulture)

            Case ColumnTypes.bigint, ColumnTypes.int, ColumnTypes.smallint, ColumnTypes.tinyint
                ' CLng rounds halves to even. For example, "2.5" gives 2 and "3.5" gives 4.
                rval = CLng(FieldValue).ToString

            Case ColumnTypes.bit
                Dim boolValue As Boolean
                ' True/False text is tried first and is written back as True or False. Any
                ' other value must be numeric: "1" gives 1 and "-1" gives -1.
                If Boolean.TryParse(FieldValue.Trim(), boolValue) Then
                    rval = boolValue.ToString
                Else
                    rval = CLng(FieldValue).ToString
                End If

            Case Else
                ' Every other type, binary and uniqueidentifier included, is written unquoted,
                ' with only its apostrophes doubled.
                rval = FieldValue
        End Select

        Return rval
    End Function

    '''**********************************************************************
    ''' <summary>
    ''' Formats a table name, provider dependent, taking into account
    ''' ownership, escape characters and/or special characters.
    ''' </summary>
    ''' <param name="TableName">The tablename to be formatted</param>
    ''' <param name="OwnerName">An owner who owns the table to be formatted (ignored for this provider)</param>
    ''' <returns>The formatted tablename</returns>
    ''' <remarks> </remarks>
    '''***********************************************************************
    Public Overrides Function FormatTableName(ByVal TableName As String, Optional ByVal OwnerName As String = "") As String
        Dim rval As String

        ' Uses the same trimming as FormatColumnName. OwnerName is not used.
        rval = "["
        TableName = TableName.TrimStart(Chr(91)) ' remove begin escape character if found
        TableName = TableName.TrimEnd(Chr(93)) ' remove end escape character if found

        rval = rval & TableName & "]"
        Return rval

    End Function

    Public Overrides Function db_GetCreateTableSql(ByVal TableName As String, ByVal Columns As System.Collections.ArrayList) As String
        Return Nothing
    End Function

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Generic OleDB Connection"
        End Get

    End Property

#End Region

End Class
