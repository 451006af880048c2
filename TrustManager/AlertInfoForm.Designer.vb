Imports SydaRa.MagicLibrary
Imports SydaRa.MagicLibrary.General
Imports SydaRa.Forms.Controls

Partial Class AlertInfoForm
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents CMItem As System.Windows.Forms.ContextMenu
    Friend WithEvents MIComplete As System.Windows.Forms.MenuItem
    Friend WithEvents MIProcess As System.Windows.Forms.MenuItem
    Friend WithEvents MINew2 As System.Windows.Forms.MenuItem
    Friend WithEvents MIMove As System.Windows.Forms.MenuItem
    Friend WithEvents MIGenerate As System.Windows.Forms.MenuItem
    Friend WithEvents MI5Mins As System.Windows.Forms.MenuItem
    Friend WithEvents MI10Mins As System.Windows.Forms.MenuItem
    Friend WithEvents MI15Mins As System.Windows.Forms.MenuItem
    Friend WithEvents MI30Mins As System.Windows.Forms.MenuItem
    Friend WithEvents MI1Hour As System.Windows.Forms.MenuItem
    Friend WithEvents MI2Hours As System.Windows.Forms.MenuItem
    Friend WithEvents MI4Hours As System.Windows.Forms.MenuItem
    Friend WithEvents MI1Day As System.Windows.Forms.MenuItem
    Friend WithEvents MI2Days As System.Windows.Forms.MenuItem
    Friend WithEvents MI1Week As System.Windows.Forms.MenuItem
    Friend WithEvents MI2Weeks As System.Windows.Forms.MenuItem
    Friend WithEvents MINextWeek As System.Windows.Forms.MenuItem
    Friend WithEvents MINextMonth As System.Windows.Forms.MenuItem
    Friend WithEvents LstAlerts As BaseListView
    Friend WithEvents ColDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents MIMoveItem As System.Windows.Forms.MenuItem
    Friend WithEvents MIBreak1 As System.Windows.Forms.MenuItem
    Friend WithEvents MIBreak2 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ColTrust As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtnAction As BaseButton
    Friend WithEvents BtnNew As BaseButton
    Friend WithEvents ChkDoNotShowToday As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNeverShowAlerts As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.CMItem = New System.Windows.Forms.ContextMenu
        Me.MIProcess = New System.Windows.Forms.MenuItem
        Me.MIGenerate = New System.Windows.Forms.MenuItem
        Me.MIBreak1 = New System.Windows.Forms.MenuItem
        Me.MIComplete = New System.Windows.Forms.MenuItem
        Me.MIBreak2 = New System.Windows.Forms.MenuItem
        Me.MINew2 = New System.Windows.Forms.MenuItem
        Me.MIMoveItem = New System.Windows.Forms.MenuItem
        Me.MI5Mins = New System.Windows.Forms.MenuItem
        Me.MI10Mins = New System.Windows.Forms.MenuItem
        Me.MI15Mins = New System.Windows.Forms.MenuItem
        Me.MI30Mins = New System.Windows.Forms.MenuItem
        Me.MI1Hour = New System.Windows.Forms.MenuItem
        Me.MI2Hours = New System.Windows.Forms.MenuItem
        Me.MI4Hours = New System.Windows.Forms.MenuItem
        Me.MI1Day = New System.Windows.Forms.MenuItem
        Me.MI2Days = New System.Windows.Forms.MenuItem
        Me.MI1Week = New System.Windows.Forms.MenuItem
        Me.MI2Weeks = New System.Windows.Forms.MenuItem
        Me.MINextWeek = New System.Windows.Forms.MenuItem
        Me.MINextMonth = New System.Windows.Forms.MenuItem
        Me.MIMove = New System.Windows.Forms.MenuItem
        Me.LstAlerts = New BaseListView
        Me.ColDesc = New System.Windows.Forms.ColumnHeader
        Me.ColTrust = New System.Windows.Forms.ColumnHeader
        Me.ColDate = New System.Windows.Forms.ColumnHeader
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnAction = New BaseButton
        Me.BtnNew = New BaseButton
        Me.ChkDoNotShowToday = New System.Windows.Forms.CheckBox
        Me.ChkNeverShowAlerts = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'CMItem
        '
        Me.CMItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIProcess, Me.MIGenerate, Me.MIBreak1, Me.MIComplete, Me.MIBreak2, Me.MINew2, Me.MIMoveItem})
        '
        'MIProcess
        '
        Me.MIProcess.Index = 0
        Me.MIProcess.Text = "Mark as &Processed"
        '
        'MIGenerate
        '
        Me.MIGenerate.Index = 1
        Me.MIGenerate.Text = "&Generate Documentation"
        '
        'MIBreak1
        '
        Me.MIBreak1.Index = 2
        Me.MIBreak1.Text = "-"
        '
        'MIComplete
        '
        Me.MIComplete.Index = 3
        Me.MIComplete.Text = "&Delete Task"
        '
        'MIBreak2
        '
        Me.MIBreak2.Index = 4
        Me.MIBreak2.Text = "-"
        '
        'MINew2
        '
        Me.MINew2.Index = 5
        Me.MINew2.Text = "&New Notification"
        '
        'MIMoveItem
        '
        Me.MIMoveItem.Index = 6
        Me.MIMoveItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI5Mins, Me.MI10Mins, Me.MI15Mins, Me.MI30Mins, Me.MI1Hour, Me.MI2Hours, Me.MI4Hours, Me.MI1Day, Me.MI2Days, Me.MI1Week, Me.MI2Weeks, Me.MINextWeek, Me.MINextMonth, Me.MIMove})
        Me.MIMoveItem.Text = "&Move / Remind me later"
        '
        'MI5Mins
        '
        Me.MI5Mins.Index = 0
        Me.MI5Mins.Text = "5 minutes"
        '
        'MI10Mins
        '
        Me.MI10Mins.Index = 1
        Me.MI10Mins.Text = "10 minutes"
        '
        'MI15Mins
        '
        Me.MI15Mins.Index = 2
        Me.MI15Mins.Text = "15 minutes"
        '
        'MI30Mins
        '
        Me.MI30Mins.Index = 3
        Me.MI30Mins.Text = "30 minutes"
        '
        'MI1Hour
        '
        Me.MI1Hour.Index = 4
        Me.MI1Hour.Text = "1 hour"
        '
        'MI2Hours
        '
        Me.MI2Hours.Index = 5
        Me.MI2Hours.Text = "2 hours"
        '
        'MI4Hours
        '
        Me.MI4Hours.Index = 6
        Me.MI4Hours.Text = "4 hours"
        '
        'MI1Day
        '
        Me.MI1Day.Index = 7
        Me.MI1Day.Text = "1 day"
        '
        'MI2Days
        '
        Me.MI2Days.Index = 8
        Me.MI2Days.Text = "2 days"
        '
        'MI1Week
        '
        Me.MI1Week.Index = 9
        Me.MI1Week.Text = "1 week"
        '
        'MI2Weeks
        '
        Me.MI2Weeks.Index = 10
        Me.MI2Weeks.Text = "2 weeks"
        '
        'MINextWeek
        '
        Me.MINextWeek.Index = 11
        Me.MINextWeek.Text = "Start of next &week"
        '
        'MINextMonth
        '
        Me.MINextMonth.Index = 12
        Me.MINextMonth.Text = "Start of next &month"
        '
        'MIMove
        '
        Me.MIMove.Index = 13
        Me.MIMove.Text = "&Select..."
        '
        'LstAlerts
        '
        Me.LstAlerts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstAlerts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColDesc, Me.ColTrust, Me.ColDate})
        Me.LstAlerts.ContextMenu = Me.CMItem
        Me.LstAlerts.FullRowSelect = True
        Me.LstAlerts.Location = New System.Drawing.Point(8, 8)
        Me.LstAlerts.Name = "LstAlerts"
        Me.LstAlerts.Size = New System.Drawing.Size(424, 128)
        Me.LstAlerts.TabIndex = 1
        Me.LstAlerts.View = System.Windows.Forms.View.Details
        '
        'ColDesc
        '
        Me.ColDesc.Text = "Item"
        Me.ColDesc.Width = 162
        '
        'ColTrust
        '
        Me.ColTrust.Text = "Trust"
        Me.ColTrust.Width = 131
        '
        'ColDate
        '
        Me.ColDate.Text = "Occurs"
        Me.ColDate.Width = 106
        '
        'BtnAction
        '
        Me.BtnAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAction.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAction.Location = New System.Drawing.Point(320, 187)
        Me.BtnAction.Name = "BtnAction"
        Me.BtnAction.Size = New System.Drawing.Size(112, 23)
        Me.BtnAction.TabIndex = 2
        Me.BtnAction.Text = "With Selected..."
        '
        'BtnNew
        '
        Me.BtnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNew.Location = New System.Drawing.Point(8, 187)
        Me.BtnNew.Name = "BtnNew"
        Me.BtnNew.Size = New System.Drawing.Size(72, 23)
        Me.BtnNew.TabIndex = 3
        Me.BtnNew.Text = "New"
        '
        'ChkDoNotShowToday
        '
        Me.ChkDoNotShowToday.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkDoNotShowToday.BackColor = System.Drawing.Color.Transparent
        Me.ChkDoNotShowToday.Location = New System.Drawing.Point(16, 136)
        Me.ChkDoNotShowToday.Name = "ChkDoNotShowToday"
        Me.ChkDoNotShowToday.Size = New System.Drawing.Size(408, 24)
        Me.ChkDoNotShowToday.TabIndex = 4
        Me.ChkDoNotShowToday.Text = "Do not show alerts again until the next time I start Trust Manager"
        '
        'ChkNeverShowAlerts
        '
        Me.ChkNeverShowAlerts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkNeverShowAlerts.BackColor = System.Drawing.Color.Transparent
        Me.ChkNeverShowAlerts.Location = New System.Drawing.Point(16, 160)
        Me.ChkNeverShowAlerts.Name = "ChkNeverShowAlerts"
        Me.ChkNeverShowAlerts.Size = New System.Drawing.Size(408, 24)
        Me.ChkNeverShowAlerts.TabIndex = 5
        Me.ChkNeverShowAlerts.Text = "Never show alerts on this computer"
        '
        'AlertInfoForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(440, 216)
        Me.Controls.Add(Me.BtnNew)
        Me.Controls.Add(Me.ChkNeverShowAlerts)
        Me.Controls.Add(Me.ChkDoNotShowToday)
        Me.Controls.Add(Me.BtnAction)
        Me.Controls.Add(Me.LstAlerts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximumSize = New System.Drawing.Size(448, 240)
        Me.MinimumSize = New System.Drawing.Size(448, 214)
        Me.Name = "AlertInfoForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Trust Manager"
        Me.ResumeLayout(False)

    End Sub

End Class
