' Lists the pending calendar alerts due on or before a chosen date and lets the user complete,
' reschedule, process or generate documents for the selected ones. DisplayBeforeDate queries the
' rows, merges them into the list by CalendarID and stores the date in Today. RefreshCurrentView
' repeats that query with Today, so each action handler re-reads the list after writing. Every
' action opens the database connection around its work and closes it in Finally, then raises
' DayChanged and TaskChangedForTrust so other views can reload. Each list item's Tag holds its
' TrustInfo, and the handlers read it back from there.
Imports SydaRa.MagicLibrary
Imports SydaRa.MagicLibrary.General
Imports SydaRa.Forms.Controls

Public Class AlertInfoForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Non-Auto Generated Code "

    ''' <summary>
    ''' Raised once for each entry in a handler's trust list, so selecting two items of the same
    ''' trust raises it twice for that ID.
    ''' </summary>
    Public Event TaskChangedForTrust(ByVal TrustID As Integer)
    ''' <summary>
    ''' Carries the day that changed together with the current IncludePreviousDates flag, so a
    ''' listener can reload the same range this form shows.
    ''' </summary>
    Public Event DayChanged(ByVal D As Date, ByVal IncludePreviousDates As Boolean)
    ''' <summary>
    ''' Passes the trust ID, the row's AlertItemRef text and the calendar item ID; the form
    ''' generates no documents itself and relies on a listener to do so.
    ''' </summary>
    Public Event RunDocumentWizard(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer)
    ''' <summary>
    ''' Inside this class a bare Today means this field, the date last displayed, so the code writes
    ''' Date.Today wherever it needs the real current date.
    ''' </summary>
    Public Today As Date
    Public HasNotifiedDragDrop As Boolean
    ''' <summary>
    ''' When True, the Closing handler cancels the close and calls FadeOut instead.
    ''' </summary>
    Public FadeOutOnClose As Boolean = True
    ''' <summary>
    ''' DisplayBeforeDate sets this to True and every DayChanged passes it on; nothing in this form
    ''' sets it back to False.
    ''' </summary>
    Public IncludePreviousDates As Boolean
    ''' <summary>
    ''' Tomorrow is worked out once, when the form is created, while the colouring also checks
    ''' the current date each time it runs.
    ''' </summary>
    Private Tomorrow As Date = DateTime.Now.AddDays(1).Date
    ''' <summary>
    ''' Guards the two checkbox handlers so that setting Checked during Load does not show the
    ''' notice, change the setting or close the form.
    ''' </summary>
    Private IsLoaded As Boolean = False

    ''' <summary>
    ''' Restores both checkboxes before IsLoaded becomes True, so their change handlers ignore these
    ''' assignments.
    ''' </summary>
    Private Sub CalendarInfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LstAlerts.ColumnTypes(0) = SydaRa.Forms.Controls.ListView.ColumnType.Text
        LstAlerts.ColumnTypes(1) = SydaRa.Forms.Controls.ListView.ColumnType.Text
        LstAlerts.ColumnTypes(2) = SydaRa.Forms.Controls.ListView.ColumnType.Date
        ChkDoNotShowToday.Checked = DoNotShowAlertsAgainThisSession
        ' The setting is stored as text and defaults to "True" when absent, so the "never show"
        ' box starts unchecked unless notifications were turned off.
        ChkNeverShowAlerts.Checked = Not SydaRa.Conversion.ToBoolean(TrustsDB.[Global].LocalSettings.GetSetting(TrustsDB.[Global].LocalSettingType.ShowNotifications, "True"))
        IsLoaded = True
    End Sub
    ''' <summary>
    ''' Reconciles the list with the query instead of rebuilding it. Existing items whose CalendarID
    ''' comes back are refilled in place, new IDs are appended and missing IDs are removed, so an
    ''' item that survives keeps its position and selection. For example, a list holding IDs 3 and 5
    ''' and a query returning 5 and 7 ends up holding 5, updated, and 7, with 3 removed.
    ''' </summary>
    Public Sub DisplayBeforeDate(ByVal D As Date)
        IncludePreviousDates = True
        Try
            Dim DB As System.Data.DataTable
            Try
                ' The connection is closed before any list work, even when the query throws; the
                ' outer Catch then reports the failure.
                Database.OpenConnection()
                DB = TrustsDB.CalendarDB.GetItemsBeforeDate(Database, D)
            Finally
                Database.CloseConnection()
            End Try
            ' Today is only updated after the query succeeds, so a failed load leaves the previous
            ' date in place for later refreshes.
            Today = D
            Me.Text = "SydaRa Trust Manager: Pending Tasks"
            Dim DR As System.Data.DataRow
            Dim LI As System.Windows.Forms.ListViewItem
            Dim TI As TrustsDB.TrustDB.TrustInfo
            Dim Summary As String
            Dim I As Integer = 0

            Dim AddedIDs As New ArrayList
            For Each DR In DB.Rows
                Summary = "Trust: " & TrustsDB.TrustDB.ParseTrustName(DR, "TrustName")
                TI = New TrustsDB.TrustDB.TrustInfo
                With TI
                    .WhenOccurs = SydaRa.Conversion.ToDate(DR("WhenOccurs"))
                    .CalendarID = SydaRa.Conversion.ToInteger(DR("CalendarID"))
                    .TrustID = SydaRa.Conversion.ToInteger(DR("TrustID"))
                    .Summary = Summary
                    .Notes = SydaRa.Conversion.ToText(DR("Notes"))
                    .TrustName = TrustsDB.TrustDB.ParseTrustName(DR, "TrustName")
                End With
                ' Every ID returned by this query is recorded here, and the removal pass below
                ' keeps only items whose ID appears in this list.
                AddedIDs.Add(TI.CalendarID)
                Dim Replaced As Boolean = False
                ' A linear search of the current items for each row, so the work grows with rows
                ' times items.
                For Each LI In LstAlerts.Items
                    Dim CurrentTI As TrustsDB.TrustDB.TrustInfo = DirectCast(LI.Tag, TrustsDB.TrustDB.TrustInfo)
                    If CurrentTI.CalendarID = TI.CalendarID Then
                        Me.LoadListItem(LI, TI)
                        Replaced = True
                        Exit For
                    End If
                Next
                If Replaced = False Then
                    LI = New System.Windows.Forms.ListViewItem
                    Me.LoadListItem(LI, TI)
                    LstAlerts.Items.Add(LI)
                End If
            Next
            'Remove any items no longer found
            I = 0
            While I < LstAlerts.Items.Count
                LI = LstAlerts.Items(I)
                If AddedIDs.Contains(DirectCast(LI.Tag, TrustsDB.TrustDB.TrustInfo).CalendarID) = False Then
                    LstAlerts.Items.Remove(LI)
                Else
                    I += 1
                End If
            End While
            ' Called directly to recompute BtnAction, since removed items may have taken the
            ' selection with them.
            LstAlerts_SelectedIndexChanged(Nothing, Nothing)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not display '" & D.ToString("d MMM yyyy") & "", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Works for both new and reused items: a new ListViewItem has only its own text as a subitem,
    ''' so the trust and date columns are added, while a reused one has them overwritten.
    ''' </summary>
    Private Sub LoadListItem(ByRef LI As System.Windows.Forms.ListViewItem, ByVal TI As TrustsDB.TrustDB.TrustInfo)
        LI.Text = TI.Notes
        LI.Tag = TI
        If LI.SubItems.Count < 2 Then
            LI.SubItems.Add(TI.TrustName)
        Else
            LI.SubItems(1).Text = TI.TrustName
        End If
        Dim [When] As String
        ' An item at exactly midnight shows only the day; any other time also shows HH:mm.
        If TI.WhenOccurs = TI.WhenOccurs.Date Then
            [When] = CStr(TI.WhenOccurs.ToString("d MMM yyyy"))
        Else
            [When] = CStr(TI.WhenOccurs.ToString("d MMM yyyy HH:mm"))
        End If
        If LI.SubItems.Count < 3 Then
            LI.SubItems.Add([When])
        Else
            LI.SubItems(2).Text = [When]
        End If
        ' Items dated yesterday or earlier are dark red, today's are black, and tomorrow's and all
        ' later ones are blue.
        If TI.WhenOccurs.Date <= Date.Today.AddDays(-1) Then
            LI.ForeColor = Color.DarkRed
        ElseIf TI.WhenOccurs.Date = Date.Today.Date Then
            LI.ForeColor = Color.Black
        ElseIf TI.WhenOccurs.Date = Me.Tomorrow Then
            LI.ForeColor = Color.Blue
        Else
            LI.ForeColor = Color.Blue
        End If
    End Sub

    ''' <summary>
    ''' While FadeOutOnClose is set, the close is cancelled here and handed to FadeOut(False).
    ''' </summary>
    Private Sub CalendarInfoForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.FadeOutOnClose Then
            e.Cancel = True
            FadeOut(False)
        End If
    End Sub
    ''' <summary>
    ''' Deletes every selected item within one open connection. A trust ID is recorded only after
    ''' its delete succeeds, so if one delete fails the rest are skipped, a message is shown, and
    ''' the refresh and events still run for the items already deleted.
    ''' </summary>
    Private Sub MIComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIComplete.Click
        Dim CalendarID As Integer
        Dim AlTrusts As New ArrayList
        Try
            Database.OpenConnection()
            For Each LI As System.Windows.Forms.ListViewItem In LstAlerts.SelectedItems
                Dim TI As TrustsDB.TrustDB.TrustInfo = DirectCast(LI.Tag, TrustsDB.TrustDB.TrustInfo)
                CalendarID = TI.CalendarID
                TrustsDB.CalendarDB.DeleteItem(Database, CalendarID)
                AlTrusts.Add(TI.TrustID)
            Next
        Catch ex As Exception
            MessageBox.ShowMessage("Could not remove item", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try

        Try
            RaiseEvent DayChanged(Today, IncludePreviousDates)
            RefreshCurrentView()

            For Each intTrustID As Integer In AlTrusts
                RaiseEvent TaskChangedForTrust(intTrustID)
            Next
        Catch ex As Exception
            MessageBox.ShowMessage("You item was completed, however the view could not be refreshed", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Asks for one date, truncated to midnight, and writes it to every selected item. DayChanged
    ''' is raised for the new date and again for Today, so views of both days reload.
    ''' </summary>
    Private Sub MIMove2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIMove.Click
        Dim AlTrusts As New ArrayList
        Dim OriginalDate As Date
        OriginalDate = MessageBox.ShowDate("Please select the date to move this item to", Date.Now).Date
        If OriginalDate = Nothing Then Exit Sub
        Try
            Database.OpenConnection()
            For Each LI As System.Windows.Forms.ListViewItem In LstAlerts.SelectedItems
                Dim TI As TrustsDB.TrustDB.TrustInfo = DirectCast(LI.Tag, TrustsDB.TrustDB.TrustInfo)
                TrustsDB.CalendarDB.UpdateItem(Database, TI.CalendarID, OriginalDate)
                AlTrusts.Add(TI.TrustID)
            Next
        Catch ex As Exception
            MessageBox.ShowMessage("The date could not be changed: " & ex.Message, MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        Try
            RaiseEvent DayChanged(OriginalDate, IncludePreviousDates)
            RaiseEvent DayChanged(Today, IncludePreviousDates)
            RefreshCurrentView()

            For Each intTrustID As Integer In AlTrusts
                RaiseEvent TaskChangedForTrust(intTrustID)
            Next
        Catch ex As Exception
            ' A failed refresh here is only traced, with no message to the user.
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Shared by the menu item and the New button. The dialog opens preset to the displayed date,
    ''' and the refresh and events run once it closes, whatever the dialog did.
    ''' </summary>
    Private Sub MINew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MINew2.Click, BtnNew.Click
        Try
            Dim NotificationForm As New AddNotificationForm
            NotificationForm.WhenOccurs = Today
            NotificationForm.ShowDialog()
            RefreshCurrentView()
            RaiseEvent DayChanged(Today, IncludePreviousDates)
            RaiseEvent TaskChangedForTrust(NotificationForm.TrustID)
        Catch ex As Exception
            MessageBox.ShowMessage("Your notification was saved, but could not be rebound", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Needs exactly one selected item because it reads a single fresh row. If documents were not
    ''' generated, the user chooses: Yes raises RunDocumentWizard and closes the form later, No
    ''' marks the item processed without documents, and Cancel leaves with nothing changed. If
    ''' documents already exist, the item is processed directly.
    ''' </summary>
    Private Sub MIProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIProcess.Click
        If LstAlerts.SelectedItems.Count <> 1 Then Exit Sub
        Dim DR As System.Data.DataRow
        Dim LI As System.Windows.Forms.ListViewItem = LstAlerts.SelectedItems(0)
        Dim CalendarID As Integer
        Dim TrustID As Integer
        Try
            Dim TI As TrustsDB.TrustDB.TrustInfo = DirectCast(LI.Tag, TrustsDB.TrustDB.TrustInfo)
            CalendarID = TI.CalendarID
            TrustID = TI.TrustID
            Database.OpenConnection()
            ' Rows(0) throws when the item has been removed meanwhile; the Catch reports it and
            ' exits, and Finally still closes the connection.
            DR = TrustsDB.CalendarDB.GetItem(Database, CalendarID).Rows(0)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not load notification", MessageBox.Buttons.Yes, ex)
            Exit Sub
        Finally
            Database.CloseConnection()
        End Try
        Try

            If SydaRa.Conversion.ToBoolean(DR("HasGeneratedDocumentation")) = False Then
                Select Case MessageBox.ShowMessage("This notification has not had documentation generated for it. Would you like to generate the documentation now?", MessageBox.Buttons.YesNoCancel, Nothing)
                    Case MessageBox.MsgResult.Yes
                        RaiseEvent RunDocumentWizard(SydaRa.Conversion.ToInteger(DR("TrustID")), SydaRa.Conversion.ToText(DR("AlertItemRef")), CalendarID)
                        ' The form closes once the menu's event has finished, as Mono still
                        ' finishes the mouse release on the list. The refresh and events below run
                        ' first.
                        Me.BeginInvoke(New MethodInvoker(AddressOf Close))
                    Case MessageBox.MsgResult.No
                        Try
                            Database.OpenConnection()
                            TrustsDB.CalendarDB.ProcessItem(Database, CalendarID)
                        Finally
                            Database.CloseConnection()
                        End Try
                    Case MessageBox.MsgResult.Cancel
                        Exit Sub
                End Select
            Else
                Try
                    Database.OpenConnection()
                    TrustsDB.CalendarDB.ProcessItem(Database, CalendarID)
                Finally
                    Database.CloseConnection()
                End Try
            End If
            ' Reached after Yes, after No, and when documents already exist, but not after Cancel.
            RaiseEvent DayChanged(Today, IncludePreviousDates)
            RefreshCurrentView()
            RaiseEvent TaskChangedForTrust(TrustID)
        Catch ex As Exception
            MessageBox.ShowMessage("The item failed to process", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the wizard for one item without marking it processed, and the form stays open.
    ''' </summary>
    Private Sub MIGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIGenerate.Click
        If LstAlerts.SelectedItems.Count <> 1 Then Exit Sub
        Dim CalendarID As Integer = DirectCast(LstAlerts.SelectedItems(0).Tag, TrustsDB.TrustDB.TrustInfo).CalendarID
        Dim DR As System.Data.DataRow
        Try
            Database.OpenConnection()
            DR = TrustsDB.CalendarDB.GetItem(Database, CalendarID).Rows(0)
        Catch ex As Exception
            MessageBox.ShowMessage("Your notification could not be processed as it no longer appears to be in the system.", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        Finally
            Database.CloseConnection()
        End Try
        Try
            RaiseEvent RunDocumentWizard(SydaRa.Conversion.ToInteger(DR("TrustID")), SydaRa.Conversion.ToText(DR("AlertItemRef")), CalendarID)
            RefreshCurrentView()
        Catch ex As Exception
            MessageBox.ShowMessage("The Wizard encountered an error", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reschedules every selected item relative to the current time, not its old time. The shift is
    ''' chosen by comparing the clicked item's Text with each menu item's Text, so two items with
    ''' the same caption would both take the first matching case. Re-reading each row with Rows(0)
    ''' throws when an item has been removed meanwhile, which leads to the message below.
    ''' </summary>
    Private Sub MIMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI5Mins.Click, MI10Mins.Click, MI15Mins.Click, MI30Mins.Click, MI1Hour.Click, MI2Hours.Click, MI4Hours.Click, MI1Day.Click, MI2Days.Click, MI1Week.Click, MI2Weeks.Click, MINextMonth.Click, MINextWeek.Click
        Dim AlTrusts As New ArrayList
        Dim CalendarID As Integer
        Try
            Database.OpenConnection()
            For Each LI As System.Windows.Forms.ListViewItem In LstAlerts.SelectedItems
                Dim TI As TrustsDB.TrustDB.TrustInfo = DirectCast(LI.Tag, TrustsDB.TrustDB.TrustInfo)
                CalendarID = TI.CalendarID
                AlTrusts.Add(TI.TrustID)
                Dim oldData As DataRow
                oldData = TrustsDB.CalendarDB.GetItem(Database, CalendarID).Rows(0)
                Dim MinuteDifference As Long
                Dim NowDate As Date = Date.Now
                Select Case CType(sender, System.Windows.Forms.MenuItem).Text
                    Case MI5Mins.Text : MinuteDifference = 5
                    Case MI10Mins.Text : MinuteDifference = 10
                    Case MI15Mins.Text : MinuteDifference = 15
                    Case MI1Day.Text : MinuteDifference = 1440
                    Case MI1Hour.Text : MinuteDifference = 60
                    Case MI1Week.Text : MinuteDifference = 10080
                    Case MI2Days.Text : MinuteDifference = 2880
                    Case MI2Hours.Text : MinuteDifference = 120
                    Case MI2Weeks.Text : MinuteDifference = 20160
                    Case MI30Mins.Text : MinuteDifference = 30
                    Case MI4Hours.Text : MinuteDifference = 240
                    ' Moves to the first of next month at the current time of day. For example, at
                    ' 14:30 on the 20th of a 30-day month, Temp becomes the 1st at 14:30, 11 days
                    ' ahead, giving 15840 minutes.
                    Case MINextMonth.Text
                        Dim Temp As Date
                        Temp = DateAdd(DateInterval.Month, 1, NowDate)
                        Temp = New Date(Temp.Year, Temp.Month, 1, Temp.Hour, Temp.Minute, Temp.Second)
                        MinuteDifference = DateDiff(DateInterval.Minute, NowDate, Temp, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                    ' Moves to the next Monday strictly after today at the current time of day, so
                    ' on a Monday it moves a full week ahead. For example, from Saturday 09:00 the
                    ' loop steps to Sunday and then Monday, giving 2880 minutes.
                    Case MINextWeek.Text
                        Dim Temp As Date
                        Temp = NowDate.AddDays(1)
                        While Temp.DayOfWeek <> System.DayOfWeek.Monday
                            Temp = Temp.AddDays(1)
                        End While
                        MinuteDifference = DateDiff(DateInterval.Minute, NowDate, Temp, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                    ' No case sets MinuteDifference here, so it stays zero and the item is moved
                    ' to the current time.
                    Case Else
                        System.Diagnostics.Trace.WriteLine("There is no handler for " & sender.ToString)
                End Select
                Dim NewDate As Date = NowDate.AddMinutes(MinuteDifference)
                TrustsDB.CalendarDB.UpdateItem(Database, CalendarID, NewDate)
            Next
        Catch ex As Exception
            ' Any failure skips all events and the refresh, even though the items updated before
            ' the failure keep their new times.
            MessageBox.ShowMessage("Your notification could not be processed as it no longer appears to be in the system.", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        Finally
            Database.CloseConnection()
        End Try
        ' Here the trust events are raised before the refresh, unlike the other handlers.
        For Each intTrustID As Integer In AlTrusts
            RaiseEvent TaskChangedForTrust(intTrustID)
        Next
        ' Worked out before RefreshCurrentView, because the refresh changes the list's
        ' contents. When every row was selected, the form closes once the menu's event has
        ' finished.
        Dim RemovingAll As Boolean = LstAlerts.SelectedItems.Count = LstAlerts.Items.Count
        Try
            RaiseEvent DayChanged(Today, IncludePreviousDates)
            RefreshCurrentView()
            If RemovingAll Then Me.BeginInvoke(New MethodInvoker(AddressOf Close))
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Reloads the same range with the date last displayed.
    ''' </summary>
    Public Sub RefreshCurrentView()
        DisplayBeforeDate(Today)
    End Sub
    Private Sub AlertInfoForm_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' The description column takes whatever width the trust and date columns leave, less 15.
        ColDesc.Width = LstAlerts.Width - ColTrust.Width - ColDate.Width - 15
    End Sub
    ''' <summary>
    ''' Process and Generate need a single item because they read one row, while Move and Complete
    ''' work on any selection; each separator is shown only when the entries it divides are visible.
    ''' </summary>
    Private Sub CMItem_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMItem.Popup
        MIProcess.Visible = LstAlerts.SelectedItems.Count = 1
        MIGenerate.Visible = LstAlerts.SelectedItems.Count = 1
        MIMoveItem.Visible = LstAlerts.SelectedItems.Count > 0
        MIComplete.Visible = LstAlerts.SelectedItems.Count > 0
        MIBreak1.Visible = MIProcess.Visible Or MIGenerate.Visible
        MIBreak2.Visible = LstAlerts.SelectedItems.Count > 0
    End Sub
    Private Sub LstAlerts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstAlerts.SelectedIndexChanged
        ' The Action button is usable only while something is selected.
        BtnAction.Enabled = LstAlerts.SelectedItems.Count > 0
    End Sub
    Private Sub BtnAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAction.Click
        ' The context menu opens at the button's top-right corner.
        If BtnAction.Enabled = False Then Exit Sub
        CMItem.Show(BtnAction, New Point(BtnAction.Width, 0))
    End Sub
    ''' <summary>
    ''' Checking the box shows a notice, sets the session flag and closes the form, while unchecking
    ''' it only clears the flag.
    ''' </summary>
    Private Sub ChkDoNotShowToday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkDoNotShowToday.CheckedChanged
        If IsLoaded = False Then Exit Sub
        If ChkDoNotShowToday.Checked Then
            MsgBox("This will suppress any automatic alerts for the remainder of the day, however you may view this window again at any time via the Calendar", MsgBoxStyle.OkOnly, "Suppress Notifications")
        End If
        DoNotShowAlertsAgainThisSession = ChkDoNotShowToday.Checked
        If ChkDoNotShowToday.Checked Then Close()
    End Sub
    Private Sub ChkNeverShowAlerts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkNeverShowAlerts.CheckedChanged
        If IsLoaded = False Then Exit Sub
        ' The setting is stored inverted as text, so a checked box writes "False"; this matches
        ' how Load reads it back with a default of "True".
        TrustsDB.[Global].LocalSettings.SetSetting(TrustsDB.[Global].LocalSettingType.ShowNotifications, (Not ChkNeverShowAlerts.Checked).ToString)
        If ChkNeverShowAlerts.Checked Then Close()
    End Sub

End Class
