Imports SydaRa.Forms

Partial Class TreeItem
    Inherits BaseControl

    'UserControl overrides dispose to clean up the component list.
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
    Friend WithEvents PnlSubItems As System.Windows.Forms.Panel
    Friend WithEvents LblText As BaseLabel
    Friend WithEvents PBIcon As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TreeItem))
        Me.PnlSubItems = New System.Windows.Forms.Panel()
        Me.LblText = New BaseLabel()
        Me.PBIcon = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'PnlSubItems
        '
        Me.PnlSubItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlSubItems.BackColor = System.Drawing.Color.Transparent
        Me.PnlSubItems.Location = New System.Drawing.Point(24, 18)
        Me.PnlSubItems.Name = "PnlSubItems"
        Me.PnlSubItems.Size = New System.Drawing.Size(200, 0)
        Me.PnlSubItems.TabIndex = 2
        '
        'LblText
        '
        Me.LblText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblText.BackColor = System.Drawing.SystemColors.Info
        Me.LblText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblText.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblText.ForeColor = System.Drawing.Color.DimGray
        Me.LblText.LabelStyle = Skin.LabelStyle.Styles.INFO
        Me.LblText.Location = New System.Drawing.Point(24, 0)
        Me.LblText.Name = "LblText"
        Me.LblText.Size = New System.Drawing.Size(200, 16)
        Me.LblText.TabIndex = 3
        Me.LblText.Text = "[label title]"
        Me.LblText.Underline = False
        '
        'PBIcon
        '
        Me.PBIcon.Image = CType(resources.GetObject("PBIcon.Image"), System.Drawing.Image)
        Me.PBIcon.Location = New System.Drawing.Point(0, 0)
        Me.PBIcon.Name = "PBIcon"
        Me.PBIcon.Size = New System.Drawing.Size(24, 16)
        Me.PBIcon.TabIndex = 4
        Me.PBIcon.TabStop = False
        '
        'TreeItem
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.PBIcon)
        Me.Controls.Add(Me.LblText)
        Me.Controls.Add(Me.PnlSubItems)
        Me.Name = "TreeItem"
        Me.Size = New System.Drawing.Size(224, 16)
        Me.ResumeLayout(False)

    End Sub

End Class
