Imports System
Imports System.Text.RegularExpressions
Imports SydaRa.Text
Imports System.Data
Imports System.Diagnostics
Imports SydaRa.DB.DBInspector.DBEntities

Namespace DBInspector
    ''' <summary>
    ''' Triggers, stored procedures and functions are not compared, and columns are never loaded.
    ''' Only views and table presence produce commands.
    ''' </summary>
    Public Class MySqlInspector
        Inherits BaseInspector

        Public Sub New()
        End Sub


#Region " Properties "
        Public Overrides ReadOnly Property DBProvider() As DBEntities.DBProviders
            Get
                Return DBEntities.DBProviders.MySql
            End Get
        End Property
#End Region 'Properties

#Region " Methods "

        Protected Overrides Sub CompareTriggers(ByVal DatabaseToCopyInto As BaseInspector)
            'NA
        End Sub
        Protected Overrides Sub CompareStoredProcedures(ByVal DatabaseToCopyInto As BaseInspector)
            'NA
        End Sub
        Protected Overrides Sub CompareFunctions(ByVal DatabaseToCopyInto As BaseInspector)
            'NA
        End Sub




        ''' <summary>
        ''' Create a script that will add a colmn to a MySql table.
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
                ' MySql uses "ADD COLUMN". Any exception, including the unsupported-type exception
                ' from GetDBColumnDescription, ends up in UserComment and no SQL is added.
                SqlCmd.SQL.Add("ALTER TABLE " & T.Name(True, True) & " ADD COLUMN " & ColDesc & ";")
            Catch ex As Exception
                SqlCmd.UserComment.Append(ex.Message)
            End Try

        End Sub
        ''' <summary>
        ''' Create a script that will alter a MySql table so that it's columns exactly match those in DestCol.  
        ''' </summary>
        ''' <param name="SqlCmd">The SqlAction object which will contain the sql necessary to alter the column.</param>
        ''' <param name="T">The parent table for the column.</param>
        ''' <param name="SourceCol">The source column in the database.</param>
        ''' <param name="DestCol">The column that will match the that is trgeted to the destination database</param>
        Public Overloads Overrides Sub GenerateAlterColumnSQL(ByVal SqlCmd As SqlCommand, ByVal T As Table, ByVal SourceCol As Column, ByVal DestCol As Column)
            Try
                Dim ColDesc As String = GetDBColumnDescription(SourceCol)
                SqlCmd.SQL.Add("ALTER TABLE " & T.Name(True, True) & " MODIFY COLUMN " & ColDesc & ";")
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
            Dim DBExpression As String

            Dim ColType As MSAccessColumnTypes
            Try
                ColType = CType(C.SQLColumnType, MSAccessColumnTypes)

            Catch ex As Exception
                'This is not something we can handle yet.
                Trace.WriteLine("The column type " & CType(C.SQLColumnType, ColumnTypes).ToString & " could not be mapped")
                Return ""
            End Try
            ' Types outside this list throw rather than return "", so the caller's catch records
            ' the message.
            Select Case ColType
                Case MSAccessColumnTypes.DBTYPE_WLONGVARCHAR
                    coltypename = "LONGTEXT"
                Case MSAccessColumnTypes.DBTYPE_WVARCHAR
                    coltypename = "TEXT"
                    ' Example: MaxLength 50 gives "TEXT(50)".
                    coltypeinfo = "(" & C.MaxLength & ")"
                Case MSAccessColumnTypes.DBTYPE_DATE
                    coltypename = "DATETIME"
                Case MSAccessColumnTypes.DBTYPE_BOOL
                    coltypename = "BIT"
                Case MSAccessColumnTypes.DBTYPE_UI1
                    coltypename = "TINYINT UNSIGNED"
                Case MSAccessColumnTypes.DBTYPE_R4
                    coltypename = "SINGLE"
                Case MSAccessColumnTypes.DBTYPE_I2
                    coltypename = "SMALLINT"
                Case MSAccessColumnTypes.DBTYPE_I4
                    coltypename = "INT"
                Case MSAccessColumnTypes.DBTYPE_NUMERIC
                    coltypename = "DECIMAL"
                Case MSAccessColumnTypes.DBTYPE_R8
                    coltypename = "DOUBLE"
                Case MSAccessColumnTypes.DBTYPE_LONGVARBINARY
                    coltypename = "LONGBLOB"
                Case MSAccessColumnTypes.DBTYPE_CY
                    coltypename = "DECIMAL"
                    coltypeinfo = "(19,4)"
                Case Else
                    Throw New Exception("Column " & C.Name(True) & " has an unsupported data type '" & CType(C.SQLColumnType, ColumnTypes).ToString & "'")
            End Select

            Try
                DBExpression = C.Name(True) & " " & coltypename.ToUpper & coltypeinfo & " "
            Catch e As Exception
                Trace.WriteLine(e.Message, "error")
                Return ""
            End Try

            ' AUTO_INCREMENT always forces NOT NULL regardless of IsNullable.
            If C.AutoIncrement Then
                DBExpression &= "NOT NULL AUTO_INCREMENT "
            Else

                If C.IsNullable Then
                    DBExpression &= "NULL "
                Else
                    DBExpression &= "NOT NULL "
                End If
            End If

            Return DBExpression
        End Function

        Public Overrides Sub LoadTable(ByVal DB As BaseDatabase, ByVal TableName As String, ByVal OwnerName As String)
            ' Names starting with "~" are skipped, so those tables never enter Tables.
            If Not TableName.StartsWith("~") Then
                Dim t As New Table(TableName)
                t.Owner = OwnerName
                LoadColumns(DB, t)
                Me.Tables.Add(t)
            Else
                Trace.WriteLine("Ignoring temporary table " & TableName)
            End If
        End Sub
        Protected Overrides Sub LoadColumns(ByVal DB As BaseDatabase, ByRef Table As Table)
            ' Tables loaded here always have an empty column list.
            Trace.WriteLine("Column detection is not implemented for MySql", "error")

        End Sub

        ''' <summary>
        ''' There is no abort check in this loop. The comparison is exact and case-sensitive: a
        ''' Length mismatch or any text difference, including whitespace, marks the view as
        ''' modified.
        ''' </summary>
        Protected Overrides Sub CompareViews(ByVal DatabaseToCopyInto As BaseInspector)
            'For each source view, make sql aciton to up date a vew object that matches this source view
            For Each SourceView As View In Me.Views
                Dim DestinationExists As Boolean = False
                Dim SourceViewIsModified As Boolean = False
                Dim DestinationComments As String = ""
                For Each DestinationView As View In DatabaseToCopyInto.Views
                    If SourceView.Name = DestinationView.Name Then
                        'This source view is currently defined in the destination database
                        DestinationExists = True
                        DestinationComments = DestinationView.Content

                        'One table exists in both source and destination but the source table has changed
                        'Now look to see if the table has changed
                        If SourceView.Length <> DestinationView.Length OrElse SourceView.Content <> DestinationView.Content Then
                            SourceViewIsModified = True
                        End If
                        Exit For
                    End If
                Next

                'Take the text of the source.  
                Dim SourceSql As String = ""
                ' The text must begin with "create" with no leading whitespace. Substring(6) drops
                ' exactly those six characters, for example "CREATE VIEW v" becomes "ALTER  VIEW
                ' v".
                If DestinationExists And SourceViewIsModified And SourceView.Content.ToLower.StartsWith("create") Then
                    SourceSql = "ALTER " & SourceView.Content.Substring(6)
                Else
                    'The destination table doesnt exist 
                    SourceSql = SourceView.Content
                End If

                Dim c As SqlCommand = Nothing
                If DestinationExists Then
                    If SourceViewIsModified Then
                        'The view has been modifed.  Alter it.
                        c = New SqlCommand(SqlCommand.SqlCommandTypes.UpdateView, SourceView.Name, "Update view " & SourceView.Name, SourceSql)
                        ' The update is still emitted. This note only warns whoever runs the
                        ' script.
                        c.UserComment.Append("Not all MS Access sql engines support the ALTER VIEW command. This object may need to be updated manually")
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
                        If ReferencedView Is SourceView Then
                            'Do nothing ( - a recursive check)
                        Else
                            ' This uses the same name-boundary rule as the SQL Server version: a
                            ' space, '[' or '.' before the name, and a space, ']' or non-word
                            ' character after it.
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
        Protected Overrides Sub LoadStoredProcedures(ByVal DB As BaseDatabase)
            Trace.WriteLine("Checking stored procedures...", "info")

            Dim dt As DataTable = DB.db_GetStoredProcedures(True)

            For Each r As DataRow In dt.Rows
                Dim sp As New StoredProcedure(Conversion.ToText(r("name")), Conversion.ToText(r("text")), CLng(r("length")))
                Trace.WriteLine(sp.Name)
                StoredProcedures.Add(sp)
            Next
        End Sub
#End Region 'Methods

    End Class

End Namespace
