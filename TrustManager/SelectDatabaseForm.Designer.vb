Partial Class SelectDatabaseForm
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BaseLabel1 As TrustManager.BaseLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BaseLabel3 As TrustManager.BaseLabel
    Friend WithEvents GBSelectPath As System.Windows.Forms.GroupBox
    Friend WithEvents LblBrowseInstructions As TrustManager.BaseLabel
    Friend WithEvents TxtDBPath As TrustManager.BaseTextBox
    Friend WithEvents BtnBrowseDB As TrustManager.BaseButton
    Friend WithEvents GBUpgrade As System.Windows.Forms.GroupBox
    Friend WithEvents LblUpgrade As TrustManager.BaseLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblAppVersion As TrustManager.BaseLabel
    Friend WithEvents LblDBVersion As TrustManager.BaseLabel
    Friend WithEvents BtnUpgrade As TrustManager.BaseButton
    Friend WithEvents RadStandalone As System.Windows.Forms.RadioButton
    Friend WithEvents RadExistingNetwork As System.Windows.Forms.RadioButton
    Friend WithEvents BtnCancel As TrustManager.BaseButton
    Friend WithEvents BtnOkay As TrustManager.BaseButton
    Friend WithEvents RadNewNetwork As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SelectDatabaseForm))
        Me.BaseLabel1 = New TrustManager.BaseLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.BaseLabel3 = New TrustManager.BaseLabel
        Me.GBSelectPath = New System.Windows.Forms.GroupBox
        Me.LblDBVersion = New TrustManager.BaseLabel
        Me.BtnBrowseDB = New TrustManager.BaseButton
        Me.TxtDBPath = New TrustManager.BaseTextBox
        Me.LblBrowseInstructions = New TrustManager.BaseLabel
        Me.GBUpgrade = New System.Windows.Forms.GroupBox
        Me.BtnUpgrade = New TrustManager.BaseButton
        Me.LblUpgrade = New TrustManager.BaseLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadNewNetwork = New System.Windows.Forms.RadioButton
        Me.RadStandalone = New System.Windows.Forms.RadioButton
        Me.RadExistingNetwork = New System.Windows.Forms.RadioButton
        Me.LblAppVersion = New TrustManager.BaseLabel
        Me.BtnCancel = New TrustManager.BaseButton
        Me.BtnOkay = New TrustManager.BaseButton
        Me.GBSelectPath.SuspendLayout()
        Me.GBUpgrade.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BaseLabel1
        '
        Me.BaseLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel1.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel1.Location = New System.Drawing.Point(4, 44)
        Me.BaseLabel1.Name = "BaseLabel1"
        Me.BaseLabel1.Size = New System.Drawing.Size(448, 28)
        Me.BaseLabel1.TabIndex = 0
        Me.BaseLabel1.Text = "Welcome to the Network Management Form.  Please select your installation type bel" & _
            "ow"
        Me.BaseLabel1.Underline = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(452, 44)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(80, 373)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'BaseLabel3
        '
        Me.BaseLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.DimGray
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.BaseLabel3.Location = New System.Drawing.Point(3, 3)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(528, 32)
        Me.BaseLabel3.TabIndex = 6
        Me.BaseLabel3.Text = "Setup Wizard: Network Settings"
        Me.BaseLabel3.Underline = True
        '
        'GBSelectPath
        '
        Me.GBSelectPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBSelectPath.BackColor = System.Drawing.Color.Transparent
        Me.GBSelectPath.Controls.Add(Me.LblDBVersion)
        Me.GBSelectPath.Controls.Add(Me.BtnBrowseDB)
        Me.GBSelectPath.Controls.Add(Me.TxtDBPath)
        Me.GBSelectPath.Controls.Add(Me.LblBrowseInstructions)
        Me.GBSelectPath.ForeColor = System.Drawing.Color.Black
        Me.GBSelectPath.Location = New System.Drawing.Point(4, 208)
        Me.GBSelectPath.Name = "GBSelectPath"
        Me.GBSelectPath.Size = New System.Drawing.Size(444, 92)
        Me.GBSelectPath.TabIndex = 7
        Me.GBSelectPath.TabStop = False
        Me.GBSelectPath.Text = "2. Confirm Database Location"
        '
        'LblDBVersion
        '
        Me.LblDBVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDBVersion.BackColor = System.Drawing.Color.Transparent
        Me.LblDBVersion.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblDBVersion.ForeColor = System.Drawing.Color.Black
        Me.LblDBVersion.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblDBVersion.Location = New System.Drawing.Point(216, 64)
        Me.LblDBVersion.Name = "LblDBVersion"
        Me.LblDBVersion.Size = New System.Drawing.Size(220, 24)
        Me.LblDBVersion.TabIndex = 6
        Me.LblDBVersion.Text = "Current Database Version:"
        Me.LblDBVersion.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.LblDBVersion.Underline = False
        '
        'BtnBrowseDB
        '
        Me.BtnBrowseDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBrowseDB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowseDB.Location = New System.Drawing.Point(408, 40)
        Me.BtnBrowseDB.Name = "BtnBrowseDB"
        Me.BtnBrowseDB.Size = New System.Drawing.Size(28, 23)
        Me.BtnBrowseDB.TabIndex = 2
        Me.BtnBrowseDB.Text = "..."
        '
        'TxtDBPath
        '
        Me.TxtDBPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDBPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDBPath.Location = New System.Drawing.Point(8, 40)
        Me.TxtDBPath.Name = "TxtDBPath"
        Me.TxtDBPath.Size = New System.Drawing.Size(396, 22)
        Me.TxtDBPath.TabIndex = 1
        Me.TxtDBPath.Text = ""
        '
        'LblBrowseInstructions
        '
        Me.LblBrowseInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblBrowseInstructions.BackColor = System.Drawing.Color.Transparent
        Me.LblBrowseInstructions.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblBrowseInstructions.ForeColor = System.Drawing.Color.Black
        Me.LblBrowseInstructions.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblBrowseInstructions.Location = New System.Drawing.Point(8, 16)
        Me.LblBrowseInstructions.Name = "LblBrowseInstructions"
        Me.LblBrowseInstructions.Size = New System.Drawing.Size(432, 24)
        Me.LblBrowseInstructions.TabIndex = 0
        Me.LblBrowseInstructions.Text = "If the shown location is not correct, please change it below"
        Me.LblBrowseInstructions.Underline = False
        '
        'GBUpgrade
        '
        Me.GBUpgrade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBUpgrade.BackColor = System.Drawing.Color.Transparent
        Me.GBUpgrade.Controls.Add(Me.BtnUpgrade)
        Me.GBUpgrade.Controls.Add(Me.LblUpgrade)
        Me.GBUpgrade.ForeColor = System.Drawing.Color.Black
        Me.GBUpgrade.Location = New System.Drawing.Point(3, 308)
        Me.GBUpgrade.Name = "GBUpgrade"
        Me.GBUpgrade.Size = New System.Drawing.Size(445, 72)
        Me.GBUpgrade.TabIndex = 8
        Me.GBUpgrade.TabStop = False
        Me.GBUpgrade.Text = "3. Ensure Database Compatibility"
        '
        'BtnUpgrade
        '
        Me.BtnUpgrade.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnUpgrade.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnUpgrade.Location = New System.Drawing.Point(340, 12)
        Me.BtnUpgrade.Name = "BtnUpgrade"
        Me.BtnUpgrade.Size = New System.Drawing.Size(96, 23)
        Me.BtnUpgrade.TabIndex = 2
        Me.BtnUpgrade.Text = "Upgrade Now"
        '
        'LblUpgrade
        '
        Me.LblUpgrade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblUpgrade.BackColor = System.Drawing.Color.Transparent
        Me.LblUpgrade.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblUpgrade.ForeColor = System.Drawing.Color.Black
        Me.LblUpgrade.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblUpgrade.Location = New System.Drawing.Point(8, 16)
        Me.LblUpgrade.Name = "LblUpgrade"
        Me.LblUpgrade.Size = New System.Drawing.Size(333, 48)
        Me.LblUpgrade.TabIndex = 1
        Me.LblUpgrade.Text = "Please select a valid database above"
        Me.LblUpgrade.Underline = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.RadNewNetwork)
        Me.GroupBox1.Controls.Add(Me.RadStandalone)
        Me.GroupBox1.Controls.Add(Me.RadExistingNetwork)
        Me.GroupBox1.Controls.Add(Me.LblAppVersion)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(4, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(444, 116)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Please select your installation type"
        '
        'RadNewNetwork
        '
        Me.RadNewNetwork.ForeColor = System.Drawing.Color.Black
        Me.RadNewNetwork.Location = New System.Drawing.Point(8, 48)
        Me.RadNewNetwork.Name = "RadNewNetwork"
        Me.RadNewNetwork.Size = New System.Drawing.Size(412, 24)
        Me.RadNewNetwork.TabIndex = 9
        Me.RadNewNetwork.Text = "Create a new network installation of Trust Manager"
        '
        'RadStandalone
        '
        Me.RadStandalone.ForeColor = System.Drawing.Color.Black
        Me.RadStandalone.Location = New System.Drawing.Point(8, 20)
        Me.RadStandalone.Name = "RadStandalone"
        Me.RadStandalone.Size = New System.Drawing.Size(440, 28)
        Me.RadStandalone.TabIndex = 8
        Me.RadStandalone.Text = "Run Trust Manager as a standalone application on this computer"
        '
        'RadExistingNetwork
        '
        Me.RadExistingNetwork.ForeColor = System.Drawing.Color.Black
        Me.RadExistingNetwork.Location = New System.Drawing.Point(8, 72)
        Me.RadExistingNetwork.Name = "RadExistingNetwork"
        Me.RadExistingNetwork.Size = New System.Drawing.Size(412, 24)
        Me.RadExistingNetwork.TabIndex = 7
        Me.RadExistingNetwork.Text = "Connect to an existing network installation of Trust Manager"
        '
        'LblAppVersion
        '
        Me.LblAppVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAppVersion.BackColor = System.Drawing.Color.Transparent
        Me.LblAppVersion.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblAppVersion.ForeColor = System.Drawing.Color.Black
        Me.LblAppVersion.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblAppVersion.Location = New System.Drawing.Point(216, 88)
        Me.LblAppVersion.Name = "LblAppVersion"
        Me.LblAppVersion.Size = New System.Drawing.Size(220, 24)
        Me.LblAppVersion.TabIndex = 5
        Me.LblAppVersion.Text = "Current Application Version:"
        Me.LblAppVersion.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.LblAppVersion.Underline = False
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.Location = New System.Drawing.Point(372, 392)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.TabIndex = 10
        Me.BtnCancel.Text = "Cancel"
        '
        'BtnOkay
        '
        Me.BtnOkay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOkay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOkay.Location = New System.Drawing.Point(292, 392)
        Me.BtnOkay.Name = "BtnOkay"
        Me.BtnOkay.TabIndex = 11
        Me.BtnOkay.Text = "OK"
        '
        'SelectDatabaseForm
        '
        Me.AcceptButton = Me.BtnOkay
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(538, 424)
        Me.Controls.Add(Me.BtnOkay)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GBUpgrade)
        Me.Controls.Add(Me.GBSelectPath)
        Me.Controls.Add(Me.BaseLabel3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.BaseLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(544, 446)
        Me.MinimumSize = New System.Drawing.Size(544, 446)
        Me.Name = "SelectDatabaseForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SydaRa Trust Manager"
        Me.GBSelectPath.ResumeLayout(False)
        Me.GBUpgrade.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
