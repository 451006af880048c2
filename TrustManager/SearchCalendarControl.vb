' Validates a chosen date range and reports it through LoadDates, moves the range to the next
' pending notification read from the database, opens a dialog to add a notification and asks
' listeners to refresh that day, and forwards a request to show old tasks. The control raises
' events and leaves all calendar loading to its host.
Imports SydaRa.Forms
Imports SydaRa.DB

Public Class SearchCalendarControl
    Inherits TrustManager.BaseControl
    Public Event RequestRefreshDays(ByVal Days As ArrayList)
    Public Event RequestDisplayOldTasks()
    Public Event LoadDates(ByVal StartDate As Date, ByVal EndDate As Date)

    Private Sub SearchCalendarControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DTPCalendarStartDate.Value = Now
        ' The default range runs from now to one month later.
        DTPCalendarEndDate.Value = DateAdd(DateInterval.Month, 1, Now)
    End Sub

    Private Sub BtnCalendarFilter_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnCalendarFilter.LinkClicked
        If DTPCalendarStartDate.Value > DTPCalendarEndDate.Value Then
            MessageBox.ShowMessage("The selected end date is less than the start date", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        ElseIf DTPCalendarStartDate.Value = DTPCalendarEndDate.Value Then
            ' Equal values would give an empty range, so the end moves one day later, keeping the
            ' time of day.
            DTPCalendarEndDate.Value = DateAdd(DateInterval.Day, 1, DTPCalendarEndDate.Value)
        ElseIf DateDiff(DateInterval.Month, DTPCalendarStartDate.Value, DTPCalendarEndDate.Value) > 24 Then
            ' DateDiff counts month boundaries crossed, so a January start with a February end two
            ' years later gives 25 and is refused.
            MessageBox.ShowMessage("Please constrain your selection to a maximum period of two years", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        End If
        RaiseEvent LoadDates(DTPCalendarStartDate.Value, DTPCalendarEndDate.Value)
    End Sub

    Private Sub BtnNextNotification_LinkClicked(ByVal ItemID As Integer) Handles BtnNextNotification.ItemClicked
        Dim DT As DataTable
        Try
            ' The connection is closed even on failure; a failed lookup leaves DT as Nothing,
            ' which the next block reports as no pending tasks.
            Database.OpenConnection()
            DT = TrustsDB.TrustDB.GetNextNotification(Database)
        Catch ex As Exception
            MessageBox.ShowMessage("The following situation has developed", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        Try
            If DT Is Nothing OrElse DT.Rows.Count = 0 Then MessageBox.ShowMessage("There are no tasks pending", MessageBox.Buttons.Yes, Nothing) : Exit Sub
            Dim StartDate As Date = SydaRa.Conversion.ToDate(DT.Rows(0).Item("WhenOccurs"))
            ' Only the first row is used, and the shown range spans one month from its WhenOccurs.
            RaiseEvent LoadDates(StartDate, DateAdd(DateInterval.Month, 1, StartDate))
        Catch ex As Exception
            MessageBox.ShowMessage("The calendar could not be displayed", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub BtnAddNotification_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAddNotification.Click
        Dim Days As ArrayList
        Dim f As AddNotificationForm
        Try
            f = New AddNotificationForm
            f.WhenOccurs = Today
            f.ShowDialog(Me)
            Days = New ArrayList
            ' WhenOccurs is read back however the dialog was closed, and only that single day is
            ' sent for refresh.
            Days.Add(f.WhenOccurs)
            RaiseEvent RequestRefreshDays(Days)
        Catch ex As Exception
            MessageBox.ShowMessage("Your notification was saved, but could not be rebound", MessageBox.Buttons.Yes, ex)
        Finally
            If f IsNot Nothing Then f.Dispose()
        End Try
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        ' Focus is passed on to the start-date picker.
        Me.DTPCalendarStartDate.Focus()
    End Sub

    Private Sub BtnOldTasks_LinkClicked(ByVal ItemID As Integer) Handles BtnOldTasks.ItemClicked
        RaiseEvent RequestDisplayOldTasks()
    End Sub

End Class
