Imports TrustsDB
Imports SydaRa.Conversion

''' <summary>
''' Adds, edits and removes the firm's staff: Person rows with IsEmployee set, read and written
''' through PersonDB.LoadEmployees' adapter. Each Save or Remove is written to the database at once
''' and the list is reloaded, so callers only need to rebind their staff lists after ShowDialog.
''' </summary>
Public Class ManageStaffForm
    Inherits BaseForm

    Private Staff As DataTable
    Private Adapter As OleDb.OleDbDataAdapter

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub ManageStaffForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BindStaff(0)
    End Sub

    ''' <summary>
    ''' Reloads the staff from the database and selects PersonID, or nobody when it is 0.
    ''' </summary>
    Private Sub BindStaff(ByVal PersonID As Integer)
        Try
            Database.OpenConnection()
            PersonDB.LoadEmployees(Database, Staff, Adapter)
        Catch ex As Exception
            MessageBox.ShowMessage("Your staff could not be loaded", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try

        LstStaff.Items.Clear()
        If Staff Is Nothing Then Exit Sub
        For Each Row As DataRow In Staff.Rows
            Dim Item As New ListViewItem(PersonDB.ParsePersonFullName(Row))
            ' The Tag holds the row, so Save and Remove change it in place for the adapter.
            Item.Tag = Row
            Item.SubItems.Add(ToText(Row("PhoneDay")))
            LstStaff.Items.Add(Item)
            If ToInteger(Row("PersonID")) = PersonID Then Item.Selected = True
        Next
        BindPerson()
    End Sub

    ''' <summary>
    ''' Shows the selected person in the edit fields; with nobody selected the fields are cleared
    ''' for a new person.
    ''' </summary>
    Private Sub BindPerson()
        Dim Row As DataRow = SelectedRow()
        If Row Is Nothing Then
            TxtFirstName.Text = ""
            TxtMiddleName.Text = ""
            TxtLastName.Text = ""
            TxtPhone.Text = ""
            LblEdit.Text = "New staff member"
        Else
            TxtFirstName.Text = ToText(Row("FirstName"))
            TxtMiddleName.Text = ToText(Row("MiddleName"))
            TxtLastName.Text = ToText(Row("LastName"))
            TxtPhone.Text = ToText(Row("PhoneDay"))
            LblEdit.Text = "Edit " & PersonDB.ParsePersonFullName(Row)
        End If
        BtnDelete.Enabled = Row IsNot Nothing
    End Sub

    Private Function SelectedRow() As DataRow
        If LstStaff.SelectedItems.Count <> 1 Then Return Nothing
        Return CType(LstStaff.SelectedItems(0).Tag, DataRow)
    End Function

    Private Sub LstStaff_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstStaff.SelectedIndexChanged
        BindPerson()
    End Sub

    Private Sub BtnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNew.Click
        LstStaff.SelectedItems.Clear()
        BindPerson()
        TxtFirstName.Focus()
    End Sub

    ''' <summary>
    ''' Writes the edit fields to the selected person, or adds a new staff member when nobody is
    ''' selected. A first or last name is required.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Staff Is Nothing Then Exit Sub
        If TxtFirstName.Text.Trim = "" AndAlso TxtLastName.Text.Trim = "" Then
            MessageBox.ShowMessage("Please enter a name for this staff member", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        End If

        Dim Row As DataRow = SelectedRow()
        Dim IsNew As Boolean = Row Is Nothing
        ' The insert does not return the new ID: the new person is the one not listed before.
        Dim KnownIDs As New ArrayList
        For Each Known As DataRow In Staff.Rows
            KnownIDs.Add(ToInteger(Known("PersonID")))
        Next
        If IsNew Then Row = Staff.NewRow
        Row("FirstName") = TxtFirstName.Text.Trim
        Row("MiddleName") = TxtMiddleName.Text.Trim
        Row("LastName") = TxtLastName.Text.Trim
        Row("PhoneDay") = TxtPhone.Text.Trim
        If IsNew Then Staff.Rows.Add(Row)

        Dim PersonID As Integer = ToInteger(Row("PersonID"))
        Try
            Database.OpenConnection()
            Adapter.Update(Staff)
        Catch ex As Exception
            MessageBox.ShowMessage("This staff member could not be saved", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        BindStaff(PersonID)

        If IsNew Then
            For Each Item As ListViewItem In LstStaff.Items
                If Not KnownIDs.Contains(ToInteger(CType(Item.Tag, DataRow)("PersonID"))) Then Item.Selected = True
            Next
        End If
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Dim Row As DataRow = SelectedRow()
        If Row Is Nothing Then Exit Sub
        If MessageBox.ShowMessage("Remove " & PersonDB.ParsePersonFullName(Row) & " from your staff? Trusts this person looks after will show no staff member.", MessageBox.Buttons.YesNo, Nothing) <> MessageBox.MsgResult.Yes Then Exit Sub

        Try
            Database.OpenConnection()
            Row.Delete()
            Adapter.Update(Staff)
        Catch ex As Exception
            MessageBox.ShowMessage("This staff member could not be removed", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        BindStaff(0)
    End Sub

    Private Sub LstStaff_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstStaff.Resize
        If LstStaff.Width > 140 Then ColName.Width = LstStaff.Width - ColPhone.Width - 6
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
