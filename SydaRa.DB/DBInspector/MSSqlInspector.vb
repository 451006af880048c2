Imports System
Imports System.Text.RegularExpressions
Imports SydaRa.Text
Imports System.Data
Imports System.Diagnostics
Imports SydaRa.DB.DBInspector.DBEntities


Namespace DBInspector
    <Serializable()> Public Class MSSqlInspector
        Inherits BaseInspector

        Private ReplaceCreateOrAlterPrefixPattern As String = "^(create|alter)"

#Region " Properties "
        Public Overrides ReadOnly Property DBProvider() As DBEntities.DBProviders
            Get
                Return DBEntities.DBProviders.MSSQLServer
            End Get
        End Property
        Public Overrides ReadOnly Property CommentStart() As String
            Get
                Return "/*"
            End Get
        End Property
        Public Overrides ReadOnly Property CommentEnd() As String
            Get
                Return "*/"
            End Get
        End Property
        ''' <summary>
        ''' Member names are lowercase SQL keywords because ToString() is spliced straight into the
        ''' create/alter regexes and into the generated "ALTER &lt;TYPE&gt;" text, so renaming a
        ''' member changes both the matching and the emitted SQL.
        ''' </summary>
        Private Enum CreateAlterSqlTypes
            trigger
            [function]
            view
            procedure
        End Enum

#End Region 'Properties

#Region " Methods "

        ''' <summary>
        ''' Constructor.  Load the MSSqlInspector with informaion to compare, at runtime.
        ''' </summary>
        ''' <param name="DB">Database connection to MS Server</param>
        ''' <remarks>
        ''' History:
        ''' 07/20/2004   Created
        ''' </remarks>
        Public Sub New(ByVal DB As MSSqlServer)
            MyBase.New(DB)
        End Sub
        Public Sub New()
        End Sub



        ''' <summary>
        ''' Source entities are matched to destination entities by exact Name. An entity missing
        ''' from the destination gets a create command, a changed one gets an update command, and an
        ''' unchanged one gets nothing. Commands are appended to the PendingSql of
        ''' DatabaseToCopyInto.
        ''' </summary>
        Private Sub CompareTextBasedEntities(ByRef DatabaseToCopyInto As BaseInspector, ByRef SourceGroup As ArrayList, ByRef DestinationGroup As ArrayList, ByVal CreateEnum As DBEntities.SqlCommand.SqlCommandTypes, ByVal UpdateEnum As DBEntities.SqlCommand.SqlCommandTypes, ByVal ObjectDescription As String, ByVal CreateAlterSqlType As CreateAlterSqlTypes)

            For Each SourceEntity As BaseTextBasedObject In SourceGroup
                Trace.WriteLine("Comparing " & SourceEntity.Name)

                Dim SourceCommentInfo As String = ""
                Dim DestinationExists As Boolean = False
                Dim DestinationModified As Boolean = False

                'See if the destination has this store
                For Each dEntity As BaseTextBasedObject In DestinationGroup
                    ' Aborting leaves the commands already added to PendingSql in place.
                    If AbortRequested Then Exit Sub

                    If SourceEntity.Name = dEntity.Name Then

                        ' This holds the destination's current text, which is attached to update
                        ' commands only.
                        SourceCommentInfo = dEntity.Content
                        DestinationExists = True
                        Dim SourceSql As String
                        Dim DestinationSql As String
                        'The destination exists.  Compare its contents with this source
                        SourceSql = SourceEntity.Content.ToLower.Trim
                        DestinationSql = dEntity.Content.ToLower.Trim


                        'If the text matches then there is nothing to do
                        If SourceSql = DestinationSql Then Exit For

                        'If they are almost identicle, the only exception Is that the source uses 'create' and the destination uses 'alter', 
                        'this is ok. Return nothing
                        If Trim(Regex.Replace(SourceSql, ReplaceCreateOrAlterPrefixPattern, "")) = Trim(Regex.Replace(DestinationSql, ReplaceCreateOrAlterPrefixPattern, "")) Then
                            DestinationModified = False
                        Else
                            DestinationModified = True
                        End If
                        Exit For
                    End If
                Next

                ' This stays "" when the destination matches. Further down, "" means no command is
                ' built.
                Dim SourceSqlString As String = ""
                If DestinationExists Then
                    If DestinationModified Then
                        'The source entity exists in the destination db but has been modified;
                        'Change it's sql to an 'alter'.

                        If Regex.IsMatch(SourceEntity.Content, "[.]*create[\s]+" & CreateAlterSqlType.ToString & "[.]*", RegexOptions.IgnoreCase) Then
                            SourceSqlString = Regex.Replace(SourceEntity.Content, "create[\s]+" & CreateAlterSqlType.ToString, "ALTER " & CreateAlterSqlType.ToString.ToUpper(), RegexOptions.IgnoreCase)
                        Else
                            ' Text without a create keyword is kept as is. If it already says
                            ' ALTER, the check below still classifies it as an update.
                            SourceSqlString = SourceEntity.Content
                        End If
                    End If

                Else
                    SourceSqlString = SourceEntity.Content


                End If

                Dim c As SqlCommand = Nothing
                ' Alter is tested before create, so text containing both keywords for this type
                ' becomes an update command. A source that starts with ALTER but has no
                ' destination counterpart is also emitted as an update.
                If Regex.IsMatch(SourceSqlString, "[.]*alter[\s]+" & CreateAlterSqlType.ToString & "[.]*", RegexOptions.IgnoreCase) Then

                    c = New SqlCommand(UpdateEnum, SourceEntity.Name, "Update " & ObjectDescription & " " & SourceEntity.Name, SourceSqlString)
                    c.DescriptionOfCurrentObject.Append(SourceCommentInfo)
                ElseIf Regex.IsMatch(SourceSqlString, "[.]*create[\s]+" & CreateAlterSqlType.ToString & "[.]*", RegexOptions.IgnoreCase) Then

                    'Make a 'create command'
                    c = New SqlCommand(CreateEnum, SourceEntity.Name, "Create " & ObjectDescription & " " & SourceEntity.Name, SourceSqlString)
                ElseIf SourceSqlString = "" Then
                    'Do nothing, this is valid.. the modified destination object already exists
                Else
                    'Somthing went wrong.. This source entity is not a recognized sql object.
                    Trace.WriteLine(SourceEntity.Name & " could not be identified as it contains no alter or create keyword", "error")
                End If

                If Not c Is Nothing Then
                    DatabaseToCopyInto.PendingSql.Add(c)
                End If

            Next
        End Sub

        Protected Overrides Sub CompareStoredProcedures(ByVal DatabaseToCopyInto As BaseInspector)
            ' Stored procedures, triggers and functions share one routine. They differ only in
            ' command types, description and keyword.
            CompareTextBasedEntities(DatabaseToCopyInto, Me.StoredProcedures, DatabaseToCopyInto.StoredProcedures, SqlCommand.SqlCommandTypes.CreateStoredProcedure, SqlCommand.SqlCommandTypes.UpdateStoredProcedure, "stored procedure", CreateAlterSqlTypes.procedure)
        End Sub
        Protected Overrides Sub CompareTriggers(ByVal DatabaseToCopyInto As BaseInspector)
            CompareTextBasedEntities(DatabaseToCopyInto, Me.Triggers, DatabaseToCopyInto.Triggers, SqlCommand.SqlCommandTypes.CreateTrigger, SqlCommand.SqlCommandTypes.UpdateTrigger, "trigger", CreateAlterSqlTypes.trigger)
        End Sub
        Protected Overrides Sub CompareFunctions(ByVal DatabaseToCopyInto As BaseInspector)
            CompareTextBasedEntities(DatabaseToCopyInto, Me.Functions, DatabaseToCopyInto.Functions, SqlCommand.SqlCommandTypes.CreateFunction, SqlCommand.SqlCommandTypes.UpdateFunction, "function", CreateAlterSqlTypes.[function])
        End Sub


        ''' <summary>
        ''' Create a script that will add a colmn to an MS SQL table.
        ''' </summary>
        ''' <param name="SqlCmd">The SQL Objct that will contain the SQL statments necessary to alter a column.</param>
        ''' <param name="T">The table that contains the column.</param>
        ''' <param name="C">The Column Object that will be used to generate the SQL statements.</param>
        ''' <remarks>
        ''' History:
        ''' 02/23/2005   Created
        ''' </remarks>
        Public Overloads Overrides Sub GenerateCreateColumnSQL(ByVal SqlCmd As SqlCommand, ByVal T As Table, ByVal C As Column)
            Try
                Dim sql As String = ""
                Dim ColDesc As String = GetDBColumnDescription(C)
                sql = "ALTER TABLE " & T.Name(True, True) & " ADD " & ColDesc

                If C.HasDefault Then sql &= " DEFAULT " & C.DefaultValue

                sql &= ";"

                SqlCmd.SQL.Add(sql)
            Catch ex As Exception
                SqlCmd.UserComment.Append(ex.Message)
            End Try

        End Sub
        ''' <summary>
        ''' Create a script that will alter an MS Server table so that it's columns exactly match those in DestCol.  
        ''' </summary>
        ''' <param name="SqlCmd">The SqlAction object which will contain the sql necessary to alter the column.</param>
        ''' <param name="T">The parent table for the column.</param>
        ''' <param name="SourceCol">The source column in the database.</param>
        ''' <param name="DestCol">The column that will match the that is trgeted to the destination database</param>
        Public Overloads Overrides Sub GenerateAlterColumnSQL(ByVal SqlCmd As SqlCommand, ByVal T As Table, ByVal SourceCol As Column, ByVal DestCol As Column)
            ' Order matters here. The old default constraint (named from DestCol) is dropped
            ' first, then the column is changed, then the source default is added under the
            ' source's constraint name.
            Try
                Dim sql As String
                Dim ColDesc As String = GetDBColumnDescription(SourceCol)


                If DestCol.HasDefault Then
                    'MS Server won't let you change a column with a default constraing. First remove its constraint than modify its type
                    sql = "ALTER TABLE " & T.Name(True, True) & " DROP CONSTRAINT " & DestCol.DefaultConstraintName(False)
                    SqlCmd.SQL.Add(sql)
                End If


                ' The drop-and-recreate path is taken whenever either column is computed.
                ' Otherwise the code falls through to ALTER COLUMN.
                If SourceCol.IsComputed OrElse DestCol.IsComputed Then
                    'MS Server can execute an alter table statement to change a 'normal column to a computed column
                    'but it will fail if a computed column is changed, then drop the column and recreate it.
                    SqlCmd.SQL.Add("ALTER TABLE " & T.Name(True, True) & " DROP COLUMN " & SourceCol.Name(True) & ";")
                    ' This also appends a DEFAULT clause when SourceCol.HasDefault is set.
                    GenerateCreateColumnSQL(SqlCmd, T, SourceCol)
                Else

                    If SourceCol.AutoIncrement AndAlso ColDesc.EndsWith("IDENTITY NOT NULL ") Then
                        ColDesc = ColDesc.Substring(0, ColDesc.Length - "IDENTITY NOT NULL ".Length) & "NOT NULL "
                    End If
                    sql = "ALTER TABLE " & T.Name(True, True) & " ALTER COLUMN " & ColDesc & ";"
                    SqlCmd.SQL.Add(sql)
                End If

                If SourceCol.HasDefault Then
                    'If the destination column needs to have a default value specified... add it now.
                    sql = "ALTER TABLE " & T.Name(True, True) & " ADD CONSTRAINT " & SourceCol.DefaultConstraintName(False) & " DEFAULT " & SourceCol.DefaultValue & " FOR " & SourceCol.Name(True)
                    SqlCmd.SQL.Add(sql)
                End If
            Catch ex As Exception
                SqlCmd.UserComment.Append(ex.Message)
            End Try


        End Sub

        ''' <summary>
        ''' Generate the sql fragment that will create a specific column.
        ''' </summary>
        ''' <param name="C">The column object.</param>
        ''' <returns>A string which contains the sql for a column</returns>
        ''' <remarks>
        ''' History:
        ''' 01/31/2005      Added support for compute columns
        ''' </remarks>
        Public Overrides Function GetDBColumnDescription(ByVal C As Column) As String
            'Create a column in whatever data format the destination database is configured to use
            Dim coltypename As String = ""
            Dim coltypeinfo As String = ""
            Dim DBExpression As String = ""

            If C.IsComputed Then
                DBExpression = C.Name(True) & " AS " & C.ComputedText

            Else

                coltypename = C.SQLColumnType.ToString

                If _
                    coltypename = ColumnTypes.varchar.ToString _
                    Or coltypename = ColumnTypes.nvarchar.ToString _
                    Or coltypename = ColumnTypes.nchar.ToString _
                    Or coltypename = ColumnTypes.binary.ToString _
                    Or coltypename = ColumnTypes.varbinary.ToString _
                    Or coltypename = ColumnTypes.char.ToString _
                    Then
                    ' Example: varchar with MaxLength 50 gives "VARCHAR(50)".
                    coltypeinfo = "(" & C.MaxLength & ")"

                ElseIf coltypename = ColumnTypes.decimal.ToString Then

                    ' Example: Precision 10 and Scale 2 give "(10,2)". Scale below 0 gives "(10)".
                    ' Precision 0 adds nothing, which leaves the server's default precision.
                    If C.Precision > 0 Then
                        'The last three parameters are numeric and required.
                        coltypeinfo = "(" & C.Precision
                        If C.Scale >= 0 Then coltypeinfo = coltypeinfo & "," & C.Scale
                        coltypeinfo = coltypeinfo & ")"
                    End If
                End If

                If coltypename = "" Then
                    'This is not something we can handle yet.
                    Return ""
                End If

                Try
                    ' Any failure while building the name returns "" rather than throwing.
                    DBExpression = C.Name(True) & " " & coltypename.ToUpper & coltypeinfo & " "
                Catch e As Exception
                    Trace.WriteLine(e.Message, "error")
                    Return ""
                End Try

                ' IDENTITY always forces NOT NULL regardless of IsNullable. No seed or increment
                ' is given, so SQL Server uses (1,1).
                If C.AutoIncrement Then
                    DBExpression &= "IDENTITY NOT NULL "
                Else

                    If C.IsNullable Then
                        DBExpression &= "NULL "
                    Else
                        DBExpression &= "NOT NULL "
                    End If
                End If
            End If
            Return DBExpression
        End Function

        Public Overrides Sub LoadTable(ByVal DB As BaseDatabase, ByVal TableName As String, ByVal OwnerName As String)
            Dim t As New Table(TableName)
            t.Owner = OwnerName
            ' Columns are loaded before the table is added, so Tables never holds a table without
            ' its column list.
            LoadColumns(DB, t)
            Me.Tables.Add(t)
        End Sub
        Protected Overrides Sub LoadColumns(ByVal DB As BaseDatabase, ByRef Table As Table)
            Trace.WriteLine("Checking " & Table.Name & "...")
            Table.Columns.AddRange(DB.db_GetColumns(Table.Name, Table.Owner, ""))
        End Sub
        Protected Overrides Sub LoadStoredProcedures(ByVal DB As BaseDatabase)
            Trace.WriteLine("Checking stored procedures...", "info")

            Dim dt As DataTable = DB.db_GetStoredProcedures(False)

            ' Each row must supply name, text and length. CLng fails on a null length.
            For Each r As DataRow In dt.Rows
                ' An abort leaves a partial procedure list.
                If AbortRequested Then Exit Sub

                Dim sp As New StoredProcedure(Conversion.ToText(r("name")), Conversion.ToText(r("text")), CLng(r("length")))
                Trace.WriteLine(sp.Name)
                StoredProcedures.Add(sp)
            Next
        End Sub

        ''' <summary>
        ''' Unlike the text-based comparison, views are lowercased but not trimmed. Create commands
        ''' also receive DestinationComments, which is "" in that case.
        ''' </summary>
        Protected Overrides Sub CompareViews(ByVal DatabaseToCopyInto As BaseInspector)

            'For each source view, make sql aciton to up date a vew object that matches this source view
            For Each SourceView As View In Me.Views
                Dim DestinationExists As Boolean = False
                Dim SourceViewIsModified As Boolean = False

                Dim DestinationComments As String = ""

                'Check to see if there is an updated view in the destination db
                For Each DestinationView As View In DatabaseToCopyInto.Views
                    If AbortRequested Then Exit Sub
                    If SourceView.Name = DestinationView.Name Then
                        'This source view is currently defined in the destination database
                        DestinationExists = True
                        DestinationComments = DestinationView.Content

                        'One table exists in both source and destination but the source table has changed
                        'Now look to see if the table has changed
                        Dim SourceViewContent As String = SourceView.Content.ToLower()
                        Dim DestinationViewContent As String = DestinationView.Content.ToLower()

                        'If the text matches then there is nothing to do
                        If SourceViewContent = DestinationViewContent Then
                            'No change
                            Exit For
                        End If

                        'If they are almost identical, the only exception is that the source uses 'create' and the destination uses 'alter', 
                        'this is ok. Return nothing
                        If Trim(Regex.Replace(SourceViewContent, ReplaceCreateOrAlterPrefixPattern, "", RegexOptions.IgnoreCase)) = Trim(Regex.Replace(DestinationViewContent, ReplaceCreateOrAlterPrefixPattern, "")) Then
                            SourceViewIsModified = False
                        Else
                            SourceViewIsModified = True
                        End If

                        Exit For
                    End If
                Next

                'Take the text of the source.  
                Dim SourceSql As String = ""
                ' Rewriting to ALTER VIEW happens only for an existing, changed view. Otherwise
                ' the source text is used unchanged.
                If DestinationExists And SourceViewIsModified And Regex.IsMatch(SourceView.Content, "[.]*create[\s]+view[.]*", RegexOptions.IgnoreCase) Then

                    SourceSql = Regex.Replace(SourceView.Content, "create[\s]+view", "ALTER VIEW", RegexOptions.IgnoreCase)

                Else
                    'The destination table doesnt exist 
                    SourceSql = SourceView.Content
                End If

                Dim c As SqlCommand = Nothing
                If DestinationExists Then
                    If SourceViewIsModified Then
                        'The view has been modifed.  Alter it.
                        c = New SqlCommand(SqlCommand.SqlCommandTypes.UpdateView, SourceView.Name, "Update view " & SourceView.Name, SourceSql)
                    End If
                Else
                    'The destination table doesnt exist 
                    c = New SqlCommand(SqlCommand.SqlCommandTypes.CreateView, SourceView.Name, "Create view " & SourceView.Name, SourceSql)

                End If

                If Not c Is Nothing Then
                    c.DescriptionOfCurrentObject.Append(DestinationComments)

                    'First, see if the source view references any other views which are stored in the source db.
                    Dim SourceViewsReferenced As New StringBuilder(vbCrLf & " - ", 100, True)
                    For Each ReferencedView As View In Views
                        If AbortRequested Then Exit Sub
                        ' Reference equality skips the view itself, so a view never lists itself
                        ' as a dependency.
                        If ReferencedView Is SourceView Then
                            'Do nothing ( - a recursive check)
                        Else
                            ' The name must be preceded by a space, '[' or '.' and followed by a
                            ' space, ']' or a non-word character. The appended space lets a name
                            ' at the very end of the text match. Example: "Orders" matches
                            ' "dbo.Orders " and "[Orders]" but not "OrdersArchive". The name is
                            ' inserted into the pattern escaped, and matches inside SQL comments
                            ' also count.
                            Dim mc As MatchCollection = Regex.Matches(SourceView.Content & " ", "[ \[\.]+" & Regex.Escape(ReferencedView.Name) & "[ \]\W]+", RegexOptions.Multiline Or RegexOptions.IgnoreCase)

                            'See if the SourceView.Content includes the name of ReferencedView
                            If mc.Count > 0 Then
                                'The source view being processed references views model first then reference
                                SourceViewsReferenced.Append(ReferencedView.Name)
                            End If
                        End If
                    Next

                    If SourceViewsReferenced.Length > 0 Then c.UserComment.Append("This view appears to be dependent on the following objects, which may need to be executed first: " & vbCrLf & " - " & SourceViewsReferenced.ToString)

                    DatabaseToCopyInto.PendingSql.Add(c)
                End If


            Next
        End Sub


#End Region 'Methods

    End Class

End Namespace
