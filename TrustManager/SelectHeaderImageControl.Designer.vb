<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectHeaderImageControl
    Inherits TrustManager.BaseControl

    'Control overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LblFile As TrustManager.BaseLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DrpFiles As TrustManager.BaseComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblFile = New TrustManager.BaseLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.DrpFiles = New TrustManager.BaseComboBox
        Me.SuspendLayout()
        '
        'LblFile
        '
        Me.LblFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFile.BackColor = System.Drawing.Color.Transparent
        Me.LblFile.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LblFile.ForeColor = System.Drawing.Color.Black
        Me.LblFile.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblFile.Location = New System.Drawing.Point(4, 4)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.Size = New System.Drawing.Size(196, 23)
        Me.LblFile.TabIndex = 0
        Me.LblFile.Text = "File name"
        Me.LblFile.Underline = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(12, 28)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(368, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'DrpFiles
        '
        Me.DrpFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DrpFiles.Location = New System.Drawing.Point(212, 4)
        Me.DrpFiles.Name = "DrpFiles"
        Me.DrpFiles.Size = New System.Drawing.Size(168, 21)
        Me.DrpFiles.TabIndex = 2
        '
        'SelectHeaderImageControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.DrpFiles)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LblFile)
        Me.Name = "SelectHeaderImageControl"
        Me.Size = New System.Drawing.Size(388, 84)
        Me.ResumeLayout(False)

    End Sub

End Class
