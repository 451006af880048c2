Imports SydaRa.Extensions

Partial Class CalendarItemControl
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

    Friend WithEvents LblDate As System.Windows.Forms.Label
    Friend WithEvents LblInfo As System.Windows.Forms.Label
    Friend WithEvents CMMain As System.Windows.Forms.ContextMenu
    Friend WithEvents MINew As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblDate = New System.Windows.Forms.Label
        Me.CMMain = New System.Windows.Forms.ContextMenu
        Me.MINew = New System.Windows.Forms.MenuItem
        Me.LblInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LblDate
        '
        Me.LblDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDate.BackColor = System.Drawing.Color.Transparent
        Me.LblDate.ContextMenu = Me.CMMain
        Me.LblDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDate.ForeColor = System.Drawing.Color.Black
        Me.LblDate.Location = New System.Drawing.Point(0, 0)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(152, 16)
        Me.LblDate.TabIndex = 0
        Me.LblDate.Text = "[date]"
        '
        'CMMain
        '
        Me.CMMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MINew})
        '
        'MINew
        '
        Me.MINew.Index = 0
        Me.MINew.Text = "&New Notification"
        '
        'LblInfo
        '
        Me.LblInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblInfo.BackColor = System.Drawing.Color.Transparent
        Me.LblInfo.ContextMenu = Me.CMMain
        Me.LblInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo.ForeColor = System.Drawing.Color.Blue
        Me.LblInfo.Location = New System.Drawing.Point(0, 16)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(152, 45)
        Me.LblInfo.TabIndex = 1
        '
        'CalendarItemControl
        '
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ContextMenu = Me.CMMain
        Me.Controls.Add(Me.LblInfo)
        Me.Controls.Add(Me.LblDate)
        Me.Name = "CalendarItemControl"
        Me.Size = New System.Drawing.Size(152, 61)
        Me.ResumeLayout(False)

    End Sub

End Class
