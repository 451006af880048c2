' Compares database schemas and drafts the SQL needed to bring a destination database in line with
' a source one. A provider-specific subclass, chosen by the shared Create factory, first fills the
' public lists (tables, keys, indexes, views, procedures, functions, triggers) through Load,
' either directly or on a background thread. Compare then walks the source inspector's tables
' against a second inspector and appends SqlCommand objects to that destination's PendingSql,
' using the destination's own SQL generators. Both long runs share the IsFinished and
' AbortRequested flags, poll the abort flag between steps and end by calling the completion
' callback.
Imports SydaRa.DB.DBInspector.DBEntities
Imports System.IO
Imports SydaRa.Objects
Imports System.Data
Imports SydaRa.Text
Imports System.Xml.Serialization

Namespace DBInspector

	''' <summary>
	''' Abstract inspector; subclasses supply provider-specific loading, column SQL and comparison
	''' of views, procedures, functions and triggers, while this class drives the shared load and
	''' compare flow.
	''' </summary>
	<Serializable()> Public MustInherit Class BaseInspector
		Implements IDisposable

#Region "Initialization"

		''' <summary>
		''' Open connection to the inspected database; stays Nothing when built with the
		''' parameterless constructor, in which case the connection helpers and Dispose do nothing.
		''' </summary>
		Protected DB As BaseDatabase

		''' <summary>
		''' Status messages go to Trace by default until the delegate is replaced.
		''' </summary>
		Private StatusChangedMarshaller As StatusChangedDelegate = AddressOf DefaultStatusChanged
		''' <summary>
		''' Set by LoadThreaded or CompareThreaded and invoked once from Complete at the end of Load
		''' or Compare.
		''' </summary>
		Private CompleteMarshaller As CompleteDelegate
		''' <summary>
		''' True when idle; Initialize clears it at the start of a run and Complete sets it again,
		''' even after an abort or error.
		''' </summary>
		Public IsFinished As Boolean = True
		''' <summary>
		''' Polled at loop boundaries in Load and Compare; set only by RequestAbort and cleared by
		''' Initialize.
		''' </summary>
		Protected AbortRequested As Boolean = False

#End Region

#Region "Database declarations"
		''' <summary>
		''' The XmlElement type on each ArrayList tells the XML serializer which item type to
		''' expect, so the lists survive a save and reload through LoadFromFile.
		''' </summary>
		<XmlElement(GetType(Table))> _
		Public Tables As New ArrayList

		''' <summary>
		''' Commands proposed for this inspector's database; on a destination inspector Compare
		''' fills this list.
		''' </summary>
		<XmlElement(GetType(SqlCommand))> _
		Public PendingSql As New ArrayList

		<XmlElement(GetType(Index))> _
		Public PrimaryKeys As New ArrayList

		<XmlElement(GetType(StoredProcedure))> _
		Public StoredProcedures As New ArrayList

		<XmlElement(GetType(UserDefinedFunction))> _
		Public Functions As New ArrayList

		<XmlElement(GetType(View))> _
		Public Views As New ArrayList

		<XmlElement(GetType(Trigger))> _
		Public Triggers As New ArrayList

		<XmlElement(GetType(Index))> _
		Public Indexes As New ArrayList

		''' <summary>
		''' Provider hooks: column descriptions and column DDL are produced by the destination
		''' inspector during Compare, so the SQL matches the destination's dialect.
		''' </summary>
		Public MustOverride ReadOnly Property DBProvider() As DBProviders
		Public MustOverride Function GetDBColumnDescription(ByVal C As Column) As String
		Public MustOverride Sub GenerateCreateColumnSQL(ByVal SqlCmd As SqlCommand, ByVal T As Table, ByVal C As Column)
		Public MustOverride Sub GenerateAlterColumnSQL(ByVal SqlCmd As SqlCommand, ByVal T As Table, ByVal SourceCol As Column, ByVal DestCol As Column)
		Public MustOverride Sub LoadTable(ByVal DB As BaseDatabase, ByVal TableName As String, ByVal OwnerName As String)
		Protected MustOverride Sub LoadColumns(ByVal DB As BaseDatabase, ByRef Table As Table)
		Protected MustOverride Sub CompareViews(ByVal DatabaseToCopyInto As BaseInspector)
		Protected MustOverride Sub CompareStoredProcedures(ByVal DatabaseToCopyInto As BaseInspector)
		Protected MustOverride Sub CompareFunctions(ByVal DatabaseToCopyInto As BaseInspector)
		Protected MustOverride Sub CompareTriggers(ByVal DatabaseToCopyInto As BaseInspector)
		''' <summary>
		''' Default comment delimiters are empty strings; subclasses may override them.
		''' </summary>
		Public Overridable ReadOnly Property CommentStart() As String
			Get
				Return ""
			End Get
		End Property
		Public Overridable ReadOnly Property CommentEnd() As String
			Get
				Return ""
			End Get
		End Property

		''' <summary>Opens the connection that underlies this class</summary>
		Public Sub OpenConnection()
			If Not Me.DB Is Nothing Then
				Me.DB.OpenConnection()
			End If
		End Sub

		''' <summary>Closes the connection that underlies this class</summary>
		Public Sub CloseConnection()
			If Not Me.DB Is Nothing Then
				Me.DB.CloseConnection()
			End If
		End Sub

		''' <summary>Gets a reference to the connection behind this class</summary>
		''' <returns>A reference to the connection enscapsulated by this class</returns>
		Public Function GetConnection() As BaseDatabase
			Return Me.DB
		End Function
#End Region

		''' <summary>
		''' Factory that picks the inspector subclass from Settings.Type, either deserializing a
		''' saved schema or opening a live connection; an unlisted profile type returns Nothing.
		''' </summary>
		Public Shared Function Create(ByVal Settings As ConnectionSettings) As BaseInspector
			Dim I As BaseInspector = Nothing

			Select Case Settings.Type
				Case ConnectionSettings.ProfileTypes.MSAccess
					' With no workgroup given, the default System.mdw under the user's
					' ApplicationData folder is written back into Settings; if that file is
					' missing an exception is raised instead.
					If Settings.MsAccessWorkgroup = "" Then
						Settings.MsAccessWorkgroup = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft\Access\System.mdw")
						If System.IO.File.Exists(Settings.MsAccessWorkgroup) = False Then Throw New Exception("Please specify the path to your Microsoft Access Workgroup file (*.mdw) using the '-sourceworkgroup' switch")
						Trace.WriteLine("No workgroup file has been specified - using default at " & Settings.MsAccessWorkgroup, "info")
					End If
					If Settings.LoadFromSerializedFilePath Then
						I = LoadFromFile(Settings.SerializedFilePath, GetType(MSAccessInspector))
					Else
						I = New MSAccessInspector(New MSAccess(Settings.MsAccessFile, Settings.MsAccessWorkgroup, Settings.MsAccessUsername, Settings.MsAccessPassword))
					End If

				Case ConnectionSettings.ProfileTypes.SqlServer
					If Settings.LoadFromSerializedFilePath Then
						I = LoadFromFile(Settings.SerializedFilePath, GetType(MSSqlInspector))
					Else
						I = New MSSqlInspector(New MSSqlServer(Settings.MsSqlServer, Settings.MsSqlDatabase, Settings.MsSqlUsername, Settings.MsSqlPassword, ""))
					End If

				Case ConnectionSettings.ProfileTypes.Excel
					If Settings.LoadFromSerializedFilePath Then
						I = LoadFromFile(Settings.SerializedFilePath, GetType(MSExcelInspector))
					Else
						I = New MSExcelInspector(New MSExcel(Settings.ODBCSourceFile))
					End If

			End Select
			Return I
		End Function

		''' <summary>
		''' Deserializes a previously saved inspector of the given concrete type and casts it to the
		''' base class.
		''' </summary>
		Private Shared Function LoadFromFile(ByVal FileName As String, ByVal T As Type) As BaseInspector
			Dim B As BaseInspector = CType(Serialization.LoadObjectFromDisk(T, FileName, "data"), BaseInspector)
			Return B
		End Function

		Private Sub DefaultStatusChanged(ByVal Msg As String)
			Trace.WriteLine(Msg)
		End Sub

		''' <summary>
		''' Write-only sink that forwards text to StatusChangedMarshaller when one is set.
		''' </summary>
		Private WriteOnly Property Status() As String
			Set(ByVal value As String)
				If Not StatusChangedMarshaller Is Nothing Then
					StatusChangedMarshaller(value)
				End If
			End Set
		End Property
		''' <summary>
		''' IsFinished is set before the callback runs, so the callback already sees the run as
		''' finished; in the threaded variants it runs on the worker thread.
		''' </summary>
		Private Sub Complete(ByVal Success As Boolean)
			Me.IsFinished = True
			If Not CompleteMarshaller Is Nothing Then
				CompleteMarshaller(Success)
			End If
		End Sub

		''' <summary>
		''' Builds a fresh list on each access holding only the PendingSql commands whose IsSelected
		''' is true, in their original order.
		''' </summary>
		Public ReadOnly Property SelectedSql() As ArrayList
			Get
				Dim L As New ArrayList
				Dim C As SqlCommand
				For Each C In Me.PendingSql
					If C.IsSelected Then
						L.Add(C)
					End If
				Next
				Return L
			End Get
		End Property

		Public Sub New()
			'Do nothing
		End Sub

		Public Sub New(ByVal DB As BaseDatabase)
			Me.DB = DB
		End Sub

		''' <summary>
		''' Resets the run flags; both threaded entry points and the worker methods call it, so a
		''' new run starts with no pending abort.
		''' </summary>
		Private Sub Initialize()
			Me.IsFinished = False
			Me.AbortRequested = False
		End Sub

#Region "Compare"

		''' <summary>
		''' Case-insensitive match on the (False, False) form of the table reference; returns the
		''' first local table that matches, or Nothing.
		''' </summary>
		Public Function TableExists(ByVal T As Table) As Table
			Dim LocalTable As Table = Nothing
			For Each LocalTable In Me.Tables
				If LocalTable(False, False).ToLower = T(False, False).ToLower Then
					Return LocalTable
				End If
			Next
			Return Nothing
		End Function


		''' <summary>Conducts a comparison between this inspector and the provided destination inspector</summary>
		''' <param name="DatabaseToCopyInto">The destination database</param>
		''' <param name="IncludeIndexes">If true, indexes will be included in the comparison</param>
		''' <param name="OnComplete">The delegate which will be fired when the process is complete</param>
		Public Sub CompareThreaded(ByVal DatabaseToCopyInto As BaseInspector, ByVal IncludeViews As Boolean, ByVal IncludeStoredProcedures As Boolean, ByVal IncludeIndexes As Boolean, ByVal IncludeFunctions As Boolean, ByVal IncludeTriggers As Boolean, ByVal OnComplete As CompleteDelegate)
			'Initialize
			Initialize()

			'Set up the callback
			If Not OnComplete Is Nothing Then Me.CompleteMarshaller = OnComplete

			'Record the destination database
			Me.DatabaseToCopyInto = DatabaseToCopyInto
			' The options are kept in fields because the thread entry point Compare takes no
			' parameters.
			Me.IncludeViews = IncludeViews
			Me.IncludeStoredProcedures = IncludeStoredProcedures
			Me.IncludeIndexes = IncludeIndexes
			Me.IncludeFunctions = IncludeFunctions
			Me.IncludeTriggers = IncludeTriggers

			'Fire the thread
			Dim th As New System.Threading.Thread(AddressOf Compare)
			' The thread is not joined; the caller learns the result only through OnComplete.
			th.Start()
		End Sub


		''' <summary>
		''' Destination inspector and include flags read by Compare; CompareThreaded sets them, so a
		''' direct call to Compare relies on earlier assignments.
		''' </summary>
		Private DatabaseToCopyInto As BaseInspector
		Private IncludeViews As Boolean
		Private IncludeStoredProcedures As Boolean
		Private IncludeIndexes As Boolean
		Private IncludeFunctions As Boolean
		Private IncludeTriggers As Boolean

		''' <summary>
		''' Walks this inspector's tables against DatabaseToCopyInto and queues create table, create
		''' column, update column, primary key and index commands per table, then hands views,
		''' procedures, functions and triggers to the subclass. Exit Sub on abort still runs the
		''' Finally, so Complete is called with True.
		''' </summary>
		Public Sub Compare()
			'Initialize
			Initialize()

			Dim FailedDueToError As Boolean = False

			Try
				'Reset the sql
				Me.PendingSql.Clear()
				' Both lists are cleared so results of an earlier comparison never mix with this
				' one.
				Me.DatabaseToCopyInto.PendingSql.Clear()

				'See which tables are missing in the current db
				Trace.WriteLine("Comparing tables", "info")
				Dim FoundTable As Table
				For Each SourceTable As Table In Me.Tables
					'See if we need to abort
					If Me.AbortRequested Then Exit Sub

					Trace.WriteLine("Comparing table " & SourceTable(False, False))

					'Look to see if the table exists in this schema
					FoundTable = Me.DatabaseToCopyInto.TableExists(SourceTable)

					'If the table doesn't exist in the schema, then create sql
					If (FoundTable Is Nothing = True) Then
						Dim SqlCmd As New SqlCommand(SqlCommand.SqlCommandTypes.CreateTable, SourceTable(False, False), "Create table " & SourceTable(False, False), "")

						' The destination inspector generates the DDL, so column descriptions come
						' from its GetDBColumnDescription.
						Me.DatabaseToCopyInto.GenerateCreateTableSQL(SqlCmd, SourceTable)

						Me.DatabaseToCopyInto.PendingSql.Add(SqlCmd)

					Else
						'The table exists, so look for columns to be added
						For Each SourceColumn As Column In SourceTable.Columns
							'See if we need to abort
							If Me.AbortRequested Then Exit Sub

							' Columns missing from the destination get a create command; existing
							' ones are checked with ColumnMatches, and only a mismatch yields an
							' update command.
							Dim FoundColumn As Column = FoundTable.ColumnExists(SourceColumn)
							If FoundColumn Is Nothing Then
								'The column is missing, so add the sql to create it
								Dim SqlCmd As New SqlCommand(SqlCommand.SqlCommandTypes.CreateColumn, SourceColumn.Name(False), "Create column " & SourceTable(False, False) & "." & SourceColumn.Name(False), "")

								Me.DatabaseToCopyInto.GenerateCreateColumnSQL(SqlCmd, SourceTable, SourceColumn)

								Me.DatabaseToCopyInto.PendingSql.Add(SqlCmd)

							Else
								'The column already exists, so see if it's the same
								Dim MatchedColumn As Column = FoundTable.ColumnMatches(SourceColumn)
								If MatchedColumn Is Nothing Then
									'They're different, so update
									Dim SqlCmd As New SqlCommand(SqlCommand.SqlCommandTypes.UpdateColumn, SourceColumn.Name(False), "Update column " & SourceTable(False, False) & "." & SourceColumn.Name(False), "")

									' The destination's current definition is recorded for
									' display; for example a default of 0 adds " (DEFAULT 0)" to
									' that description.
									Dim DescriptionOfCurrentObject As String = Me.DatabaseToCopyInto.GetDBColumnDescription(FoundColumn)
									If FoundColumn.HasDefault And FoundColumn.DefaultValue <> "" Then
										DescriptionOfCurrentObject += " (DEFAULT " & FoundColumn.DefaultValue & ")"
									End If
									SqlCmd.DescriptionOfCurrentObject.Append(DescriptionOfCurrentObject)

									' The matched column is looked up again by name because
									' ColumnMatches returned Nothing; this column becomes the
									' DestCol for the alter statement.
									MatchedColumn = FoundTable.GetColumnByName(SourceColumn)

									Me.DatabaseToCopyInto.GenerateAlterColumnSQL(SqlCmd, SourceTable, SourceColumn, MatchedColumn)

									' Passes the source column as CurrentColumn and the
									' destination column as DestinationColumn.
									AddColumnUpdateComments(SqlCmd, SourceColumn, FoundColumn)

									Me.DatabaseToCopyInto.PendingSql.Add(SqlCmd)
								End If
							End If
						Next
					End If

					' ''---- Compare primary keys -------------------------------------------------------

					'Now see if the primary keys are the same
					Try
						' Runs for new and existing tables alike; when FoundTable is Nothing the
						' destination key list stays empty, so any source key yields a create
						' primary key command.
						Trace.WriteLine("Comparing primary keys", "info")
						Dim SqlCmd As SqlCommand
						Dim PrimaryKeyHasChanged As Boolean = False
						' Lowercased key column names are collected in this builder; its text is
						' later placed inside PRIMARY KEY(...).
						Dim SourcePrimaryKey As New SydaRa.Text.StringBuilder(",", 100, True)

						' create source primary key list
						For Each SourceColumn As Column In SourceTable.Columns
							'See if we need to abort
							If Me.AbortRequested Then Exit Sub

							'If the current column is part of the primary key
							If SourceColumn.PrimaryKey Then SourcePrimaryKey.Append(SourceColumn.Name(True).ToLower)
						Next

						' create destination primary key list and check if identical to source
						Dim DestinationPrimaryKey As New SydaRa.Text.StringBuilder(",", 100, True)
						If FoundTable Is Nothing = False Then
							For Each DestinationColumn As Column In FoundTable.Columns
								'See if we need to abort
								If Me.AbortRequested Then Exit Sub

								'If the current column is part of the primary key
								If DestinationColumn.PrimaryKey Then
									Dim colname As String = DestinationColumn.Name(True).ToLower

									' A destination key column absent from the source text marks
									' the key as changed.
									If SourcePrimaryKey.ToString.IndexOf(colname) = -1 Then
										PrimaryKeyHasChanged = True
									End If

									DestinationPrimaryKey.Append(colname)
								End If
							Next
						End If

						' Differing lengths catch keys whose column sets differ in size, e.g.
						' source "id,code" against destination "id".
						If SourcePrimaryKey.Length <> DestinationPrimaryKey.Length Then
							PrimaryKeyHasChanged = True
						End If

						' look up name of primary key constraint in destination and source table. The source table
						' might be new and in this case GetPrimaryKeyName would return BlankPrimaryKeyName.
						' Primary key won't be changed if there is no source key name.
						Dim DestinationPrimaryKeyName As String
						Try
							' Looked up by the source table's name in the destination; a failure
							' leaves the name Nothing, which VB string comparison treats as equal
							' to "".
							DestinationPrimaryKeyName = Me.DatabaseToCopyInto.GetPrimaryKeyName(SourceTable)
						Catch
							'No primary key exists
						End Try

						Dim SourcePrimaryKeyName As String
						Try
							SourcePrimaryKeyName = Me.GetPrimaryKeyName(SourceTable)
						Catch
							'No primary key exists
						End Try

						' A source key with columns but no name gets a generated one, e.g. table
						' "Order Items" gives "PK_Order_Items".
						If SourcePrimaryKey.Length > 0 AndAlso SourcePrimaryKeyName = "" Then
							SourcePrimaryKeyName = "PK_" & SourceTable(False, False).Replace(" ", "_")
						End If

						' determine if primary key needs to be changed
						If DestinationPrimaryKeyName <> SourcePrimaryKeyName OrElse PrimaryKeyHasChanged Then
							SqlCmd = Nothing

							'Drop the old primary key
							If DestinationPrimaryKeyName <> "" Then
								' An existing destination key is dropped first, so the ADD
								' CONSTRAINT below does not collide with it.
								Dim SQLToDropPrimaryKey As String = "ALTER TABLE " & SourceTable(True, True) & " DROP CONSTRAINT " & DestinationPrimaryKeyName & ";"
								SqlCmd = New SqlCommand(SqlCommand.SqlCommandTypes.UpdatePrimaryKey, SourcePrimaryKeyName, "Update " & SourceTable(False, False) & " primary key", SQLToDropPrimaryKey)
								SqlCmd.DescriptionOfCurrentObject.Append("The current key is " & DestinationPrimaryKeyName)

							Else
								SqlCmd = New SqlCommand(SqlCommand.SqlCommandTypes.CreatePrimaryKey, SourcePrimaryKeyName, "Create " & SourceTable(False, False) & " primary key", "")
								SqlCmd.DescriptionOfCurrentObject.Append("There is no current primary key")

							End If

							' add primary key if the list of primary keys actually contains any columns
							If SourcePrimaryKey.Length > 0 Then
								SqlCmd.SQL.Add("ALTER TABLE " & SourceTable(True, True) & " ADD CONSTRAINT " & SourcePrimaryKeyName & " PRIMARY KEY(" & SourcePrimaryKey.ToString & ");")
							End If

							'Add the primary key sql
							Me.DatabaseToCopyInto.PendingSql.Add(SqlCmd)
						End If
					Catch ex As Exception
						Trace.WriteLine("The primary keys could not be compared", "error")
					End Try


					' ''---- Compare indexes ------------------------------------------------------------

					If Me.IncludeIndexes Then
						' Only source indexes whose Table equals this table's (False, False) form
						' are considered, and destination indexes are matched by exact name and
						' table.
						Try
							Trace.WriteLine("Comparing indexes", "info")

							'Now see if there are any new indexes
							For Each SourceIndex As Index In Me.Indexes
								'See if we need to abort
								If Me.AbortRequested Then Exit Sub

								'If the index belongs to the current table
								If SourceIndex.Table = SourceTable(False, False) Then
									Dim DestIndexExists As Boolean = False
									Dim DestIndex As Index = Nothing
									' A table that is about to be created has no indexes yet, so
									' every one of its indexes is treated as new.
									If FoundTable Is Nothing Then
										DestIndexExists = False
									Else
										Dim FoundIndex As Index
										For Each FoundIndex In Me.DatabaseToCopyInto.Indexes
											If FoundIndex.Name = SourceIndex.Name And FoundIndex.Table = SourceIndex.Table Then
												DestIndex = FoundIndex
												DestIndexExists = True
												Exit For
											End If
										Next
									End If

									Dim SqlCmd As SqlCommand = Nothing
									If DestIndexExists Then
										'The index already exists - see if it's the same
										If SourceIndex.Clustered = DestIndex.Clustered Then
											If SourceIndex.NonClustered <> DestIndex.NonClustered Then GoTo UpdateIndex
											If SourceIndex.Unique <> DestIndex.Unique Then GoTo UpdateIndex
											If SourceIndex.IgnoreDuplicateKeys <> DestIndex.IgnoreDuplicateKeys Then GoTo UpdateIndex
											If Not SourceIndex.HasColumns(DestIndex.ColumnNames) Then GoTo UpdateIndex
											GoTo EndOfIfStatement
										End If

UpdateIndex:
										'Something has changed in the index, so update it
										SqlCmd = New SqlCommand(SqlCommand.SqlCommandTypes.UpdateIndex, SourceIndex.Name, "Update index " & SourceIndex.Table & "." & SourceIndex.Name, "")

										GenerateCreateIndexSql(SqlCmd, SourceIndex, DestIndex)

									Else
										'The index does not exist, so create it
										SqlCmd = New SqlCommand(SqlCommand.SqlCommandTypes.UpdateIndex, SourceIndex.Name, "Create index " & SourceIndex.Table & "." & SourceIndex.Name, "")

										GenerateCreateIndexSql(SqlCmd, SourceIndex, DestIndex)

									End If
EndOfIfStatement:

									If Not SqlCmd Is Nothing Then
										Me.DatabaseToCopyInto.PendingSql.Add(SqlCmd)
									End If
								End If
							Next
						Catch ex As Exception
							Trace.WriteLine("The indexes could not be compared: " & ex.Message, "error")
						End Try
					End If
				Next

				'Compare views
				If Me.AbortRequested Then Exit Sub
				' Non-table objects are compared after all tables, so their commands follow the
				' table commands in PendingSql.
				If Me.IncludeViews Then
					Trace.WriteLine("Comparing views", "info")
					CompareViews(Me.DatabaseToCopyInto)
				End If

				'Compare StoredProcedures
				If Me.AbortRequested Then Exit Sub
				If Me.IncludeStoredProcedures Then
					Trace.WriteLine("Comparing stored procedures", "info")
					CompareStoredProcedures(Me.DatabaseToCopyInto)
				End If

				'Compare Functions
				If Me.AbortRequested Then Exit Sub
				If Me.IncludeFunctions Then
					Trace.WriteLine("Comparing functions", "info")
					CompareFunctions(Me.DatabaseToCopyInto)
				End If

				'Compare triggers
				If Me.AbortRequested Then Exit Sub
				If Me.IncludeTriggers Then
					Trace.WriteLine("Comparing triggers", "info")
					CompareTriggers(Me.DatabaseToCopyInto)
				End If

			Catch ex As Exception
				FailedDueToError = True
				Trace.WriteLine(ex.Message, "error")
			Finally
				Complete(Not FailedDueToError)
			End Try
		End Sub

		''' <summary>
		''' Wraps table and index names in square brackets when missing, e.g. Orders becomes
		''' [Orders]. When the destination index is clustered and the source is non-clustered, a
		''' DROP INDEX goes ahead of the create statement. The destination's own create SQL becomes
		''' the current-object description.
		''' </summary>
		Public Sub GenerateCreateIndexSql(ByRef SqlCmd As SqlCommand, ByVal SourceInd As Index, ByVal DestInd As Index)
			Dim Table, IndexName As String
			Table = SourceInd.Table
			IndexName = SourceInd.Name

			If Not Table.StartsWith("[") Then Table = "[" & Table
			If Not Table.EndsWith("]") Then Table += "]"
			If Not IndexName.StartsWith("[") Then IndexName = "[" & IndexName
			If Not IndexName.EndsWith("]") Then IndexName += "]"

			If Not DestInd Is Nothing Then
				If DestInd.Clustered And SourceInd.NonClustered Then SqlCmd.SQL.Add("DROP INDEX " & Table & "." & IndexName)
				SqlCmd.DescriptionOfCurrentObject.Append(DestInd.GenerateCreateIndexSql(Nothing))
			End If

			' The source index builds its statement with the destination index available, which is
			' Nothing for a new index.
			SqlCmd.SQL.Add(SourceInd.GenerateCreateIndexSql(DestInd))
		End Sub

		''' <summary>
		''' Adds user notes about changes the destination engine may refuse; CurrentColumn receives
		''' the source column and DestinationColumn the column already in the destination.
		''' </summary>
		Private Sub AddColumnUpdateComments(ByVal SqlCmd As SqlCommand, ByVal CurrentColumn As Column, ByVal DestinationColumn As Column)
			If DestinationColumn.DBProvider = DBProviders.MSAccess AndAlso CurrentColumn.AutoIncrement AndAlso Not DestinationColumn.AutoIncrement Then
				SqlCmd.UserComment.Append("MS Access does not allow any column to be converted to an Auto Number, even if there is no data in that column")
			End If

			If DestinationColumn.DBProvider = DBProviders.MSSQLServer AndAlso SqlCmd.Type = SqlCommand.SqlCommandTypes.UpdateColumn Then
				' Fires only when the destination is text or ntext and the source type differs.
				If DestinationColumn.SQLColumnType = ColumnTypes.text Or DestinationColumn.SQLColumnType = ColumnTypes.ntext Then
					If DestinationColumn.SQLColumnType <> CurrentColumn.SQLColumnType Then
						SqlCmd.UserComment.Append("Sql Server does not allow large text columns to be downsized. Try creating a temporary column, copying the data across, removing the original column, then renaming the temporary column")
					End If
				End If
			End If

			If DestinationColumn.DBProvider = DBProviders.MSSQLServer Then
				' identity column cannot be set after table has been created. Check if we can find
				' corresponding SQL command

				For Each strCommand As String In SqlCmd.SQL
					If strCommand.ToLower.IndexOf("alter") <> -1 AndAlso strCommand.ToLower.IndexOf(" identity ") <> -1 Then
						SqlCmd.UserComment.Append("Sql Server does not allow columns to be converted to IDENTITY types after the table has been created")
					End If
				Next

				'Check other things
				Dim TextAlteration As String = SqlCmd.DescriptionOfCurrentObject.ToString.ToLower
				If TextAlteration.IndexOf(" ntext") <> -1 Then
					SqlCmd.UserComment.Append("Sql Server does not allow columns of type ntext to be modified")

				ElseIf TextAlteration.IndexOf(" image") <> -1 Then
					SqlCmd.UserComment.Append("Sql Server does not allow columns of type image to be modified")

				ElseIf TextAlteration.IndexOf(" text") <> -1 Then
					SqlCmd.UserComment.Append("Sql Server does not allow columns of type text to be modified")

				End If

				' Warns when the destination column is a non-nullable key column and the source
				' column is nullable and not part of the key.
				If DestinationColumn.PrimaryKey And Not DestinationColumn.IsNullable And CurrentColumn.IsNullable And Not CurrentColumn.PrimaryKey Then
					SqlCmd.UserComment.Append("You must remove the primary key from this column before marking it as nullable")
				End If
			End If
		End Sub

		''' <summary>
		''' Emits CREATE TABLE using this inspector's column descriptions and appends DEFAULT when a
		''' column has one. A column that throws is left out and its message goes to UserComment, so
		''' the statement still holds the other columns.
		''' </summary>
		Public Sub GenerateCreateTableSQL(ByRef SqlCmd As SqlCommand, ByVal T As Table)
			Dim TableSql As New StringBuilder(vbCrLf, 100, True)
			Dim ColumnsSql As New StringBuilder("," & vbCrLf, 100, True)
			TableSql.Append("CREATE TABLE " & T(True, True) & "(")

			For Each C As DBEntities.Column In T.Columns
				Try
					Dim SqlDesc As String = Me.GetDBColumnDescription(C)
					If C.HasDefault Then
						SqlDesc = SqlDesc & " DEFAULT " & C.DefaultValue
					End If
					ColumnsSql.Append(SqlDesc)

				Catch ex As Exception
					SqlCmd.UserComment.Append(ex.Message)
				End Try
			Next

			TableSql.Append(ColumnsSql.ToString)
			TableSql.Append(");")
			SqlCmd.SQL.Add(TableSql.ToString)
		End Sub

		''' <summary>
		''' Asks the database for rows with columns table_name, index_name and primary_key, and
		''' keeps only rows flagged as primary keys.
		''' </summary>
		Public Sub LoadPrimaryKeys(ByVal DB As BaseDatabase)
			Dim dt As DataTable = DB.db_GetPrimaryKeys("table_name", "index_name", "primary_key")

			For Each r As DataRow In dt.Rows
				If Conversion.ToBoolean(r("primary_key")) Then
					Me.PrimaryKeys.Add(New Index(Conversion.ToText(r("table_name")), Conversion.ToText(r("index_name")), True))
				End If
			Next
		End Sub

		''' <summary>
		''' Needs Tables to be filled first, since indexes are fetched per loaded table; a
		''' column_names value such as "id, code," becomes the list id, code, with empty pieces
		''' dropped.
		''' </summary>
		Public Sub LoadIndexes(ByVal DB As BaseDatabase)
			'Find the indexes
			Dim dt As DataTable
			Dim CurrentTable As Table
			For Each CurrentTable In Tables
				dt = DB.db_GetIndexes(CurrentTable(True, True))

				Dim r As DataRow
				For Each r In dt.Rows
					Dim ColumnNames As New ArrayList
					Dim Column As String
					For Each Column In Conversion.ToText(r("column_names")).Split(","c)
						If Column <> "" Then ColumnNames.Add(Column.Trim)
					Next

					Me.Indexes.Add(New Index(CurrentTable(False, False), Conversion.ToText(r("index_name")), Conversion.ToBoolean(r("IsClustered")), Conversion.ToBoolean(r("IsNonClustered")), Conversion.ToBoolean(r("IsUnique")), Conversion.ToBoolean(r("IgnoreDuplicateKeys")), ColumnNames))
				Next
			Next
		End Sub

		''' <summary>
		''' Case-insensitive lookup by table; returns the first matching key name, or Nothing when
		''' the table has no key.
		''' </summary>
		Public Function GetPrimaryKeyName(ByVal T As Table) As String
			Dim I As Index
			For Each I In Me.PrimaryKeys
				If I.Table.ToLower = T(False, False).ToLower Then Return I.Name
			Next

			'There is no primary key
			Return Nothing
		End Function
#End Region


#Region "Load"
		''' <summary>
		''' Logs the cancel message only once while a run is active, but always sets the flag; the
		''' running loop stops at its next check.
		''' </summary>
		Public Sub RequestAbort()
			If Not Me.IsFinished Then
				If Not Me.AbortRequested Then
					Trace.WriteLine("Process cancelled by user...cleaning up")
				End If
			End If
			Me.AbortRequested = True
		End Sub
		Public Function WasAborted() As Boolean
			Return Me.AbortRequested
		End Function

		''' <summary>
		''' Unlike CompareThreaded, the callback is always replaced here, even with Nothing.
		''' </summary>
		Public Sub LoadThreaded(ByVal OnComplete As CompleteDelegate)
			Initialize()

			Me.CompleteMarshaller = OnComplete
			Dim th As New System.Threading.Thread(AddressOf Load)
			th.Start()
		End Sub

		''' <summary>
		''' Clears the object lists, then loads primary keys, tables, indexes, views, procedures,
		''' functions and triggers in that order. Indexes come after tables because LoadIndexes
		''' walks Tables. An early Return or Exit Sub still reaches the Finally and reports success.
		''' </summary>
		Public Sub Load()
			Initialize()
			Dim FailedDueToError As Boolean = False

			Try

				If DB Is Nothing Then
					Return
				Else
					Trace.WriteLine("Loading schema for " & DB.DBConn.ConnectionString, "info")
				End If

				Me.PrimaryKeys.Clear()
				Me.Indexes.Clear()
				Me.Views.Clear()
				Me.StoredProcedures.Clear()
				Me.Functions.Clear()
				Me.Triggers.Clear()

				Try
					Me.LoadPrimaryKeys(Me.DB)
				Catch ex As Exception
					Trace.WriteLine("The primary keys could not be loaded: " & ex.ToString, "error")
				End Try

				If Me.AbortRequested Then Exit Sub

				Dim dt As DataTable = Me.DB.db_GetTables
				' db_GetTables must return exactly two columns, which are read by the names
				' tablename and ownername.
				If dt.Columns.Count <> 2 Then
					Throw New Exception("The inspector expects only two returned columns for db_GetTables()")
				End If

				' Tables is replaced with a new empty list sized to the row count, rather than
				' cleared like the other lists.
				Me.Tables = New ArrayList(dt.Rows.Count)
				Dim r As DataRow
				For Each r In dt.Rows
					'Check for abort
					If Me.AbortRequested Then Exit Sub

					' For the future, this would be the place to read out tabletype and error if 
					' it is not allowed.
					Dim tablename As String = Conversion.ToText(r("tablename"))
					Dim ownername As String = Conversion.ToText(r("ownername"))

					' One table that fails to load is logged and skipped, so the rest still load.
					Try
						LoadTable(Me.DB, tablename, ownername)
					Catch ex As Exception
						Trace.WriteLine("Could not load table " & ownername & "." & tablename & ": " & ex.Message, "error")
					End Try

				Next

				'Find the indexes
				If Me.AbortRequested Then Exit Sub
				Try
					Me.LoadIndexes(Me.DB)
				Catch ex As Exception
					Trace.WriteLine("The indexes could not be loaded: " & ex.ToString, "error")
				End Try

				'Load views
				If Me.AbortRequested Then Exit Sub
				' Views, procedures, functions and triggers have no local handler, so any error
				' here ends the load as a failure.
				Me.LoadViews(Me.DB)

				'Load stored procedures
				If Me.AbortRequested Then Exit Sub
				Me.LoadStoredProcedures(Me.DB)

				'Load functions
				If Me.AbortRequested Then Exit Sub
				Me.LoadFunctions(Me.DB)

				'Load triggers
				If Me.AbortRequested Then Exit Sub
				Me.LoadTriggers(Me.DB)

			Catch ex As Exception
				Trace.WriteLine(ex.Message, "error")
				FailedDueToError = True
			Finally
				Complete(Not FailedDueToError)
			End Try
		End Sub

		Private Sub LoadViews(ByVal DB As BaseDatabase)
			'Views
			Trace.WriteLine("Checking views...", "info")
			Dim dt As DataTable = DB.db_GetViews
			Dim row As DataRow
			Dim v As View
			For Each row In dt.Rows
				If Me.AbortRequested Then Exit Sub
				' Each row must supply name, text and length; CLng throws if length cannot be
				' converted, which fails the whole load.
				v = New View(Conversion.ToText(row("name")), Conversion.ToText(row("text")), CLng(row("length")))
				Trace.WriteLine(v.Name)
				Me.Views.Add(v)
			Next
		End Sub

		''' <summary>
		''' Overridable, unlike the other object loaders, and requests procedures with the True
		''' argument to db_GetStoredProcedures.
		''' </summary>
		Protected Overridable Sub LoadStoredProcedures(ByVal DB As BaseDatabase)
			Trace.WriteLine("Checking stored procedures...", "info")
			Dim dt As DataTable = DB.db_GetStoredProcedures(True)
			Dim row As DataRow
			Dim sp As StoredProcedure
			For Each row In dt.Rows
				If Me.AbortRequested Then Exit Sub
				sp = New StoredProcedure(Conversion.ToText(row("name")), Conversion.ToText(row("text")), CLng(row("length")))
				Trace.WriteLine(sp.Name)
				Me.StoredProcedures.Add(sp)
			Next
		End Sub

		Private Sub LoadFunctions(ByVal DB As BaseDatabase)
			Trace.WriteLine("Checking functions...", "info")
			Dim dt As DataTable = DB.db_GetFunctions
			Dim row As DataRow
			Dim f As UserDefinedFunction
			For Each row In dt.Rows
				If Me.AbortRequested Then Exit Sub
				f = New UserDefinedFunction(Conversion.ToText(row("name")), Conversion.ToText(row("text")), CLng(row("length")))
				Trace.WriteLine(f.Name)
				Me.Functions.Add(f)
			Next
		End Sub

		Private Sub LoadTriggers(ByVal DB As BaseDatabase)
			Trace.WriteLine("Checking triggers...", "info")
			Dim dt As DataTable = DB.db_GetTriggers
			Dim row As DataRow
			Dim t As Trigger
			For Each row In dt.Rows
				If Me.AbortRequested Then Exit Sub
				t = New Trigger(Conversion.ToText(row("name")), Conversion.ToText(row("text")), CLng(row("length")))
				Trace.WriteLine(t.Name)
				Me.Triggers.Add(t)
			Next
		End Sub

#End Region

#Region "IDisposible implementation"
		''' <summary>
		''' Releases the underlying database object when there is one.
		''' </summary>
		Public Sub Dispose() Implements System.IDisposable.Dispose
			If Not Me.DB Is Nothing Then Me.DB.Dispose()
		End Sub
#End Region

		''' <summary>
		''' Completion callback signature; Success is False only when an exception reached the outer
		''' handler of Load or Compare.
		''' </summary>
		Public Delegate Sub CompleteDelegate(ByVal Success As Boolean)
		Public Delegate Sub StatusChangedDelegate(ByVal Msg As String)

	End Class
End Namespace
