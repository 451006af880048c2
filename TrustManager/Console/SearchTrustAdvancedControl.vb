''' <summary>
''' The console's trust search panel. It raises DisplayTrusts with the kind of list and the
''' arguments that the matching TrustView binding's GetData reads; the trust list shows it.
''' </summary>
Public Class SearchTrustAdvancedControl
    Inherits BaseControl

    ''' <summary>
    ''' One value for each TrustView binding. Args: AllTrusts and Wills take none (Nothing);
    ''' UserSearch takes {TrustNumber As String, ClientName As String, Exactly As Boolean}.
    ''' </summary>
    Public Enum TrustSearchType
        ''' <summary>Every trust, most recently edited first (ListViewBindingAllTrusts).</summary>
        AllTrusts
        ''' <summary>Trusts by trust number and/or client name (ListViewBindingUserSearch).</summary>
        UserSearch
        ''' <summary>Every trust with its wishes, EPA and will dates (ListViewBindingWills).</summary>
        Wills
    End Enum

    Public Event EditTrust(ByVal TrustID As Integer)
    Public Event DisplayTrusts(ByVal SearchType As TrustSearchType, ByVal Args() As Object)

    Friend LblHeading As BaseLabel
    Friend GrpSearch As System.Windows.Forms.GroupBox
    Friend LblSearch As BaseLabel
    Friend WithEvents TxtSearch As BaseTextBox
    Friend WithEvents BtnSearch As BaseLinkLabel
    Friend LblQuickLinks As BaseLabel
    Friend WithEvents BtnAllTrusts As BaseLinkLabel
    Friend WithEvents BtnWills As BaseLinkLabel
    ''' <summary>Opens a new trust. ConsoleForm2 points its first-trust hint at it.</summary>
    Public WithEvents BtnNewTrust As BaseLinkLabel
    Private components As System.ComponentModel.IContainer
    Private ToolTip1 As System.Windows.Forms.ToolTip

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Name = "SearchTrustAdvancedControl"
        ' Sized before the anchored children are added, so that they keep their designed margins.
        Me.Size = New Size(224, 400)
        components = New System.ComponentModel.Container
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        LblHeading = NewLabel("Trusts", Skin.LabelStyle.Styles.H1, 8, 8, 208, 32)
        LblHeading.Underline = True

        GrpSearch = New System.Windows.Forms.GroupBox
        GrpSearch.Text = "Find a Trust"
        GrpSearch.SetBounds(8, 48, 208, 100)
        LblSearch = NewLabel("Client name or trust number", Skin.LabelStyle.Styles.BODY, 8, 20, 192, 16)
        TxtSearch = New BaseTextBox
        TxtSearch.SetBounds(8, 40, 192, 20)
        TxtSearch.TabIndex = 0
        BtnSearch = NewLink("Search", 100, 68, 100, "List the trusts of clients with this name, or the trust with this number")
        BtnSearch.TextAlign = ContentAlignment.TopRight
        GrpSearch.Controls.AddRange(New Control() {LblSearch, TxtSearch, BtnSearch})
        GrpSearch.TabIndex = 0

        LblQuickLinks = NewLabel("Quick Links", Skin.LabelStyle.Styles.H3, 8, 160, 208, 23)
        LblQuickLinks.Underline = True
        BtnAllTrusts = NewLink("View All Trusts", 8, 188, 200, "List every trust, the most recently edited first, with its totals and next task")
        BtnWills = NewLink("View Wills and Key Dates", 8, 212, 200, "List every trust with its memorandum of wishes, EPA and will dates")
        BtnNewTrust = NewLink("Create a New Trust", 8, 236, 200, "Open a new, blank trust")
        BtnAllTrusts.TabIndex = 1 : BtnWills.TabIndex = 2 : BtnNewTrust.TabIndex = 3

        For Each C As Control In New Control() {LblHeading, GrpSearch, LblQuickLinks}
            C.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Next
        TxtSearch.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        BtnSearch.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.Controls.AddRange(New Control() {LblHeading, GrpSearch, LblQuickLinks, BtnAllTrusts, BtnWills, BtnNewTrust})
    End Sub

    Private Function NewLabel(ByVal Text As String, ByVal Style As Skin.LabelStyle.Styles, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer) As BaseLabel
        Dim L As New BaseLabel
        L.LabelStyle = Style
        L.Text = Text
        L.SetBounds(X, Y, W, H)
        Return L
    End Function

    Private Function NewLink(ByVal Text As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal Tip As String) As BaseLinkLabel
        Dim L As New BaseLinkLabel
        L.Text = Text
        L.SetBounds(X, Y, W, 20)
        L.TabStop = True
        ToolTip1.SetToolTip(L, Tip)
        Return L
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Digits (with or without a leading #) search by trust number; other text by client name.
    ''' An empty box lists all trusts.
    ''' </summary>
    Private Sub Search()
        Dim Text As String = TxtSearch.Text.Trim()
        Dim Number As String = Text.TrimStart("#"c).Trim()
        If Text = "" Then
            RaiseEvent DisplayTrusts(TrustSearchType.AllTrusts, Nothing)
        ElseIf Number <> "" AndAlso Number.Length < 10 AndAlso Number.Trim("0123456789".ToCharArray()) = "" Then
            RaiseEvent DisplayTrusts(TrustSearchType.UserSearch, New Object() {Number, "", False})
        Else
            RaiseEvent DisplayTrusts(TrustSearchType.UserSearch, New Object() {"", Text, False})
        End If
    End Sub

    Private Sub BtnSearch_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles BtnSearch.LinkClicked
        Search()
    End Sub

    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            Search()
        End If
    End Sub

    Private Sub BtnAllTrusts_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles BtnAllTrusts.LinkClicked
        RaiseEvent DisplayTrusts(TrustSearchType.AllTrusts, Nothing)
    End Sub

    Private Sub BtnWills_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles BtnWills.LinkClicked
        RaiseEvent DisplayTrusts(TrustSearchType.Wills, Nothing)
    End Sub

    Private Sub BtnNewTrust_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles BtnNewTrust.LinkClicked
        SydaRa.Forms.Highlight.DisposeSharedComponents()
        RaiseEvent EditTrust(0)
    End Sub

    ''' <summary>Fills the console's panel (its client area, inside the border) once placed in it.</summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
        If Parent IsNot Nothing Then Dock = DockStyle.Fill
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        TxtSearch.Focus()
    End Sub

End Class
