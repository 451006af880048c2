Imports System.Windows.Forms
Imports TrustManager
Imports TM = TrustManager.Global

''' <summary>
''' The calendar view's searches and the pending tasks window: moving, processing and deleting
''' tasks.
''' </summary>
Public Class CalendarTests
    Inherits ProgramFixture

    ''' <summary>
    ''' The first row is returned, and each test gives its tasks distinct notes, so that row is the
    ''' one meant.
    ''' </summary>
    Private Function Task(ByVal Notes As String) As DataRow
        Return Query("select * from Calendar where Notes='" & Notes & "'")(0)
    End Function

    <Fact>
    Public Sub CalendarShowsTheNextTaskNotDeletedAndChecksItsRange()
        Connect()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        ' The task on 1 January 2030 is deleted before the search, so the next notification is the
        ' one on 1 March 2030, and the view shows the month from that date.
        AddTask(TrustID, "Deleted already", New Date(2030, 1, 1))
        AddTask(TrustID, "Review gifts", New Date(2030, 3, 1, 10, 0, 0))
        Dim Deleted As Integer = CInt(Task("Deleted already")("CalendarID"))
        TM.Database.OpenConnection()
        TrustsDB.CalendarDB.DeleteItem(TM.Database, Deleted)
        TM.Database.CloseConnection()
        Dim Opened As New List(Of String)
        ' Each form that opens is recorded by its type name and closed at once, so the assertions
        ' can count how many times the task opened.
        Dim Note As Action(Of Form) = Sub(F As Form)
                                          Opened.Add(F.GetType().Name)
                                          F.Close()
                                      End Sub
        Using D As New Dialogs(Note), Main As ConsoleForm2 = OpenConsole()
            Main.TBCalendar.PerformClick()
            Click(Main.CtlSearchCalendar.BtnNextNotification)
            Assert.Equal("1 March 2030 to 1 April 2030", Main.CtlCalendar.LblTitle.Text)
            ' A click on a task opens nothing; a double click opens it once.
            Dim Item As TreeItem = CType(Main.CtlCalendar.Controls.Find("TreeItem", True).Single(), TreeItem)
            Raise(Item.LblText, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Empty(Opened)
            Raise(Item.LblText, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal({"AddNotificationForm"}, Opened)

            ' An end date before the start date gives the first message. Moving the end to 1
            ' January 2033, almost three years after 1 February 2030, gives the two-year message.
            ' The unchanged title shows that neither search was applied.
            Main.CtlSearchCalendar.DTPCalendarStartDate.Value = New Date(2030, 2, 1)
            Main.CtlSearchCalendar.DTPCalendarEndDate.Value = New Date(2030, 1, 1)
            ClickLink(Main.CtlSearchCalendar.BtnCalendarFilter)
            Main.CtlSearchCalendar.DTPCalendarEndDate.Value = New Date(2033, 1, 1)
            ClickLink(Main.CtlSearchCalendar.BtnCalendarFilter)
            Assert.Equal({"The selected end date is less than the start date", "Please constrain your selection to a maximum period of two years"}, D.Messages)
            Assert.Equal("1 March 2030 to 1 April 2030", Main.CtlCalendar.LblTitle.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PendingTasksAreMovedProcessedAndDeleted()
        Connect()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        ' All four tasks fall three days in the past, so all four are pending when the window
        ' opens.
        For Each Notes As String In {"Call Ann", "Review gifts", "Old note", "Meet accountant"}
            AddTask(TrustID, Notes, Date.Today.AddDays(-3))
        Next
        ' Dialogs receives ChooseDate for the move-date form and a No press for the prompt about
        ' missing documentation.
        Dim ChooseDate As Action(Of Form) = Sub(F As Form)
                                                CType(F.Controls.Find("DateTimePicker1", True)(0), DateTimePicker).Value = New Date(2031, 6, 1)
                                                Dialogs.Press("BtnOK")(F)
                                            End Sub
        Using D As New Dialogs(ChooseDate, Dialogs.Press("BtnNo"))
            TM.CheckForAlerts(True, False)
            Dim Pending As AlertInfoForm = TM.FrmCalendarAlert
            Assert.Equal(4, Pending.LstAlerts.Items.Count)

            SelectItem(Pending.LstAlerts, "Call Ann")
            ' Moving by one day re-dates the task to a day from now, and Call Ann is the only task
            ' still listed at the end.
            Pending.MI1Day.PerformClick()
            SelectItem(Pending.LstAlerts, "Meet accountant")
            Pending.MIMove.PerformClick()
            SelectItem(Pending.LstAlerts, "Review gifts")
            ' Answering No to the documentation prompt still processes the task, as the
            ' WhenProcessed check shows.
            Pending.MIProcess.PerformClick()
            SelectItem(Pending.LstAlerts, "Old note")
            Pending.MIComplete.PerformClick()

            Assert.Equal("Call Ann", Pending.LstAlerts.Items.Cast(Of ListViewItem).Single().Text)
            Assert.Equal("Please select the date to move this item to", D.Messages(0))
            Assert.StartsWith("This notification has not had documentation generated", D.Messages(1))
        End Using
        ' The window allows a minute for the time taken between the move and this read.
        Assert.InRange(CDate(Task("Call Ann")("WhenOccurs")), Date.Now.AddDays(1).AddMinutes(-1), Date.Now.AddDays(1))
        Assert.Equal(New Date(2031, 6, 1), CDate(Task("Meet accountant")("WhenOccurs")))
        Assert.False(IsDBNull(Task("Review gifts")("WhenProcessed")))
        Assert.True(CBool(Task("Old note")("Deleted")))
    End Sub

    <Fact>
    Public Sub AutomaticAlertsStopOnceTheUserSuppressesThem()
        Connect()
        AddTask(AddTrust("Lee Family Trust", AddPerson("Ann", "Lee")), "Call Ann", Date.Today.AddDays(-1))
        ' False asks for an automatic check, and the window opens because a task is overdue.
        TM.CheckForAlerts(False, False)
        Assert.True(TM.FrmCalendarAlert.Visible)
        ' Ticking the box discards the window at once, and the automatic check that follows shows
        ' nothing, while a check asked for with True still lists the task.
        TM.FrmCalendarAlert.ChkNeverShowAlerts.Checked = True
        Assert.Null(TM.FrmCalendarAlert)
        TM.CheckForAlerts(False, False)
        Assert.Null(TM.FrmCalendarAlert)
        TM.CheckForAlerts(True, False)
        Assert.Equal("Call Ann", TM.FrmCalendarAlert.LstAlerts.Items(0).Text)
    End Sub

End Class
