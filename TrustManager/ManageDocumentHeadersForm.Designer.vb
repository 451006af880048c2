Partial Class ManageDocumentHeadersForm
    Inherits BaseForm

    Friend WithEvents LblHeading As BaseLabel
    Friend WithEvents CtlHeaders As ManageDocumentHeadersControl
    Friend WithEvents BtnClose As BaseButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LblHeading = New BaseLabel
        Me.CtlHeaders = New ManageDocumentHeadersControl
        Me.BtnClose = New BaseButton
        Me.SuspendLayout()
        '
        'LblHeading
        '
        Me.LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.LblHeading.Location = New System.Drawing.Point(8, 8)
        Me.LblHeading.Name = "LblHeading"
        Me.LblHeading.Size = New System.Drawing.Size(460, 32)
        Me.LblHeading.Text = "Document Header Images"
        '
        'CtlHeaders
        '
        Me.CtlHeaders.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlHeaders.Location = New System.Drawing.Point(8, 44)
        Me.CtlHeaders.Name = "CtlHeaders"
        Me.CtlHeaders.Size = New System.Drawing.Size(468, 200)
        Me.CtlHeaders.TabIndex = 0
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.Color.LightGray
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClose.Location = New System.Drawing.Point(400, 252)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 1
        Me.BtnClose.Text = "Close"
        '
        'ManageDocumentHeadersForm
        '
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(484, 284)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.CtlHeaders)
        Me.Controls.Add(Me.LblHeading)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ManageDocumentHeadersForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Document Headers"
        Me.ResumeLayout(False)
    End Sub

End Class
