<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MessageBox
    Inherits TrustManager.BaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BtnOK As TrustManager.BaseButton
    Friend WithEvents BtnNo As TrustManager.BaseButton
    Friend WithEvents BtnCanc As TrustManager.BaseButton
    Friend WithEvents TxtInput As TrustManager.BaseTextBox
    Friend WithEvents LblMessage As TrustManager.BaseLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageBox))
        Me.BtnOK = New TrustManager.BaseButton
        Me.BtnNo = New TrustManager.BaseButton
        Me.BtnCanc = New TrustManager.BaseButton
        Me.TxtInput = New TrustManager.BaseTextBox
        Me.LblMessage = New TrustManager.BaseLabel
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.SystemWorking1 = New SydaRa.Forms.SystemWorking
        Me.SuspendLayout()
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOK.Location = New System.Drawing.Point(164, 184)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.Text = "OK"
        '
        'BtnNo
        '
        Me.BtnNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNo.Location = New System.Drawing.Point(244, 184)
        Me.BtnNo.Name = "BtnNo"
        Me.BtnNo.Size = New System.Drawing.Size(75, 23)
        Me.BtnNo.TabIndex = 3
        Me.BtnNo.Text = "No"
        '
        'BtnCanc
        '
        Me.BtnCanc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnCanc.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCanc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCanc.Location = New System.Drawing.Point(324, 184)
        Me.BtnCanc.Name = "BtnCanc"
        Me.BtnCanc.Size = New System.Drawing.Size(75, 23)
        Me.BtnCanc.TabIndex = 4
        Me.BtnCanc.Text = "Cancel"
        '
        'TxtInput
        '
        Me.TxtInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtInput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtInput.Location = New System.Drawing.Point(164, 96)
        Me.TxtInput.Multiline = True
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(312, 84)
        Me.TxtInput.TabIndex = 1
        '
        'LblMessage
        '
        Me.LblMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMessage.BackColor = System.Drawing.Color.Transparent
        Me.LblMessage.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblMessage.ForeColor = System.Drawing.Color.Black
        Me.LblMessage.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblMessage.Location = New System.Drawing.Point(164, 24)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(312, 156)
        Me.LblMessage.TabIndex = 4
        Me.LblMessage.Text = "[message]"
        Me.LblMessage.Underline = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker1.Location = New System.Drawing.Point(164, 96)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker1.TabIndex = 0
        '
        'SystemWorking1
        '
        Me.SystemWorking1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SystemWorking1.BackColor = System.Drawing.Color.Transparent
        Me.SystemWorking1.Description = ""
        Me.SystemWorking1.Font = New System.Drawing.Font("Century Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SystemWorking1.Location = New System.Drawing.Point(160, 0)
        Me.SystemWorking1.Name = "SystemWorking1"
        Me.SystemWorking1.Size = New System.Drawing.Size(316, 24)
        Me.SystemWorking1.TabIndex = 8
        '
        'MessageBox
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.BtnCanc
        Me.ClientSize = New System.Drawing.Size(476, 212)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.TxtInput)
        Me.Controls.Add(Me.BtnCanc)
        Me.Controls.Add(Me.BtnNo)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.SystemWorking1)
        Me.MaximumSize = New System.Drawing.Size(492, 248)
        Me.MinimumSize = New System.Drawing.Size(492, 248)
        Me.Name = "MessageBox"
        Me.Text = "SydaRa Trust Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents SystemWorking1 As SydaRa.Forms.SystemWorking

End Class
