Namespace Reporting
    Partial Class CreateDocWizardForm
        Inherits BaseForm

        Friend WithEvents LblHeading As BaseLabel
        Friend WithEvents LblTrust As BaseLabel
        Friend WithEvents LblStep As BaseLabel
        Friend WithEvents PnlStep As System.Windows.Forms.Panel
        Friend WithEvents BtnBack As BaseButton
        Friend WithEvents BtnNext As BaseButton
        Friend WithEvents BtnCancel As BaseButton

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.LblHeading = New BaseLabel
            Me.LblTrust = New BaseLabel
            Me.LblStep = New BaseLabel
            Me.PnlStep = New System.Windows.Forms.Panel
            Me.BtnBack = New BaseButton
            Me.BtnNext = New BaseButton
            Me.BtnCancel = New BaseButton
            Me.SuspendLayout()
            '
            'LblHeading
            '
            Me.LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
            Me.LblHeading.Location = New System.Drawing.Point(8, 8)
            Me.LblHeading.Size = New System.Drawing.Size(400, 30)
            Me.LblHeading.Text = "Document Wizard"
            '
            'LblTrust
            '
            Me.LblTrust.LabelStyle = Skin.LabelStyle.Styles.H2
            Me.LblTrust.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
            Me.LblTrust.Location = New System.Drawing.Point(8, 42)
            Me.LblTrust.Size = New System.Drawing.Size(584, 20)
            Me.LblTrust.UseMnemonic = False
            '
            'LblStep
            '
            Me.LblStep.LabelStyle = Skin.LabelStyle.Styles.H3
            Me.LblStep.Underline = True
            Me.LblStep.Anchor = Me.LblTrust.Anchor
            Me.LblStep.Location = New System.Drawing.Point(8, 66)
            Me.LblStep.Size = New System.Drawing.Size(584, 20)
            Me.LblStep.UseMnemonic = False
            '
            'PnlStep
            '
            Me.PnlStep.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                        Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
            Me.PnlStep.BackColor = System.Drawing.Color.Transparent
            Me.PnlStep.Location = New System.Drawing.Point(8, 92)
            Me.PnlStep.Size = New System.Drawing.Size(584, 324)
            '
            'BtnBack, BtnNext, BtnCancel
            '
            SetButton(Me.BtnBack, "< Back", 344, 0)
            SetButton(Me.BtnNext, "Next >", 428, 1)
            SetButton(Me.BtnCancel, "Cancel", 512, 2)
            Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            '
            'CreateDocWizardForm
            '
            Me.CancelButton = Me.BtnCancel
            Me.ClientSize = New System.Drawing.Size(600, 456)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LblHeading, Me.LblTrust, Me.LblStep, Me.PnlStep, Me.BtnBack, Me.BtnNext, Me.BtnCancel})
            Me.MinimumSize = New System.Drawing.Size(520, 400)
            Me.Name = "CreateDocWizardForm"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Document Wizard"
            Me.ResumeLayout(False)
        End Sub

        Private Sub SetButton(ByVal Button As BaseButton, ByVal Text As String, ByVal X As Integer, ByVal TabIndex As Integer)
            Button.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
            Button.BackColor = System.Drawing.Color.LightGray
            Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Button.Location = New System.Drawing.Point(X, 424)
            Button.Size = New System.Drawing.Size(80, 24)
            Button.TabIndex = TabIndex
            Button.Text = Text
        End Sub

    End Class
End Namespace
