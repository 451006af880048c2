' Builds a checklist of follow-up tasks for the selected reports of one trust, each dated from its
' report's document date, and saves the checked ones as calendar items for that trust. The
' constructor loads the alert types once into TaskTypes, and GetAlertDesc reads them for each
' task's description. On load, BindTasks reads the trust's existing alerts, adds one item per
' distinct date and description, and unchecks tasks that already exist as alerts. BtnOkay then
' saves every checked item, using the date text and the Tag that BindTasks set.
Imports SydaRa.DB
Imports SydaRa.Forms
Imports TrustsDB
Imports SydaRa.Forms.Controls
Imports TrustReports
Imports TrustsDB.AlertDB
Public Class AddTasksForm
    ''' <summary>
    ''' Read as BaseReport items; only reports whose IsSelected is true contribute tasks.
    ''' </summary>
    Dim Reports As ArrayList
    ''' <summary>
    ''' Loaded once in the constructor; rows are matched on AlertItemRef against the AlertTypes enum
    ''' name.
    ''' </summary>
    Dim TaskTypes As DataTable
    Dim TrustID As Integer

    Sub New(ByVal Reports As ArrayList, ByVal TrustID As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Reports = Reports
        Me.TrustID = TrustID
        ' The connection is closed even if GetAlertTypes throws, but the exception still escapes
        ' the constructor.
        Try
            Database.OpenConnection()
            TaskTypes = AlertDB.GetAlertTypes(Database)
        Finally
            Database.CloseConnection()
        End Try
    End Sub

    Private Sub AddTasksForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Column 0 holds the due date as "d MMM yyyy" text and column 1 holds the description;
            ' Sort(0) in BindTasks relies on these types.
            Me.LstTasks.ColumnTypes(0) = SydaRa.Forms.Controls.ListView.ColumnType.SortableDateString
            Me.LstTasks.ColumnTypes(1) = SydaRa.Forms.Controls.ListView.ColumnType.SortableText
            BindTasks()
            ' The hint is shown only when at least one task was added.
            If Me.LstTasks.Items.Count > 0 Then Highlight.ShowHighlight(Me, Me.LstTasks, Highlight.HighlightAlign.Left, "The dates for these tasks have been calculated from the values you entered in the settings form", False)
        Catch ex As Exception
            MessageBox.ShowMessage("Your tasks may not have loaded correctly", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Sub BindTasks()
        Dim ExistingAlerts As DataTable
        ' If the existing alerts fail to load, the error is only traced and ExistingAlerts stays
        ' Nothing, so every new task is left checked.
        Try
            Database.OpenConnection()
            ExistingAlerts = AlertDB.GetTrustAlerts(Database, TrustID, False)
        Catch ex As Exception
            Trace.WriteLine("The existing alerts could not be loaded: " & ex.ToString)
        Finally
            Database.CloseConnection()
        End Try
        ' This loop is outside BindTasks' inner Try, so an item that is not a BaseReport throws up
        ' to the Load handler's message.
        For Each ThisReport As BaseReport In Reports
            If ThisReport.IsSelected Then
                Dim NewItem As ListViewItem
                Try
                    For Each ThisDate As AlertDB.AlertTypes In ThisReport.FollowUpTasks
                        NewItem = New ListViewItem
                        NewItem.Tag = ThisDate
                        ' The due date is the document date plus a day count from settings, so a
                        ' document dated the 5th with a setting of 10 gives the 15th;
                        ' InvestigateTrust and ForwardMental share one setting, BreachOfTrust is
                        ' due on the document date, and any other type falls one month later.
                        Select Case ThisDate
                            Case AlertDB.AlertTypes.Interview
                                NewItem.Text = DateAdd(DateInterval.Day, SydaRa.Conversion.ToInteger(TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.DaysBeforeNextMeeting, "")), ThisReport.DocumentDate).ToString("d MMM yyyy")
                            Case AlertDB.AlertTypes.PatientCall
                                NewItem.Text = DateAdd(DateInterval.Day, SydaRa.Conversion.ToInteger(TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.DaysBeforeRemindingDocumentationFollowup, "")), ThisReport.DocumentDate).ToString("d MMM yyyy")
                            Case AlertDB.AlertTypes.InvestigateTrust
                                NewItem.Text = DateAdd(DateInterval.Day, SydaRa.Conversion.ToInteger(TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.DaysBeforeGiftProcessing, "")), ThisReport.DocumentDate).ToString("d MMM yyyy")
                            Case AlertDB.AlertTypes.ForwardMental
                                NewItem.Text = DateAdd(DateInterval.Day, SydaRa.Conversion.ToInteger(TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.DaysBeforeGiftProcessing, "")), ThisReport.DocumentDate).ToString("d MMM yyyy")
                            Case AlertDB.AlertTypes.BreachOfTrust
                                NewItem.Text = ThisReport.DocumentDate.ToString("d MMM yyyy")
                            Case Else
                                NewItem.Text = ThisReport.DocumentDate.AddMonths(1).ToString("d MMM yyyy")
                        End Select
                        NewItem.SubItems.Add(GetAlertDesc(ThisDate))

                        ' The same date text with the same description (for example, two selected
                        ' reports with the same document date and task type) is listed only once.
                        Dim IsExisting As Boolean = False
                        For Each ExistingAlert As ListViewItem In Me.LstTasks.Items
                            If ExistingAlert.Text = NewItem.Text AndAlso _
                            ExistingAlert.SubItems(1).Text = NewItem.SubItems(1).Text Then
                                IsExisting = True
                                Exit For
                            End If
                        Next

                        If IsExisting = False Then
                            'tag should be the enum index
                            NewItem.Checked = True
                            If Not ExistingAlerts Is Nothing Then
                                For Each ThisAlert As DataRow In ExistingAlerts.Rows
                                    ' Dates are compared after conversion rather than as text, and
                                    ' the type is matched by enum name against AlertItemRef.
                                    If SydaRa.Conversion.ToDate(NewItem.Text) = SydaRa.Conversion.ToDate(ThisAlert.Item("WhenOccurs")) And _
                                    ThisDate.ToString = SydaRa.Conversion.ToText(ThisAlert.Item("AlertItemRef")) Then
                                        NewItem.Checked = False
                                        Exit For
                                    End If
                                Next
                            End If
                            Me.LstTasks.Items.Add(NewItem)
                        End If
                    Next
                    ' The list is re-sorted by date after each report's tasks are added.
                    Me.LstTasks.Sort(0)
                Catch ex As Exception
                    Trace.WriteLine(ex.ToString)
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the AlertDescription of the first row whose AlertItemRef equals the enum name, falls
    ''' back to AlertName when that is empty, and returns "" when no row matches.
    ''' </summary>
    Private Function GetAlertDesc(ByVal T As AlertDB.AlertTypes) As String
        For Each Row As DataRow In Me.TaskTypes.Rows
            If T.ToString = SydaRa.Conversion.ToText(Row.Item("AlertItemRef")) Then
                Dim AlertName As String = SydaRa.Conversion.ToText(Row.Item("AlertName"))
                Dim AlertDescription As String = SydaRa.Conversion.ToText(Row.Item("AlertDescription"))
                If AlertDescription <> "" Then Return AlertDescription
                Return AlertName
            End If
        Next
        Return ""
    End Function

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOkay.Click
        Try
            Database.OpenConnection()
            ' Only checked items are saved; the date is parsed back from the displayed text and
            ' the type comes from the Tag set in BindTasks.
            For Each MyItem As ListViewItem In Me.LstTasks.CheckedItems
                Dim AlertDate As Date = SydaRa.Conversion.ToDate(MyItem.Text)
                Dim AlertTypeRef As AlertDB.AlertTypes = CType(MyItem.Tag, AlertDB.AlertTypes)
                CalendarDB.AddItem(Database, TrustID, AlertTypeRef.ToString, 0, GetAlertDesc(AlertTypeRef), AlertDate, False)
            Next
        Catch ex As Exception
            MessageBox.ShowMessage("Your new tasks may not have processed correctly.  Please use the Trust Edit form to add new tasks", MessageBox.Buttons.Yes, Nothing)
        Finally
            Database.CloseConnection()
        End Try
        Me.Close()
    End Sub
End Class
