<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchResultControl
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

    Friend WithEvents LblHeading As System.Windows.Forms.Label
    Friend WithEvents LblDescription As TrustManager.BaseLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LblHeading = New System.Windows.Forms.Label()
        Me.LblDescription = New TrustManager.BaseLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'LblHeading
        '
        Me.LblHeading.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHeading.BackColor = System.Drawing.Color.Transparent
        Me.LblHeading.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblHeading.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.LblHeading.Location = New System.Drawing.Point(8, 6)
        Me.LblHeading.Name = "LblHeading"
        Me.LblHeading.Size = New System.Drawing.Size(192, 16)
        Me.LblHeading.TabIndex = 0
        '
        'LblDescription
        '
        Me.LblDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDescription.BackColor = System.Drawing.Color.Transparent
        Me.LblDescription.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblDescription.ForeColor = System.Drawing.Color.Black
        Me.LblDescription.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblDescription.Location = New System.Drawing.Point(8, 24)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(192, 28)
        Me.LblDescription.TabIndex = 1
        Me.LblDescription.Underline = False
        '
        'SearchResultControl
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.LblDescription)
        Me.Controls.Add(Me.LblHeading)
        Me.Name = "SearchResultControl"
        Me.Size = New System.Drawing.Size(208, 56)
        Me.ResumeLayout(False)

    End Sub

End Class
