' Lets the user choose a person for a trust and hands the choice back through SelectedPersonID. On
' load, a dropdown is filled with people plus a leading placeholder row, and the incoming
' SelectedPersonID is preselected. Each link sets SelectedPersonID and closes the form, so the
' caller reads it afterwards; 0 means no person.
Imports TrustsDB
Imports SydaRa.Forms
Imports SydaRa.DB

Public Class AddPersonToTrustForm
    Inherits BaseForm

    Public TrustID As Integer
    Public PersonType As PersonDB.PersonTypes
    ''' <summary>
    ''' Used both as input (the person preselected on load) and as the result read after the form
    ''' closes.
    ''' </summary>
    Public SelectedPersonID As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub AddPersonToTrust_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            [Global].Database.OpenConnection()

            Dim dt As DataTable = PersonDB.GetPeopleByLastName([Global].Database, 0, False, False, False)

            Dim dr As DataRow
            dr = dt.NewRow()
            dr("DisplayName") = "Please select..."
            ' The placeholder carries PersonID 0 and sits at index 0, so it shows first and maps
            ' to "no selection".
            dr("PersonID") = 0
            dt.Rows.InsertAt(dr, 0)

            With DrpExisting
                .DataSource = dt
                .DisplayMember = "DisplayName"
                .ValueMember = "PersonID"
                Admin.SetDropDown(DrpExisting, SelectedPersonID)
            End With
        Catch ex As Exception
            MessageBox.ShowMessage("The data may not have bound correctly", MessageBox.Buttons.Yes, ex)
        Finally
            ' Runs whether or not loading or binding threw, so the connection opened above is
            ' always closed.
            [Global].Database.CloseConnection()
        End Try

        Me.LblHeading.Text = "Add Person to Trust"
    End Sub


    Private Sub BtnCreate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnCreate.LinkClicked
        Dim frm As EditClientForm
        Try
            frm = New EditClientForm()
            frm.PersonID = 0
            frm.BindData()
            frm.ShowDialog()
            ' Takes whatever PersonID the edit form holds once its dialog closes.
            Me.SelectedPersonID = frm.PersonID
            Me.Close()
        Catch ex As Exception
            MessageBox.ShowMessage("Your client could not be added", MessageBox.Buttons.Yes, Nothing)
        Finally
            ' frm is still Nothing if the constructor threw, so the check avoids disposing a null
            ' reference.
            If Not frm Is Nothing Then frm.Dispose()
        End Try
    End Sub

    Private Sub BtnSelectExisting_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnSelectExisting.LinkClicked
        ' Selecting the placeholder yields 0, the same result as choosing no selection.
        Me.SelectedPersonID = SydaRa.Conversion.ToInteger(Me.DrpExisting.SelectedValue)
        Me.Close()
    End Sub

    Private Sub BtnNoSelection_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnNoSelection.LinkClicked
        Me.SelectedPersonID = 0
        Me.Close()
    End Sub
End Class
