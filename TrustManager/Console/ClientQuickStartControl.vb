''' <summary>
''' The console's client list. BindSearchResults fills it through the ClientView binding for the
''' search type; each item's Tag is the client's PersonID. Double-click (or Enter) opens the
''' client, and the right-click menu opens the client, creates a trust for them or opens one of
''' their trusts.
''' </summary>
Public Class ClientQuickStartControl
    Inherits BaseControl

    ''' <summary>TrustID 0 asks for a new trust with ClientID as its first client.</summary>
    Public Event EditTrust(ByVal TrustID As Integer, ByVal ClientID As Integer)
    Public Event EditPerson(ByVal PersonID As Integer)

    Private WithEvents LblHeading As BaseLabel
    Private WithEvents LblStatus As BaseLabel
    Private WithEvents LVClients As BaseListView
    Private WithEvents CMClient As ContextMenu

    ' The list on show, kept so RefreshClient can fetch the same data set again.
    Private Binding As ClientView.BaseListViewBinding
    Private CurrentSearchType As SearchClientControl.ClientSearchType
    Private CurrentArgs() As Object
    Private CurrentTitle As String = ""
    ''' <summary>The client whose menu is open.</summary>
    Private MenuPersonID As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        LblHeading = New BaseLabel
        LblStatus = New BaseLabel
        LVClients = New BaseListView
        CMClient = New ContextMenu
        Me.SuspendLayout()

        LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
        LblHeading.Underline = True
        LblHeading.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        LblHeading.Location = New Point(8, 8)
        LblHeading.Size = New Size(360, 32)

        LblStatus.LabelStyle = Skin.LabelStyle.Styles.INFO
        LblStatus.BorderStyle = BorderStyle.None
        LblStatus.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        LblStatus.Location = New Point(8, 44)
        LblStatus.Size = New Size(560, 16)

        LVClients.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        LVClients.Location = New Point(8, 66)
        LVClients.Size = New Size(560, 440)
        LVClients.View = View.Details
        LVClients.FullRowSelect = True
        LVClients.MultiSelect = False
        LVClients.HideSelection = False
        LVClients.ContextMenu = CMClient

        Me.Controls.AddRange(New Control() {LblHeading, LblStatus, LVClients})
        Me.Size = New Size(576, 516)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The list starts with all clients, as ConsoleForm2 asks for no search when it makes this
    ''' control.
    ''' </summary>
    Private Sub ClientQuickStartControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Binding Is Nothing Then
            Try
                BindSearchResults(SearchClientControl.ClientSearchType.AllClients, New Object() {})
            Catch ex As Exception
                MessageBox.ShowMessage("Your clients could not be displayed", MessageBox.Buttons.Yes, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lists the clients for SearchType, passing Args to the binding's GetData (see
    ''' SearchClientControl.ClientSearchType). Showing the same list again keeps the user's sort.
    ''' </summary>
    Public Sub BindSearchResults(ByVal SearchType As SearchClientControl.ClientSearchType, ByVal Args() As Object)
        Dim IsRefresh As Boolean = Not (Binding Is Nothing) AndAlso SearchType = CurrentSearchType
        Select Case SearchType
            Case SearchClientControl.ClientSearchType.ClientsWithNoTrust
                Binding = New ClientView.ListViewBindingClientsWithNoTrust
                CurrentTitle = "Clients with no trust"
            Case SearchClientControl.ClientSearchType.UserSearch
                Binding = New ClientView.ListViewBindingUserSearch
                CurrentTitle = "Clients matching """ & SydaRa.Conversion.ToText(Args(0)) & """"
            Case Else
                Binding = New ClientView.ListViewBindingAllClients
                CurrentTitle = "All clients"
        End Select
        CurrentSearchType = SearchType
        CurrentArgs = Args

        Try
            Database.OpenConnection()
            Binding.BindListView(Database, Args, LVClients, IsRefresh, 0)
        Finally
            Database.CloseConnection()
        End Try
        ShowCount()
    End Sub

    ''' <summary>
    ''' Brings one client's row in line with the database: rebound if still in the list on show,
    ''' added if it now belongs there, removed if not.
    ''' </summary>
    Public Sub RefreshClient(ByVal PersonID As Integer)
        If Binding Is Nothing OrElse PersonID <= 0 Then Exit Sub
        Try
            Database.OpenConnection()
            Binding.UpdateClient(Database, LVClients, PersonID, CurrentArgs)
        Finally
            Database.CloseConnection()
        End Try
        ShowCount()
    End Sub

    ''' <summary>Shows the count in the heading, and under it a hint or why the list is empty.</summary>
    Private Sub ShowCount()
        LblHeading.Text = CurrentTitle & " (" & LVClients.Items.Count & ")"
        If LVClients.Items.Count > 0 Then
            LblStatus.Text = "Double-click a client to open it. Right-click it to create a trust or open one of its trusts."
        ElseIf CurrentSearchType = SearchClientControl.ClientSearchType.UserSearch Then
            LblStatus.Text = "No client's first or last name starts with the text searched for."
        ElseIf CurrentSearchType = SearchClientControl.ClientSearchType.ClientsWithNoTrust Then
            LblStatus.Text = "Every client is a client of a trust."
        Else
            LblStatus.Text = "There are no clients yet. Click 'Create a new client or trustee' to add one."
        End If
    End Sub

    ''' <summary>The selected client's PersonID, or 0.</summary>
    Private Function SelectedPersonID() As Integer
        If LVClients.SelectedItems.Count = 0 Then Return 0
        Return SydaRa.Conversion.ToInteger(LVClients.SelectedItems(0).Tag)
    End Function

    Private Sub LVClients_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVClients.DoubleClick
        If SelectedPersonID() > 0 Then RaiseEvent EditPerson(SelectedPersonID())
    End Sub

    Private Sub LVClients_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVClients.KeyDown
        If e.KeyCode = Keys.Enter AndAlso SelectedPersonID() > 0 Then
            e.Handled = True
            RaiseEvent EditPerson(SelectedPersonID())
        End If
    End Sub

    ''' <summary>A right-click selects the row under the mouse, so the menu acts on that client.</summary>
    Private Sub LVClients_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVClients.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim LI As ListViewItem = LVClients.GetItemAt(e.X, e.Y)
            If Not (LI Is Nothing) Then LI.Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilt at each opening for the selected client: open, create a trust, then one item per
    ''' trust the client is a client or trustee of (PersonDB.GetPersonTrusts).
    ''' </summary>
    Private Sub CMClient_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMClient.Popup
        CMClient.MenuItems.Clear()
        Dim PersonID As Integer = SelectedPersonID()
        MenuPersonID = PersonID
        If PersonID <= 0 Then
            CMClient.MenuItems.Add("Select a client first").Enabled = False
            Exit Sub
        End If

        CMClient.MenuItems.Add(New MenuItem("Open client...", AddressOf MIOpenClient_Click))
        CMClient.MenuItems.Add(New MenuItem("Create a new trust for this client...", AddressOf MICreateTrust_Click))
        CMClient.MenuItems.Add(New MenuItem("-"))

        Dim DT As DataTable = Nothing
        Try
            Database.OpenConnection()
            DT = TrustsDB.PersonDB.GetPersonTrusts(Database, PersonID)
        Catch ex As Exception
            MessageBox.ShowMessage("The trusts for this client could not be loaded", MessageBox.Buttons.Yes, ex)
            Exit Sub
        Finally
            Database.CloseConnection()
        End Try

        ' One item per trust; a person who is both client and trustee of a trust gets both roles
        ' on its item, as on the client form.
        Dim DV As New DataView(DT)
        DV.Sort = "TrustID, Relationship"
        Dim Items As New Hashtable
        For Each DRV As DataRowView In DV
            Dim TrustID As Integer = SydaRa.Conversion.ToInteger(DRV("TrustID"))
            Dim Role As String = SydaRa.Conversion.ToText(DRV("Relationship"))
            If Items.Contains(TrustID) Then
                Dim MI As MenuItem = CType(Items(TrustID), MenuItem)
                MI.Text = MI.Text.TrimEnd(")"c) & ", " & Role & ")"
            Else
                Dim Name As String = TrustsDB.TrustDB.ParseTrustName(DRV.Row, "Name").Replace("&", "&&")
                Dim MI As New MenuItem("Open trust " & Name & " (" & Role & ")", AddressOf MIOpenTrust_Click)
                ' The item's trust, which its click opens.
                MI.Tag = TrustID
                Items.Add(TrustID, MI)
                CMClient.MenuItems.Add(MI)
            End If
        Next
        If Items.Count = 0 Then
            CMClient.MenuItems.Add("This client has no trusts").Enabled = False
        End If
    End Sub

    Private Sub MIOpenClient_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent EditPerson(MenuPersonID)
    End Sub

    Private Sub MICreateTrust_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent EditTrust(0, MenuPersonID)
    End Sub

    Private Sub MIOpenTrust_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent EditTrust(SydaRa.Conversion.ToInteger(CType(sender, MenuItem).Tag), MenuPersonID)
    End Sub

    ''' <summary>Fills the console's panel (its client area, inside the border) once placed in it.</summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
        If Parent IsNot Nothing Then Dock = DockStyle.Fill
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (CMClient Is Nothing) Then CMClient.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
