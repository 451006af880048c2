' Handles the user's actions on the Trust editing form: picking up to two clients, keeping the
' trustees list, choosing a partner's Trust, and editing or deleting notifications. State is
' shared through the form fields ClientID1, ClientID2, PartnerTrustID and TrustID, and through the
' IsSaved flag, which most edits clear so that closing the form asks whether to save. Database
' lookups open the shared Database connection and close it in a Finally block around each step.
' Child dialogs are shown modally, disposed afterwards, and followed by a rebind of the labels or
' lists they may have changed. Requests the form cannot handle itself go to its listeners as
' NotificationsChanged, TrustChanged, RequestEditTrust and PrintTransactionSummary events.
Imports TrustsDB
Imports MagicLibrary
Imports SydaRa
Imports SydaRa.Forms

Partial Public Class EditTrustForm
    Inherits TrustManager.BaseForm

#Region " Code added by Trust Manager Variables"

    ''' <summary>
    ''' Label text for an empty client slot; BindClient1 also writes it into the second slot after
    ''' promoting client 2 to client 1.
    ''' </summary>
    Private Const CLIENT_SELECT_PROMPT As String = "Click here to specify"


#End Region

#Region " Code added by Trust Manager Public Sub"

    ''' <summary>
    ''' Deletes every selected notification, collecting per-item failures instead of stopping at the
    ''' first one. It rebinds the list, then tells listeners which dates were removed.
    ''' </summary>
    Private Sub BtnDeleteAlert_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDeleteAlert.Click, MIDeleteNotification.Click

        ' Starts as Nothing; in VB Nothing compares equal to "", so the message below only appears
        ' once an error has been appended.
        Dim Errors As String
        Dim DeletedNotifications As New ArrayList
        Try
            Database.OpenConnection()
            For Each I As ListViewItem In LVAlerts.SelectedItems
                Try
                    Dim CalendarID As Integer = ToInteger(I.Tag)
                    ' The date comes from the second column's text; if it does not parse, that
                    ' item is skipped with its error recorded and its calendar entry is not
                    ' deleted.
                    Dim D As DateTime = DateTime.Parse(I.SubItems(1).Text)
                    DeletedNotifications.Add(D)
                    CalendarDB.DeleteItem(Database, CalendarID)
                Catch ex As Exception
                    Errors &= ex.Message & ControlChars.NewLine
                End Try
            Next
            ' Rebinding inside the open connection makes the list show whatever actually remains
            ' after partial failures.
            BindAlerts(Database)
            If Errors <> "" Then
                MessageBox.ShowMessage("Some items could not be deleted" & ControlChars.NewLine & Errors, MessageBox.Buttons.Yes, Nothing)
            End If
        Catch ex As Exception
            MessageBox.ShowMessage("Some items could not be deleted", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try

        ' Raised outside the database block, so listeners hear about the dates even if rebinding
        ' failed; the list holds the date of each item whose date parsed.
        Try
            RaiseEvent NotificationsChanged(DeletedNotifications)
        Catch ex As Exception
            MessageBox.ShowMessage("Your notification was deleted, however your calendar may not have been updated", MessageBox.Buttons.Yes, ex)
        End Try
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Rebuilds the trustees list from the database while keeping the current selection. It does
    ''' not open or close the connection itself.
    ''' </summary>
    Private Sub BindTrustees()
        ' Stays 0 when nothing is selected, so then only a row with PersonID 0 would be
        ' reselected.
        Dim CurrentPerson As Integer
        Dim Trustees As DataTable
        Try
            Trustees = PersonDB.GetPeopleInTrust(Database, TrustID, PersonDB.PersonTypes.Trustee)
            If DrpTrustees.SelectedItems.Count > 0 Then
                CurrentPerson = ToInteger(DrpTrustees.SelectedItems(0).Tag)
            End If
            DrpTrustees.Items.Clear()
            For Each R As DataRow In Trustees.Rows
                Dim I As New ListViewItem(ToText(R("DisplayName")))
                ' Soft-deleted people stay listed but are marked so the user can see they are no
                ' longer active.
                If ToBoolean(R("Deleted")) Then
                    I.Text &= " (inactive)"
                End If
                I.Tag = ToInteger(R("PersonID"))
                If ToInteger(I.Tag) = CurrentPerson Then
                    I.Selected = True
                End If
                DrpTrustees.Items.Add(I)
            Next
        Catch ex As Exception
            MessageBox.ShowMessage("Your trustees could not be displayed", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a person and adds them as a trustee; nonzero SelectedPersonID is treated
    ''' as True, so a cancelled pick (0) changes nothing.
    ''' </summary>
    Private Sub BtnAddTrustee_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnAddTrustee.LinkClicked
        Dim F As AddPersonToTrustForm
        Try
            F = New AddPersonToTrustForm
            F.PersonType = PersonDB.PersonTypes.Trustee
            F.ShowDialog()
            If F.SelectedPersonID Then
                AddTrustee(F.SelectedPersonID)
                IsSaved = False
            End If
        Catch ex As Exception
            MessageBox.ShowMessage("Your client could not be added", MessageBox.Buttons.Yes, ex)
        Finally
            If F IsNot Nothing Then F.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Appends one person to the trustees list unless the ID is not positive or already listed,
    ''' which keeps each PersonID at most once among the items this method adds.
    ''' </summary>
    Private Sub AddTrustee(ByVal PersonID As Integer)
        If PersonID <= 0 Then Exit Sub
        'Check that Person Id is not currently in the drop down
        For Each I As ListViewItem In DrpTrustees.Items
            If ToInteger(I.Tag) = PersonID Then Exit Sub
        Next
        Dim R As DataRow
        Try
            Database.OpenConnection()
            ' Rows(0) throws when the lookup returns no rows; the connection is still closed by
            ' the Finally block and the exception reaches the caller.
            R = PersonDB.GetPeople(Database, PersonID, False, False, True).Rows(0)
        Finally
            Database.CloseConnection()
        End Try
        If R IsNot Nothing Then
            Dim Lvitem As New ListViewItem(ToText(R("DisplayName")))
            Lvitem.Tag = ToInteger(R("PersonID"))
            DrpTrustees.Items.Add(Lvitem)
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first selected trustee, and marks the form unsaved even when nothing was
    ''' selected.
    ''' </summary>
    Private Sub BtnRemoveTrustee_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnRemoveTrustee.LinkClicked
        If DrpTrustees.SelectedItems.Count > 0 Then
            DrpTrustees.Items.Remove(DrpTrustees.SelectedItems(0))
        End If
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Chooses the second client, rejecting the person already chosen as client 1 so one person
    ''' never fills both slots.
    ''' </summary>
    Private Sub BtnEditClient2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnEditClient2.LinkClicked
        Try
            Dim F As New AddPersonToTrustForm
            F.SelectedPersonID = ClientID2
            F.ShowDialog()
            'If the id chosen is the same as the Other id then exit
            If F.SelectedPersonID > 0 _
            AndAlso F.SelectedPersonID = ClientID1 Then
                MessageBox.ShowMessage("You have already added this client to this Trust", MessageBox.Buttons.Yes, Nothing)
                F.Dispose()
                Exit Sub
            End If
            Try
                Database.OpenConnection()
                ' A pick of 0 clears the second client; BindClient2 below then shows the prompt
                ' again.
                ClientID2 = F.SelectedPersonID
                IsSaved = False
            Catch ex As Exception
                MessageBox.ShowMessage("Your client could not be added", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            Finally
                Database.CloseConnection()
                If F IsNot Nothing Then F.Dispose()
            End Try

            ' With fewer than two trustees listed, the new client is added as a trustee
            ' automatically; AddTrustee ignores 0 and duplicates.
            If DrpTrustees.Items.Count < 2 Then
                Me.AddTrustee(ClientID2)
            End If

        Catch ex As Exception
            MessageBox.ShowMessage("Your client could not be added", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        End Try
        BindClient2()
    End Sub

    ''' <summary>
    ''' Shows the second client's reversed name, with " (inactive)" when the person is soft-deleted;
    ''' a nonzero ID counts as set. The label changes only when exactly one row comes back.
    ''' </summary>
    Private Sub BindClient2()
        If ClientID2 Then
            Try
                Database.OpenConnection()
                Dim P As DataTable = PersonDB.GetPeople(Database, ClientID2, False, True, True)
                If P.Rows.Count = 1 Then
                    Dim R As DataRow = P.Rows(0)
                    LblClient2.Text = PersonDB.ParsePersonNameReversed(R)
                    If ToBoolean(R("Deleted")) Then
                        LblClient2.Text &= " (inactive)"
                    End If
                End If
            Finally
                Database.CloseConnection()
            End Try
        Else
            LblClient2.Text = CLIENT_SELECT_PROMPT
        End If
    End Sub

    ''' <summary>
    ''' Chooses the first client, mirroring BtnEditClient2 with the duplicate check against client
    ''' 2. The Finally block disposes the dialog on every path, including the early Exit Sub.
    ''' </summary>
    Private Sub BtnEditClient1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnEditClient1.LinkClicked
        Dim F As AddPersonToTrustForm
        Try
            F = New AddPersonToTrustForm
            F.SelectedPersonID = ClientID1
            F.ShowDialog()
            If F.SelectedPersonID > 0 _
            AndAlso F.SelectedPersonID = ClientID2 Then
                MessageBox.ShowMessage("You have already added this client to this Trust", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If
            Try
                ClientID1 = F.SelectedPersonID
                ' Runs before the trustee check because BindClient1 may move client 2 into slot 1
                ' when the pick was cleared, changing ClientID1.
                BindClient1()
                If ClientID1 Then
                    ' Example: with no trustees yet, picking person 12 adds 12 to the trustees
                    ' list and points the user to the Remove link.
                    If DrpTrustees.Items.Count < 2 Then
                        AddTrustee(ClientID1)
                        Highlight.ShowHighlight(Me, DrpTrustees, Highlight.HighlightAlign.Right, "Trust Manager has automatically added your first client as a Trustee. To remove, simply highlight and click 'Remove' below", False)
                    End If
                End If
                IsSaved = False
            Catch ex As Exception
                MessageBox.ShowMessage("Your client could not be added", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End Try
        Finally
            If F IsNot Nothing Then F.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Shows the partner's Trust name on the link, followed by that Trust's first client in
    ''' parentheses when it has one.
    ''' </summary>
    Private Sub BindPartnerTrust()
        If PartnerTrustID = 0 Then
            BtnSelectMirrorTrust.Text = "Click here to specify the partner's Trust"
        Else
            Try
                Database.OpenConnection()
                Dim P As DataTable = TrustDB.GetTrust(Database, PartnerTrustID, True)
                If P.Rows.Count = 1 Then
                    BtnSelectMirrorTrust.Text = TrustDB.ParseTrustName(P.Rows(0), "Name")
                    Dim cid As Integer = ToInteger(P.Rows(0)("ClientID1"))
                    If cid > 0 Then
                        Dim C As DataTable = PersonDB.GetPeople(Database, cid, False, True, True)
                        If C.Rows.Count = 1 Then
                            BtnSelectMirrorTrust.Text &= " (" & PersonDB.ParsePersonNameReversed(C.Rows(0)) & ")"
                        End If
                    End If
                Else
                    ' A partner Trust that no longer resolves to exactly one row is cleared, so
                    ' the link goes back to its prompt.
                    PartnerTrustID = 0
                    BtnSelectMirrorTrust.Text = "Click here to specify the partner's Trust"
                End If
            Finally
                Database.CloseConnection()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Shows the first client and keeps the slots packed: client 2 never stands alone while slot 1
    ''' is empty.
    ''' </summary>
    Private Sub BindClient1()
        Dim R As DataRow
        If ClientID1 Then
            Try
                Database.OpenConnection()
                Dim P As DataTable = PersonDB.GetPeople(Database, ClientID1, False, True, True)
                If P.Rows.Count = 1 Then
                    R = P.Rows(0)
                End If
            Finally
                Database.CloseConnection()
            End Try
            If R IsNot Nothing Then
                LblClient1.Text = PersonDB.ParsePersonNameReversed(R)
                If ToBoolean(R("Deleted")) Then
                    LblClient1.Text &= " (inactive)"
                End If
            End If
        ElseIf ClientID2 Then
            ClientID1 = ClientID2
            ClientID2 = 0
            LblClient1.Text = LblClient2.Text
            LblClient2.Text = CLIENT_SELECT_PROMPT
        Else
            LblClient1.Text = CLIENT_SELECT_PROMPT
        End If
        ' The partner and second-client controls are usable only once a first client exists.
        LblPartner.Enabled = (ClientID1 <> 0)
        LblClient2.Enabled = (ClientID1 <> 0)
        BtnEditClient2.Enabled = (ClientID1 <> 0)

    End Sub

    ''' <summary>
    ''' Asks to save unsaved changes. Yes closes only if Save succeeds, No closes without saving,
    ''' and Cancel keeps the form open.
    ''' </summary>
    Private Sub EditTrustForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not IsSaved Then
            Select Case (MessageBox.ShowMessage("Save changes?", MessageBox.Buttons.YesNoCancel, Nothing))
                Case MessageBox.MsgResult.Yes
                    If Not Save() Then e.Cancel = True
                Case MessageBox.MsgResult.No
                Case MessageBox.MsgResult.Cancel
                    e.Cancel = True
            End Select
        End If
        ' Runs even when the close was cancelled, so listeners refresh whenever a save has
        ' happened. Exceptions from their handlers are ignored so they cannot block closing.
        Try
            If Me.HasBeenSaved Then
                RaiseEvent TrustChanged(Me.TrustID)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With no first client this acts like the change link. Otherwise it opens the client editor
    ''' and afterwards refreshes both client labels and that person's trustee entry, since a name or
    ''' inactive state may have changed.
    ''' </summary>
    Private Sub LblClient1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LblClient1.LinkClicked
        If ClientID1 = 0 Then
            BtnEditClient1_LinkClicked(Nothing, Nothing)
        Else
            Dim F As EditClientForm
            Try
                F = New EditClientForm
                ' Lets the client editor ask for another Trust to be opened; the request is passed
                ' on by OnEditClientForm_RequestEditTrust.
                AddHandler F.RequestEditTrust, AddressOf OnEditClientForm_RequestEditTrust
                F.PersonID = ClientID1
                F.BindData()
                F.ShowDialog()
                BindClient1()
                BindClient2()
                'Update data on the trustees list
                For Each I As ListViewItem In DrpTrustees.Items
                    If ToInteger(I.Tag) = F.PersonID Then
                        Try
                            Database.OpenConnection()
                            Dim R As DataRow = PersonDB.GetPeople(Database, F.PersonID, False, True, True).Rows(0)
                            I.Text = ToText(R("DisplayName"))
                            If ToBoolean(R("Deleted")) Then
                                I.Text &= " (inactive)"
                            End If
                        Finally
                            Database.CloseConnection()
                        End Try
                        ' Only the first entry with this PersonID is refreshed.
                        Exit For
                    End If
                Next

            Catch ex As Exception
                MessageBox.ShowMessage("The person may not have been saved", MessageBox.Buttons.Yes, ex)
            Finally
                If F IsNot Nothing Then F.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as LblClient1_LinkClicked, applied to the second client.
    ''' </summary>
    Private Sub LblClient2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LblClient2.LinkClicked
        If ClientID2 = 0 Then
            BtnEditClient2_LinkClicked(Nothing, Nothing)
        Else
            Dim F As EditClientForm
            Try
                F = New EditClientForm
                AddHandler F.RequestEditTrust, AddressOf OnEditClientForm_RequestEditTrust
                F.PersonID = ClientID2
                F.BindData()
                F.ShowDialog()
                BindClient1()
                BindClient2()
                'Update data on the trustees list
                For Each I As ListViewItem In DrpTrustees.Items
                    If ToInteger(I.Tag) = F.PersonID Then
                        Try
                            Database.OpenConnection()
                            Dim R As DataRow = PersonDB.GetPeople(Database, F.PersonID, False, True, True).Rows(0)
                            I.Text = ToText(R("DisplayName"))
                            If ToBoolean(R("Deleted")) Then
                                I.Text &= " (inactive)"
                            End If
                        Finally
                            Database.CloseConnection()
                        End Try
                        Exit For
                    End If
                Next
            Catch ex As Exception
                MessageBox.ShowMessage("The person may not have been saved", MessageBox.Buttons.Yes, ex)
            Finally
                If F IsNot Nothing Then F.Dispose()
            End Try

        End If
    End Sub


    ''' <summary>
    ''' Hooks change tracking onto the form's editable controls once the form loads.
    ''' </summary>
    Private Sub EditTrustForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each C As Control In Me.Controls
            LoadControlProperties(C)
        Next
    End Sub
    ''' <summary>
    ''' Walks the control tree recursively so inputs inside panels and tab pages are hooked too. It
    ''' attaches OnItemChanged to the change event that fits each input type.
    ''' </summary>
    Private Sub LoadControlProperties(ByVal C As Control)

        ' Compares full runtime type names, so only controls of exactly these types are hooked and
        ' subclasses of them are not.
        Select Case C.GetType.ToString
            Case GetType(BaseTextBox).ToString
                AddHandler C.TextChanged, AddressOf OnItemChanged
            Case GetType(BaseComboBox).ToString
                AddHandler DirectCast(C, BaseComboBox).SelectedValueChanged, AddressOf OnItemChanged
            Case GetType(BaseCheckBox).ToString
                AddHandler DirectCast(C, BaseCheckBox).CheckedChanged, AddressOf OnItemChanged
            Case GetType(DateTimePicker).ToString
                AddHandler DirectCast(C, DateTimePicker).ValueChanged, AddressOf OnItemChanged
        End Select

        For Each C2 As Control In C.Controls
            LoadControlProperties(C2)
        Next
    End Sub


    ''' <summary>
    ''' A value of -1 in the staff list opens staff management; the list is then rebound so that
    ''' additions or edits show up.
    ''' </summary>
    Private Sub DrpCreatedBy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpCreatedBy.SelectedIndexChanged
        If ToInteger(DrpCreatedBy.SelectedValue) = -1 Then
            Dim F As ManageStaffForm
            Try
                F = New ManageStaffForm
                F.ShowDialog()
            Catch ex As Exception
                MessageBox.ShowMessage("An error may have occurred", MessageBox.Buttons.Yes, ex)
            Finally
                If F IsNot Nothing Then F.Dispose()
            End Try
            Try
                Database.OpenConnection()
                BindStaff()
            Catch ex As Exception
                MessageBox.ShowMessage("Your changes were made, but may not have been synchronised with your form", MessageBox.Buttons.Yes, ex)
            Finally
                Database.CloseConnection()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the client editor for the selected trustee. Both client labels are rebound afterwards
    ''' because a trustee may also be one of the clients.
    ''' </summary>
    Private Sub DrpTrustees_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpTrustees.DoubleClick
        If DrpTrustees.SelectedItems.Count > 0 Then
            Dim PersonID As Integer = ToInteger(DrpTrustees.SelectedItems(0).Tag)
            Dim F As EditClientForm
            Try
                F = New EditClientForm
                AddHandler F.RequestEditTrust, AddressOf OnEditClientForm_RequestEditTrust
                F.PersonID = PersonID
                F.BindData()
                F.ShowDialog()
                BindClient1()
                BindClient2()
                'Update data on the trustees list
                For Each I As ListViewItem In DrpTrustees.Items
                    If ToInteger(I.Tag) = F.PersonID Then
                        Try
                            Database.OpenConnection()
                            Dim R As DataRow = PersonDB.GetPeople(Database, F.PersonID, False, True, True).Rows(0)
                            I.Text = ToText(R("DisplayName"))
                            If ToBoolean(R("Deleted")) Then
                                I.Text &= " (inactive)"
                            End If
                        Finally
                            Database.CloseConnection()
                        End Try
                        Exit For
                    End If
                Next
            Catch ex As Exception
                MessageBox.ShowMessage("The person may not have been saved", MessageBox.Buttons.Yes, ex)
            Finally
                If F IsNot Nothing Then F.Dispose()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' When the tab is shown, compares the clients counted now with the count the items control was
    ''' loaded with. Example: ClientID1 = 12 and ClientID2 = 0 give 1, so a control loaded for 2
    ''' clients prompts the user to save.
    ''' </summary>
    Private Sub TPDebtBack_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPDebtBack.VisibleChanged
        Dim NumberOfClients As Integer
        If ClientID1 > 0 Then NumberOfClients += 1
        If ClientID2 > 0 Then NumberOfClients += 1
        If TPDebtBack.Visible AndAlso CtlTrustItems.Visible AndAlso CtlTrustItems.NumberOfClients <> NumberOfClients Then
            Highlight.ShowHighlight(Me, BtnSave, Highlight.HighlightAlign.Top, "Your clients have changed since this page was loaded. Click the Save button to synchronize", True)
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the notifications so the deleted-tasks filter takes effect; BindAlerts relies on the
    ''' connection opened here.
    ''' </summary>
    Private Sub ChkShowDeletedTasks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkShowDeletedTasks.CheckedChanged
        Try
            Database.OpenConnection()
            BindAlerts(Database)
        Catch ex As Exception
            MessageBox.ShowMessage("Your notifications could not be displayed", MessageBox.Buttons.Yes, ex)
            Exit Sub
        Finally
            Database.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the accountant name and address from another Trust picked in the dropdown. The local
    ''' TrustID holds that Trust's ID, not this form's.
    ''' </summary>
    Private Sub BtnCopyAccountantAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopyAccountantAddress.Click
        Dim TrustID As Integer = ToInteger(DrpOtherAccountants.SelectedValue)
        ' A value of 0 means nothing is selected; the user is pointed at the dropdown instead.
        If TrustID = 0 Then
            Highlight.ShowHighlight(Me, DrpOtherAccountants, Highlight.HighlightAlign.Left, "Please select an accountant to import", True)
            Exit Sub
        End If
        'Get the trust row from the database
        Try
            Dim RTrust As DataRow
            Database.OpenConnection()
            ' An empty result makes Rows(0) throw, which lands in the Catch and leaves both text
            ' boxes unchanged.
            RTrust = TrustDB.GetTrust(Database, TrustID, True).Rows(0)
            TxtAccountant.Text = ToText(RTrust("AccountantName"))
            TxtAccountantAdd.Text = ToText(RTrust("AccountantAddress"))
        Catch ex As Exception
            MessageBox.ShowMessage("The details could not be loaded", MessageBox.Buttons.Yes, ex)
            Exit Sub
        Finally
            Database.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Edits exactly one selected notification by its calendar ID, then rebinds the list however
    ''' the dialog was closed.
    ''' </summary>
    Private Sub LVAlerts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVAlerts.DoubleClick, BtnEditAlert.Click, MIEditNotification.Click
        If LVAlerts.SelectedItems.Count <> 1 Then
            MessageBox.ShowMessage("Please select the item you would like to edit from the list above", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        End If

        Dim F As New AddNotificationForm
        F.TrustID = TrustID
        F.CalendarID = ToInteger(LVAlerts.SelectedItems(0).Tag)
        F.ShowDialog()
        F.Dispose()
        Try
            Database.OpenConnection()
            BindAlerts(Database)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not re-bind notifications", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Enables the menu items under the same rules the handlers enforce: delete for one or more
    ''' selected items, edit for exactly one.
    ''' </summary>
    Private Sub CMAlerts_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMAlerts.Popup
        Try
            MIDeleteNotification.Enabled = (LVAlerts.SelectedItems.Count > 0)
            MIEditNotification.Enabled = (LVAlerts.SelectedItems.Count = 1)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>No partner (0), a second client (1) or the partner's own Trust (2): the matching panel shows.</summary>
    Private Sub DrpPartnerType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpPartnerType.SelectedIndexChanged
        PHPartnerDetails.Visible = (DrpPartnerType.SelectedIndex = 1)
        PHSelectPartnerTrust.Visible = (DrpPartnerType.SelectedIndex = 2)
        IsSaved = False
    End Sub

    ''' <summary>A key date is kept only while its box is ticked, so its date picker is enabled with it.</summary>
    Private Sub SetKeyDate(ByVal Chk As CheckBox, ByVal DTP As DateTimePicker)
        DTP.Enabled = Chk.Checked
        IsSaved = False
    End Sub

    ''' <summary>
    ''' The will, EPA and wishes checkboxes each enable their own date picker through SetKeyDate.
    ''' </summary>
    Private Sub ChkClient1Will_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkClient1Will.CheckedChanged
        SetKeyDate(ChkClient1Will, DTPLastWillDatedClient1)
    End Sub

    Private Sub ChkClient2Will_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkClient2Will.CheckedChanged
        SetKeyDate(ChkClient2Will, DTPLastWillDatedClient2)
    End Sub

    Private Sub ChkClient1EPA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkClient1EPA.CheckedChanged
        SetKeyDate(ChkClient1EPA, DTPWillPOAClient1)
    End Sub

    Private Sub ChkClient2EPA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkClient2EPA.CheckedChanged
        SetKeyDate(ChkClient2EPA, DTPWillPOAClient2)
    End Sub

    Private Sub ChkMemOfWishes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkMemOfWishes.CheckedChanged
        SetKeyDate(ChkMemOfWishes, DTPWillWishes)
    End Sub

    ''' <summary>Chooses the Trust that belongs to this client's partner.</summary>
    Private Sub BtnEditPartnerTrust_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnEditPartnerTrust.LinkClicked
        Using F As New SearchTrustForm
            F.ShowDialog()
            ' A cancelled search leaves PartnerTrustID and IsSaved untouched; Using disposes the
            ' dialog on this early exit as well.
            If Not F.TrustWasSelected Then Exit Sub
            PartnerTrustID = F.SelectedTrustID
        End Using
        ' May reset PartnerTrustID to 0 if the chosen Trust cannot be loaded.
        BindPartnerTrust()
        IsSaved = False
    End Sub

    ''' <summary>Chooses the partner's Trust when there is none yet, otherwise opens it.</summary>
    Private Sub BtnSelectMirrorTrust_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnSelectMirrorTrust.LinkClicked
        If PartnerTrustID = 0 Then
            BtnEditPartnerTrust_LinkClicked(Nothing, Nothing)
        Else
            ' Opens the partner's Trust through the listeners, passing 0 as the person argument.
            RaiseEvent RequestEditTrust(PartnerTrustID, 0)
        End If
    End Sub

    ''' <summary>Prints the transactions summary, saving the Trust first when it has changed.</summary>
    Private Sub CtlTrustItems_PrintItems() Handles CtlTrustItems.PrintItems
        ' Short-circuit evaluation calls Save only when there are unsaved changes; if that save
        ' fails, nothing is printed.
        If Not IsSaved AndAlso Not Save() Then Exit Sub
        RaiseEvent PrintTransactionSummary(TrustID)
    End Sub

    ''' <summary>
    ''' Relays a client editor's request to open a Trust to this form's own listeners; it is
    ''' attached in each handler that opens EditClientForm.
    ''' </summary>
    Private Sub OnEditClientForm_RequestEditTrust(ByVal TrustID As Integer, ByVal PersonID As Integer)
        RaiseEvent RequestEditTrust(TrustID, PersonID)
    End Sub

#End Region

End Class
