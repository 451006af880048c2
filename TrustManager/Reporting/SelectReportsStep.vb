Imports TrustReports

Namespace Reporting
    ''' <summary>
    ''' Wizard step 1: tick the documents to create, listed with their DocumentGroupName. Ticking
    ''' sets each report's IsSelected; those that apply to the task's alert type start ticked.
    ''' </summary>
    Public Class SelectReportsStep
        Inherits BaseStep

        Private LblInfo As BaseLabel
        Private WithEvents LstReports As BaseListView
        Private LblDescription As BaseLabel
        ''' <summary>
        ''' Holds the caller's own list, so the IsSelected flags set here are the ones the caller
        ''' reads after the step.
        ''' </summary>
        Private Reports As ArrayList

        Public Sub New(ByVal Reports As ArrayList, ByVal AlertType As String)
            MyBase.New()
            Me.Reports = Reports

            LblInfo = New BaseLabel
            LblInfo.Dock = DockStyle.Top
            LblInfo.Height = 36
            LblInfo.Text = "Tick the documents you wish to create for this trust."
            ' With an empty AlertType this second sentence is left out and only the first
            ' instruction shows.
            If AlertType <> "" Then LblInfo.Text &= " The documents used for this task are ticked already."

            LblDescription = New BaseLabel
            LblDescription.LabelStyle = Skin.LabelStyle.Styles.INFO
            LblDescription.Dock = DockStyle.Bottom
            LblDescription.Height = 44
            LblDescription.Text = "Select a document to see its description"
            LblDescription.UseMnemonic = False

            LstReports = New BaseListView
            LstReports.Dock = DockStyle.Fill
            LstReports.BorderStyle = BorderStyle.FixedSingle
            LstReports.CheckBoxes = True
            LstReports.FullRowSelect = True
            LstReports.HideSelection = False
            LstReports.MultiSelect = False
            LstReports.View = View.Details
            LstReports.Columns.Add("Document", 220)
            LstReports.Columns.Add("Group", 120)
            LstReports.Columns.Add("Description", 300)

            ' The reports come sorted by group. The group is a column, because ListView groups
            ' only show with visual styles. Reports without a group are the firm's own precedents.
            For Each R As BaseReport In Reports
                ' IsSelected is overwritten for every report, so any earlier selection is replaced
                ' by what AppliesToAlertType returns for this task's type.
                R.IsSelected = R.AppliesToAlertType(AlertType)
                Dim Item As New ListViewItem(R.LongName)
                Item.Tag = R
                If R.DocumentGroupName = "" Then
                    Item.SubItems.Add("Precedents")
                Else
                    Item.SubItems.Add(R.DocumentGroupName)
                End If
                Item.SubItems.Add(R.Description)
                ' The tick mirrors IsSelected, so the list and the reports agree before the user
                ' touches anything.
                Item.Checked = R.IsSelected
                LstReports.Items.Add(Item)
            Next

            ' The Fill list is added first so it is docked last and takes only the space left
            ' between the bottom and top labels.
            Me.Controls.Add(LstReports)
            Me.Controls.Add(LblDescription)
            Me.Controls.Add(LblInfo)
            ' When no report starts ticked, the wizard cannot go on until the user ticks at least
            ' one.
            CanProceed = SelectedCount() > 0
        End Sub

        ''' <summary>
        ''' Counts the IsSelected flags rather than the list's checked items; the ItemChecked
        ''' handler keeps the two in step.
        ''' </summary>
        Private Function SelectedCount() As Integer
            Dim Count As Integer = 0
            For Each R As BaseReport In Reports
                If R.IsSelected Then Count += 1
            Next
            Return Count
        End Function

        Private Sub LstReports_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles LstReports.ItemChecked
            ' An item with no Tag has no report to update, so the tick is ignored.
            If e.Item.Tag Is Nothing Then Exit Sub
            CType(e.Item.Tag, BaseReport).IsSelected = e.Item.Checked
            ' Unticking the last report turns CanProceed off again, for example from 1 selected to
            ' 0.
            CanProceed = SelectedCount() > 0
        End Sub

        Private Sub LstReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LstReports.SelectedIndexChanged
            ' Clearing the selection also raises this event with no item selected; the label then
            ' keeps the last description shown.
            If LstReports.SelectedItems.Count <> 1 Then Exit Sub
            Dim R As BaseReport = CType(LstReports.SelectedItems(0).Tag, BaseReport)
            LblDescription.Text = R.LongName & ": " & R.Description
            ' The note is appended after the description, so a report needing a gifting reads
            ' "Name: description (needs a gifting)".
            If R.RequiresGiftID Then LblDescription.Text &= " (needs a gifting)"
        End Sub
    End Class
End Namespace
