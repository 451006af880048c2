' Supplies the OLE DB form of the inspector. It loads tables and stored procedures from a
' BaseDatabase into the inherited collections, turns column metadata into Access-style column
' definitions, and compares views against another inspector. Comparison output is queued as
' SqlCommand objects on the destination inspector's PendingSql rather than run directly.
' GenerateCreateColumnSQL and GenerateAlterColumnSQL both build their text through
' GetDBColumnDescription, so a type mapping added there reaches both. Triggers, stored procedures
' and functions are not compared, so no commands are queued for them.
Namespace DBInspector
<Serializable()> _
Public MustInherit Class OleDBInspector
    Inherits BaseInspector
    Sub New()
        MyBase.New()
    End Sub
    Sub New(ByVal DB As BaseDatabase)
        MyBase.New(DB)
    End Sub
    ''' <summary>
    ''' Left empty, so a comparison leaves DatabaseToCopyInto.PendingSql without any trigger
    ''' commands; the same holds for the two overrides below.
    ''' </summary>
    Protected Overrides Sub CompareTriggers(ByVal DatabaseToCopyInto As BaseInspector)
        '   not supported by OLEDB version
    End Sub
    Protected Overrides Sub CompareStoredProcedures(ByVal DatabaseToCopyInto As BaseInspector)
        '   not supported by OLEDB version
    End Sub

    Protected Overrides Sub CompareFunctions(ByVal DatabaseToCopyInto As BaseInspector)
        '   not supported by OLEDB version
    End Sub

    ''' <summary>
    ''' Appends one ALTER TABLE ... ADD COLUMN statement built from the column description; for
    ''' example, a nullable DBTYPE_WVARCHAR column with MaxLength 50 gives ADD COLUMN &lt;name&gt;
    ''' TEXT(50) NULL ;. Any exception, such as the unsupported-type error thrown by
    ''' GetDBColumnDescription, is caught and its message is appended to UserComment instead, so no
    ''' SQL line is added for that column.
    ''' </summary>
    Public Overrides Sub GenerateCreateColumnSQL(ByVal SqlCmd As DBEntities.SqlCommand, ByVal T As DBEntities.Table, ByVal C As DBEntities.Column)
        'ALTER TABLE table-name ADD COLUMN field def
        Try
            Dim D As String = ""
            Dim Desc As String = GetDBColumnDescription(C)
            SqlCmd.SQL.Add("ALTER TABLE " & T(True, False) & " ADD COLUMN " & Desc & ";")
        Catch ex As Exception
            SqlCmd.UserComment.Append(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Redefines the column from the source column's description, so the type, length and
    ''' nullability in the statement are the source's. Failures are reported through UserComment
    ''' exactly as in GenerateCreateColumnSQL.
    ''' </summary>
    Public Overrides Sub GenerateAlterColumnSQL(ByVal SqlCmd As DBEntities.SqlCommand, ByVal T As DBEntities.Table, ByVal SourceCol As DBEntities.Column, ByVal DestCol As DBEntities.Column)

        Try

            Dim Desc As String = GetDBColumnDescription(SourceCol)
            SqlCmd.SQL.Add("ALTER TABLE " & T(True, False) & " ALTER COLUMN " & Desc & ";")

        Catch ex As Exception
            SqlCmd.UserComment.Append(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds '&lt;name&gt; &lt;TYPE&gt;[(length)] &lt;nullability&gt; ' with a trailing space; for
    ''' example, an INT column marked AutoIncrement gives '&lt;name&gt; INT IDENTITY NOT NULL '. It
    ''' returns an empty string when the type cannot be cast or the name cannot be produced, but it
    ''' throws for a type outside the mapped list, so callers see two different failure forms.
    ''' </summary>
    Public Overrides Function GetDBColumnDescription(ByVal C As DBEntities.Column) As String

        Dim d As String = ""
        Dim l As String = ""

        Dim ColumnType As DBEntities.MSAccessColumnTypes
        Try
            ' SQLColumnType is cast to the Access type enumeration; a failed cast is traced and
            ' yields an empty description instead of an exception.
            ColumnType = CType(C.SQLColumnType, DBEntities.MSAccessColumnTypes)
        Catch
            Trace.WriteLine("The column type " & C.SQLColumnType.ToString & " could not be mapped")
            Return ""
        End Try

        ' Each supported OLE DB type maps to one Access SQL type name. Only the two
        ' variable-length text types append (MaxLength); for example, DBTYPE_VARCHAR with
        ' MaxLength 255 gives VARCHAR(255).
        Select Case CType(ColumnType, DBEntities.MSAccessColumnTypes)
        Case DBEntities.MSAccessColumnTypes.DBTYPE_WLONGVARCHAR
            d = "MEMO"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_WVARCHAR
            d = "TEXT"
            l = "(" & CStr(C.MaxLength) & ")"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_VARCHAR
            d = "VARCHAR"
            l = "(" & CStr(C.MaxLength) & ")"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_DATE
            d = "DATETIME"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_BOOL
            d = "BIT"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_UI1
            d = "BYTE"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_R4
            d = "SINGLE"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_I2
            d = "SMALLINT"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_I4
            d = "INT"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_NUMERIC
            d = "DECIMAL"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_R8
            d = "DOUBLE"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_LONGVARBINARY
            d = "LONGBINARY"
        Case DBEntities.MSAccessColumnTypes.DBTYPE_CY
            d = "MONEY"
        ' Any other type, including values the enumeration holds but this list omits, is thrown
        ' for the caller to report.
        Case Else
            Throw New Exception("Column " & C.Name(True) & " has an unsupported data type '" & C.SQLColumnType.ToString & "'")
        End Select

        Dim Desc As String

        Try
            Desc = C.Name(True) & " " & d.ToUpper & l & " "
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "error")
            Return ""
        End Try

        ' AutoIncrement takes precedence, so an identity column is emitted NOT NULL whatever
        ' IsNullable says.
        If C.AutoIncrement Then
            Desc &= "IDENTITY NOT NULL "
        Else
            If C.IsNullable Then
                Desc &= "NULL "
            Else
                Desc &= "NOT NULL "
            End If
        End If

        Return Desc


    End Function
    ''' <summary>
    ''' Tables whose names start with a tilde are traced as temporary and never added. Other tables
    ''' get their owner and columns before joining Tables.
    ''' </summary>
    Public Overrides Sub LoadTable(ByVal DB As BaseDatabase, ByVal TableName As String, ByVal OwnerName As String)

        If Not TableName.StartsWith("~") Then
            Dim T As New DBEntities.Table(TableName)
            T.Owner = OwnerName
            LoadColumns(DB, T)
            Tables.Add(T)
        Else
            Trace.WriteLine("Ignoring temporary table " & TableName)
        End If

    End Sub
    ''' <summary>
    ''' Columns come straight from the database's column listing for this table and owner, and are
    ''' appended to whatever Table.Columns already holds.
    ''' </summary>
    Protected Overrides Sub LoadColumns(ByVal DB As BaseDatabase, ByRef Table As DBEntities.Table)

        Trace.WriteLine("Checking " & Table(False, False) & "...", "info")

        Table.Columns.AddRange(DB.db_GetColumns(Table(False, False), Table.Owner, ""))

    End Sub
    ''' <summary>
    ''' For each source view, looks up a destination view with the same name (case-sensitive
    ''' equality). It queues a CreateView command when none exists, or an UpdateView command when
    ''' the length or text differs; identical views produce nothing. An abort request returns at
    ''' once, leaving commands already queued in PendingSql.
    ''' </summary>
    Protected Overrides Sub CompareViews(ByVal DatabaseToCopyInto As BaseInspector)

        Dim IsMatched As Boolean
        Dim IsContentDifferent As Boolean
        Dim SrcDescription As String

        For Each SourceView As DBEntities.View In Views

            IsMatched = False
            IsContentDifferent = False
            SrcDescription = ""

            For Each DestView As DBEntities.View In DatabaseToCopyInto.Views
                If AbortRequested Then Return
                If SourceView.Name = DestView.Name Then
                    'view was found !
                    IsMatched = True
                    ' SrcDescription holds the destination's current text. It is stored in
                    ' DescriptionOfCurrentObject, where IgnoreWhiteSpace later compares it with
                    ' the command's SQL.
                    SrcDescription = DestView.Content
                    'now compare actual content
                    If SourceView.Length <> DestView.Length OrElse SourceView.Content <> DestView.Content Then
                        IsContentDifferent = True
                    End If
                    Exit For
                End If
            Next

            Dim Content As String = ""
            ' Changed views are rewritten to ALTER form: every 'create' followed by whitespace and
            ' 'view', in any case, becomes ALTER VIEW, so 'Create   View vOrders AS ...' turns
            ' into 'ALTER VIEW vOrders AS ...'. New views, and text lacking CREATE VIEW, keep
            ' their text. VB And evaluates the regex test even when the first two flags are false.
            If IsMatched And IsContentDifferent And System.Text.RegularExpressions.Regex.IsMatch(SourceView.Content, "[.]*create[\s]+view[.]*", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                'alter command
                Content = System.Text.RegularExpressions.Regex.Replace(SourceView.Content, "create[\s]+view", "ALTER VIEW", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Else
                Content = SourceView.Content
            End If

            Dim Cmd As DBEntities.SqlCommand = Nothing
            If Not IsMatched Then
                Cmd = New DBEntities.SqlCommand(DBEntities.SqlCommand.SqlCommandTypes.CreateView, SourceView.Name, "Create view " & SourceView.Name, Content)
            Else

                If IsContentDifferent Then
                    Cmd = New DBEntities.SqlCommand(DBEntities.SqlCommand.SqlCommandTypes.UpdateView, SourceView.Name, "Update view " & SourceView.Name, Content)
                    Cmd.UserComment.Append("Not all OleDB SQL engines support the ALTER VIEW command. This object may need to be updated manually")
                End If

            End If

            If Cmd IsNot Nothing Then
                Cmd.DescriptionOfCurrentObject.Append(SrcDescription)

                Dim sDependencyMsg As New Text.StringBuilder(vbCrLf & " - ", 100, True)

                'Determine if this view is dependent upon another view. We won't actually
                'parse out the dependency properly. We will simply warn the user that the 
                'referenced view should be created prior to creating
                Dim CheckView As DBEntities.View
                ' Scans every other source view for a reference to its name. The name must be
                ' preceded by a space, bracket or dot, and followed by a space, bracket or
                ' non-word character. A space is appended to the content so a name that ends the
                ' text still matches; for example, 'SELECT * FROM [vBase]' matches vBase but 'FROM
                ' vBaseOld' does not.
                For Each CheckView In Views
                    If AbortRequested Then Return
                    If CheckView IsNot SourceView Then

                        Dim Matches As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(SourceView.Content & " ", "[ \[\.]+" & System.Text.RegularExpressions.Regex.Escape(CheckView.Name) & "[ \]\W]+", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                        If Matches.Count > 0 Then
                            sDependencyMsg.Append(CheckView.Name)
                        End If

                    End If
                Next

                If sDependencyMsg.Length > 0 Then
                    Cmd.UserComment.Append("This view appears to be dependent on the following objects, which may need to be executed first: " & vbCrLf & " - " & sDependencyMsg.ToString)
                End If

                'Add the pending sql
                DatabaseToCopyInto.PendingSql.Add(Cmd)

            End If


        Next

    End Sub
    ''' <summary>
    ''' Reads name, text and length from each row the database returns; CLng raises an exception on
    ''' a length that is DBNull or not numeric. An abort request stops the loop, keeping the
    ''' procedures already added.
    ''' </summary>
    Protected Overrides Sub LoadStoredProcedures(ByVal DB As BaseDatabase)
        Trace.WriteLine("Checking stored procedures...", "info")

        Dim dta As DataTable = DB.db_GetStoredProcedures(True)

        For Each dr As DataRow In dta.Rows
            If AbortRequested Then Return
            Dim SP As New DBEntities.StoredProcedure(Conversion.ToText(dr("name")), Conversion.ToText(dr("text")), CLng(dr("length")))
            Trace.WriteLine(SP.Name)
            StoredProcedures.Add(SP)
        Next
    End Sub

End Class
End Namespace
