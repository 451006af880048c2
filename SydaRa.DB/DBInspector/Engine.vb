' Compares, loads and scripts two databases through two pairs of inspectors. Connect must run
' first, with CurrentProfile set; it builds a live inspector and a structure inspector for the
' source side and for the destination side. LoadSource, LoadDestination and Compare start threaded
' work and pump Windows messages until the inspector reports finished, then run LoadDifference.
' LoadDifference queues mapped-table data commands on the destination inspector's PendingSql.
' ApplyRules rewrites pending commands with the profile's rules, and ScriptSql writes the selected
' commands to a file. Each entry point closes a connection afterwards only if that connection was
' closed when it started.
Imports System.Windows.Forms
Namespace DBInspector
    Public Class Engine
        Implements IDisposable

        ''' <summary>
        ''' Raised by ScriptSql once for each non-empty SQL line it writes.
        ''' </summary>
        Public Event DoEvents()
        ''' <summary>
        ''' Inspector1 and Inspector2 come from BaseInspector.Create with the profile settings. The
        ''' Structure pair are built in ConnectInspector around a fresh database object of the
        ''' matching type, with no settings passed in.
        ''' </summary>
        Public Inspector1, Inspector2, Inspector1Structure, Inspector2Structure As BaseInspector
        ''' <summary>
        ''' Supplies connection settings, mapping tables, rules and the script header name. Connect
        ''' throws without it, and ApplyRules returns silently.
        ''' </summary>
        Public CurrentProfile As Profile


        ''' <summary>
        ''' Disposes whichever of the four inspectors exist. The fields keep their references
        ''' afterwards.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If Not Me.Inspector1 Is Nothing Then Me.Inspector1.Dispose()
            If Not Me.Inspector2 Is Nothing Then Me.Inspector2.Dispose()
            If Not Me.Inspector1Structure Is Nothing Then Me.Inspector1Structure.Dispose()
            If Not Me.Inspector2Structure Is Nothing Then Me.Inspector2Structure.Dispose()
        End Sub 'Dispose

        ''' <summary>
        ''' True once both live inspectors exist. It checks neither the structure inspectors nor
        ''' whether anything has been loaded.
        ''' </summary>
        Public ReadOnly Property SqlIsLoaded() As Boolean
            Get
                Return (Not Me.Inspector1 Is Nothing) And (Not Me.Inspector2 Is Nothing)
            End Get
        End Property

        ''' <summary>
        ''' Forwards to every existing inspector. The polling loops end when IsFinished turns true,
        ''' and WasAborted then stops the later steps.
        ''' </summary>
        Public Sub RequestAbort()
            If Not Me.Inspector1 Is Nothing Then Me.Inspector1.RequestAbort()
            If Not Me.Inspector2 Is Nothing Then Me.Inspector2.RequestAbort()
            If Not Me.Inspector1Structure Is Nothing Then Me.Inspector1Structure.RequestAbort()
            If Not Me.Inspector2Structure Is Nothing Then Me.Inspector2Structure.RequestAbort()
        End Sub 'RequestAbort

        ''' <summary>
        ''' These reads run outside the Try, so if Connect has not created both inspectors the
        ''' exception reaches the caller. Errors inside the Try are only traced.
        ''' </summary>
        Public Sub Compare(ByVal IncludeAdvanced As Boolean)
            Dim WasConnected1 As Boolean = Me.Inspector1.GetConnection.State = ConnectionState.Open
            Dim WasConnected2 As Boolean = Me.Inspector2.GetConnection.State = ConnectionState.Open

            Try
                If Not WasConnected1 Then Me.Inspector1.OpenConnection()
                If Not WasConnected2 Then Me.Inspector2.OpenConnection()

                Me.LoadDifference(Me.Inspector1, Me.Inspector2, IncludeAdvanced)

            Catch ex As Exception
                Trace.WriteLine("The mapped tables could not be synchronized: " + ex.Message, "error")

            Finally
                If Not WasConnected1 Then Me.Inspector1.CloseConnection()
                If Not WasConnected2 Then Me.Inspector2.CloseConnection()
            End Try
        End Sub

        ''' <summary>
        ''' Blocks the caller by spinning on Application.DoEvents until the threaded compare
        ''' finishes, so UI events keep being handled meanwhile. IncludeAdvanced feeds four of the
        ''' five flags, and the third flag is always True.
        ''' </summary>
        Private Sub LoadDifference(ByVal SourceDB As BaseInspector, ByVal DestinationDB As BaseInspector, ByVal IncludeAdvanced As Boolean)
            Dim callback As New BaseInspector.CompleteDelegate(AddressOf OnInspectorComplete)

            Trace.WriteLine("Comparing databases")
            SourceDB.CompareThreaded(DestinationDB, IncludeAdvanced, True, IncludeAdvanced, IncludeAdvanced, IncludeAdvanced, callback)
            Do While Not SourceDB.IsFinished
                Application.DoEvents()
            Loop
            ' On abort, mapped tables are not checked and nothing is backed up.
            If SourceDB.WasAborted Then Exit Sub

            Trace.WriteLine("Loading mapping tables")
            If Not Me.CurrentProfile Is Nothing Then Me.CreateSqlCmdsForMappedTables(Me.CurrentProfile.MappingTables, SourceDB, DestinationDB)

            ' This runs after the mapped-table commands are added, so those commands get BackupSql
            ' as well. ApplyRules later calls RestoreOriginalSql on each pending command.
            For Each Sql As DBEntities.SqlCommand In DestinationDB.PendingSql
                Sql.BackupSql()
            Next
        End Sub

        ''' <summary>
        ''' Does nothing; completion is detected by polling IsFinished instead.
        ''' </summary>
        Private Sub OnInspectorComplete(ByVal Success As Boolean)
        End Sub 'OnInspectorComplete

        ''' <summary>
        ''' Scripts the source structure inspector.
        ''' </summary>
        Public Sub ScriptSource(ByVal FileName As String)
            Me.ScriptSql(Me.Inspector1Structure, FileName)
        End Sub

        ''' <summary>
        ''' Scripts the destination structure inspector.
        ''' </summary>
        Public Sub ScriptDestination(ByVal FileName As String)
            Me.ScriptSql(Me.Inspector2Structure, FileName)
        End Sub

        ''' <summary>
        ''' Scripts the live destination inspector, which holds the commands produced by Compare.
        ''' </summary>
        Public Sub ScriptDifference(ByVal FileName As String)
            Me.ScriptSql(Me.Inspector2, FileName)
        End Sub

        ''' <summary>
        ''' Ensures the folder exists, writes an optional header, then writes each SelectedSql
        ''' command's lines followed by a GO separator.
        ''' </summary>
        Private Sub ScriptSql(ByVal Inspector As BaseInspector, ByVal FileName As String)
            Dim sw As System.IO.StreamWriter
            Dim Path As String

            Try
                Path = System.IO.Path.GetDirectoryName(FileName)
                If Not System.IO.Directory.Exists(Path) Then System.IO.Directory.CreateDirectory(Path)
            Catch ex As Exception
                ' The original exception is reduced to this message.
                Throw New Exception("The path '" + Path + "' could not be created. Please try creating manually, then return to the Script Wizard")
            End Try

            Dim sCommentStart As String = Inspector.CommentStart
            Dim sCommentEnd As String = Inspector.CommentEnd

            Try
                sw = System.IO.File.CreateText(FileName)
                ' The header appears only when the inspector defines a comment start. It needs
                ' CurrentProfile for the name and stamps the current local time.
                If sCommentStart <> "" Then
                    sw.WriteLine(sCommentStart)
                    sw.WriteLine(Me.CurrentProfile.Name + vbCrLf + Date.Now.ToString("d MMM yyyy, h:mm tt"))
                    sw.WriteLine(sCommentEnd)
                    sw.WriteLine("GO" + vbCrLf)
                End If
                Dim al As ArrayList = Inspector.SelectedSql
                Dim Items As Integer = al.Count
                Dim ItemIndex As Integer = 0
                For Each Sql As DBEntities.SqlCommand In al
                    ItemIndex += 1
                    ' Because / is floating division, item 3 of 4 gives 0.75, which format "P"
                    ' shows as a percentage.
                    Trace.WriteLine("Scripting..." + (ItemIndex / Items).ToString("P"))
                    For Each S As String In Sql.SQL
                        ' Empty strings are skipped and raise no event.
                        If S <> "" Then
                            sw.WriteLine(S)
                            RaiseEvent DoEvents()
                        End If
                    Next
                    ' Writing CrLf through WriteLine leaves blank lines before each GO batch
                    ' separator.
                    sw.WriteLine(ControlChars.CrLf)
                    sw.WriteLine("GO" + vbCrLf)
                Next

                Trace.WriteLine("Script saved to " + FileName, "info")

            Catch ex As Exception
                ' Any error is rewrapped with its message only. Finally still flushes and closes
                ' the writer, so a partial script stays on disk.
                Throw New Exception("There was an unexpected error: " + ex.Message)
            Finally
                If Not sw Is Nothing Then
                    sw.Flush()
                    sw.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Returns False only when the connection cannot be opened. Inspection errors are traced,
        ''' and the result stays True.
        ''' </summary>
        Public Function LoadSource() As Boolean
            LoadSource = True
            Dim WasConnected As Boolean = Me.Inspector1.GetConnection.State = ConnectionState.Open

            Try
                If Not WasConnected Then Me.Inspector1.OpenConnection()
            Catch ex As Exception
                LoadSource = False
                Trace.WriteLine("Connection to source aborted (" + ex.Message + ")", "error")
            End Try

            If LoadSource Then
                Try
                    Dim callback As New BaseInspector.CompleteDelegate(AddressOf OnInspectorComplete)
                    Inspector1.LoadThreaded(callback)
                    Do While Not Inspector1.IsFinished
                        Application.DoEvents()
                    Loop
                    ' After a full load, compares the source against its structure inspector with
                    ' every advanced flag on.
                    If Not Inspector1.WasAborted() Then Me.LoadDifference(Inspector1, Inspector1Structure, True)

                Catch ex As Exception
                    Trace.WriteLine("The source database could not be inspected: " + ex.Message, "error")
                Finally
                    ' Closes the connection only if this method opened it.
                    If Not WasConnected Then Me.Inspector1.CloseConnection()
                End Try
            End If

            Return LoadSource
        End Function

        ''' <summary>
        ''' Mirrors LoadSource for Inspector2 and Inspector2Structure.
        ''' </summary>
        Public Function LoadDestination() As Boolean
            LoadDestination = True
            Dim WasConnected As Boolean = Me.Inspector2.GetConnection.State = ConnectionState.Open

            Try
                If Not WasConnected Then Me.Inspector2.OpenConnection()
            Catch ex As Exception
                LoadDestination = False
                Trace.WriteLine("Connection to destination aborted (" + ex.Message + ")", "error")
            End Try

            If LoadDestination Then
                Try
                    Inspector2.LoadThreaded(New BaseInspector.CompleteDelegate(AddressOf OnInspectorComplete))
                    Do While Not Inspector2.IsFinished
                        Application.DoEvents()
                    Loop
                    If Not Inspector2.WasAborted() Then Me.LoadDifference(Inspector2, Inspector2Structure, True)

                Catch ex As Exception
                    Trace.WriteLine("The destination database could not be inspected: " + ex.Message, "error")
                Finally
                    If Not WasConnected Then Me.Inspector2.CloseConnection()
                End Try
            End If
            Return LoadDestination
        End Function

        ''' <summary>
        ''' The ByRef parameters replace the caller's fields. For a Settings.Type outside these
        ''' three cases, InspectorStructure is left unchanged.
        ''' </summary>
        Private Sub ConnectInspector(ByRef Settings As ConnectionSettings, ByRef Inspector As BaseInspector, ByRef InspectorStructure As BaseInspector)
            Inspector = BaseInspector.Create(Settings)

            Select Case Settings.Type
                Case DBInspector.ConnectionSettings.ProfileTypes.MSAccess
                    InspectorStructure = New MSAccessInspector(New MSAccess)

                Case DBInspector.ConnectionSettings.ProfileTypes.SqlServer
                    InspectorStructure = New MSSqlInspector(New MSSqlServer)

                Case DBInspector.ConnectionSettings.ProfileTypes.Excel
                    InspectorStructure = New MSExcelInspector(New MSExcel)
            End Select
        End Sub

        ''' <summary>
        ''' Rebuilds only the requested sides, disposing the old pair first; the structure inspector
        ''' is assumed to exist whenever the live one does. It always returns True, and failures
        ''' surface as exceptions.
        ''' </summary>
        Public Function Connect(ByVal ResetSource As Boolean, ByVal ResetDestination As Boolean) As Boolean
            If Me.CurrentProfile Is Nothing Then Throw New Exception("No CurrentProfile has been set for the Inspector Engine")

            If ResetSource Then
                If Not Me.Inspector1 Is Nothing Then
                    Me.Inspector1.Dispose()
                    Me.Inspector1Structure.Dispose()
                End If

                Me.ConnectInspector(Me.CurrentProfile.Source, Me.Inspector1, Me.Inspector1Structure)
            End If

            If ResetDestination Then
                If Not Me.Inspector2 Is Nothing Then
                    Me.Inspector2.Dispose()
                    Me.Inspector2Structure.Dispose()
                End If

                Me.ConnectInspector(Me.CurrentProfile.Destination, Me.Inspector2, Me.Inspector2Structure)
            End If

            Return True


        End Function

        ''' <summary>
        ''' Applies rules to the live destination inspector, the one scripted by ScriptDifference.
        ''' </summary>
        Public Sub ApplyRulesToDifference(ByVal MaximumRules As Integer, ByRef SqlCommandCount As Hashtable, ByRef RulesApplied As Integer, ByRef IgnoredItems As Integer)
            Me.ApplyRules(Me.Inspector2, MaximumRules, SqlCommandCount, RulesApplied, IgnoredItems)
        End Sub

        ''' <summary>
        ''' Applies rules to the source structure inspector.
        ''' </summary>
        Public Sub ApplyRulesToSource(ByVal MaximumRules As Integer, ByRef SqlCommandCount As Hashtable, ByRef RulesApplied As Integer, ByRef IgnoredItems As Integer)
            Me.ApplyRules(Me.Inspector1Structure, MaximumRules, SqlCommandCount, RulesApplied, IgnoredItems)
        End Sub

        ''' <summary>
        ''' Applies rules to the destination structure inspector.
        ''' </summary>
        Public Sub ApplyRulesToDestination(ByVal MaximumRules As Integer, ByRef SqlCommandCount As Hashtable, ByRef RulesApplied As Integer, ByRef IgnoredItems As Integer)
            Me.ApplyRules(Me.Inspector2Structure, MaximumRules, SqlCommandCount, RulesApplied, IgnoredItems)
        End Sub

        ''' <summary>
        ''' The counters are ByRef and only ever added to, so the caller must zero them first. Each
        ''' command is reset before the rules run, which keeps repeated passes from compounding.
        ''' RulesApplied counts every successful Apply: 3 commands with 2 rules that each return
        ''' True adds 6.
        ''' </summary>
        Private Sub ApplyRules(ByVal Inspector As BaseInspector, ByVal MaximumRules As Integer, ByRef SqlCommandCount As Hashtable, ByRef RulesApplied As Integer, ByRef IgnoredItems As Integer)
            If Not Inspector Is Nothing Then
                If Me.CurrentProfile Is Nothing Then Exit Sub
                For Each Sql As DBEntities.SqlCommand In Inspector.PendingSql
                    Try
                        Sql.ReplaceTextRuleMsg = New Text.StringBuilder(vbCrLf)
                        Sql.Ignore = False
                        Sql.RestoreOriginalSql()
                        Dim iRules As Integer = 0
                        For Each Rule As Rules.BaseRule In Me.CurrentProfile.Rules
                            ' With MaximumRules 2 and three rules, the first two run and the third
                            ' traces and stops. This repeats for every command, and with 0 no rule
                            ' runs at all.
                            If MaximumRules > iRules Then
                                If Rule.Apply(Sql) Then RulesApplied = RulesApplied + 1
                                iRules += 1
                            Else
                                Trace.WriteLine("The Rules Wizard has aborted as the number of rules exceeds that allowed by your license", "error")
                                Exit For
                            End If
                        Next

                        If Not Sql.Ignore Then
                            ' Tallies non-ignored commands per Sql.Type key; ignored commands go
                            ' only to IgnoredItems.
                            SqlCommandCount(Sql.Type) = Conversion.ToInteger(SqlCommandCount(Sql.Type)) + 1
                        Else
                            IgnoredItems += 1
                        End If
                    Catch ex As Exception
                        ' A failing command is traced and skipped, so it lands in neither tally.
                        Trace.WriteLine("The rule could not be applied: " + ex.Message, "error")
                    End Try

                Next

                ' The summary reports the running total, including any value the caller passed in.
                Select Case RulesApplied
                    Case 0
                        Trace.WriteLine("No rules were applied")
                    Case 1
                        Trace.WriteLine("One rule was applied to the result set")
                    Case Else
                        Trace.WriteLine(CStr(RulesApplied) + " rules were applied to the result set")
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Queues a replacement command only when a source insert has no exact textual twin among
        ''' the destination inserts. With source {A,D} against destination {A,B}, D forces a change.
        ''' Source {A,B} against destination {A,B,C} does not, so extra destination rows are
        ''' ignored.
        ''' </summary>
        Private Sub CreateSqlCmdsForMappedTables(ByVal MappedTables As ArrayList, ByVal SourceDB As BaseInspector, ByVal DestinationDB As BaseInspector)
            'For all mapped tables, create a command if data does not match
            For Each MappedTable As Profile.MappedTable In MappedTables
                Try
                    ' Both calls format with the destination connection, so source and destination
                    ' statements come out in the same dialect and can be compared as text.
                    Dim SourceInserts As DBEntities.SqlCommand = Me.GetRowsForMappedTable(MappedTable, SourceDB.GetConnection(), DestinationDB.GetConnection)
                    Dim DestInserts As DBEntities.SqlCommand
                    Try
                        ' If destination rows cannot be read, DestInserts stays Nothing and the
                        ' table counts as changed.
                        DestInserts = Me.GetRowsForMappedTable(MappedTable, DestinationDB.GetConnection, DestinationDB.GetConnection)
                    Catch ex As Exception
                    End Try

                    Dim ContainsChanges As Boolean = False
                    If Not SourceInserts Is Nothing Then
                        If Not DestInserts Is Nothing Then
                            Dim i As Integer = 0
                            Do While i < SourceInserts.SQL.Count
                                Dim SourceSQL As String = Conversion.ToText(SourceInserts.SQL(i))
                                Dim FoundMatch As Boolean = False
                                For Each DestSQL As String In DestInserts.SQL
                                    If SourceSQL = DestSQL Then
                                        FoundMatch = True
                                        Exit For
                                    End If
                                Next

                                If Not FoundMatch Then
                                    ContainsChanges = True
                                    Exit Do
                                End If
                                i += 1
                            Loop
                        Else
                            ContainsChanges = True
                        End If
                    End If
                    ' An empty source table yields no command, even if the destination holds rows.
                    If ContainsChanges AndAlso SourceInserts.SQL.Count > 0 Then
                        ' The delete goes first so that running the command replaces the whole
                        ' table contents.
                        SourceInserts.SQL.Insert(0, "delete from " + DestinationDB.GetConnection.FormatTableName(MappedTable.Name, MappedTable.Owner))
                        SourceInserts.DescriptionOfCurrentObject.Append("Any data currently in this table will be deleted from the destination database")
                        SourceInserts.UserComment.Append("Warning: running this SQL will clear all existing data from the destination table. Proceed with caution")

                        DestinationDB.PendingSql.Add(SourceInserts)
                    End If
                Catch ex As Exception
                    ' Errors are traced per table, and the other mapped tables are still
                    ' processed.
                    Trace.WriteLine("Could not check mapped table '" + MappedTable.Name + "': " + ex.Message, "error")
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Builds one MirrorData command with one insert per source row. Values come from SourceDB,
        ''' and names and values are formatted by DestinationDB.
        ''' </summary>
        Private Function GetRowsForMappedTable(ByVal T As Profile.MappedTable, ByVal SourceDB As BaseDatabase, ByVal DestinationDB As BaseDatabase) As DBEntities.SqlCommand
            'Add insert statement
            Dim DataCmd As New DBEntities.SqlCommand(DBEntities.SqlCommand.SqlCommandTypes.MirrorData, "Mirror data in " + T.Name + " table", "Mirror data in " + T.Name + " table", "")

            Dim SourceRowData As DataTable = SourceDB.GetDT("select * from " + SourceDB.FormatTableName(T.Name, T.Owner), False)

            Dim SourceColumns As ArrayList = SourceDB.db_GetColumns(T.Name, T.Owner, "")

            For Each DR As DataRow In SourceRowData.Rows
                Dim sbFields As New Text.StringBuilder(", ")
                Dim sbValues As New Text.StringBuilder(", ")
                For i As Integer = 0 To SourceRowData.Columns.Count - 1
                    Dim Col As DataColumn = SourceRowData.Columns(i)

                    'Get the column type from the source
                    Dim ColName As String = Col.ColumnName.ToLower
                    Dim ct As DBEntities.ColumnTypes = DBEntities.ColumnTypes.none
                    For Each SourceColumn As DBEntities.Column In SourceColumns
                        ' Column types are matched by case-insensitive name.
                        If SourceColumn.Name.ToLower = ColName Then
                            ct = SourceColumn.SQLColumnType
                            Exit For
                        End If
                    Next

                    ' Any column without a known type throws, which abandons the whole table in
                    ' the caller.
                    If ct = DBEntities.ColumnTypes.none Then Throw New Exception("The mapped data could not be added because no column type could be found for column '" + ColName + "'")

                    'Format the value according to the column type
                    sbFields.Append(DestinationDB.FormatColumnName(ColName))
                    Dim sValue As String = Conversion.ToText(DR.Item(i))
                    ' A value that is a single null character is treated as empty.
                    If sValue = ControlChars.NullChar Then sValue = ""
                    Dim FormattedValue As String = DestinationDB.FormatFieldValue(sValue, ct)
                    ' An empty formatted value means conversion failed; the value falls back to a
                    ' quoted string with doubled quotes, e.g. it's becomes 'it''s'.
                    If FormattedValue = "" Then
                        Trace.WriteLine("Could not convert string '" + sValue + "' to type '" + ct.ToString + "'. String assumed.", "error")
                        FormattedValue = "'" + sValue.Replace("'", "''") + "'"

                    End If
                    sbValues.Append(FormattedValue)
                Next

                Dim Sql As String = "insert into " + DestinationDB.FormatTableName(T.Name, T.Owner) + "(" + sbFields.ToString + ") values (" + sbValues.ToString + ")"

                DataCmd.SQL.Add(Sql)
            Next

            Return DataCmd
        End Function
    End Class
End Namespace
