' Wraps Microsoft SQL Server access for the BaseDatabase abstraction: it builds or parses a
' connection string, lazily creates one cached SqlConnection per instance, and runs SQL through it
' as tables, data sets, readers, scalars or non-queries. Schema inspection reads the legacy
' sysobjects, syscolumns, syscomments and systypes catalog views and the sp_helpindex procedure,
' then reshapes the results into column definitions and uniform index tables. db_GetColumns
' combines two queries: a schema-only fill of the table for keys, nullability and identity, and a
' catalog query for types, lengths and defaults. Shared overloads do the same work on a connection
' the caller supplies, without the instance timeout.
Imports System.Collections
Imports System.Windows.Forms
Imports SydaRa.DB.DBInspector

Public Class MSSqlServer : Inherits BaseDatabase


    ''' <summary>
    ''' Set by the constructors, either from arguments or by parsing the connection string;
    ''' ServerName also appears in the sp_serveroption hint that db_GetIndexes puts in its error
    ''' message.
    ''' </summary>
    Public ServerName, DatabaseName, UserName, Password, ApplicationName As String

    ''' <summary>
    ''' Assigns nothing, so ConnectionString and the fields keep whatever values they had before.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(ByVal ServerName As String, ByVal DatabaseName As String, ByVal UserName As String, ByVal Password As String, Optional ByVal ApplicationName As String = "")
        Me.ServerName = ServerName
        Me.DatabaseName = DatabaseName
        Me.UserName = UserName
        Me.Password = Password
        Me.ApplicationName = ApplicationName

        ' Without a user name the string falls back to Windows authentication, e.g.
        ' ("srv","db","","") gives "Server=srv;Database=db;Trusted_Connection=True;".
        Dim ConnStr As String = "Server=" & ServerName & ";Database=" & DatabaseName & ";"
        If UserName <> "" Then
            ConnStr &= "User Id=" & UserName & ";Password=" & Password & ";"
        Else
            ConnStr &= "Trusted_Connection=True;"
        End If
        If ApplicationName <> "" Then
            ConnStr &= "Application Name=" & ApplicationName & ";"
        End If
        ConnectionString = ConnStr
    End Sub

    ''' <summary>
    ''' Keeps the string unchanged for connecting and fills the fields back out of it; keys are
    ''' found only under these exact spellings, so an alias such as "Data Source" leaves ServerName
    ''' as Nothing.
    ''' </summary>
    Sub New(ByVal ConnString As String)
        ConnectionString = ConnString

        ServerName = GetConnectionStringComponent("server")
        DatabaseName = GetConnectionStringComponent("database")
        UserName = GetConnectionStringComponent("user id")
        Password = GetConnectionStringComponent("password")
        ApplicationName = GetConnectionStringComponent("application name")
    End Sub

    ''' <summary>
    ''' Splits on ';' and then '=', comparing keys case-insensitively; a part holding more than one
    ''' '=' is skipped, and when no key matches the function ends without a Return, so the caller
    ''' gets Nothing.
    ''' </summary>
    Private Function GetConnectionStringComponent(ByVal ComponentName As String) As String
        ComponentName = ComponentName.ToLower

        For Each s As String In ConnectionString.Split(";"c)
            s = s.Trim
            Dim arr() As String = s.Split("="c)
            If arr.Length = 2 Then
                If arr(0).ToLower.Trim = ComponentName Then
                    Return Trim(arr(1))
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Every instance command runs on the single cached connection and takes the timeout from the
    ''' base class.
    ''' </summary>
    Overrides Function GetCmd(ByVal SQL As String) As IDbCommand
        Dim Cmd As New SqlClient.SqlCommand(SQL, CType(DBConn(), SqlClient.SqlConnection))
        Cmd.CommandTimeout = Me.CommandTimeout
        Return Cmd
    End Function

    ''' <summary>
    ''' Built once and reused by all instance queries; this only constructs the connection object,
    ''' so the catch wraps constructor errors such as a malformed connection string rather than a
    ''' failed login.
    ''' </summary>
    Overrides Function DBConn() As IDbConnection
        If _DBConn Is Nothing Then
            Try
                _DBConn = New SqlClient.SqlConnection(ConnectionString)

            Catch ex As Exception
                Throw New Exception("Could not connect to database: " & ex.Message)
            End Try
        End If
        Return _DBConn
    End Function

    ''' <summary>
    ''' With FillSchema the adapter first loads key and constraint metadata, so PrimaryKey,
    ''' AllowDBNull and AutoIncrement are populated; db_GetColumns depends on this.
    ''' </summary>
    Overrides Function GetDT(ByVal SQL As String, Optional ByVal FillSchema As Boolean = False) As DataTable
        Dim Cmd As New SqlClient.SqlCommand(SQL, CType(DBConn(), SqlClient.SqlConnection))
        Cmd.CommandTimeout = Me.CommandTimeout
        Dim DBA As SqlClient.SqlDataAdapter
        Dim DT As New DataTable

        DBA = New SqlClient.SqlDataAdapter(Cmd)
        If FillSchema = True Then
            DBA.FillSchema(DT, SchemaType.Mapped)
        End If
        DBA.Fill(DT)

        Return DT
    End Function

    ''' <summary>
    ''' Fills one table per result set the batch returns.
    ''' </summary>
    Overrides Function GetDS(ByVal SQL As String) As DataSet
        Dim Cmd As SqlClient.SqlCommand = CType(GetCmd(SQL), SqlClient.SqlCommand)
        Cmd.CommandTimeout = Me.CommandTimeout
        Dim DS As New DataSet
        Dim DA As New SqlClient.SqlDataAdapter(Cmd)
        DA.Fill(DS)
        Return DS
    End Function

    ''' <summary>
    ''' Runs on the caller's connection, so no instance timeout applies and the connection must
    ''' already be usable.
    ''' </summary>
    Public Shared Overloads Function GetScalar(ByVal Conn As SqlClient.SqlConnection, ByVal SQL As String) As Object
        Dim DA As New SqlClient.SqlCommand(SQL, Conn)
        Return DA.ExecuteScalar
    End Function

    Overrides Function GetScalar(ByVal SQL As String) As Object
        Dim Cmd As New SqlClient.SqlCommand(SQL, CType(DBConn(), SqlClient.SqlConnection))
        Cmd.CommandTimeout = Me.CommandTimeout
        Return Cmd.ExecuteScalar
    End Function

    ''' <summary>
    ''' The returned reader stays attached to the cached connection, so the caller has to close it
    ''' when done.
    ''' </summary>
    Overrides Function GetDR(ByVal SQL As String) As IDataReader
        Dim Cmd As New SqlClient.SqlCommand(SQL, CType(DBConn(), SqlClient.SqlConnection))
        Cmd.CommandTimeout = Me.CommandTimeout
        Return Cmd.ExecuteReader
    End Function

    ''' <summary>
    ''' Only columns whose type is found in the catalog query and matches a ColumnTypes member are
    ''' returned; the rest are only written to Trace.
    ''' </summary>
    Overrides Function db_GetColumns(ByVal TableName As String, Optional ByVal OwnerName As String = "", Optional ByVal Columns As String = "") As Collections.ArrayList
        Dim ColList As New Collections.ArrayList
        Dim QualifiedTableName As String = FormatTableName(TableName, OwnerName)
        Dim SchemaDT As DataTable = Nothing
        ' TOP 1 keeps the fill small, since only the schema metadata from FillSchema is read, not
        ' the row.
        SchemaDT = GetDT("select top 1 * from " & QualifiedTableName, True)

        ' Passes the bracketed, owner-qualified name, which the catalog query resolves through
        ' OBJECT_ID.
        Dim UserColumnsDT As DataTable = db_GetColumnsDT(QualifiedTableName)

        For Each sysCol As DataColumn In SchemaDT.Columns

            Dim blType As DBInspector.DBEntities.ColumnTypes = DBInspector.DBEntities.ColumnTypes.none
            Dim Length As Integer = -1
            Dim HasDefault As Boolean = False
            Dim DefaultValue As String = ""
            Dim DefaultConstraintName As String = ""
            Dim Prec As Double = -1
            Dim Scale As Double = -1
            Dim IsPersisted As Boolean = False
            Dim IsComputed As Boolean = False
            Dim ComputedText As String = ""

            'Now get user columns
            For Each UC As DataRow In UserColumnsDT.Rows
                ' Catalog rows are matched to result-set columns by name, ignoring case, and the
                ' first match wins.
                Dim tempColName As String = Conversion.ToText(UC("column_name")).ToLower
                If tempColName = sysCol.ColumnName.ToLower Then
                    Prec = Conversion.ToDouble(UC("Prec"))
                    Scale = Conversion.ToDouble(UC("Scale"))
                    Length = Conversion.ToInteger(UC("fld_len"))
                    HasDefault = Conversion.ToBoolean(UC("Has_Default"))
                    DefaultValue = Conversion.ToText(UC("Default_Value"))
                    DefaultConstraintName = Conversion.ToText(UC("Default_Constraint_Name"))
                    IsPersisted = Conversion.ToBoolean(UC("Is_Persisted"))
                    IsComputed = Conversion.ToBoolean(UC("Is_Computed"))
                    ComputedText = Conversion.ToText(UC("Computed_Text"))

                    Dim ColTypeString As String = Conversion.ToText(UC("data_type"))
                    Try
                        ' Enum.Parse is case-sensitive here, so the systypes name has to match a
                        ' ColumnTypes member exactly; a failed parse leaves blType as none and the
                        ' column is dropped below.
                        blType = CType([Enum].Parse(GetType(DBInspector.DBEntities.ColumnTypes), ColTypeString), DBInspector.DBEntities.ColumnTypes)
                    Catch ex As Exception
                        Trace.WriteLine("Column " & sysCol.ColumnName & " has an unrecognised data type '" & ColTypeString & "'", "error")
                    End Try
                    ' The catalog reports lengths in bytes and Unicode types use two bytes per
                    ' character, so nvarchar(50) stored as 100 becomes 50; lengths of zero or less
                    ' stay unchanged.
                    If (blType = DBInspector.DBEntities.ColumnTypes.nvarchar Or blType = DBInspector.DBEntities.ColumnTypes.nchar) AndAlso Length > 0 Then
                        Length = Conversion.ToInteger(Length / 2)
                    End If

                    Exit For
                End If
            Next

            If blType = DBInspector.DBEntities.ColumnTypes.none Then
                Trace.WriteLine("Could not find type information for column " & sysCol.ColumnName)
            Else
                ' The column counts as a primary key only when FillSchema put it into the table's
                ' PrimaryKey array.
                Dim PK As Boolean = (Array.IndexOf(SchemaDT.PrimaryKey, sysCol) <> -1)
                Dim definition As New DBInspector.DBEntities.Column(DBInspector.DBEntities.DBProviders.MSSQLServer, sysCol.ColumnName, blType, PK, Length, sysCol.AutoIncrement, sysCol.AllowDBNull, HasDefault, DefaultValue, DefaultConstraintName)
                definition.Precision = Prec
                definition.Scale = Scale
                definition.IsComputed = IsComputed
                definition.IsPersisted = IsPersisted
                definition.ComputedText = ComputedText
                ColList.Add(definition)
            End If

        Next

        Return ColList
    End Function

    Overrides Function db_GetIndexes(ByVal TableName As String) As DataTable
        ' sp_helpindex takes the object name as @objname; the shared GetDT(Cmd) overload turns
        ' this into a stored procedure call.
        Dim Cmd As New SqlClient.SqlCommand("sp_helpindex", CType(DBConn(), Data.SqlClient.SqlConnection))
        Cmd.CommandTimeout = Me.CommandTimeout
        Cmd.Parameters.AddWithValue("@objname", TableName)
        Dim Ret As DataTable
        Try
            Ret = GetDT(Cmd)
        Catch ex As Exception
            ' For the "not configured for data access" error the message gains a ready-made
            ' sp_serveroption statement built from ServerName; any other error is rethrown with
            ' its full text.
            If ex.Message.ToLower.IndexOf("not configured for data access") <> -1 Then
                Throw New Exception(ex.Message & ". You may update your permissions using the following query:" & vbCrLf & vbCrLf & "EXEC sp_serveroption '" & ServerName & "', 'Data Access', 'True'")
            Else
                Throw New Exception(ex.ToString)
            End If
        End Try

        Dim Ret2 As New DataTable
        Ret2.Columns.Add("table_name", GetType(String))
        Ret2.Columns.Add("index_name", GetType(String))
        Ret2.Columns.Add("column_names", GetType(String))
        Ret2.Columns.Add("IsClustered", GetType(Boolean))
        Ret2.Columns.Add("IsNonClustered", GetType(Boolean))
        Ret2.Columns.Add("IsUnique", GetType(Boolean))
        Ret2.Columns.Add("IgnoreDuplicateKeys", GetType(Boolean))

        If Ret.Rows.Count > 0 Then
            ' Indexes behind primary keys are filtered out, as db_GetPrimaryKeys reports those
            ' separately.
            Ret.DefaultView.RowFilter = "not index_description like '%primary key%'"
            For Each row As DataRowView In Ret.DefaultView
                Dim NewRow As DataRow = Ret2.NewRow
                NewRow("table_name") = TableName
                NewRow("index_name") = Conversion.ToText(row("index_name"))
                NewRow("column_names") = Conversion.ToText(row("index_keys"))
                ' "nonclustered" contains "clustered", so both must be tested: "nonclustered,
                ' unique located on PRIMARY" gives IsClustered False, IsNonClustered True and
                ' IsUnique True.
                NewRow("IsClustered") = (Conversion.ToText(row("index_description")).ToLower.IndexOf("clustered") <> -1 AndAlso Conversion.ToText(row("index_description")).ToLower.IndexOf("nonclustered") = -1)
                NewRow("IsNonClustered") = Not (Conversion.ToText(row("index_description")).ToLower.IndexOf("nonclustered") = -1)
                NewRow("IsUnique") = Not (Conversion.ToText(row("index_description")).ToLower.IndexOf("unique") = -1)
                NewRow("IgnoreDuplicateKeys") = Not (Conversion.ToText(row("index_description")).ToLower.IndexOf("ignore duplicate keys") = -1)
                Ret2.Rows.Add(NewRow)

            Next
        End If

        Return Ret2

    End Function

    ''' <summary>
    ''' The three arguments become column aliases in the result, so callers choose the column names;
    ''' each row carries the constant 1 in the primary key column. Constraint names starting with
    ''' pk_dt are left out.
    ''' </summary>
    Overrides Function db_GetPrimaryKeys(Optional ByVal TableNameFieldName As String = "table_name", Optional ByVal IndexNameFieldName As String = "index_name", Optional ByVal PrimaryKeyFieldName As String = "primary_key") As DataTable
        Dim SQL As String = "select pk.name as " & IndexNameFieldName & ", "
        SQL &= "tbl.name as " & TableNameFieldName & ", "
        SQL &= "1 as " & PrimaryKeyFieldName & " "
        SQL &= "from sysobjects pk "
        SQL &= " inner join sysobjects tbl on pk.parent_obj=tbl.id "
        SQL &= "where pk.xtype='PK' "
        SQL &= "and pk.name not like 'pk_dt%' "

        Return GetDT(SQL)

    End Function

    ''' <summary>
    ''' xtype 'U' picks user tables, and the left join keeps tables whose owner is missing from
    ''' sysusers, with a null owner name.
    ''' </summary>
    Overrides Function db_GetTables() As DataTable
        Dim SQL As String = "select sysusers.name as ownername, sysobjects.name as tablename "
        SQL &= "from sysobjects "
        SQL &= "left join sysusers on sysobjects.uid=sysusers.uid "
        SQL &= "where xtype='U' "
        SQL &= "and sysobjects.name not like 'dt%' "
        Return GetDT(SQL)
    End Function

    Overrides Function db_GetStoredProcedures(Optional ByVal IgnoreSystemObjects As Boolean = True) As DataTable
        ' Passes IgnoreSystemObjects through, while functions, triggers and views always leave out
        ' dt_-prefixed objects.
        Return db_GetSysObjects("P", IgnoreSystemObjects)
    End Function

    Overrides Function db_GetFunctions() As DataTable
        ' Already quoted at both ends, so db_GetSysObjects uses this list unchanged inside the IN
        ' clause.
        Return db_GetSysObjects("'FN','TF','IF'", True)
    End Function

    Overrides Function db_GetTriggers() As DataTable
        Return db_GetSysObjects("TR", True)
    End Function

    ''' <summary>
    ''' syscomments splits long definitions over several rows, so the rows are ordered by name and
    ''' colid and then merged into one row per object with the text joined and lengths summed.
    ''' </summary>
    Private Function db_GetSysObjects(ByVal xtype As String, Optional ByVal IgnoreSystemObjects As Boolean = True) As DataTable
        ' Wraps a bare type code in quotes, e.g. "P" becomes "'P'", so a single code and a
        ' pre-quoted list both fit the IN clause.
        If Not xtype.StartsWith("'") Then
            xtype = "'" & xtype
        End If
        If Not xtype.EndsWith("'") Then
            xtype &= "'"
        End If

        Dim SQL As String = "select sysobjects.name, convert(varchar(7500),syscomments.text) as text, datalength(syscomments.text) as length "
        SQL &= "from syscomments "
        SQL &= "inner join sysobjects on sysobjects.id = syscomments.id "
        SQL &= "where(sysobjects.xtype in(" & xtype & ")) "
        If IgnoreSystemObjects Then
            SQL &= "and sysobjects.name not like 'dt_%' "
        End If
        SQL &= "order by name, colid "
        SQL &= "option (robust plan) "
        Dim DT As DataTable = GetDT(SQL)

        Dim i As Integer
        i = 0
        ' The last row has no later rows to merge, hence Count - 1; because matching rows are
        ' removed as they are merged, the count shrinks while looping.
        While i < DT.Rows.Count - 1
            Dim Row1 As DataRow = DT.Rows(i)
            Dim SPName As String = Conversion.ToText(Row1("name"))
            Dim j As Integer = i + 1
            While j < DT.Rows.Count
                Try
                    ' Lets the message loop run during long merges; any exception it raises, such
                    ' as when no UI is present, is ignored.
                    Application.DoEvents()
                Catch
                End Try
                Dim Row2 As DataRow = DT.Rows(j)
                If Conversion.ToText(Row2("name")) = SPName Then
                    ' Rows arrive in colid order, so appending keeps the pieces in order:
                    ' (A,"part1"),(A,"part2"),(B,"x") become (A,"part1part2"),(B,"x").
                    Row1("text") = Conversion.ToText(Row1("text")) & Conversion.ToText(Row2("text"))
                    Row1("length") = Conversion.ToInteger(Row1("length")) + Conversion.ToInteger(Row2("length"))
                    ' After a removal j is not advanced, because the next row has moved into
                    ' position j.
                    DT.Rows.RemoveAt(j)
                Else
                    j += 1
                End If
            End While
            i += 1
        End While

        Return DT
    End Function

    Overrides Function db_GetViews() As DataTable
        Return db_GetSysObjects("V", True)
    End Function

    ''' <summary>
    ''' Returns one row per column of the named user table in column order, with type, byte length,
    ''' precision, scale, default and computed text; IS_PERSISTED is always reported as 0.
    ''' </summary>
    Private Function db_GetColumnsDT(ByVal TableName As String) As DataTable
        Dim SQL As String = ""
        SQL &= "SELECT case when syscolumns.cdefault > 0 then 1 else 0 end as HAS_DEFAULT,"
        SQL &= " DefaultValue.text AS DEFAULT_VALUE,"
        SQL &= " ComputedText.Text as COMPUTED_TEXT,"
        SQL &= " 0 as IS_PERSISTED,"
        SQL &= " dbo.syscolumns.iscomputed AS IS_COMPUTED,"
        SQL &= " dbo.syscolumns.name AS COLUMN_NAME,"
        SQL &= " dbo.systypes.name AS DATA_TYPE,"
        SQL &= " dbo.syscolumns.length FLD_LEN,"
        SQL &= " dbo.syscolumns.prec AS PREC,"
        SQL &= " dbo.syscolumns.scale AS SCALE,"
        SQL &= " default_values.name as DEFAULT_CONSTRAINT_NAME"
        SQL &= " FROM dbo.sysobjects"
        SQL &= " INNER JOIN dbo.syscolumns ON (dbo.sysobjects.id=dbo.syscolumns.id AND dbo.sysobjects.xtype='U' AND dbo.sysobjects.id=OBJECT_ID(@TableName))"
        ' sysname shares its xtype with nvarchar, so excluding it by name keeps each column to one
        ' type row.
        SQL &= " INNER JOIN dbo.systypes ON (dbo.syscolumns.xtype=dbo.systypes.xtype AND dbo.systypes.name <> 'sysname')"
        SQL &= " LEFT JOIN dbo.syscomments DefaultValue on (dbo.syscolumns.cdefault=DefaultValue.id)"
        SQL &= " LEFT JOIN dbo.sysobjects default_values ON dbo.syscolumns.cdefault=default_values.id and default_values.xtype='D'"
        ' Computed-column text is linked by column order, matching syscomments.number against
        ' syscolumns.colorder.
        SQL &= " LEFT JOIN dbo.syscomments ComputedText on (dbo.syscolumns.id=ComputedText.id and dbo.syscolumns.colorder=ComputedText.number)"
        SQL &= " WHERE ( dbo.sysobjects.xtype='U'  )"
        SQL &= " ORDER BY   dbo.syscolumns.colorder "
        Dim Cmd As SqlClient.SqlCommand = CType(GetCmd(SQL), SqlClient.SqlCommand)
        ' The table name is bound as a parameter rather than put into the SQL text; a Nothing name
        ' is sent as an empty string.
        Cmd.Parameters.AddWithValue("@TableName", If(TableName, ""))
        Dim DT As New DataTable
        Dim DA As New SqlClient.SqlDataAdapter(Cmd)
        DA.Fill(DT)
        Return DT
    End Function

    ''' <summary>
    ''' On failure the exception and the SQL are written to Trace and the function returns Nothing
    ''' instead of throwing.
    ''' </summary>
    Public Shared Overloads Function GetDT(ByVal Conn As Data.SqlClient.SqlConnection, ByVal SQL As String) As DataTable
        Try
            Dim Cmd As New Data.SqlClient.SqlCommand(SQL, Conn)
            Dim DT As New DataTable
            Dim DA As New Data.SqlClient.SqlDataAdapter(Cmd)
            DA.Fill(DT)
            Return DT
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.ToString & " (" & SQL & ")")
        End Try
    End Function

    ''' <summary>
    ''' Changes the command's CommandType to StoredProcedure, so the command text must be a
    ''' procedure name.
    ''' </summary>
    Public Shared Overloads Function GetDT(ByVal Cmd As Data.SqlClient.SqlCommand) As DataTable
        Cmd.CommandType = CommandType.StoredProcedure
        Dim DT As New DataTable
        Dim DA As New Data.SqlClient.SqlDataAdapter(Cmd)
        DA.Fill(DT)
        Return DT
    End Function

    Public Shared Overloads Function GetDR(ByVal Conn As Data.SqlClient.SqlConnection, ByVal SQL As String) As Data.SqlClient.SqlDataReader
        Dim Cmd As New Data.SqlClient.SqlCommand(SQL, Conn)
        Return Cmd.ExecuteReader
    End Function

    ''' <summary>
    ''' Wraps any failure in an exception with a generic prefix and the original message, losing the
    ''' inner exception object.
    ''' </summary>
    Public Shared Overloads Sub RunSQL(ByVal DBConn As Data.SqlClient.SqlConnection, ByVal SQL As String)
        Dim Cmd As Data.SqlClient.SqlCommand
        Try
            Cmd = New Data.SqlClient.SqlCommand(SQL, DBConn)
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            Cmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' An empty WhereClause chooses the insert statement, otherwise the update statement; when a
    ''' key name is set, the largest key value in the table is read back afterwards and returned,
    ''' otherwise 0.
    ''' </summary>
    Public Shared Overloads Function RunSQL(ByVal DBConn As Data.SqlClient.SqlConnection, ByVal DBU As DBUpdater) As Integer
        Dim Cmd As Data.SqlClient.SqlCommand
        Dim KeyValue As Integer
        Try
            Dim SQL As String
            If DBU.WhereClause = "" Then
                SQL = DBU.InsertSQL
            Else
                SQL = DBU.UpdateSQL
            End If
            Cmd = New Data.SqlClient.SqlCommand(SQL, DBConn)
            Cmd.ExecuteNonQuery()
            If DBU.PrimaryKeyName <> "" Then
                SQL = "select max(" & DBU.PrimaryKeyName & ") from " & DBU.TableName
                Cmd = New Data.SqlClient.SqlCommand(SQL, DBConn)
                KeyValue = CInt(Cmd.ExecuteScalar)
            End If
        Catch ex As Exception
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            Cmd.Dispose()
        End Try
        Return KeyValue
    End Function

    ''' <summary>
    ''' Instance version: runs on the cached connection with the instance timeout and disposes the
    ''' command only when it was created.
    ''' </summary>
    Overrides Sub RunSQL(ByVal SQL As String)
        Dim Cmd As SqlClient.SqlCommand
        Try
            Cmd = New SqlClient.SqlCommand(SQL, CType(DBConn(), SqlClient.SqlConnection))
            Cmd.CommandTimeout = Me.CommandTimeout
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Could not query database: " & ex.Message)
        Finally
            If Cmd IsNot Nothing Then Cmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Strips any leading '[' and trailing ']' before bracketing once, so "Name" and "[Name]" both
    ''' give "[Name]".
    ''' </summary>
    Overrides Function FormatColumnName(ByVal ColumnName As String) As String
        ColumnName = ColumnName.TrimStart("["c).TrimEnd("]"c)
        Return "[" & ColumnName & "]"
    End Function

    Overrides Function FormatFieldValue(ByVal FieldValue As String, ByVal FieldType As DBInspector.DBEntities.ColumnTypes) As String
        ' Quotes are doubled for every type, before the type decides whether the value gets
        ' wrapped in quotes.
        FieldValue = FieldValue.Replace("'", "''")
        Select Case FieldType
            Case DBInspector.DBEntities.ColumnTypes.char, DBInspector.DBEntities.ColumnTypes.varchar, DBInspector.DBEntities.ColumnTypes.nchar, DBInspector.DBEntities.ColumnTypes.nvarchar, DBInspector.DBEntities.ColumnTypes.text, DBInspector.DBEntities.ColumnTypes.ntext
                Return "'" & FieldValue & "'"
            Case DBInspector.DBEntities.ColumnTypes.datetime, DBInspector.DBEntities.ColumnTypes.smalldatetime
                Dim DT As Date = Conversion.ToDate(FieldValue)
                ' A date equal to the default Date is written as NULL rather than as a literal.
                If DT = Nothing Then
                    Return "NULL"
                Else
                    ' Writes an ISO-like date with a 24-hour clock in the invariant culture.
                    Return "'" & DT.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
                End If
            Case DBInspector.DBEntities.ColumnTypes.money, DBInspector.DBEntities.ColumnTypes.decimal, DBInspector.DBEntities.ColumnTypes.real
                ' Round-trip format in the invariant culture keeps full precision with a '.'
                ' decimal separator, e.g. 12.5 gives "12.5".
                Return Conversion.ToDouble(FieldValue).ToString("R", System.Globalization.CultureInfo.InvariantCulture)
            Case DBInspector.DBEntities.ColumnTypes.bit
                If FieldValue = "" Then
                    Return "NULL"
                Else
                    ' Only "true" and "false" in any case are mapped to 1 and 0; any other
                    ' non-empty text is returned as given.
                    If FieldValue.ToLower = "false" Then Return "0"
                    If FieldValue.ToLower = "true" Then Return "1"
                End If
                Return FieldValue
            Case DBInspector.DBEntities.ColumnTypes.int, DBInspector.DBEntities.ColumnTypes.smallint, DBInspector.DBEntities.ColumnTypes.tinyint, DBInspector.DBEntities.ColumnTypes.bigint
                If FieldValue = "" Then
                    Return "NULL"
                Else
                    Return Conversion.ToInteger(FieldValue).ToString
                End If
            Case DBInspector.DBEntities.ColumnTypes.uniqueidentifier
                If FieldValue = "" Then
                    Return "NULL"
                Else
                    Return "'" & FieldValue & "'"
                End If
            ' Other types are written unquoted, with an empty value becoming NULL.
            Case Else
                If FieldValue = "" Then
                    Return "NULL"
                Else
                    Return FieldValue
                End If
        End Select
    End Function

    ''' <summary>
    ''' Brackets both parts after stripping existing brackets, e.g. ("Users","dbo") gives
    ''' "[dbo].[Users]"; without an owner only the table name is returned.
    ''' </summary>
    Overrides Function FormatTableName(ByVal TableName As String, Optional ByVal OwnerName As String = "") As String
        Dim Ret As String = "[" & TableName.TrimStart("["c).TrimEnd("]"c) & "]"
        If OwnerName <> "" Then
            Ret = "[" & OwnerName.TrimStart("["c).TrimEnd("]"c) & "]." & Ret
        End If
        Return Ret
    End Function

    Overrides Function db_GetCreateTableSql(ByVal TableName As String, ByVal Columns As Collections.ArrayList) As String

    End Function

    Overrides ReadOnly Property Description() As String
        Get
            Return "Microsoft SQL Server"
        End Get
    End Property

End Class
