Imports TrustsDB
Imports SydaRa.Conversion

Namespace TrustUI
    ''' <summary>
    ''' Finds a trust by its name or its clients' names. Enter or Search lists the matches;
    ''' double-click or Enter on one raises EditTrust with its TrustID, and the "New trust" link
    ''' (shown while AllowNew) raises EditTrust(0).
    ''' </summary>
    Public Class SearchTrustControl
        Inherits BaseControl

        ''' <summary>
        ''' TrustID is 0 for the "New trust" link and the chosen row's TrustID when a listed trust
        ''' is opened.
        ''' </summary>
        Public Event EditTrust(ByVal TrustID As Integer)

        Public LblHeading As BaseLabel
        ''' <summary>The search text: the start of a trust's name or of a client's name.</summary>
        Public WithEvents TxtTrustee As BaseTextBox
        Friend LblSearch As BaseLabel
        Friend LblHint As BaseLabel
        Friend WithEvents BtnSearch As BaseLinkLabel
        Friend WithEvents BtnNew As BaseLinkLabel
        Friend WithEvents LstTrusts As BaseListView

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.Name = "SearchTrustControl"
            ' Sized before the anchored children are added, so that they keep their designed margins.
            Me.Size = New Size(264, 421)
            LblHeading = New BaseLabel
            LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
            LblHeading.Underline = True
            LblHeading.Text = "Find a Trust"
            LblHeading.SetBounds(8, 8, 248, 32)
            LblSearch = New BaseLabel
            LblSearch.Text = "Trust or client name"
            LblSearch.SetBounds(8, 48, 248, 16)
            TxtTrustee = New BaseTextBox
            TxtTrustee.SetBounds(8, 66, 192, 20)
            TxtTrustee.TabIndex = 0
            BtnSearch = New BaseLinkLabel
            BtnSearch.Text = "Search"
            BtnSearch.TextAlign = ContentAlignment.MiddleRight
            BtnSearch.SetBounds(204, 66, 52, 20)
            BtnSearch.TabIndex = 1
            LstTrusts = New BaseListView
            LstTrusts.View = View.Details
            LstTrusts.FullRowSelect = True
            LstTrusts.MultiSelect = False
            LstTrusts.HideSelection = False
            LstTrusts.SetBounds(8, 94, 248, 274)
            LstTrusts.TabIndex = 2
            LstTrusts.Columns.Add("Trust", 120, HorizontalAlignment.Left)
            LstTrusts.Columns.Add("Client(s)", 120, HorizontalAlignment.Left)
            LblHint = New BaseLabel
            LblHint.Text = "Double-click a trust to select it."
            LblHint.SetBounds(8, 372, 248, 16)
            BtnNew = New BaseLinkLabel
            BtnNew.Text = "New trust"
            BtnNew.SetBounds(8, 392, 120, 20)
            BtnNew.TabIndex = 3

            For Each C As Control In New Control() {LblHeading, LblSearch, TxtTrustee}
                C.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            Next
            BtnSearch.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            LstTrusts.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            LblHint.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            BtnNew.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            Me.Controls.AddRange(New Control() {LblHeading, LblSearch, TxtTrustee, BtnSearch, LstTrusts, LblHint, BtnNew})
        End Sub

        ''' <summary>
        ''' Starts True, so the link shows until a caller hides it.
        ''' </summary>
        Private _AllowNew As Boolean = True
        ''' <summary>Shows the "New trust" link, which raises EditTrust(0).</summary>
        Public Property AllowNew() As Boolean
            Get
                Return _AllowNew
            End Get
            Set(ByVal Value As Boolean)
                _AllowNew = Value
                ' Only the link's visibility changes; BtnNew_LinkClicked itself does not check
                ' AllowNew.
                BtnNew.Visible = Value
            End Set
        End Property

        ''' <summary>
        ''' Lists the trusts (not deleted) whose name starts with the text, then those of clients
        ''' whose first or last name starts with it. An empty text lists every trust.
        ''' </summary>
        Public Sub SearchTrusts()
            ' Trimmed, so a text of only spaces counts as empty and lists every trust.
            Dim Text As String = TxtTrustee.Text.Trim()
            ' Listed holds the TrustIDs added so far and is shared by both AddTrusts calls, so a
            ' trust matched by its name and again by a client shows once.
            Dim Listed As New ArrayList
            ' EndUpdate sits in Finally, so the list repaints again even when a query throws.
            LstTrusts.BeginUpdate()
            ' Cleared first, so a failed search leaves an empty list rather than old results.
            LstTrusts.Items.Clear()
            Try
                Database.OpenConnection()
                AddTrusts(TrustDB.SearchTrusts(Database, False, Text), Listed)
                If Text <> "" Then
                    ' An empty string means no client matched, and the second query is skipped.
                    Dim ClientIDs As String = PersonDB.SearchPersonStr(Database, Text, False)
                    If ClientIDs <> "" Then AddTrusts(TrustDB.SearchTrusts(Database, False, "", ClientIDs), Listed)
                End If
            Catch ex As Exception
                MessageBox.ShowMessage("The system could not search your Trusts", MessageBox.Buttons.Yes, ex)
            Finally
                ' Runs after both queries or after the error message, so the connection is closed
                ' in either case.
                Database.CloseConnection()
                LstTrusts.EndUpdate()
            End Try
            ' Sorting runs once, after both result sets are in the list.
            LstTrusts.Sort(0)
            If LstTrusts.Items.Count > 0 Then
                ' Selecting and focusing the first row lets Enter in the list, or Down from the
                ' text box then Enter, open it at once.
                LstTrusts.Items(0).Selected = True
                LstTrusts.Items(0).Focused = True
                LblHint.Text = "Double-click a trust to select it."
            Else
                LblHint.Text = "No trusts match your search."
            End If
        End Sub

        ''' <summary>Adds the rows of DT's view whose trust is not listed yet.</summary>
        Private Sub AddTrusts(ByVal DT As DataTable, ByVal Listed As ArrayList)
            ' Reads the table's DefaultView, so any filter or sort set on that view applies.
            For Each DR As DataRowView In DT.DefaultView
                Dim Trust As New TrustDB.TrustInfo
                Trust.TrustID = ToInteger(DR("TrustID"))
                ' The IDs are boxed Integers, which Contains compares by value; a trust already
                ' listed is skipped.
                If Listed.Contains(Trust.TrustID) Then Continue For
                Listed.Add(Trust.TrustID)
                Trust.TrustName = ToText(DR("Name"))
                Trust.Client1FirstName = ToText(DR("FirstName1"))
                Trust.Client1LastName = ToText(DR("LastName1"))
                Trust.Client2FirstName = ToText(DR("FirstName2"))
                Trust.Client2LastName = ToText(DR("LastName2"))
                Dim LI As New ListViewItem(Trust.TrustName)
                LI.SubItems.Add(Trust.ClientDescription)
                ' OpenSelected casts this Tag back to TrustInfo to get the TrustID it raises.
                LI.Tag = Trust
                LstTrusts.Items.Add(LI)
            Next
        End Sub

        Private Sub OpenSelected()
            ' With no row selected nothing is raised.
            If LstTrusts.SelectedItems.Count <> 1 Then Exit Sub
            RaiseEvent EditTrust(CType(LstTrusts.SelectedItems(0).Tag, TrustDB.TrustInfo).TrustID)
        End Sub

        Private Sub LstTrusts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstTrusts.DoubleClick
            OpenSelected()
        End Sub

        Private Sub LstTrusts_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LstTrusts.KeyDown
            If e.KeyCode = Keys.Enter Then
                ' Handled stops the list from treating Enter as a normal key.
                e.Handled = True
                OpenSelected()
            End If
        End Sub

        ''' <summary>Enter searches; Down moves into the list.</summary>
        Private Sub TxtTrustee_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtTrustee.KeyDown
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                ' SuppressKeyPress also keeps the Enter from reaching the text box as a key press.
                e.SuppressKeyPress = True
                SearchTrusts()
            ElseIf e.KeyCode = Keys.Down AndAlso LstTrusts.Items.Count > 0 Then
                e.Handled = True
                LstTrusts.Focus()
            End If
        End Sub

        Private Sub BtnSearch_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles BtnSearch.LinkClicked
            SearchTrusts()
        End Sub

        Private Sub BtnNew_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles BtnNew.LinkClicked
            ' 0 is the TrustID that marks a new trust to the EditTrust handler.
            RaiseEvent EditTrust(0)
        End Sub

    End Class
End Namespace
