Imports TrustsDB
Imports SydaRa.Conversion

''' <summary>
''' The console's trust list: the results of the last search, bound by the TrustView binding for
''' its kind. Double-click or Enter opens a trust; the context menu (also dropped by the Actions
''' link) acts on the selected trust and its next task. The host does the work for each event.
''' </summary>
Public Class TrustQuickStartControl
    Inherits BaseControl

    Public Event TrustClicked(ByVal TrustID As Integer)
    Public Event RequestDocuments(ByVal TrustID As Integer)
    Public Event DeleteNotification(ByVal TrustID As Integer, ByVal CalendarID As Integer)
    Public Event PrintTrust(ByVal TrustID As Integer)
    Public Event RunDocumentWizard(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer)
    ''' <summary>Raised after the trust's next task was moved to another date here.</summary>
    Public Event TaskMoved(ByVal TrustID As Integer)
    Public Event ProcessCalendarItem(ByVal TrustID As Integer, ByVal CalendarID As Integer)

    Friend LblHeading As BaseLabel
    Friend LblStatus As BaseLabel
    Friend WithEvents LstTrusts As BaseListView
    Friend WithEvents CMTrust As ContextMenu
    Friend WithEvents MIOpen As MenuItem
    Friend WithEvents MIDocuments As MenuItem
    Friend WithEvents MIPrint As MenuItem
    Friend WithEvents MIGenerate As MenuItem
    Friend WithEvents MIProcess As MenuItem
    Friend WithEvents MIMove As MenuItem
    Friend WithEvents MIMove1Day As MenuItem
    Friend WithEvents MIMove1Week As MenuItem
    Friend WithEvents MIMove2Weeks As MenuItem
    Friend WithEvents MIMove1Month As MenuItem
    Friend WithEvents MIMoveDate As MenuItem
    Friend WithEvents MIDelete As MenuItem
    Friend WithEvents MIRefresh As MenuItem

    ''' <summary>The last search, which RefreshSearchResults and RefreshTrust run again.</summary>
    Private Binding As TrustView.BaseListViewBinding
    Private SearchType As SearchTrustAdvancedControl.TrustSearchType = SearchTrustAdvancedControl.TrustSearchType.AllTrusts
    Private SearchArgs() As String = New String() {}

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Name = "TrustQuickStartControl"
        ' Sized before the anchored children are added, so that they keep their designed margins.
        Me.Size = New Size(584, 520)
        LblHeading = New BaseLabel
        LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
        LblHeading.Underline = True
        LblHeading.SetBounds(8, 8, 360, 32)
        LblHeading.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        LblStatus = New BaseLabel
        LblStatus.SetBounds(8, 44, 568, 16)
        LblStatus.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        MIOpen = New MenuItem("&Open Trust")
        MIOpen.DefaultItem = True
        MIDocuments = New MenuItem("View &Documents")
        MIPrint = New MenuItem("&Print Trust Summary")
        MIGenerate = New MenuItem("&Generate Documentation for Next Task")
        MIProcess = New MenuItem("&Mark Next Task as Processed")
        MIMove1Day = New MenuItem("1 day")
        MIMove1Week = New MenuItem("1 week")
        MIMove2Weeks = New MenuItem("2 weeks")
        MIMove1Month = New MenuItem("1 month")
        MIMoveDate = New MenuItem("Select a date...")
        MIMove = New MenuItem("Mo&ve Next Task", New MenuItem() {MIMove1Day, MIMove1Week, MIMove2Weeks, MIMove1Month, MIMoveDate})
        MIDelete = New MenuItem("De&lete Next Task")
        MIRefresh = New MenuItem("&Refresh List")
        CMTrust = New ContextMenu(New MenuItem() {MIOpen, MIDocuments, MIPrint, New MenuItem("-"), _
            MIGenerate, MIProcess, MIMove, MIDelete, New MenuItem("-"), MIRefresh})

        LstTrusts = New BaseListView
        LstTrusts.View = View.Details
        LstTrusts.FullRowSelect = True
        LstTrusts.MultiSelect = False
        LstTrusts.HideSelection = False
        LstTrusts.ContextMenu = CMTrust
        LstTrusts.SetBounds(8, 64, 568, 448)
        LstTrusts.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        LstTrusts.TabIndex = 0

        Me.Controls.AddRange(New Control() {LstTrusts, LblHeading, LblStatus})
    End Sub

    ''' <summary>Fills the console's panel (its client area, inside the border) once placed in it.</summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
        If Parent IsNot Nothing Then Dock = DockStyle.Fill
    End Sub

#Region " Binding "

    ''' <summary>
    ''' Lists the trusts of one kind of search (see TrustSearchType for the Args each takes) and
    ''' remembers it for RefreshSearchResults and RefreshTrust.
    ''' </summary>
    Public Sub BindSearchResults(ByVal SearchType As SearchTrustAdvancedControl.TrustSearchType, ByVal Args() As Object)
        Dim NewBinding As TrustView.BaseListViewBinding
        Select Case SearchType
            Case SearchTrustAdvancedControl.TrustSearchType.UserSearch
                NewBinding = New TrustView.ListViewBindingUserSearch
            Case SearchTrustAdvancedControl.TrustSearchType.Wills
                NewBinding = New TrustView.ListViewBindingWills
            Case Else
                NewBinding = New TrustView.ListViewBindingAllTrusts
        End Select
        ' BindListView takes String(); the UserSearch binding reads its flag back with ToBoolean.
        Dim StrArgs() As String = New String() {}
        If Args IsNot Nothing Then
            ReDim StrArgs(Args.Length - 1)
            For i As Integer = 0 To Args.Length - 1
                StrArgs(i) = ToText(Args(i))
            Next
        End If
        Binding = NewBinding
        Me.SearchType = SearchType
        SearchArgs = StrArgs
        Bind(False)
    End Sub

    ''' <summary>Runs the last search again (all trusts if there was none), keeping the sort.</summary>
    Public Sub RefreshSearchResults()
        If Binding Is Nothing Then
            BindSearchResults(SearchTrustAdvancedControl.TrustSearchType.AllTrusts, Nothing)
        Else
            Bind(True)
        End If
    End Sub

    ''' <summary>
    ''' Adds, rebinds or removes one trust's row so that it matches the last search. Does nothing
    ''' before the first search.
    ''' </summary>
    Public Sub RefreshTrust(ByVal TrustID As Integer)
        If Binding Is Nothing Then Exit Sub
        Try
            Database.OpenConnection()
            Binding.UpdateTrust(Database, LstTrusts, TrustID, SearchArgs)
        Catch ex As Exception
            MessageBox.ShowMessage("The trust list could not be refreshed", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        ShowStatus()
    End Sub

    ''' <summary>
    ''' The list of all trusts keeps the data's order (most recently edited first) on a new
    ''' search; the others sort by trust name. A refresh keeps the user's current sort.
    ''' </summary>
    Private Sub Bind(ByVal IsRefresh As Boolean)
        Select Case SearchType
            Case SearchTrustAdvancedControl.TrustSearchType.UserSearch
                LblHeading.Text = "Search Results"
            Case SearchTrustAdvancedControl.TrustSearchType.Wills
                LblHeading.Text = "Wills and Key Dates"
            Case Else
                LblHeading.Text = "All Trusts"
        End Select
        If Not IsRefresh AndAlso SearchType = SearchTrustAdvancedControl.TrustSearchType.AllTrusts Then
            LstTrusts.ListViewItemSorter = Nothing
            IsRefresh = True
        End If
        Try
            Database.OpenConnection()
            ' BindListView reports its own errors while loading.
            Binding.BindListView(Database, SearchArgs, LstTrusts, IsRefresh, 0)
        Catch ex As Exception
            MessageBox.ShowMessage("The system could not load your Trusts", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        If LstTrusts.Items.Count > 0 Then
            LstTrusts.Items(0).Selected = True
            LstTrusts.Items(0).Focused = True
        End If
        ShowStatus()
    End Sub

    Private Sub ShowStatus()
        Dim N As Integer = LstTrusts.Items.Count
        If N = 0 AndAlso SearchType = SearchTrustAdvancedControl.TrustSearchType.UserSearch Then
            LblStatus.Text = "No trusts match your search."
        ElseIf N = 0 Then
            LblStatus.Text = "There are no trusts yet. Click 'Create a New Trust' to add one."
        ElseIf N = 1 Then
            LblStatus.Text = "1 trust. Double-click a trust to open it; right-click it for more."
        Else
            LblStatus.Text = N & " trusts. Double-click a trust to open it; right-click it for more."
        End If
    End Sub

#End Region

#Region " Selected trust "

    ''' <summary>The selected item's TrustInfo, or Nothing.</summary>
    Private Function SelectedTrust() As TrustDB.TrustInfo
        If LstTrusts.SelectedItems.Count <> 1 Then Return Nothing
        Return TryCast(LstTrusts.SelectedItems(0).Tag, TrustDB.TrustInfo)
    End Function

    ''' <summary>The selected trust's next task, or Nothing when it has none in this list.</summary>
    Private Function SelectedTask() As TrustDB.TrustInfo
        Dim Trust As TrustDB.TrustInfo = SelectedTrust()
        If Trust Is Nothing OrElse Trust.CalendarID <= 0 Then Return Nothing
        Return Trust
    End Function

    Private Sub LstTrusts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstTrusts.DoubleClick, MIOpen.Click
        Dim Trust As TrustDB.TrustInfo = SelectedTrust()
        If Trust IsNot Nothing Then RaiseEvent TrustClicked(Trust.TrustID)
    End Sub

    ''' <summary>Mono does not always focus the list on a click, and Enter then goes elsewhere.</summary>
    Private Sub LstTrusts_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LstTrusts.MouseDown
        If Not LstTrusts.Focused Then LstTrusts.Focus()
    End Sub

    Private Sub LstTrusts_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LstTrusts.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            LstTrusts_DoubleClick(sender, e)
        ElseIf e.KeyCode = Keys.F5 Then
            RefreshSearchResults()
        End If
    End Sub


    ''' <summary>Trust items need a selected trust; task items need its next task.</summary>
    Private Sub CMTrust_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTrust.Popup
        Dim HasTrust As Boolean = SelectedTrust() IsNot Nothing
        Dim HasTask As Boolean = SelectedTask() IsNot Nothing
        MIOpen.Enabled = HasTrust
        MIDocuments.Enabled = HasTrust
        MIPrint.Enabled = HasTrust
        MIGenerate.Enabled = HasTask
        MIProcess.Enabled = HasTask
        MIMove.Enabled = HasTask
        MIDelete.Enabled = HasTask
    End Sub

    Private Sub MIDocuments_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIDocuments.Click
        Dim Trust As TrustDB.TrustInfo = SelectedTrust()
        If Trust IsNot Nothing Then RaiseEvent RequestDocuments(Trust.TrustID)
    End Sub

    Private Sub MIPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIPrint.Click
        Dim Trust As TrustDB.TrustInfo = SelectedTrust()
        If Trust IsNot Nothing Then RaiseEvent PrintTrust(Trust.TrustID)
    End Sub

    Private Sub MIRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIRefresh.Click
        RefreshSearchResults()
    End Sub

#End Region

#Region " Next task "

    ''' <summary>The calendar row of a task, or Nothing (after a message) if it is gone.</summary>
    Private Function GetTask(ByVal CalendarID As Integer) As DataRow
        Try
            Database.OpenConnection()
            Dim DT As DataTable = CalendarDB.GetItem(Database, CalendarID)
            If DT.Rows.Count > 0 Then Return DT.Rows(0)
            MessageBox.ShowMessage("This task is no longer in the system", MessageBox.Buttons.Yes, Nothing)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not load the task", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        Return Nothing
    End Function

    Private Sub MIGenerate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIGenerate.Click
        Dim Task As TrustDB.TrustInfo = SelectedTask()
        If Task Is Nothing Then Exit Sub
        Dim Row As DataRow = GetTask(Task.CalendarID)
        If Row Is Nothing Then RefreshTrust(Task.TrustID) : Exit Sub
        RaiseEvent RunDocumentWizard(Task.TrustID, ToText(Row("AlertItemRef")), Task.CalendarID)
    End Sub

    Private Sub MIProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIProcess.Click
        Dim Task As TrustDB.TrustInfo = SelectedTask()
        If Task Is Nothing Then Exit Sub
        RaiseEvent ProcessCalendarItem(Task.TrustID, Task.CalendarID)
        RefreshTrust(Task.TrustID)
    End Sub

    Private Sub MIDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIDelete.Click
        Dim Task As TrustDB.TrustInfo = SelectedTask()
        If Task Is Nothing Then Exit Sub
        If MessageBox.ShowMessage("Delete the next task of " & LstTrusts.SelectedItems(0).Text & "?", MessageBox.Buttons.YesNo, Nothing) <> MessageBox.MsgResult.Yes Then Exit Sub
        RaiseEvent DeleteNotification(Task.TrustID, Task.CalendarID)
        RefreshTrust(Task.TrustID)
    End Sub

    ''' <summary>
    ''' A fixed step counts from the task's date, or from now if that is already past, and keeps
    ''' the time of day; a selected date keeps the task's time of day too.
    ''' </summary>
    Private Sub MIMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIMove1Day.Click, MIMove1Week.Click, MIMove2Weeks.Click, MIMove1Month.Click, MIMoveDate.Click
        Dim Task As TrustDB.TrustInfo = SelectedTask()
        If Task Is Nothing Then Exit Sub
        Dim Row As DataRow = GetTask(Task.CalendarID)
        If Row Is Nothing Then RefreshTrust(Task.TrustID) : Exit Sub
        Dim OldDate As Date = ToDate(Row("WhenOccurs"))
        Dim FromDate As Date = OldDate
        If FromDate < Date.Now Then FromDate = Date.Today.Add(OldDate.TimeOfDay)
        Dim NewDate As Date
        If sender Is MIMove1Day Then
            NewDate = FromDate.AddDays(1)
        ElseIf sender Is MIMove1Week Then
            NewDate = FromDate.AddDays(7)
        ElseIf sender Is MIMove2Weeks Then
            NewDate = FromDate.AddDays(14)
        ElseIf sender Is MIMove1Month Then
            NewDate = FromDate.AddMonths(1)
        Else
            NewDate = MessageBox.ShowDate("Please select the date to move this task to", FromDate)
            ' ShowDate gives Nothing when cancelled.
            If NewDate = Nothing Then Exit Sub
            NewDate = NewDate.Date.Add(OldDate.TimeOfDay)
        End If
        Try
            Database.OpenConnection()
            CalendarDB.UpdateItem(Database, Task.CalendarID, NewDate)
        Catch ex As Exception
            MessageBox.ShowMessage("The task could not be moved", MessageBox.Buttons.Yes, ex)
            Exit Sub
        Finally
            Database.CloseConnection()
        End Try
        RefreshTrust(Task.TrustID)
        RaiseEvent TaskMoved(Task.TrustID)
    End Sub

#End Region

End Class
