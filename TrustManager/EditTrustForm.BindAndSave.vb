' Loads one trust record, plus its lookup lists, into the editing form and writes the user's edits
' back to the database. BindData fills the partner-type and other-accountant lists, then the trust
' fields, staff list, alerts, documents, trust items and client or partner panels. It opens and
' closes the shared database connection around each block. Save checks the title, the first client
' and the partner choice, offers to split or move gift and item values when the second client
' changes, then writes the trust, its partner links, its trustees and an optional first alert.
' TrustID is zero for an unsaved trust, and Save replaces it with the ID returned by SaveTrust;
' documents, trust items and notifications all depend on that ID.
#Region " Imports "
Imports SydaRa.Forms
Imports System.ComponentModel
Imports Crownwood.Magic.Controls
Imports BF = SydaRa.Forms
Imports BT = SydaRa.Text

Imports TrustsDB
Imports AD = TrustsDB.AlertDB
Imports CD = TrustsDB.CalendarDB
Imports DD = TrustsDB.DocumentDB
Imports PD = TrustsDB.PersonDB
Imports LD = TrustsDB.LookupListsDB
Imports TD = TrustsDB.TrustDB
Imports SydaRa
#End Region

Partial Public Class EditTrustForm
	Inherits BaseForm

#Region " BindStaff "
    ''' <summary>
    ''' Rebuilds the created-by list from the employee table, with a placeholder row (ID 0) at the
    ''' top and a "New..." row (ID -1) at the end. The caller must already have opened the
    ''' connection, as BindData does before calling it.
    ''' </summary>
    Private Sub BindStaff()

        ' Read before the list is rebound below, because the new DataSource replaces the items the
        ' current selection refers to.
        Dim OriginalPartnerID As Integer = Conversion.ToInteger(DrpCreatedBy.SelectedValue)

        Dim Table As DataTable = PD.GetEmployees([Global].Database)

        Dim Row As DataRow = Table.NewRow
        Row("DisplayName") = "Please select..."
        Row("PersonID") = 0
        Table.Rows.InsertAt(Row, 0)

        Row = Table.NewRow
        Row("DisplayName") = "New..."
        Row("PersonID") = -1
        Table.Rows.Add(Row)

        DrpCreatedBy.DataSource = Table
        DrpCreatedBy.DisplayMember = "DisplayName"
        DrpCreatedBy.ValueMember = "PersonID"

        ' Only a real person is reselected; the placeholder (0) and "New..." (-1) are left to
        ' whatever the new binding selects.
        If OriginalPartnerID <> 0 And OriginalPartnerID <> -1 Then
            Admin.SetDropDown(DrpCreatedBy, OriginalPartnerID)
        End If
    End Sub

#End Region

#Region " BindTrustItems "
    ''' <summary>
    ''' The trust items control needs a saved trust, so while TrustID is zero or negative the
    ''' explanatory label is shown in its place.
    ''' </summary>
    Private Sub BindTrustItems()

        If TrustID > 0 Then
            CtlTrustItems.BindData(TrustID)
            CtlTrustItems.Visible = True
            LblTrustItems.Visible = False
        Else
            CtlTrustItems.Visible = False
            LblTrustItems.Visible = True
        End If
    End Sub
#End Region

#Region " BindData "
	' Binds the trust's data to the form
	Public Sub BindData()

        ' Add the partner versions
        DrpPartnerType.Items.Clear()
        DrpPartnerType.Items.Add("No partner/spouse is included in this Trust")
        DrpPartnerType.Items.Add("This Trust includes a partner/spouse")
        DrpPartnerType.Items.Add("This client's partner has a seperate Trust")
        ' The index order matters: the loading code below and Save treat 0 as no partner, 1 as a
        ' second client on this trust and 2 as a separate partner trust.
        DrpPartnerType.SelectedIndex = 0

        ' Load the data
        Try
            [Global].Database.OpenConnection()

            ' Bind the combo for other accountants
            Dim Table As DataTable = TD.GetTrust([Global].Database, 0, False)
            Dim Row As DataRow
            DrpOtherAccountants.Items.Clear()
            Dim Count As Integer = 0
            ' The counter advances only when a row is kept, because removing a row shifts the next
            ' one into the same index. For example, rows [this trust, A, blank] become [A]: index
            ' 0 is removed, A moves to 0 and is kept, and the blank row now at index 1 is removed.
            While Count < Table.Rows.Count
                Row = Table.Rows(Count)
                Dim CurrentTrustID As Integer = Conversion.ToInteger(Row("TrustID"))
                If CurrentTrustID = TrustID OrElse Conversion.ToText(Row("AccountantName")) = "" Then Table.Rows.Remove(Row) Else Count += 1
            End While


            ' A placeholder with TrustID 0 goes at the top, so the default selection points at no
            ' real trust.
            Row = Table.NewRow
            Row("AccountantName") = "Import address..."
            Row("TrustID") = 0
            Table.Rows.InsertAt(Row, 0)

            DrpOtherAccountants.DataSource = Table
            DrpOtherAccountants.DisplayMember = "AccountantName"
            DrpOtherAccountants.ValueMember = "TrustID"
            DrpOtherAccountants.SelectedIndex = 0

        Catch ex As Exception
            ' A failure here is only traced; the form carries on with whatever the accountants
            ' list holds.
            Trace.WriteLine(ex.ToString)
        Finally
            [Global].Database.CloseConnection()
        End Try

        ' Errors in this block are shown to the user, and IsSaved is set to True only if the whole
        ' block finishes.
        Try

            [Global].Database.OpenConnection()
            BindStaff()
            Dim Row As DataRow

            If TrustID <> 0 Then

                ' Rows(0) assumes the trust exists; if it does not, the exception falls to the
                ' Catch below.
                Row = TD.GetTrust([Global].Database, TrustID, True).Rows(0)

                PartnerTrustID = Conversion.ToInteger(Row("PartnerTrustID"))
                ' Kept so that Save can unlink the previous partner trust when the user picks a
                ' different one.
                OriginalPartnerTrustID = PartnerTrustID

                ' Basic details
                ChkActive.Checked = Not Conversion.ToBoolean(Row("Deleted"))
                TxtNotes.Text = Conversion.ToText(Row("Description"))
                TxtPrecis.Text = Conversion.ToText(Row("Precis"))
                ClientID1 = Conversion.ToInteger(Row("ClientID1"))
                ClientID2 = Conversion.ToInteger(Row("ClientID2"))
                ' Baseline for Save, which compares it with ClientID2 to tell whether a second
                ' client was added or removed.
                OriginalClient2 = ClientID2
                TxtBeneficiaries.Text = Conversion.ToText(Row("Beneficiaries"))
                TxtSettlors.Text = Conversion.ToText(Row("Settlors"))

                ' Account details
                LblHeading.Text = TD.ParseTrustName(Row, "Name")
                TxtTitle.Text = TD.ParseTrustName(Row, "Name")
                TxtAccountant.Text = Conversion.ToText(Row("AccountantName"))
                TxtAccountantAdd.Text = Conversion.ToText(Row("AccountantAddress"))
                ChkGST.Checked = Conversion.ToBoolean(Row("IsGSTRegistered"))
                TxtIRD.Text = Conversion.ToText(Row("IRDNumber"))
                TxtBankAccount.Text = Conversion.ToText(Row("BankAccount"))
                TxtBankBranch.Text = Conversion.ToText(Row("BankBranch"))
                ' An empty date converts to the default Date, which equals Nothing, so the picker
                ' keeps its current value unless a real date is stored.
                If Conversion.ToDate(Row("WhenAccountBalance")) <> Nothing Then
                    DTPAccountBalanceDate.Value = Conversion.ToDate(Row("WhenAccountBalance"))
                End If
                If Conversion.ToDate(Row("WhenCreated")) <> Nothing Then
                    DTPWhenCreated.Value = Conversion.ToDate(Row("WhenCreated"))
                End If
                Admin.SetDropDown(DrpCreatedBy, Conversion.ToText(Row("CreatedByPersonID")), "PersonID")

                ' If we have a partner, add them
                If ClientID2 > 0 Then
                    DrpPartnerType.SelectedIndex = 1
                    PHPartnerDetails.Visible = True
                    PHSelectPartnerTrust.Visible = False
                ElseIf PartnerTrustID > 0 Then
                    DrpPartnerType.SelectedIndex = 2
                    PHSelectPartnerTrust.Visible = True
                    PHPartnerDetails.Visible = False
                Else
                    DrpPartnerType.SelectedIndex = 0
                    PHSelectPartnerTrust.Visible = False
                    PHPartnerDetails.Visible = False
                End If


                ' Will details
                If Conversion.ToDate(Row("WhenLastWillClient1")) <> Nothing Then
                    DTPLastWillDatedClient1.Value = Conversion.ToDate(Row("WhenLastWillClient1"))
                    ChkClient1Will.Checked = True
                End If
                If Conversion.ToDate(Row("WhenLastWillClient2")) <> Nothing Then
                    DTPLastWillDatedClient2.Value = Conversion.ToDate(Row("WhenLastWillClient2"))
                    ChkClient2Will.Checked = True
                End If
                If Conversion.ToDate(Row("WhenWillPowerOfAttorneyClient1")) <> Nothing Then
                    DTPWillPOAClient1.Value = Conversion.ToDate(Row("WhenWillPowerOfAttorneyClient1"))
                    ChkClient1EPA.Checked = True
                End If
                If Conversion.ToDate(Row("WhenWillPowerOfAttorneyClient2")) <> Nothing Then
                    DTPWillPOAClient2.Value = Conversion.ToDate(Row("WhenWillPowerOfAttorneyClient2"))
                    ChkClient2EPA.Checked = True
                End If
                If Conversion.ToDate(Row("WhenWillWishes")) <> Nothing Then
                    DTPWillWishes.Value = Conversion.ToDate(Row("WhenWillWishes"))
                    ChkMemOfWishes.Checked = True
                End If

                ' Bind Trustee details
                BindTrustees()

            Else

                LblHeading.Text = "Create New Trust"
                ChkActive.Checked = True

                ' Reset partner layout
                DrpPartnerType.SelectedIndex = 0
                ' SelectedIndex is already 0 from the top of this method, so the assignment raises
                ' no change event; the handler is called directly to apply the no-partner layout.
                DrpPartnerType_SelectedIndexChanged(Nothing, Nothing)

                ' Default the account balance date to the next 31 March
                Dim DateCheck As Date = Date.Now.Date
                ' On 31 March itself the condition holds, so the following year's 31 March is
                ' used. Any earlier day in the year gets this year's 31 March.
                If DateCheck >= New Date(Date.Now.Year, 3, 31) _
                Then DTPAccountBalanceDate.Value = New Date(Date.Now.Year + 1, 3, 31) _
                Else DTPAccountBalanceDate.Value = New Date(Date.Now.Year, 3, 31)
                ' Defaults the creator to the person stored by the last successful Save.
                Admin.SetDropDown(DrpCreatedBy, TrustsDB.Global.LocalSettings.GetSetting(TrustsDB.Global.LocalSettingType.CurrentUserPersonID, ""), "PersonID")
            End If

            ' Show correct layout
            ChkClient1Will_CheckedChanged(Nothing, Nothing)
            ChkClient2Will_CheckedChanged(Nothing, Nothing)
            ChkClient2EPA_CheckedChanged(Nothing, Nothing)
            ChkMemOfWishes_CheckedChanged(Nothing, Nothing)
            ChkClient1EPA_CheckedChanged(Nothing, Nothing)

            ' Disable client link labels if no client can be added
            LblPartner.Enabled = ClientID1 <> 0
            LblClient2.Enabled = ClientID1 <> 0
            BtnEditClient2.Enabled = ClientID1 <> 0

            ' Bind the tasks
            BindAlerts([Global].Database)
            ' Set last, so that change events raised while controls were being filled do not leave
            ' the form marked as unsaved.
            IsSaved = True

        Catch ex As Exception
            MessageBox.ShowMessage("Your Trust may not have loaded correctly", MessageBox.Buttons.Yes, ex)
        Finally
            [Global].Database.CloseConnection()
        End Try

        ' Bind documents and letters
        Try
            ' Documents and trust items are bound outside the connection block; each shows its
            ' label instead while the trust is unsaved.
            BindDocuments()
            BindTrustItems()
        Catch ex As Exception
            MessageBox.ShowMessage("Your debt back could not be bound", MessageBox.Buttons.Yes, ex)
        End Try

        ' Bind client and partners
		Try
			' Bound last, after ClientID1, ClientID2 and PartnerTrustID have been loaded above.
			BindClient1()
			BindClient2()
            BindPartnerTrust()
        Catch ex As Exception
            MessageBox.ShowMessage("Your clients could not be bound: " & ex.Message, MessageBox.Buttons.Yes, ex)
        End Try
    End Sub
#End Region

#Region " BindAlerts "
    ''' <summary>
    ''' Fills the alerts list with each note, its date formatted as day, short month and year, and
    ''' its calendar ID as the Tag; alerts dated before today are greyed. The caller must open the
    ''' connection. Any failure is rethrown as a new exception that carries only the message.
    ''' </summary>
    Private Sub BindAlerts(ByVal Database As SydaRa.DB.MSAccess)

        Try
            Dim Table As DataTable = AD.GetTrustAlerts(Database, TrustID, ChkShowDeletedTasks.Checked)

            ' Load each item in turn
            LVAlerts.Items.Clear()
            For Each Row As DataRow In Table.Rows
                Dim Item As New ListViewItem(Conversion.ToText(Row("Notes")))
                Dim AlertWhen As Date = Conversion.ToDate(Row("WhenOccurs"))

                ' Set colours
                If AlertWhen < Date.Today Then
                    ' In the past
                    Item.ForeColor = Color.DimGray
                End If

                ' Format the date column
                Item.SubItems.Add(AlertWhen.ToString("d MMM yyyy"))

                ' Add the calendar ID as the tag
                Item.Tag = Conversion.ToInteger(Row("CalendarID"))
                LVAlerts.Items.Add(Item)
            Next
            ' Clearing and refilling the list drops the selection, so the button state is
            ' refreshed by hand.
            LVAlerts_SelectedIndexChanged(Nothing, Nothing)

        Catch ex As Exception
            Throw New Exception("Could not load notifications: " & ex.Message)
        End Try
    End Sub
#End Region

#Region " SelectTab "
    ''' <summary>
    ''' Matches a tab title without regard to case. An empty name or no matching tab leaves the
    ''' current tab selected.
    ''' </summary>
    Public Sub SelectTab(ByVal TabName As String)

        If TabName = "" Then Exit Sub
        For Each Tab As Crownwood.Magic.Controls.TabPage In TabControl1.TabPages
            If Tab.Title.ToLower = TabName.ToLower Then
                TabControl1.SelectedTab = Tab
                Exit Sub
            End If
        Next
    End Sub
#End Region

#Region " OnItemChanged "
    ''' <summary>
    ''' Shared change handler: any edit marks the form as unsaved.
    ''' </summary>
    Private Sub OnItemChanged(ByVal Obj As Object, ByVal E As EventArgs)
        IsSaved = False
    End Sub
#End Region

#Region " BindDocuments "
    ''' <summary>
    ''' Documents need a saved trust; while TrustID is zero or negative only the explanatory label
    ''' is shown.
    ''' </summary>
    Private Sub BindDocuments()

        If TrustID > 0 Then
            CtlDocuments.BindData(TrustID)
            CtlDocuments.Visible = True
            LblDocuments.Visible = False
        Else
            CtlDocuments.Visible = False
            LblDocuments.Visible = True
        End If
    End Sub
#End Region

#Region " Save "
    ''' <summary>
    ''' Returns True only when the trust is written. A failed check, a Cancel answer or a database
    ''' error returns False. Each failed check appends its message, but the focus target is
    ''' overwritten, so when both the title and the client are missing the user is sent to the
    ''' client.
    ''' </summary>
    Public Function Save() As Boolean

        ' Verify that we can save before proceeding
        Dim SB As New BT.StringBuilder(vbCrLf, 100, True)
        ' Captured before SaveTrust replaces TrustID, so the documents can be rebound after the
        ' first save.
        Dim FirstTimeCreated As Boolean = TrustID = 0
        Dim FocusTab As String, FocusMessage As String, FocusControl As Control
        TxtTitle.Text = Trim(TxtTitle.Text)
        If TxtTitle.Text = "" Then
            SB.Append("Please enter a name for this Trust")
            FocusTab = "general"
            FocusControl = TxtTitle
            FocusMessage = "Please enter a name"
        End If

        If ClientID1 = 0 Then
            SB.Append("Please specify at least one client for this Trust")
            FocusTab = "people"
            FocusControl = BtnEditClient1
            FocusMessage = "Please specify at least one client"
        End If

        ' The below logic is a vague attempt to enforce inegrity between the two client and two partner fields
        Select Case DrpPartnerType.SelectedIndex
            ' After this Select, at most one of ClientID2 and PartnerTrustID is non-zero: index 0
            ' clears both, index 1 clears the partner trust and index 2 clears the second client.
            Case 0 : PartnerTrustID = 0 : ClientID2 = 0          ' Deselect partner if no partner
            Case 1 : If ClientID2 <= 0 Then _
            SB.Append("You have indicated that this Trust has a second client associated with it, but you have not selected that client") _
            Else PartnerTrustID = 0                             ' Deselect partner Trust
            Case 2 : If PartnerTrustID <= 0 Then _
            SB.Append("You have indicated that this client's partner has a seperate Trust but you have not selected the Trust. If it has not been created yet, you must de-select this option now, then relate back to this Trust when you are creating the partner's Trust") _
            Else ClientID2 = 0                                  ' Deselect partner client
        End Select

        ' If there are any issues, display them and exit
        If SB.Length > 0 Then
            MessageBox.ShowMessage(SB.ToString, MessageBox.Buttons.Yes, Nothing)
            ' The partner-type checks set no focus target, so when only they fail the message is
            ' shown without switching tabs or highlighting a control.
            If FocusTab <> "" Then
                SelectTab(FocusTab)
                FocusControl.Focus()
                Highlight.ShowHighlight(Me, FocusControl, Highlight.HighlightAlign.MiddleRight, FocusMessage, True)
            End If
            Exit Function
        End If

        ' Whether to create a "To Meet" alert
        Dim Create As Boolean

        ' The split and reassign prompts apply only to a trust that already exists; a new trust
        ' has no stored values yet.
        If TrustID > 0 Then
            ' Save the items
            CtlTrustItems.Save()

            ' Check to see if they want to split the clients up
            Dim Gift1 As Double, Gift2 As Double, Item1 As Double, Item2 As Double
            ' If loading fails, the totals stay at zero, so neither prompt below appears.
            Try
                [Global].Database.OpenConnection()
                TD.LoadTotalGiftValue([Global].Database, TrustID, Gift1, Gift2, Date.MinValue, 0)
                TD.LoadTotalItemValue([Global].Database, TrustID, Item1, Item2, Date.MinValue, 0)
            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
            Finally
                [Global].Database.CloseConnection()
            End Try

            ' If we are adding a second client, then ask if they want to split the items and giftings
            If OriginalClient2 = 0 And Not ClientID2 = 0 And (Not Item1 = 0 Or Not Gift1 = 0) Then
                Select Case MessageBox.ShowMessage("You have added a second client to this Trust. Would you like to split the existing items (" & Item1.ToString("C") & ") and giftings (" & Gift1.ToString("C") & ") currently stored against the first client, with the new client?", MessageBox.Buttons.YesNoCancel, Nothing)
                    Case MessageBox.MsgResult.Yes
                        Try
                            [Global].Database.OpenConnection()
                            TD.SplitGiftAndItemValues([Global].Database, TrustID)
                        Catch ex As Exception
                            MessageBox.ShowMessage("The items could not be split: " & ex.Message & ". Please try editing the items manually.", MessageBox.Buttons.Yes, ex)
                        Finally
                            [Global].Database.CloseConnection()
                        End Try
                    Case MessageBox.MsgResult.No
                    Case MessageBox.MsgResult.Cancel
                        ' Cancel abandons the save before the trust row is written, although the
                        ' trust items saved above are already stored.
                        Exit Function
                End Select

                ' Check for removal of a client
            ElseIf Not OriginalClient2 = 0 And ClientID2 = 0 And (Not Item2 = 0 Or Not Gift2 = 0) Then
                Select Case MessageBox.ShowMessage("You have removed the second client from this Trust. Would you like to assign their items (" & Item2.ToString("C") & ") and giftings (" & Gift2.ToString("C") & ") to the other client?", MessageBox.Buttons.YesNoCancel, Nothing)
                    Case MessageBox.MsgResult.Yes
                        Try
                            [Global].Database.OpenConnection()
                            TD.AssignClient2ItemAndGiftValuesToClient1([Global].Database, TrustID)
                        Catch ex As Exception
                            MessageBox.ShowMessage("The items could not be split: " & ex.Message & ". Please try editing the items manually.", MessageBox.Buttons.Yes, ex)
                        Finally
                            [Global].Database.CloseConnection()
                        End Try
                    Case MessageBox.MsgResult.No
                        Try
                            [Global].Database.OpenConnection()
                            TD.ClearClient2ItemsAndGifts([Global].Database, TrustID)
                        Catch ex As Exception
                            MessageBox.ShowMessage("The items could not be split: " & ex.Message & ". Please try editing the items manually.", MessageBox.Buttons.Yes, ex)
                        Finally
                            [Global].Database.CloseConnection()
                        End Try
                    Case MessageBox.MsgResult.Cancel
                        Exit Function
                End Select
            End If
        Else
            ' Create an Alert for a new Trust if the setting asks for it
            Create = Conversion.ToBoolean(TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.AutomaticallyCreateFirstTask, "True"))
        End If

        ' Get any dates for Wills etc
        Dim Client1LastWillDate As Date = Nothing
        Dim Client1PowerOfAttorneyDate As Date = Nothing
        Dim Client2LastWillDate As Date = Nothing
        Dim Client2PowerOfAttorneyDate As Date = Nothing
        Dim WishesDate As Date = Nothing
        If ChkClient1Will.Checked Then Client1LastWillDate = DTPLastWillDatedClient1.Value
        If ChkClient1EPA.Checked Then Client1PowerOfAttorneyDate = DTPWillPOAClient1.Value
        If ChkClient2Will.Checked Then Client2LastWillDate = DTPLastWillDatedClient2.Value
        If ChkClient2EPA.Checked Then Client2PowerOfAttorneyDate = DTPWillPOAClient2.Value
        If ChkMemOfWishes.Checked Then WishesDate = DTPWillWishes.Value

        ' Save the changes
        Try
            ' Calculate the current person ID
            Dim GivenToPersonID As Integer = Conversion.ToInteger(DrpCreatedBy.SelectedValue)
            [Global].Database.OpenConnection()

            ' Create the Trust
            TrustID = TD.SaveTrust([Global].Database, TrustID, GivenToPersonID, TxtTitle.Text, TxtNotes.Text, ChkGST.Checked, TxtIRD.Text, TxtAccountant.Text, TxtAccountantAdd.Text, TxtPrecis.Text, TxtBankAccount.Text, TxtBankBranch.Text, DTPAccountBalanceDate.Value, ClientID1, ClientID2, Not ChkActive.Checked, TxtBeneficiaries.Text, TxtSettlors.Text, Client1LastWillDate, Client1PowerOfAttorneyDate, Client2LastWillDate, Client2PowerOfAttorneyDate, WishesDate, DTPWhenCreated.Value)

            ' We need to remove the partner from the original trust
            If OriginalPartnerTrustID > 0 Then TD.UpdatePartnerTrust([Global].Database, OriginalPartnerTrustID, 0)
            TD.UpdatePartnerTrust([Global].Database, TrustID, PartnerTrustID)
            TD.UpdatePartnerTrust([Global].Database, PartnerTrustID, TrustID)
            ' The baselines move to the values just written, so the next Save compares against the
            ' stored state.
            OriginalClient2 = ClientID2
            OriginalPartnerTrustID = PartnerTrustID

            ' Save the trustees
            TD.RemovePerson([Global].Database, TrustID, 0, PD.PersonTypes.Trustee)
            For Each LVI As ListViewItem In DrpTrustees.Items
                TD.AddPerson([Global].Database, TrustID, Conversion.ToInteger(LVI.Tag), PD.PersonTypes.Trustee)
            Next

            ' Create a base alert
            If Create Then
                ' The first-meeting alert is dated on the trust's creation date.
                CD.AddItem([Global].Database, TrustID, AD.AlertTypes.ToAction.ToString, 0, "First Meeting", DTPWhenCreated.Value, False)
                ' Rebind the alerts (probably not necessary)
                BindAlerts([Global].Database)
            End If

            ' Store the preferred ID of the person that created the Trust
            TrustsDB.Global.LocalSettings.SetSetting(TrustsDB.Global.LocalSettingType.CurrentUserPersonID, GivenToPersonID.ToString)

            ' Success
            Save = True

        Catch ex As Exception
            ' Save stays False here, and the Finally still closes the connection.
            MessageBox.ShowMessage("Your Trust failed to save", MessageBox.Buttons.Yes, ex)
            Save = False
        Finally
            [Global].Database.CloseConnection()
        End Try

        ' Refresh the documents, as the Trust may have been created
        If FirstTimeCreated Then BindDocuments()
        BindTrustItems()

        ' Success - change the header to the save name
        If Save Then
            IsSaved = True
            LblHeading.Text = TxtTitle.Text
            HasBeenSaved = True
        End If
    End Function
#End Region

#Region " Save, Cancel and New Alert "

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Try
            ' The result is ignored, because Save reports its own problems; this Catch covers
            ' exceptions raised outside Save's own handlers.
            Save()
        Catch ex As Exception
            MessageBox.ShowMessage("An error was encountered while saving your Trust", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Try
            ' Any exception from Close is discarded.
            Me.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Public counterpart of the Cancel button, closing the form in the same way.
    ''' </summary>
    Public Sub Cancel()
        Try
            Me.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Notifications need a TrustID, so an unsaved trust must be saved first. Declining the prompt
    ''' or a failed Save stops here.
    ''' </summary>
    Private Sub BtnAddAlert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAddAlert.Click, MIAddNotification.Click

        ' Check we have saved the Trust
        If TrustID = 0 Then
            If MessageBox.ShowMessage("You must save your Trust before adding Notifications. Save now?", MessageBox.Buttons.YesNo, Nothing) <> MessageBox.MsgResult.Yes Then Exit Sub
            If Not Save() Then Exit Sub
        End If

        ' Create the notification
        Dim Form As New AddNotificationForm
        Form.TrustID = TrustID
        Form.ShowDialog()

        ' Rebind the alerts
        Try
            [Global].Database.OpenConnection()
            BindAlerts([Global].Database)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not re-bind notifications", MessageBox.Buttons.Yes, ex)
        Finally
            [Global].Database.CloseConnection()
        End Try
        ' Marks the form as unsaved once the notification dialog has closed and the alerts have
        ' been rebound.
        IsSaved = False
    End Sub

    Private Sub LVAlerts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVAlerts.SelectedIndexChanged
        ' Delete works on any selection, while Edit needs exactly one selected alert.
        BtnDeleteAlert.Enabled = LVAlerts.SelectedItems.Count > 0
        BtnEditAlert.Enabled = LVAlerts.SelectedItems.Count = 1
    End Sub

#End Region

End Class
