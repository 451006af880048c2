<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalendarControl
    Inherits TrustManager.BaseControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LblTitle As TrustManager.BaseLabel
    Friend WithEvents CMTask As System.Windows.Forms.ContextMenu
    Friend WithEvents MIOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MIGenerate As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LblTitle = New TrustManager.BaseLabel()
        Me.CMTask = New System.Windows.Forms.ContextMenu()
        Me.MIOpen = New System.Windows.Forms.MenuItem()
        Me.MIGenerate = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'LblTitle
        '
        Me.LblTitle.BackColor = System.Drawing.Color.Transparent
        Me.LblTitle.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle.ForeColor = System.Drawing.Color.DimGray
        Me.LblTitle.LabelStyle = Skin.LabelStyle.Styles.H2
        Me.LblTitle.Location = New System.Drawing.Point(8, 8)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(560, 20)
        Me.LblTitle.TabIndex = 0
        Me.LblTitle.Underline = True
        '
        'CMTask
        '
        Me.CMTask.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIOpen, Me.MIGenerate})
        '
        'MIOpen
        '
        Me.MIOpen.DefaultItem = True
        Me.MIOpen.Index = 0
        Me.MIOpen.Text = "&Open..."
        '
        'MIGenerate
        '
        Me.MIGenerate.Index = 1
        Me.MIGenerate.Text = "&Generate Documentation"
        '
        'CalendarControl
        '
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.LblTitle)
        Me.Name = "CalendarControl"
        Me.Size = New System.Drawing.Size(584, 520)
        Me.ResumeLayout(False)

    End Sub

End Class
