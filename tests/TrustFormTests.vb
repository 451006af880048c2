Imports System.Windows.Forms
Imports TrustManager

''' <summary>
''' The trust form's jobs as the console opens it: a new trust with its client, trustee, key dates
''' and first task; its checks; the partner's trust; notifications; the transactions summary.
''' </summary>
Public Class TrustFormTests
    Inherits ProgramFixture

    ''' <summary>Answers AddPersonToTrustForm by choosing a person from its list.</summary>
    Private Shared Function ChoosePerson(ByVal PersonID As Integer) As Action(Of Form)
        ' The returned handler answers AddPersonToTrustForm: it picks the given ID in the
        ' drop-down and then follows the select link.
        Return Sub(F As Form)
                   Dim Dialog As AddPersonToTrustForm = CType(F, AddPersonToTrustForm)
                   Dialog.DrpExisting.SelectedValue = PersonID
                   ClickLink(Dialog.BtnSelectExisting)
               End Sub
    End Function

    ''' <summary>
    ''' Zero as TrustID opens an empty form for a new trust. TrustID and ClientID1 are set before
    ''' BindData so it binds against them. Show comes last so the controls are live for the clicks
    ''' that follow.
    ''' </summary>
    Private Shared Function OpenTrust(ByVal TrustID As Integer, Optional ByVal ClientID1 As Integer = 0) As EditTrustForm
        Dim F As New EditTrustForm
        F.TrustID = TrustID
        F.ClientID1 = ClientID1
        F.BindData()
        F.Show()
        Return F
    End Function

    <Fact>
    Public Sub NewTrustIsSavedWithItsClientTrusteeKeyDateAndFirstMeeting()
        Connect()
        Dim Ann As Integer = AddPerson("Ann", "Lee")
        Dim FirstRow As String = ""
        ' Wraps ChoosePerson so the drop-down's first entry can be read before anyone is chosen.
        ' The test expects that entry to be the prompt text, not a person.
        Dim Choose As Action(Of Form) = Sub(Dialog As Form)
                                            Dim List As ComboBox = CType(Dialog, AddPersonToTrustForm).DrpExisting
                                            FirstRow = List.GetItemText(List.Items(0))
                                            ChoosePerson(Ann)(Dialog)
                                        End Sub
        Using D As New Dialogs(Choose), F As EditTrustForm = OpenTrust(0)
            ClickLink(F.BtnEditClient1)
            F.TxtTitle.Text = "Lee Family Trust"
            ' The will date picker stays disabled until the will box is ticked.
            Assert.False(F.DTPLastWillDatedClient1.Enabled)
            F.ChkClient1Will.Checked = True
            Assert.True(F.DTPLastWillDatedClient1.Enabled)
            F.DTPLastWillDatedClient1.Value = New Date(2020, 3, 1)
            ' Saving a valid new trust shows no message at all. The queries below show that one
            ' save writes the trust row, the client's PersonTrust link and a first calendar task.
            F.BtnSave.PerformClick()
            Assert.Equal("Please select...", FirstRow)
            Assert.Empty(D.Messages)
            Assert.True(F.IsSaved)
        End Using
        Dim Trust As DataRow = Query("select * from Trust")(0)
        Assert.Equal(Ann, CInt(Trust("ClientID1")))
        ' Only the date part is compared, so any time the picker carries is ignored.
        Assert.Equal(New Date(2020, 3, 1), CDate(Trust("WhenLastWillClient1")).Date)
        Assert.Equal(Ann, CInt(Query("select PersonID from PersonTrust where TrustID=" & CStr(Trust("TrustID")))(0)(0)))
        Assert.Equal("First Meeting", CStr(Query("select Notes from Calendar")(0)(0)))
    End Sub

    <Fact>
    Public Sub TrustIsNotSavedWithoutNameClientOrTheChosenPartner()
        Connect()
        ' The handlers answer dialogs in the order they appear: OK for each refused save, then No
        ' for the close prompt.
        Using D As New Dialogs(Dialogs.Press("BtnOK"), Dialogs.Press("BtnOK"), Dialogs.Press("BtnNo")), F As EditTrustForm = OpenTrust(0)
            F.BtnSave.PerformClick()
            ' Both missing fields are reported together in one message, not one per save.
            Assert.Contains("Please enter a name for this Trust", D.Messages(0))
            Assert.Contains("Please specify at least one client for this Trust", D.Messages(0))

            ' ClientID1 is set directly, which skips the person dialog.
            F.ClientID1 = AddPerson("Ann", "Lee")
            F.TxtTitle.Text = "Lee Family Trust"
            ' Index 2 of the partner type list needs a partner's trust before the save is
            ' accepted.
            F.DrpPartnerType.SelectedIndex = 2
            F.BtnSave.PerformClick()
            Assert.Contains("you have not selected the Trust", D.Messages(1))
            Assert.Empty(Query("select * from Trust"))

            F.Close()
            ' Answering No to the prompt closes and disposes the form, and nothing is written.
            Assert.Equal("Save changes?", D.Messages(2))
            Assert.True(F.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub PartnersTrustIsChosenLinkedBothWaysAndOpened()
        Connect()
        Dim Own As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        Dim Partners As Integer = AddTrust("Ng Family Trust", AddPerson("Bob", "Ng"))
        Dim Opened As Integer
        Using D As New Dialogs(ChooseTrust("Ng Family Trust")), F As EditTrustForm = OpenTrust(Own)
            ' RequestEditTrust carries the trust to open, so capturing it shows which trust the
            ' link asks for.
            AddHandler F.RequestEditTrust, Sub(TrustID As Integer, PersonID As Integer) Opened = TrustID
            F.DrpPartnerType.SelectedIndex = 2
            ' With no partner's trust chosen yet, the link opens the chooser. Afterwards the
            ' button text begins with the chosen trust's name.
            ClickLink(F.BtnSelectMirrorTrust)
            Assert.StartsWith("Ng Family Trust", F.BtnSelectMirrorTrust.Text)
            F.BtnSave.PerformClick()
            ' Once a partner's trust is set, the same link raises RequestEditTrust for that trust
            ' instead of choosing again.
            ClickLink(F.BtnSelectMirrorTrust)
        End Using
        Assert.Equal(Partners, Opened)
        ' Saving links the pair both ways, so each trust's PartnerTrustID holds the other.
        Assert.Equal(Partners, CInt(Query("select PartnerTrustID from Trust where TrustID=" & Own)(0)(0)))
        Assert.Equal(Own, CInt(Query("select PartnerTrustID from Trust where TrustID=" & Partners)(0)(0)))
    End Sub

    <Fact>
    Public Sub NotificationsAreAddedCheckedEditedAndDeletedFromTheTrust()
        Connect()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        ' The first save, with an empty description, is refused, and the next queued handler
        ' answers that message. The fields are then filled in and saved.
        Dim AddCall As Action(Of Form) = Sub(F As Form)
                                             Dim Notification As AddNotificationForm = CType(F, AddNotificationForm)
                                             Notification.BtnSave.PerformClick()
                                             Notification.TxtFreeText.Text = "Call Ann"
                                             Notification.DrpTypes.SelectedValue = "Interview"
                                             Notification.DTPWhenoccurs.Value = New Date(2030, 5, 1, 9, 0, 0)
                                             Notification.BtnSave.PerformClick()
                                         End Sub
        Dim Deleted As ArrayList = Nothing
        Dim EditCall As Action(Of Form) = Sub(F As Form)
                                              CType(F, AddNotificationForm).TxtFreeText.Text = "Call Ann again"
                                              CType(F, AddNotificationForm).BtnSave.PerformClick()
                                          End Sub
        Using D As New Dialogs(AddCall, Dialogs.Press("BtnOK"), EditCall), F As EditTrustForm = OpenTrust(TrustID)
            ' The event hands over the days whose notifications changed; the delete below is what
            ' raises it.
            AddHandler F.NotificationsChanged, Sub(Days As ArrayList) Deleted = Days
            Click(F.BtnAddAlert)
            ' The empty description produces the only message of the whole test.
            Assert.Equal("Please enter a description", D.Messages.Single().Trim())
            Assert.Equal("Call Ann", CStr(Query("select Notes from Calendar where TrustID=" & TrustID)(0)(0)))
            ' Double-clicking an alert opens it for editing, and EditCall answers it. Only the
            ' notes change, so the type chosen when adding is kept.
            DoubleClickItem(F.LVAlerts, F.LVAlerts.Items(0).Text)
            Dim Edited As DataRow = Query("select * from Calendar where TrustID=" & TrustID)(0)
            Assert.Equal("Call Ann again", CStr(Edited("Notes")))
            Assert.Equal("Interview", CStr(Edited("AlertItemRef")))
            SelectItem(F.LVAlerts, F.LVAlerts.Items(0).Text)
            Click(F.BtnDeleteAlert)
        End Using
        ' No undeleted calendar row remains after the delete.
        Assert.Empty(Query("select * from Calendar where Deleted=False"))
        ' The day passed with NotificationsChanged is the deleted alert's date.
        Assert.Equal(New Date(2030, 5, 1), CDate(Deleted(0)).Date)
    End Sub

End Class
