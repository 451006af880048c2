''' <summary>
''' The console's client search panel: a name search, links for the other client lists and a link
''' that creates a client. It only raises events; ConsoleForm2 passes DisplayClients on to
''' ClientQuickStartControl.BindSearchResults.
''' </summary>
Public Class SearchClientControl
    Inherits BaseControl

    ''' <summary>
    ''' The client lists, one per ClientView binding. The Args each one reads:
    ''' AllClients and ClientsWithNoTrust read none; UserSearch reads Args(0), the name text,
    ''' and Args(1), the search-addresses flag (always False here).
    ''' </summary>
    Public Enum ClientSearchType
        AllClients
        ClientsWithNoTrust
        UserSearch
    End Enum

    ''' <summary>Raised with 0 by the new client link.</summary>
    Public Event EditPerson(ByVal PersonID As Integer)
    Public Event DisplayClients(ByVal SearchType As ClientSearchType, ByVal Args() As Object)

    Private WithEvents LblHeading As BaseLabel
    Private WithEvents LblSearch As BaseLabel
    Private WithEvents TxtSearch As BaseTextBox
    Private WithEvents BtnSearch As BaseButton
    ''' <summary>ConsoleForm2 points its first-client hint at this link.</summary>
    Public WithEvents BtnNewClient As BaseLinkLabel
    Private WithEvents LblLinks As BaseLabel
    Private WithEvents BtnAllClients As BaseLinkLabel
    Private WithEvents BtnNoTrust As BaseLinkLabel

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Lays the panel out for the console's left pane, 228 pixels wide inside its border.
    ''' </summary>
    Private Sub InitializeComponent()
        LblHeading = New BaseLabel
        LblSearch = New BaseLabel
        TxtSearch = New BaseTextBox
        BtnSearch = New BaseButton
        BtnNewClient = New BaseLinkLabel
        LblLinks = New BaseLabel
        BtnAllClients = New BaseLinkLabel
        BtnNoTrust = New BaseLinkLabel
        Me.SuspendLayout()

        Dim TopLeftRight As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
        LblHeading.Underline = True
        LblHeading.Anchor = TopLeftRight
        LblHeading.Location = New Point(8, 8)
        LblHeading.Size = New Size(208, 32)
        LblHeading.Text = "Clients"

        LblSearch.Location = New Point(8, 48)
        LblSearch.Size = New Size(208, 18)
        LblSearch.Text = "Search by name"

        TxtSearch.Anchor = TopLeftRight
        TxtSearch.Location = New Point(8, 68)
        TxtSearch.Size = New Size(144, 20)
        TxtSearch.TabIndex = 0

        BtnSearch.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BtnSearch.Location = New Point(156, 66)
        BtnSearch.Size = New Size(60, 24)
        BtnSearch.TabIndex = 1
        BtnSearch.Text = "Search"

        BtnNewClient.Location = New Point(8, 104)
        BtnNewClient.Size = New Size(208, 20)
        BtnNewClient.TabIndex = 2
        BtnNewClient.Text = "Create a new client or trustee"

        LblLinks.LabelStyle = Skin.LabelStyle.Styles.H3
        LblLinks.Underline = True
        LblLinks.Anchor = TopLeftRight
        LblLinks.Location = New Point(8, 140)
        LblLinks.Size = New Size(208, 23)
        LblLinks.Text = "Quick Links"

        BtnAllClients.Location = New Point(8, 170)
        BtnAllClients.Size = New Size(208, 20)
        BtnAllClients.TabIndex = 3
        BtnAllClients.Text = "All clients"

        BtnNoTrust.Location = New Point(8, 194)
        BtnNoTrust.Size = New Size(208, 20)
        BtnNoTrust.TabIndex = 4
        BtnNoTrust.Text = "Clients with no trust"

        Me.Controls.AddRange(New Control() {LblHeading, LblSearch, TxtSearch, BtnSearch, BtnNewClient, LblLinks, BtnAllClients, BtnNoTrust})
        Me.Size = New Size(228, 516)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' An empty box points the user at it rather than listing everyone; the All clients link does
    ''' that.
    ''' </summary>
    Private Sub Search()
        Dim SearchText As String = Trim(TxtSearch.Text)
        If SearchText = "" Then
            SydaRa.Forms.Highlight.ShowHighlight(Me, TxtSearch, SydaRa.Forms.Highlight.HighlightAlign.BelowLeft, "Please enter the name of the client you are looking for", True)
            TxtSearch.Focus()
            Exit Sub
        End If
        ' Closes the prompt above if it is still showing.
        SydaRa.Forms.Highlight.DisposeSharedComponents()
        RaiseEvent DisplayClients(ClientSearchType.UserSearch, New Object() {SearchText, False})
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Search()
    End Sub

    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Handled here, so the box does not beep at the key.
            e.Handled = True
            e.SuppressKeyPress = True
            Search()
        End If
    End Sub

    Private Sub BtnNewClient_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnNewClient.LinkClicked
        RaiseEvent EditPerson(0)
    End Sub

    Private Sub BtnAllClients_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnAllClients.LinkClicked
        RaiseEvent DisplayClients(ClientSearchType.AllClients, New Object() {})
    End Sub

    Private Sub BtnNoTrust_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnNoTrust.LinkClicked
        RaiseEvent DisplayClients(ClientSearchType.ClientsWithNoTrust, New Object() {})
    End Sub

    ''' <summary>Fills the console's panel (its client area, inside the border) once placed in it.</summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
        If Parent IsNot Nothing Then Dock = DockStyle.Fill
    End Sub

    ''' <summary>ConsoleForm2 focuses the panel when it shows it; the search box takes it.</summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        TxtSearch.Focus()
    End Sub

End Class
