''' <summary>
''' Edits one client record, either a person or a company, and lists the trusts and gifting totals
''' tied to it. The host sets PersonID (0 for a new client) and then calls BindData, which fills the
''' other-clients drop-down and the trust list and loads or blanks the fields. Field edits clear
''' IsSaved, and the Save, Cancel and create-trust buttons read IsSaved to decide whether to prompt
''' before acting. Save validates and stores the record, adopts the returned ID and raises
''' PersonChanged. Trust creation and editing are passed to the host through RequestEditTrust. Each
''' database step opens the shared Database connection and closes it in a Finally block, so no
''' connection stays open between steps.
''' </summary>
Public Class EditClientForm : Inherits BaseForm

  ''' <summary>
  ''' Record ID of the client being edited; 0 means a client not yet stored. BindData and the trust
  ''' and gifting lookups read it, and Save replaces it with the ID returned by SavePerson.
  ''' </summary>
  Public PersonID As Integer

  ' Raised when a user saves the current client
  Event PersonChanged(ByVal PersonID As Integer, ByVal FullName As String, ByVal NewPerson As Boolean)
  ' Raised when a user wants to either create a new trust or edit the specified trust for the current client
  Event RequestEditTrust(ByVal TrustID As Integer, ByVal PersonID As Integer)

  ' Track data change status. Set the text of the Cancel button to "Close" and don't prompt the user
  ' to save changes when data hasn't been changed
  Public _IsSaved As Boolean = False
  Public Property IsSaved() As Boolean
    Get
      Return _IsSaved
    End Get
    Set(ByVal Value As Boolean)
      ' The button caption tracks the saved state, so the user sees "Close" when leaving loses
      ' nothing and "Cancel" when it would discard edits.
      If Value = True Then
        BtnCancel.Text = "Close"
      Else
        BtnCancel.Text = "Cancel"
      End If
      _IsSaved = Value
    End Set
  End Property


  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

  Private Sub EditClientForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Set how the list view sorts columns
    LstTrusts.ColumnTypes(0) = SydaRa.Forms.Controls.ListView.ColumnType.Text
    LstTrusts.ColumnTypes(1) = SydaRa.Forms.Controls.ListView.ColumnType.Text

  End Sub

  ' Binds the total giftings made by this client in the year to date
  Private Sub BindGiftingsToDate()
    ' Stays 0 unless the lookup succeeds, and 0 selects the "no giftings" message below.
    Dim GiftingsMade As Double = 0

    ' Exit if the person is empty
    If PersonID <= 0 Then
      LblGiftingMsg.Text = "This client has made no giftings in the year to date"
      Exit Sub
    End If

    Dim DT As DataTable = Nothing
    Try

      Database.OpenConnection()

      ' Totals gifts for the year containing today's date; any failure shows a neutral message and
      ' skips the display step.
      GiftingsMade = TrustsDB.TrustDB.GetTotalGiftsMadeByPersonThisYear(Database, PersonID, DateTime.Now())

    Catch ex As Exception
      LblGiftingMsg.Text = "No gifting information is available"
      Trace.WriteLine("Could not load gifting details for person #" & PersonID & ": " & ex.ToString(), "error")
      Exit Sub
    Finally
      Database.CloseConnection()
    End Try

    ' Display the results
    If GiftingsMade = 0 Then
      LblGiftingMsg.Text = "This client has made no giftings in the year to date"
    Else
      ' Formats with a dollar sign, thousands separators and two decimals, e.g. 1234.5 becomes
      ' "$1,234.50".
      LblGiftingMsg.Text = "This client has gifted " & GiftingsMade.ToString("$#,##0.00") & " in the year to date"
    End If

  End Sub
  Private Sub BindTrusts()
    ' Hides the list, filter and count up front, so every early exit below leaves only the message
    ' label showing.
    LstTrusts.Visible = False
    DrpTrustFilter.Visible = False
    LblTrustCount.Visible = False
    LstTrusts.Items.Clear()

    If PersonID <= 0 Then
      LblTrustMsg.Text = "No trusts have been assigned to this client"
      Exit Sub
    End If

    Dim DT As DataTable = Nothing
    Try

      Database.OpenConnection()

      ' Retrieve all trusts for the selected person
      DT = TrustsDB.PersonDB.GetPersonTrusts(Database, PersonID)

    Catch ex As Exception
      Trace.WriteLine("Could not retrieve trust details for person #" & PersonID & ": " & ex.Message, "error")
      LblTrustMsg.Text = "The trust details could not be loaded"
      Exit Sub
    Finally
      Database.CloseConnection()
    End Try

    ' If no results were found, tell the user
    If (DT.Rows.Count = 0) Then
      LblTrustMsg.Text = "No trusts have been assigned to this person"
      Exit Sub
    End If

    DrpTrustFilter.Visible = True
    LstTrusts.Visible = True
    LblTrustCount.Visible = True
    Dim DV As New DataView(DT)
    ' Sorting by TrustID puts all rows for one trust next to each other, which the merge loop
    ' below relies on.
    DV.Sort = "TrustID, Relationship"

    ' Filter results if appropriate
    Dim RoleFilter As String = SydaRa.Conversion.ToText(DrpTrustFilter.SelectedItem)
    ' "All trusts" matches neither value, so that choice applies no filter.
    If (RoleFilter = "Client") Or (RoleFilter = "Trustee") Then
      DV.RowFilter = "Relationship='" & RoleFilter & "'"
    End If

    ' Exit here if the selected person is not a client or trustee of any trusts
    If DV.Count = 0 Then
      LblTrustMsg.Text = "This person is a " & RoleFilter & " of no Trusts"
      LblTrustCount.Text = "No Trusts"
      Exit Sub
    End If

    LblTrustMsg.Text = "This person is assigned to the Trusts below"

    ' PrevTrustID starts at 0, so the first row opens a new item as long as its TrustID is not 0.
    Dim PrevTrustID As Integer = 0
    Dim Item As ListViewItem = Nothing
    For Each DRV As DataRowView In DV
      Dim TrustID As Integer = SydaRa.Conversion.ToInteger(DRV("TrustID"))

      ' Add all client roles to the first entry for each trust
      If TrustID = PrevTrustID Then
        Item.SubItems(1).Text &= ", " & SydaRa.Conversion.ToText(DRV("Relationship"))

        ' Add a new trust
      Else
        Item = New ListViewItem(TrustsDB.TrustDB.ParseTrustName(DRV.Row, "Name"))
        Item.SubItems.Add(SydaRa.Conversion.ToText(DRV("Relationship")))
        ' The Tag keeps the trust ID for LstTrusts_DoubleClick.
        Item.Tag = TrustID
        LstTrusts.Items.Add(Item)
      End If
      PrevTrustID = TrustID
    Next

    ' Display the number of Trusts the selected person is associated with
    If (LstTrusts.Items.Count = 1) Then
      LblTrustCount.Text = "One Trust"
    ElseIf (LstTrusts.Items.Count > 1) Then
      LblTrustCount.Text = LstTrusts.Items.Count & " Trusts"
    End If
  End Sub
  Public Sub BindData()
    Try
      ' Setting SelectedIndex below raises SelectedIndexChanged, which runs BindTrusts as well as
      ' the explicit call further down.
      DrpTrustFilter.Items.Clear()
      DrpTrustFilter.Items.Add("All trusts")
      DrpTrustFilter.Items.Add("Client")
      DrpTrustFilter.Items.Add("Trustee")
      DrpTrustFilter.SelectedIndex = 0

      DrpOtherClients.Items.Clear()
      Database.OpenConnection()
      Dim DV As New DataView(TrustsDB.PersonDB.GetPeople(Database, 0, False, False, False))
      ' Excludes the client being edited, so its own address cannot be offered for import.
      DV.RowFilter = "PersonID<>" & PersonID.ToString()

      ' Placeholder entry at index 0 with no Tag, unlike every person entry; BtnCopyAddress treats
      ' an ID of 0 as nothing chosen.
      DrpOtherClients.Items.Add(New ListViewItem("Import address..."))
      DV.Sort = "LastName, FirstName"
      Dim Item As ListViewItem
      For Each DRV As DataRowView In DV
        Item = New ListViewItem(TrustsDB.PersonDB.ParsePersonNameReversed( _
        SydaRa.Conversion.ToText(DRV("FirstName")), _
        SydaRa.Conversion.ToText(DRV("LastName"))))
        ' The Tag carries the person ID that BtnCopyAddress uses to look up the address.
        Item.Tag = SydaRa.Conversion.ToInteger(DRV("PersonID"))
        DrpOtherClients.Items.Add(Item)
      Next
      DrpOtherClients.DisplayMember = "Text"
      DrpOtherClients.ValueMember = "Tag"
      DrpOtherClients.SelectedIndex = 0

    Catch ex As Exception
      ' A failure here is only traced; trust, gifting and field loading still run.
      Trace.WriteLine(ex.ToString)
    Finally
      Database.CloseConnection()
    End Try

    ' Load trusts
    BindTrusts()

    ' Bind giftings made by this client in the year to date
    BindGiftingsToDate()

    ' Load information for an existing client
    If (PersonID) Then
      Dim Row As DataRow = Nothing
      Try
        Database.OpenConnection()

        ' Retrieve the required client
        Row = TrustsDB.PersonDB.GetPeople(Database, PersonID, False, True, True).Rows(0)

      Catch ex As Exception
        Throw New Exception("Could not retrieve information for person #" & PersonID & ": " & ex.Message)
      Finally
        Database.CloseConnection()
      End Try
      Try
        TxtFirstName.Text = SydaRa.Conversion.ToText(Row("FirstName"))
        ' Company and last name both come from LastName because Save stores a company name in the
        ' LName slot.
        TxtCompanyName.Text = SydaRa.Conversion.ToText(Row("LastName"))
        TxtMiddleInitial.Text = SydaRa.Conversion.ToText(Row("MiddleName"))
        TxtLastName.Text = SydaRa.Conversion.ToText(Row("LastName"))
        TxtSalutation.Text = SydaRa.Conversion.ToText(Row("Salutation"))
        TxtOccupation.Text = SydaRa.Conversion.ToText(Row("Occupation"))
        ' A birth date that converts to Date.MinValue leaves the picker at its current value.
        If (SydaRa.Conversion.ToDate(Row("BirthDate")) <> Date.MinValue) Then _
            DTPBirthDate.Value = SydaRa.Conversion.ToDate(Row("BirthDate"))
        TxtEmail.Text = SydaRa.Conversion.ToText(Row("Email"))
        TxtFax.Text = SydaRa.Conversion.ToText(Row("Fax"))
        TxtPreferredName.Text = SydaRa.Conversion.ToText(Row("PreferredName"))
        TxtPhoneDay.Text = SydaRa.Conversion.ToText(Row("PhoneDay"))
        TxtNightPhone.Text = SydaRa.Conversion.ToText(Row("PhoneNight"))
        TxtMobile.Text = SydaRa.Conversion.ToText(Row("Mobile"))
        TxtStreet.Text = SydaRa.Conversion.ToText(Row("Street"))
        TxtTown.Text = SydaRa.Conversion.ToText(Row("Town"))
        TxtCity.Text = SydaRa.Conversion.ToText(Row("City"))
        TxtCountry.Text = SydaRa.Conversion.ToText(Row("Country"))
        TxtIRD.Text = SydaRa.Conversion.ToText(Row("IRDNumber"))
        TxtFileRef.Text = SydaRa.Conversion.ToText(Row("FileRef"))
        ChkGST.Checked = SydaRa.Conversion.ToBoolean(Row("IsGSTRegistered"))
        ChkActive.Checked = Not SydaRa.Conversion.ToBoolean(Row("Deleted"))
        ' A blank first name marks the record as a company, matching how Save stores companies
        ' with an empty first name.
        If Not (TxtFirstName.Text = "") Then
          RadPerson.Checked = True
        Else
          RadCompany.Checked = True
        End If
        ' Called directly so the panels match the radio state even when setting Checked raised no
        ' change event.
        Rad_CheckedChanged(Nothing, Nothing)
      Catch ex As Exception
        MessageBox.ShowMessage("There was an error binding information for this person", MessageBox.Buttons.Yes, ex)
      End Try

    Else
      ' Load information for a new client
      TxtFirstName.Text = ""
      TxtCompanyName.Text = ""
      TxtMiddleInitial.Text = ""
      TxtLastName.Text = ""
      TxtSalutation.Text = ""
      TxtOccupation.Text = ""
      DTPBirthDate.Value = Date.Now
      TxtEmail.Text = ""
      TxtFax.Text = ""
      TxtPhoneDay.Text = ""
      TxtNightPhone.Text = ""
      TxtMobile.Text = ""
      TxtStreet.Text = ""
      TxtTown.Text = ""
      TxtCity.Text = ""
      TxtCountry.Text = ""
      TxtIRD.Text = ""
      TxtFileRef.Text = ""
      ChkGST.Checked = False
      RadPerson.Checked = True
      ChkActive.Checked = True
    End If
    ' Must come last: setting the fields above fires OnItemChanged, which clears IsSaved, so the
    ' freshly loaded form would otherwise count as edited.
    IsSaved = True
  End Sub


  ' ---------------------------------------------------------------------------------------
  ' Procedure:    OnItemChanged
  ' Description:  Fires when a property of the selected item changes
  ' ---------------------------------------------------------------------------------------
  Private Sub OnItemChanged(ByVal Obj As Object, ByVal E As EventArgs) _
      Handles TxtLastName.TextChanged, TxtCompanyName.TextChanged, TxtFirstName.TextChanged, TxtStreet.TextChanged, TxtTown.TextChanged, _
      TxtCity.TextChanged, TxtCountry.TextChanged, TxtIRD.TextChanged, TxtFileRef.TextChanged, ChkGST.CheckedChanged, TxtPhoneDay.TextChanged, _
      TxtNightPhone.TextChanged, TxtFax.TextChanged, TxtMobile.TextChanged, TxtEmail.TextChanged, _
      TxtOccupation.TextChanged, TxtSalutation.TextChanged, TxtMiddleInitial.TextChanged, _
      DTPBirthDate.TextChanged, TxtPreferredName.TextChanged, ChkActive.CheckedChanged
    ' Every watched field edit marks the form unsaved, which changes the Cancel caption and
    ' triggers save prompts.
    IsSaved = False

    Try

      ' Typing a last name selects the first other-client entry whose text starts with it,
      ' ignoring case. An empty last name matches the placeholder at index 0.
      If (Obj Is TxtLastName) Then
        Dim Item As ListViewItem
        For Each Item In DrpOtherClients.Items
          If (Item.Text.ToLower.StartsWith(TxtLastName.Text.ToLower)) Then
            DrpOtherClients.SelectedIndex = DrpOtherClients.Items.IndexOf(Item)
            Exit For
          End If
        Next
      End If

    Catch ex As Exception
      Trace.WriteLine(ex.ToString)
    End Try

  End Sub

  Public Function Save() As Boolean
    Dim sb As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)

    ' Remove unwanted whitespaces
    TxtMiddleInitial.Text = Trim(TxtMiddleInitial.Text)
    ' Trims whitespace and then trailing dots, so " J. " is saved as "J".
    TxtMiddleInitial.Text = TxtMiddleInitial.Text.TrimEnd("."c)
    TxtCompanyName.Text = Trim(TxtCompanyName.Text)
    TxtFirstName.Text = Trim(TxtFirstName.Text)
    TxtPreferredName.Text = Trim(TxtPreferredName.Text)
    TxtStreet.Text = Trim(TxtStreet.Text)
    TxtTown.Text = Trim(TxtTown.Text)
    TxtCity.Text = Trim(TxtCity.Text)
    TxtCountry.Text = Trim(TxtCountry.Text)
    TxtLastName.Text = Trim(TxtLastName.Text)


    ' Validation
    If (TxtStreet.Text = "" And TxtCity.Text = "" And TxtTown.Text = "" And TxtCountry.Text = "") Then
      sb.Append("The address of this client is required for document generation purposes")
    End If

    Dim FName, LName, MName, PrefName As String
    ' A company stores its name as LName with empty first, middle and preferred names; a person
    ' needs both first and last names.
    If (RadCompany.Checked) Then
      If (TxtCompanyName.Text = "") Then
        sb.Append("Please enter a company name")
      Else
        FName = ""
        MName = ""
        PrefName = ""
        LName = TxtCompanyName.Text
      End If
    Else
      If (TxtFirstName.Text = "") Then
        sb.Append("Please specify a first name")
      Else
        FName = TxtFirstName.Text
      End If

      If (TxtLastName.Text = "") Then
        sb.Append("Please specify a last name")
      Else
        LName = TxtLastName.Text
      End If

      MName = TxtMiddleInitial.Text
      PrefName = TxtPreferredName.Text
    End If

    ' Validation failed
    If (sb.Length()) Then
      MessageBox.ShowMessage(sb.ToString(), MessageBox.Buttons.Yes, Nothing)
      Exit Function
    End If

    Dim Success As Boolean
    ' Worked out before saving, because PersonID is replaced by the new ID below.
    Dim NewPerson As Boolean = (PersonID = 0)

    Try

      Database.OpenConnection()

      ' Save the client
      Dim NewID As Integer = TrustsDB.PersonDB.SavePerson(Database, _
          PersonID, _
          FName, _
          LName, _
          "", _
          TxtSalutation.Text, _
          TxtOccupation.Text, _
          DTPBirthDate.Value, _
          TxtEmail.Text, _
          TxtPhoneDay.Text, _
          TxtNightPhone.Text, _
          TxtFax.Text, _
          TxtMobile.Text, _
          TxtIRD.Text, _
          TxtFileRef.Text, _
          ChkGST.Checked, _
              False, _
          MName, _
          TxtStreet.Text, _
          TxtTown.Text, _
          TxtCity.Text, _
          TxtCountry.Text, _
              Not ChkActive.Checked, _
              PrefName)

      ' After the first save of a new client, later saves pass this ID and so target the stored
      ' record.
      PersonID = NewID
      Success = True

    Catch ex As Exception
      MessageBox.ShowMessage("Your Trust failed to save", MessageBox.Buttons.Yes, ex)
      Success = False
    Finally
      Database.CloseConnection()
    End Try

    If Success Then
      IsSaved = True

      ' Set a new person name
      LblHeading.Text = TrustsDB.PersonDB.ParsePersonName(FName, LName)

      ' Notify the main form that the client list should be refreshed
      RaiseEvent PersonChanged(PersonID, LblHeading.Text, NewPerson)
    End If

    ' True only when SavePerson returned without throwing.
    Return Success
  End Function

  Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
    Try
      ' The form closes only on a successful save; a validation or save failure keeps the user's
      ' edits on screen.
      If Save() Then Me.Close()

    Catch ex As Exception
      MessageBox.ShowMessage("There was an error saving this person", MessageBox.Buttons.Yes, ex)
    End Try
  End Sub

  Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
    Try
      If Not IsSaved Then
        Select Case MessageBox.ShowMessage("Would you like to save your changes?", MessageBox.Buttons.YesNoCancel, Nothing)

          ' Save, and if successful exit
          Case MessageBox.MsgResult.Yes
            ' A failed save keeps the form open; No falls through to Close without saving.
            If Not Save() Then Exit Sub

            ' Exit without saving
          Case MessageBox.MsgResult.No

            ' Don't close the form
          Case MessageBox.MsgResult.Cancel
            Exit Sub
        End Select
      End If
      ' Reached straight away when nothing has changed since the last load or save.
      Me.Close()

    Catch ex As Exception
      MessageBox.ShowMessage("The form could not be closed", MessageBox.Buttons.Yes, ex)
    End Try
  End Sub

#Region " Trust creation"

  Private Sub BtnCreateTrust_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCreateTrust.Click
    Try
      ' A new trust needs the person saved first, so PersonID refers to a stored record. A new
      ' client is not yet stored, even while nothing has been typed.
      If Not IsSaved Or PersonID = 0 Then

        ' Save the current client before creating the trust
        Select Case MessageBox.ShowMessage("You must save your changes before creating a new trust. Save now?", MessageBox.Buttons.YesNo, Nothing)
          Case MessageBox.MsgResult.Yes
            ' After a successful save PersonID holds the stored ID, which is passed on below.
            If Not Save() Then Exit Sub

          Case MessageBox.MsgResult.No
            Exit Sub
        End Select
      End If

      ' Create the new trust
      RaiseEvent RequestEditTrust(0, PersonID)

    Catch ex As Exception
      MessageBox.ShowMessage("The Trust may not have been created", MessageBox.Buttons.Yes, ex)
    End Try

  End Sub
#End Region


#Region " Panels"
  Private Sub Rad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadPerson.CheckedChanged
    ' Each panel follows its own radio button, so the person fields and the company name field are
    ' never shown together.
    PnlPerson.Visible = RadPerson.Checked
    PnlCompany.Visible = RadCompany.Checked
  End Sub

  Private Sub BtnCopyAddress_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnCopyAddress.LinkClicked

    ' Get the selected client
    Dim PersonID As Integer = SydaRa.Conversion.ToInteger(CType(DrpOtherClients.SelectedItem, ListViewItem).Tag)
    If (PersonID = 0) Then
      SydaRa.Forms.Highlight.ShowHighlight(Me, DrpOtherClients, SydaRa.Forms.Highlight.HighlightAlign.BelowLeft, "Please select the contact whose address you wish to import", True)
      Exit Sub
    End If

    Dim Row As DataRow
    Try
      Database.OpenConnection()

      ' Retrieve the required client
      Row = TrustsDB.PersonDB.GetPeople(Database, PersonID, False, True, True).Rows(0)

    Catch ex As Exception
      MessageBox.ShowMessage("The selected client could not be loaded", MessageBox.Buttons.Yes, ex)
      Exit Sub
    Finally
      Database.CloseConnection()
    End Try

    ' Only the four address parts are copied; these edits fire OnItemChanged and mark the form
    ' unsaved.
    TxtStreet.Text = SydaRa.Conversion.ToText(Row("Street"))
    TxtTown.Text = SydaRa.Conversion.ToText(Row("Town"))
    TxtCity.Text = SydaRa.Conversion.ToText(Row("City"))
    TxtCountry.Text = SydaRa.Conversion.ToText(Row("Country"))

  End Sub
#End Region


  ' ---------------------------------------------------------------------------------------
  ' Procedure:    LstTrusts_DoubleClick
  ' Description:  Fires when the user requests to edit the current trust
  ' ---------------------------------------------------------------------------------------
  Private Sub LstTrusts_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstTrusts.DoubleClick
    ' Acts only when exactly one trust is selected; the Tag was set to the trust ID in BindTrusts.
    If (LstTrusts.SelectedItems.Count = 1) Then
      Dim TrustID As Integer = SydaRa.Conversion.ToInteger(LstTrusts.SelectedItems(0).Tag)
      RaiseEvent RequestEditTrust(TrustID, PersonID)
    End If
  End Sub

  Private Sub DrpTrustFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpTrustFilter.SelectedIndexChanged
    ' Rebuilds the list so the chosen role filter takes effect.
    BindTrusts()
  End Sub

End Class
