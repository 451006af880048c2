Imports TrustsDB
Imports System.Globalization

''' <summary>
''' The console's calendar of tasks. LoadDates lays out one CalendarItemControl per day of a range,
''' a week to a row, and lists in each day the tasks still to do as Notification TreeItems whose
''' Tag is the CalendarID. A task is dragged by its icon to another day; clicking it opens it, and
''' its menu also generates documentation for it.
''' </summary>
Public Class CalendarControl

    Public Event RunDocumentWizard(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer)

    Private Delegate Sub MoveTaskDelegate(ByVal CalendarID As Integer, ByVal Day As Date)
    Private Delegate Sub RefreshDayDelegate(ByVal Day As Date, ByVal Focus As Boolean)
    Private Delegate Sub RefreshTasksDelegate(ByVal TrustID As Integer, ByVal Days() As Date)

    ''' <summary>
    ''' The Text of a day with no tasks. A day with tasks has their lines as its Text, which also
    ''' shades it darker.
    ''' </summary>
    Public Const DEFAULT_TEXT As String = ""

    Private Const EDGE As Integer = 8
    Private Const HEADER_HEIGHT As Integer = 52
    Private Const DATE_HEIGHT As Integer = 18
    Private Const MIN_DAY_WIDTH As Integer = 80
    Private Const MIN_DAY_HEIGHT As Integer = 64
    Private Const DAY_SPACING As Integer = 2
    Private Const TASK_HEIGHT As Integer = 30
    Private Const ICON_WIDTH As Integer = 18

    ''' <summary>The range shown, both days included.</summary>
    Private FirstDate As Date
    Private LastDate As Date
    Private IsLoaded As Boolean = False
    ''' <summary>The day controls by date, and the tree inside each that lists the day's tasks.</summary>
    Private DayCells As New Hashtable
    Private DayTrees As New Hashtable
    Private WeekdayLabels As New ArrayList
    ''' <summary>Alert names by AlertItemRef, read again with each read of tasks.</summary>
    Private AlertNames As New Hashtable(StringComparer.OrdinalIgnoreCase)
    ''' <summary>The task whose menu is open.</summary>
    Private MenuTask As TreeItem
    ''' <summary>Set while a task's dialog is open, so the click that opened it cannot open it twice.</summary>
    Private Busy As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        For I As Integer = 0 To 6
            Dim L As New BaseLabel
            L.LabelStyle = Skin.LabelStyle.Styles.H3
            L.TextAlign = ContentAlignment.BottomLeft
            WeekdayLabels.Add(L)
            Controls.Add(L)
        Next
    End Sub

    ''' <summary>
    ''' Until a filter is applied the calendar shows the month from today, as the filter's dates
    ''' do.
    ''' </summary>
    Private Sub CalendarControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsLoaded Then LoadDates(Date.Today, Date.Today.AddMonths(1))
    End Sub

    Private Sub CalendarControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        LayoutDays()
    End Sub

#Region " Days "

    ''' <summary>
    ''' Shows every day from StartDate to EndDate, both included, with its tasks. The times of day
    ''' are ignored.
    ''' </summary>
    Public Sub LoadDates(ByVal StartDate As Date, ByVal EndDate As Date)
        Dim Tasks As DataTable
        Try
            Tasks = GetTasks(StartDate.Date, EndDate.Date)
        Catch ex As Exception
            MessageBox.ShowMessage("Your calendar could not be loaded", MessageBox.Buttons.Yes, ex)
            Exit Sub
        End Try

        Try
            Cursor = Cursors.WaitCursor
            SuspendLayout()
            ClearDays()
            AutoScrollPosition = New Point(0, 0)
            FirstDate = StartDate.Date
            LastDate = EndDate.Date
            IsLoaded = True
            LblTitle.Text = FirstDate.ToString("d MMMM yyyy") & " to " & LastDate.ToString("d MMMM yyyy")
            Dim D As Date = FirstDate
            While D <= LastDate
                AddDay(D)
                D = D.AddDays(1)
            End While
            BindDays(Tasks, FirstDate, LastDate)
        Catch ex As Exception
            MessageBox.ShowMessage("Your calendar could not be displayed", MessageBox.Buttons.Yes, ex)
        Finally
            ResumeLayout()
            LayoutDays()
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reads the day's tasks again. A day outside the range shown is ignored, unless Focus is set:
    ''' then the calendar moves to the month from that day. With Focus the day is scrolled into
    ''' view.
    ''' </summary>
    Public Sub RefreshDay(ByVal Day As Date, ByVal Focus As Boolean)
        Day = Day.Date
        If Not DayCells.Contains(Day) Then
            If Focus Then LoadDates(Day, Day.AddMonths(1))
            If Not DayCells.Contains(Day) Then Exit Sub
        Else
            Try
                BindDays(GetTasks(Day, Day), Day, Day)
                LayoutDays()
            Catch ex As Exception
                MessageBox.ShowMessage("Your calendar could not be refreshed for " & Day.ToString("d MMM yyyy"), MessageBox.Buttons.Yes, ex)
            End Try
        End If
        If Focus Then ScrollControlIntoView(CType(DayCells(Day), CalendarItemControl))
    End Sub

    ''' <summary>Reads again the tasks of each day listed (Date values) that is shown.</summary>
    Public Sub RefreshDays(ByVal Days As ArrayList)
        If Days Is Nothing Then Exit Sub
        For Each D As Object In Days
            RefreshDay(SydaRa.Conversion.ToDate(D), False)
        Next
    End Sub

    ''' <summary>Reads again the tasks of every day shown, keeping the scroll position.</summary>
    Public Sub RefreshCurrentView()
        If Not IsLoaded Then Exit Sub
        Try
            BindDays(GetTasks(FirstDate, LastDate), FirstDate, LastDate)
            LayoutDays()
        Catch ex As Exception
            MessageBox.ShowMessage("Your calendar could not be refreshed", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tasks still to do from the first day to the end of the last, earliest first, with
    ''' TrustName (encrypted) and the other Calendar columns. Also reloads AlertNames.
    ''' </summary>
    Private Function GetTasks(ByVal First As Date, ByVal Last As Date) As DataTable
        Dim DT As DataTable
        Try
            Database.OpenConnection()
            ' Every task still to do up to the last second of the last day; those before the first
            ' day are dropped below.
            DT = CalendarDB.GetItemsBeforeDate(Database, Last.Date.AddDays(1).AddSeconds(-1))
            AlertNames.Clear()
            For Each DR As DataRow In AlertDB.GetAlertTypes(Database).Rows
                AlertNames(SydaRa.Conversion.ToText(DR("AlertItemRef"))) = SydaRa.Conversion.ToText(DR("AlertName"))
            Next
        Finally
            Database.CloseConnection()
        End Try
        For I As Integer = DT.Rows.Count - 1 To 0 Step -1
            If SydaRa.Conversion.ToDate(DT.Rows(I)("WhenOccurs")).Date < First.Date Then DT.Rows.RemoveAt(I)
        Next
        Return DT
    End Function

    ''' <summary>Lists the tasks of Tasks in the days shown from First to Last.</summary>
    Private Sub BindDays(ByVal Tasks As DataTable, ByVal First As Date, ByVal Last As Date)
        Dim ByDay As New Hashtable
        For Each DR As DataRow In Tasks.Rows
            Dim D As Date = SydaRa.Conversion.ToDate(DR("WhenOccurs")).Date
            If Not ByDay.Contains(D) Then ByDay(D) = New ArrayList
            CType(ByDay(D), ArrayList).Add(DR)
        Next
        Dim Day As Date = First.Date
        While Day <= Last.Date
            If DayCells.Contains(Day) Then
                If ByDay.Contains(Day) Then
                    BindDay(Day, CType(ByDay(Day), ArrayList))
                Else
                    BindDay(Day, New ArrayList)
                End If
            End If
            Day = Day.AddDays(1)
        End While
    End Sub

    Private Sub BindDay(ByVal Day As Date, ByVal Rows As ArrayList)
        Dim Tree As SydaRaTree = CType(DayTrees(Day), SydaRaTree)
        Dim Lines As New System.Text.StringBuilder
        Tree.RemoveItems()
        For Each DR As DataRow In Rows
            Dim Line As String = TaskText(DR)
            Dim Item As TreeItem = Tree.NewItem(Line, SydaRa.Conversion.ToInteger(DR("CalendarID")), Skin.LabelStyle.Styles.INFO, False)
            Item.ImageType = TreeItem.TreeImageTypes.Notification
            ' The icon is the handle a task is dragged by. TreeItem greys it until the mouse is over it.
            Item.PBIcon.Image = TaskIcon
            Item.PBIcon.Cursor = Cursors.SizeAll
            ' Two lines, the notes over the trust, as the days are narrow.
            Item.Height = TASK_HEIGHT
            Item.PBIcon.Width = ICON_WIDTH
            Item.LblText.SetBounds(ICON_WIDTH, 0, Item.Width - ICON_WIDTH, TASK_HEIGHT)
            Item.LblText.ContextMenu = CMTask
            AddHandler Item.ItemDoubleClick, AddressOf OnTaskDoubleClick
            AcceptDrops(Item)
            Tree.AddItem(Item)
            If Lines.Length > 0 Then Lines.Append(vbCrLf)
            Lines.Append(Line.Replace(vbCrLf, ": "))
        Next
        If Rows.Count = 0 Then
            CType(DayCells(Day), CalendarItemControl).Text = DEFAULT_TEXT
        Else
            CType(DayCells(Day), CalendarItemControl).Text = Lines.ToString
        End If
    End Sub

    Private Shared _TaskIcon As Image

    ''' <summary>A note with lines, drawn once.</summary>
    Private Shared ReadOnly Property TaskIcon() As Image
        Get
            If _TaskIcon Is Nothing Then
                Dim B As New Bitmap(ICON_WIDTH, 16)
                Using G As Graphics = Graphics.FromImage(B)
                    G.FillRectangle(Brushes.LightYellow, 1, 1, 13, 13)
                    G.DrawRectangle(Pens.DarkGoldenrod, 1, 1, 13, 13)
                    For Y As Integer = 4 To 11 Step 3
                        G.DrawLine(Pens.SteelBlue, 4, Y, 11, Y)
                    Next
                End Using
                _TaskIcon = B
            End If
            Return _TaskIcon
        End Get
    End Property

    ''' <summary>
    ''' The notes over the trust's name, the alert's name standing in for empty notes. A task at
    ''' midnight lasts all day; any other time goes before the notes, as "14:30 ".
    ''' </summary>
    Private Function TaskText(ByVal DR As DataRow) As String
        Dim Notes As String = SydaRa.Conversion.ToText(DR("Notes")).Replace(vbCr, " ").Replace(vbLf, " ").Trim
        Dim Ref As String = SydaRa.Conversion.ToText(DR("AlertItemRef"))
        If Notes = "" AndAlso AlertNames.Contains(Ref) Then Notes = CStr(AlertNames(Ref))
        Dim WhenOccurs As Date = SydaRa.Conversion.ToDate(DR("WhenOccurs"))
        If WhenOccurs <> WhenOccurs.Date Then Notes = WhenOccurs.ToString("HH:mm") & " " & Notes
        Return Notes & vbCrLf & TrustDB.ParseTrustName(DR, "TrustName")
    End Function

    ''' <summary>
    ''' A day control with a tree over its lower part for the tasks. The tree takes drops and
    ''' offers the day's own New Notification menu.
    ''' </summary>
    Private Sub AddDay(ByVal Day As Date)
        Dim Cell As New CalendarItemControl
        Cell.ParentCalendar = Me
        Cell.Today = Day
        Cell.Size = New Size(MIN_DAY_WIDTH, MIN_DAY_HEIGHT)
        Dim Tree As New SydaRaTree
        Tree.Location = New Point(2, DATE_HEIGHT)
        Tree.Size = New Size(Cell.Width - 4, Cell.Height - DATE_HEIGHT - 2)
        Tree.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Tree.ContextMenu = Cell.CMMain
        ' The tree lists what the day's own text would.
        Cell.LblInfo.Visible = False
        AcceptDrops(Tree)
        Cell.Controls.Add(Tree)
        Tree.BringToFront()
        ' A drop on the date line is handled by the day itself, which moves the task, rebinds the
        ' day it left and blanks its own text; this day is rebound here afterwards.
        AddHandler Cell.DragDrop, AddressOf OnDayDragDrop
        AddHandler Cell.LblDate.DragDrop, AddressOf OnDayDragDrop
        AddHandler Cell.LblInfo.DragDrop, AddressOf OnDayDragDrop
        DayCells(Day) = Cell
        DayTrees(Day) = Tree
        Controls.Add(Cell)
    End Sub

    Private Sub ClearDays()
        For Each Cell As CalendarItemControl In DayCells.Values
            Controls.Remove(Cell)
            Cell.Dispose()
        Next
        DayCells.Clear()
        DayTrees.Clear()
    End Sub

    ''' <summary>
    ''' Places the days in columns by weekday, from the culture's first day of the week, each week
    ''' a row as tall as its busiest day. The columns share the width, down to MIN_DAY_WIDTH.
    ''' </summary>
    Private Sub LayoutDays()
        ' Resize runs in InitializeComponent, before the weekday labels are made.
        If WeekdayLabels.Count < 7 Then Exit Sub
        Dim FirstDay As Integer = CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek
        Dim DayWidth As Integer = Math.Max(MIN_DAY_WIDTH, (ClientSize.Width - 2 * EDGE - SystemInformation.VerticalScrollBarWidth) \ 7 - DAY_SPACING)
        Dim Offset As Point = AutoScrollPosition
        LblTitle.SetBounds(EDGE + Offset.X, EDGE + Offset.Y, 7 * (DayWidth + DAY_SPACING) - DAY_SPACING, 20)
        For I As Integer = 0 To 6
            Dim L As BaseLabel = CType(WeekdayLabels(I), BaseLabel)
            L.Text = CultureInfo.CurrentCulture.DateTimeFormat.GetDayName(CType((FirstDay + I) Mod 7, DayOfWeek))
            L.SetBounds(EDGE + I * (DayWidth + DAY_SPACING) + Offset.X, HEADER_HEIGHT - 20 + Offset.Y, DayWidth, 18)
        Next
        If DayCells.Count = 0 Then Exit Sub

        Dim Top As Integer = HEADER_HEIGHT
        Dim Week As New ArrayList
        Dim D As Date = FirstDate
        While D <= LastDate
            Week.Add(D)
            If D = LastDate OrElse Column(D.AddDays(1), FirstDay) = 0 Then
                Dim RowHeight As Integer = MIN_DAY_HEIGHT
                For Each WD As Date In Week
                    Dim TasksHeight As Integer = 0
                    For Each C As Control In CType(DayTrees(WD), SydaRaTree).Controls
                        TasksHeight += C.Height + SydaRaTree.ItemSpacing
                    Next
                    RowHeight = Math.Max(RowHeight, DATE_HEIGHT + TasksHeight + 6)
                Next
                For Each WD As Date In Week
                    CType(DayCells(WD), CalendarItemControl).SetBounds(EDGE + Column(WD, FirstDay) * (DayWidth + DAY_SPACING) + Offset.X, Top + Offset.Y, DayWidth, RowHeight)
                    ' The tree scrolls, and under Mono its anchored items do not follow its width.
                    Dim Tree As SydaRaTree = CType(DayTrees(WD), SydaRaTree)
                    For Each Item As TreeItem In Tree.Controls
                        Item.Width = Tree.ClientSize.Width - 5
                        FitText(Item)
                    Next
                Next
                Top += RowHeight + DAY_SPACING
                Week.Clear()
            End If
            D = D.AddDays(1)
        End While
    End Sub

    ''' <summary>
    ''' Shows each line of the task's Text on one line of its label, cut short with "..." where
    ''' it is too wide. The task's Text, and so its tooltip, stays whole.
    ''' </summary>
    Private Sub FitText(ByVal Item As TreeItem)
        Dim Width As Integer = Item.LblText.Width - 4
        Dim Lines() As String = Item.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)
        For I As Integer = 0 To Lines.Length - 1
            If TextRenderer.MeasureText(Lines(I), Item.LblText.Font).Width > Width Then
                Dim Line As String = Lines(I)
                While Line.Length > 1 AndAlso TextRenderer.MeasureText(Line & "...", Item.LblText.Font).Width > Width
                    Line = Line.Substring(0, Line.Length - 1)
                End While
                Lines(I) = Line.TrimEnd & "..."
            End If
        Next
        Item.LblText.Text = String.Join(vbCrLf, Lines)
    End Sub

    Private Function Column(ByVal D As Date, ByVal FirstDay As Integer) As Integer
        Return (CInt(D.DayOfWeek) - FirstDay + 7) Mod 7
    End Function

#End Region

#Region " Dragging tasks "

    ''' <summary>Lets C and everything in it take a dragged task.</summary>
    Private Sub AcceptDrops(ByVal C As Control)
        C.AllowDrop = True
        AddHandler C.DragEnter, AddressOf OnTaskDragEnter
        AddHandler C.DragDrop, AddressOf OnTaskDragDrop
        For Each Child As Control In C.Controls
            AcceptDrops(Child)
        Next
    End Sub

    Private Function DraggedTask(ByVal e As DragEventArgs) As TreeItem
        If Not e.Data.GetDataPresent(GetType(TreeItem)) Then Return Nothing
        Dim Item As TreeItem = CType(e.Data.GetData(GetType(TreeItem)), TreeItem)
        If Item.ImageType <> TreeItem.TreeImageTypes.Notification Then Return Nothing
        Return Item
    End Function

    Private Sub OnTaskDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        Try
            If DraggedTask(e) Is Nothing Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Move
            End If
        Catch ex As Exception
            e.Effect = DragDropEffects.None
        End Try
    End Sub

    Private Sub OnTaskDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Try
            Dim Item As TreeItem = DraggedTask(e)
            Dim Cell As CalendarItemControl = DayOf(CType(sender, Control))
            If Item Is Nothing OrElse Cell Is Nothing Then Exit Sub
            Dim CalendarID As Integer = SydaRa.Conversion.ToInteger(Item.Tag)
            Dim Day As Date = Cell.Today.Date
            ' The dragged item is still inside its DoDragDrop, so the move waits until that returns.
            BeginInvoke(New MoveTaskDelegate(AddressOf MoveTask), New Object() {CalendarID, Day})
        Catch ex As Exception
            MessageBox.ShowMessage("Could not move item", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub OnDayDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim Cell As CalendarItemControl = DayOf(CType(sender, Control))
        If Cell Is Nothing Then Exit Sub
        Dim Day As Date = Cell.Today.Date
        BeginInvoke(New RefreshDayDelegate(AddressOf RefreshDay), New Object() {Day, False})
    End Sub

    Private Function DayOf(ByVal C As Control) As CalendarItemControl
        While C IsNot Nothing AndAlso Not TypeOf C Is CalendarItemControl
            C = C.Parent
        End While
        Return CType(C, CalendarItemControl)
    End Function

#End Region

#Region " Task actions "

    ''' <summary>The task's Calendar row, or Nothing (after a message) when it is gone.</summary>
    Private Function LoadTask(ByVal CalendarID As Integer) As DataRow
        Dim DT As DataTable
        Try
            Database.OpenConnection()
            DT = CalendarDB.GetItem(Database, CalendarID)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not load notification", MessageBox.Buttons.Yes, ex)
            Return Nothing
        Finally
            Database.CloseConnection()
        End Try
        If DT.Rows.Count = 0 Then
            MessageBox.ShowMessage("This notification no longer appears to be in the system.", MessageBox.Buttons.Yes, Nothing)
            RefreshCurrentView()
            Return Nothing
        End If
        Return DT.Rows(0)
    End Function

    ''' <summary>
    ''' Rebinds the days once the current event has finished (the tree item that raised it may be
    ''' one of those replaced), then lets the trust list and the pending tasks window catch up.
    ''' </summary>
    Private Sub TasksChanged(ByVal TrustID As Integer, ByVal ParamArray Days() As Date)
        BeginInvoke(New RefreshTasksDelegate(AddressOf RefreshTasks), New Object() {TrustID, Days})
    End Sub

    Private Sub RefreshTasks(ByVal TrustID As Integer, ByVal Days() As Date)
        For Each D As Date In Days
            RefreshDay(D, False)
        Next
        RefreshTaskInformation(TrustID, True, False, True)
    End Sub

    ''' <summary>Moves the task to Day, keeping its time of day.</summary>
    Private Sub MoveTask(ByVal CalendarID As Integer, ByVal Day As Date)
        Dim OldDate As Date
        Dim TrustID As Integer
        Try
            Database.OpenConnection()
            Dim DR As DataRow = CalendarDB.GetItem(Database, CalendarID).Rows(0)
            OldDate = SydaRa.Conversion.ToDate(DR("WhenOccurs"))
            TrustID = SydaRa.Conversion.ToInteger(DR("TrustID"))
            If OldDate.Date = Day.Date Then Exit Sub
            CalendarDB.UpdateItem(Database, CalendarID, Day.Date.Add(OldDate.TimeOfDay))
        Catch ex As Exception
            MessageBox.ShowMessage("Could not move item", MessageBox.Buttons.Yes, ex)
            Exit Sub
        Finally
            Database.CloseConnection()
        End Try
        TasksChanged(TrustID, OldDate, Day)
    End Sub

    ''' <summary>Opens the task in AddNotificationForm.</summary>
    Private Sub OpenTask(ByVal CalendarID As Integer)
        If Busy Then Exit Sub
        Busy = True
        Dim F As AddNotificationForm = Nothing
        Try
            Dim DR As DataRow = LoadTask(CalendarID)
            If DR Is Nothing Then Exit Sub
            Dim OldDate As Date = SydaRa.Conversion.ToDate(DR("WhenOccurs"))
            F = New AddNotificationForm
            F.CalendarID = CalendarID
            F.TrustID = SydaRa.Conversion.ToInteger(DR("TrustID"))
            F.AlertItemRef = SydaRa.Conversion.ToText(DR("AlertItemRef"))
            F.WhenOccurs = OldDate
            F.ShowDialog(Me)
            ' The form keeps the saved date in WhenOccurs, so the day the task went to is rebound
            ' as well as its old one.
            TasksChanged(F.TrustID, OldDate, F.WhenOccurs)
        Catch ex As Exception
            MessageBox.ShowMessage("Your notification could not be opened", MessageBox.Buttons.Yes, ex)
        Finally
            If F IsNot Nothing Then F.Dispose()
            Busy = False
        End Try
    End Sub

    ''' <summary>TreeItem raises this for a single click on its text as well.</summary>
    Private Sub OnTaskDoubleClick(ByVal sender As TreeItem, ByVal e As System.EventArgs)
        OpenTask(SydaRa.Conversion.ToInteger(sender.Tag))
    End Sub

    Private Sub CMTask_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMTask.Popup
        Dim C As Control = CMTask.SourceControl
        While C IsNot Nothing AndAlso Not TypeOf C Is TreeItem
            C = C.Parent
        End While
        MenuTask = CType(C, TreeItem)
    End Sub

    Private Function MenuTaskID() As Integer
        If MenuTask Is Nothing OrElse MenuTask.IsDisposed Then Return 0
        Return SydaRa.Conversion.ToInteger(MenuTask.Tag)
    End Function

    Private Sub MIOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIOpen.Click
        If MenuTaskID() <> 0 Then OpenTask(MenuTaskID())
    End Sub

    Private Sub MIGenerate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIGenerate.Click
        Dim CalendarID As Integer = MenuTaskID()
        If CalendarID = 0 Then Exit Sub
        Dim DR As DataRow = LoadTask(CalendarID)
        If DR Is Nothing Then Exit Sub
        Try
            RaiseEvent RunDocumentWizard(SydaRa.Conversion.ToInteger(DR("TrustID")), SydaRa.Conversion.ToText(DR("AlertItemRef")), CalendarID)
        Catch ex As Exception
            MessageBox.ShowMessage("The Wizard encountered an error", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

#End Region

End Class
