<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PromptLicenceOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PromptLicenceOptions))
        Me.BtnEditNetwork = New TrustManager.BaseLinkLabel
        Me.BaseLabel4 = New TrustManager.BaseLabel
        Me.BaseLabel5 = New TrustManager.BaseLabel
        Me.BtnEditLicence = New TrustManager.BaseLinkLabel
        Me.BaseLabel3 = New TrustManager.BaseLabel
        Me.BaseLabel2 = New TrustManager.BaseLabel
        Me.BaseLabel1 = New TrustManager.BaseLabel
        Me.BaseLabel10 = New TrustManager.BaseLabel
        Me.SuspendLayout()
        '
        'BtnEditNetwork
        '
        Me.BtnEditNetwork.AutoSize = True
        Me.BtnEditNetwork.BackColor = System.Drawing.Color.Transparent
        Me.BtnEditNetwork.Location = New System.Drawing.Point(10, 266)
        Me.BtnEditNetwork.Name = "BtnEditNetwork"
        Me.BtnEditNetwork.Size = New System.Drawing.Size(221, 14)
        Me.BtnEditNetwork.TabIndex = 28
        Me.BtnEditNetwork.TabStop = True
        Me.BtnEditNetwork.Text = "Click here to connect to a different database"
        '
        'BaseLabel4
        '
        Me.BaseLabel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel4.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel4.Location = New System.Drawing.Point(10, 230)
        Me.BaseLabel4.Name = "BaseLabel4"
        Me.BaseLabel4.Size = New System.Drawing.Size(357, 39)
        Me.BaseLabel4.TabIndex = 27
        Me.BaseLabel4.Text = "Use this option to create a standalone installation of Trust Manager, or connect " & _
            "to your company network. "
        Me.BaseLabel4.Underline = False
        '
        'BaseLabel5
        '
        Me.BaseLabel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel5.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel5.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel5.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel5.Location = New System.Drawing.Point(10, 209)
        Me.BaseLabel5.Name = "BaseLabel5"
        Me.BaseLabel5.Size = New System.Drawing.Size(367, 25)
        Me.BaseLabel5.TabIndex = 26
        Me.BaseLabel5.Text = "Option Two: Connect to a different database"
        Me.BaseLabel5.Underline = False
        '
        'BtnEditLicence
        '
        Me.BtnEditLicence.AutoSize = True
        Me.BtnEditLicence.BackColor = System.Drawing.Color.Transparent
        Me.BtnEditLicence.Location = New System.Drawing.Point(10, 168)
        Me.BtnEditLicence.Name = "BtnEditLicence"
        Me.BtnEditLicence.Size = New System.Drawing.Size(176, 14)
        Me.BtnEditLicence.TabIndex = 25
        Me.BtnEditLicence.TabStop = True
        Me.BtnEditLicence.Text = "Click here to enter your licence key"
        '
        'BaseLabel3
        '
        Me.BaseLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel3.Location = New System.Drawing.Point(10, 132)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(357, 39)
        Me.BaseLabel3.TabIndex = 24
        Me.BaseLabel3.Text = "If you have purchased licence manager, use this option to ensure that you have en" & _
            "tered your registration information correctly."
        Me.BaseLabel3.Underline = False
        '
        'BaseLabel2
        '
        Me.BaseLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel2.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel2.Location = New System.Drawing.Point(10, 111)
        Me.BaseLabel2.Name = "BaseLabel2"
        Me.BaseLabel2.Size = New System.Drawing.Size(367, 25)
        Me.BaseLabel2.TabIndex = 23
        Me.BaseLabel2.Text = "Option One: Enter your licence key"
        Me.BaseLabel2.Underline = False
        '
        'BaseLabel1
        '
        Me.BaseLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.BaseLabel1.ForeColor = System.Drawing.Color.DimGray
        Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.BaseLabel1.Location = New System.Drawing.Point(8, 8)
        Me.BaseLabel1.Name = "BaseLabel1"
        Me.BaseLabel1.Size = New System.Drawing.Size(367, 32)
        Me.BaseLabel1.TabIndex = 21
        Me.BaseLabel1.Text = "Check Licence"
        Me.BaseLabel1.Underline = True
        '
        'BaseLabel10
        '
        Me.BaseLabel10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel10.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel10.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel10.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel10.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel10.Location = New System.Drawing.Point(10, 50)
        Me.BaseLabel10.Name = "BaseLabel10"
        Me.BaseLabel10.Size = New System.Drawing.Size(357, 39)
        Me.BaseLabel10.TabIndex = 22
        Me.BaseLabel10.Text = "Your current licence does not allow you to use the selected Trust Manager database" & _
            ".  Please select either of the following options to rectify the situation..."
        Me.BaseLabel10.Underline = False
        '
        'PromptLicenceOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 325)
        Me.Controls.Add(Me.BtnEditNetwork)
        Me.Controls.Add(Me.BaseLabel4)
        Me.Controls.Add(Me.BaseLabel5)
        Me.Controls.Add(Me.BtnEditLicence)
        Me.Controls.Add(Me.BaseLabel3)
        Me.Controls.Add(Me.BaseLabel2)
        Me.Controls.Add(Me.BaseLabel1)
        Me.Controls.Add(Me.BaseLabel10)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(385, 351)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(385, 351)
        Me.Name = "PromptLicenceOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Check Licence"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BaseLabel1 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel10 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel2 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel3 As TrustManager.BaseLabel
    Friend WithEvents BtnEditLicence As TrustManager.BaseLinkLabel
    Friend WithEvents BtnEditNetwork As TrustManager.BaseLinkLabel
    Friend WithEvents BaseLabel4 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel5 As TrustManager.BaseLabel
End Class
