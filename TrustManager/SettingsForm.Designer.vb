<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
    Inherits TrustManager.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtnSave As TrustManager.BaseButton
    Friend WithEvents BtnCancel As TrustManager.BaseButton
    Friend WithEvents BaseLabel1 As TrustManager.BaseLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BaseLabel10 As TrustManager.BaseLabel
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BtnViewLog As TrustManager.BaseLinkLabel
    Friend WithEvents BaseLabel4 As TrustManager.BaseLabel
    Friend WithEvents ChkNotifyErrorLog As TrustManager.BaseCheckBox
    Friend WithEvents ChkShowConsole As TrustManager.BaseCheckBox
    Friend WithEvents BaseLabel3 As TrustManager.BaseLabel
    Friend WithEvents ChkPlaySoundOnAlert As TrustManager.BaseCheckBox
    Friend WithEvents BtnEditStaff As TrustManager.BaseLinkLabel
    Friend WithEvents BaseLabel20 As TrustManager.BaseLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BaseLabel9 As TrustManager.BaseLabel
    Friend WithEvents TxtAddress As TrustManager.BaseTextBox
    Friend WithEvents BaseLabel6 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel8 As TrustManager.BaseLabel
    Friend WithEvents TxtCompanyName As TrustManager.BaseTextBox
    Friend WithEvents BaseLabel5 As TrustManager.BaseLabel
    Friend WithEvents TxtReminderDays As TrustManager.BaseTextBox
    Friend WithEvents BaseLabel17 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel16 As TrustManager.BaseLabel
    Friend WithEvents TxtProcessPeriod As TrustManager.BaseTextBox
    Friend WithEvents BaseLabel15 As TrustManager.BaseLabel
    Friend WithEvents TxtMeetingPeriod As TrustManager.BaseTextBox
    Friend WithEvents BaseLabel14 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel13 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel11 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel7 As TrustManager.BaseLabel
    Friend WithEvents TxtDefaultGift As TrustManager.BaseTextBox
    Friend WithEvents BtnSelectFont As TrustManager.BaseButton
    Friend WithEvents BaseLabel22 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel18 As TrustManager.BaseLabel
    Friend WithEvents TabGeneral As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabCompany As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabAutomation As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabDocuments As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabControl1 As Crownwood.Magic.Controls.TabControl
    Friend WithEvents ChkShowTips As TrustManager.BaseCheckBox
    Friend WithEvents TabAdmin As Crownwood.Magic.Controls.TabPage
    Friend WithEvents BtnBrowseBackup As TrustManager.BaseButton
    Friend WithEvents BaseLabel23 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel21 As TrustManager.BaseLabel
    Friend WithEvents TxtBackupPath As TrustManager.BaseTextBox
    Friend WithEvents LblFont As TrustManager.BaseLabel
    Friend WithEvents PBIcon As System.Windows.Forms.PictureBox
    Friend WithEvents TabNetwork As Crownwood.Magic.Controls.TabPage
    Friend WithEvents LblDBPath As TrustManager.BaseLabel
    Friend WithEvents BaseLabel12 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel2 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel25 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel26 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel27 As TrustManager.BaseLabel
    Friend WithEvents BtnBrowseDB2 As TrustManager.BaseLinkLabel
    Friend WithEvents ChkShowNotifications As TrustManager.BaseCheckBox
    Friend WithEvents BaseLabel24 As TrustManager.BaseLabel
    Friend WithEvents TxtAlertReminderMinutes As TrustManager.BaseTextBox
    Friend WithEvents BaseLabel28 As TrustManager.BaseLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkAutomaticallyCreateMeeting As System.Windows.Forms.CheckBox
    Friend WithEvents LblDocumentRepository As TrustManager.BaseLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BaseLabel19 As TrustManager.BaseLabel
    Friend WithEvents BtnCheckForUpdates As TrustManager.BaseButton
    Friend WithEvents BaseLabel29 As TrustManager.BaseLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsForm))
        Me.BtnSave = New TrustManager.BaseButton
        Me.BtnCancel = New TrustManager.BaseButton
        Me.BaseLabel1 = New TrustManager.BaseLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChkNotifyErrorLog = New TrustManager.BaseCheckBox
        Me.ChkShowConsole = New TrustManager.BaseCheckBox
        Me.ChkPlaySoundOnAlert = New TrustManager.BaseCheckBox
        Me.BtnSelectFont = New TrustManager.BaseButton
        Me.ChkShowTips = New TrustManager.BaseCheckBox
        Me.BtnBrowseBackup = New TrustManager.BaseButton
        Me.TabNetwork = New Crownwood.Magic.Controls.TabPage
        Me.BtnBrowseDB2 = New TrustManager.BaseLinkLabel
        Me.BaseLabel27 = New TrustManager.BaseLabel
        Me.BaseLabel26 = New TrustManager.BaseLabel
        Me.BaseLabel25 = New TrustManager.BaseLabel
        Me.BaseLabel2 = New TrustManager.BaseLabel
        Me.LblDBPath = New TrustManager.BaseLabel
        Me.BaseLabel12 = New TrustManager.BaseLabel
        Me.ChkShowNotifications = New TrustManager.BaseCheckBox
        Me.ChkAutomaticallyCreateMeeting = New System.Windows.Forms.CheckBox
        Me.BtnCheckForUpdates = New TrustManager.BaseButton
        Me.TxtReminderDays = New TrustManager.BaseTextBox
        Me.TxtProcessPeriod = New TrustManager.BaseTextBox
        Me.TxtMeetingPeriod = New TrustManager.BaseTextBox
        Me.TxtDefaultGift = New TrustManager.BaseTextBox
        Me.BaseLabel10 = New TrustManager.BaseLabel
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.TabGeneral = New Crownwood.Magic.Controls.TabPage
        Me.BaseLabel28 = New TrustManager.BaseLabel
        Me.TxtAlertReminderMinutes = New TrustManager.BaseTextBox
        Me.BaseLabel24 = New TrustManager.BaseLabel
        Me.BtnViewLog = New TrustManager.BaseLinkLabel
        Me.BaseLabel4 = New TrustManager.BaseLabel
        Me.BaseLabel3 = New TrustManager.BaseLabel
        Me.TabCompany = New Crownwood.Magic.Controls.TabPage
        Me.BtnEditStaff = New TrustManager.BaseLinkLabel
        Me.BaseLabel20 = New TrustManager.BaseLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.BaseLabel9 = New TrustManager.BaseLabel
        Me.TxtAddress = New TrustManager.BaseTextBox
        Me.BaseLabel6 = New TrustManager.BaseLabel
        Me.BaseLabel8 = New TrustManager.BaseLabel
        Me.TxtCompanyName = New TrustManager.BaseTextBox
        Me.TabAutomation = New Crownwood.Magic.Controls.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BaseLabel15 = New TrustManager.BaseLabel
        Me.BaseLabel14 = New TrustManager.BaseLabel
        Me.BaseLabel11 = New TrustManager.BaseLabel
        Me.BaseLabel7 = New TrustManager.BaseLabel
        Me.BaseLabel13 = New TrustManager.BaseLabel
        Me.BaseLabel5 = New TrustManager.BaseLabel
        Me.BaseLabel17 = New TrustManager.BaseLabel
        Me.BaseLabel16 = New TrustManager.BaseLabel
        Me.TabDocuments = New Crownwood.Magic.Controls.TabPage
        Me.LblDocumentRepository = New TrustManager.BaseLabel
        Me.LblFont = New TrustManager.BaseLabel
        Me.BaseLabel22 = New TrustManager.BaseLabel
        Me.BaseLabel18 = New TrustManager.BaseLabel
        Me.TabControl1 = New Crownwood.Magic.Controls.TabControl
        Me.TabAdmin = New Crownwood.Magic.Controls.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.BaseLabel29 = New TrustManager.BaseLabel
        Me.BaseLabel19 = New TrustManager.BaseLabel
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TxtBackupPath = New TrustManager.BaseTextBox
        Me.BaseLabel21 = New TrustManager.BaseLabel
        Me.BaseLabel23 = New TrustManager.BaseLabel
        Me.PBIcon = New System.Windows.Forms.PictureBox
        Me.TabNetwork.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.TabCompany.SuspendLayout()
        Me.TabAutomation.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabDocuments.SuspendLayout()
        Me.TabAdmin.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PBIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSave.Location = New System.Drawing.Point(378, 441)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(75, 23)
        Me.BtnSave.TabIndex = 2
        Me.BtnSave.Text = "Save"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.Location = New System.Drawing.Point(458, 441)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "Cancel"
        '
        'BaseLabel1
        '
        Me.BaseLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.BaseLabel1.ForeColor = System.Drawing.Color.DimGray
        Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.BaseLabel1.Location = New System.Drawing.Point(40, 8)
        Me.BaseLabel1.Name = "BaseLabel1"
        Me.BaseLabel1.Size = New System.Drawing.Size(490, 32)
        Me.BaseLabel1.TabIndex = 2
        Me.BaseLabel1.Text = "Setup Wizard"
        Me.BaseLabel1.Underline = True
        '
        'ChkNotifyErrorLog
        '
        Me.ChkNotifyErrorLog.BackColor = System.Drawing.Color.Transparent
        Me.ChkNotifyErrorLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkNotifyErrorLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkNotifyErrorLog.Location = New System.Drawing.Point(16, 224)
        Me.ChkNotifyErrorLog.Name = "ChkNotifyErrorLog"
        Me.ChkNotifyErrorLog.Size = New System.Drawing.Size(224, 24)
        Me.ChkNotifyErrorLog.TabIndex = 22
        Me.ChkNotifyErrorLog.Text = "Notify me when the error log is full"
        Me.ToolTip1.SetToolTip(Me.ChkNotifyErrorLog, "If selected, you are notified when the log becomes full, otherwise the log is deleted")
        Me.ChkNotifyErrorLog.UseVisualStyleBackColor = False
        '
        'ChkShowConsole
        '
        Me.ChkShowConsole.BackColor = System.Drawing.Color.Transparent
        Me.ChkShowConsole.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkShowConsole.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkShowConsole.Location = New System.Drawing.Point(16, 40)
        Me.ChkShowConsole.Name = "ChkShowConsole"
        Me.ChkShowConsole.Size = New System.Drawing.Size(224, 24)
        Me.ChkShowConsole.TabIndex = 10
        Me.ChkShowConsole.Text = "Show console at startup"
        Me.ToolTip1.SetToolTip(Me.ChkShowConsole, "When you are first using Trust Manager, you may wish to have it open each time you start your computer.  Once everything is setup, uncheck this box and Trust Manager will run quietly in the background")
        Me.ChkShowConsole.UseVisualStyleBackColor = False
        '
        'ChkPlaySoundOnAlert
        '
        Me.ChkPlaySoundOnAlert.BackColor = System.Drawing.Color.Transparent
        Me.ChkPlaySoundOnAlert.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkPlaySoundOnAlert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkPlaySoundOnAlert.Location = New System.Drawing.Point(32, 112)
        Me.ChkPlaySoundOnAlert.Name = "ChkPlaySoundOnAlert"
        Me.ChkPlaySoundOnAlert.Size = New System.Drawing.Size(208, 24)
        Me.ChkPlaySoundOnAlert.TabIndex = 11
        Me.ChkPlaySoundOnAlert.Text = "Play sound"
        Me.ToolTip1.SetToolTip(Me.ChkPlaySoundOnAlert, "Play an audible alert when the notification window pops up")
        Me.ChkPlaySoundOnAlert.UseVisualStyleBackColor = False
        '
        'BtnSelectFont
        '
        Me.BtnSelectFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSelectFont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSelectFont.Location = New System.Drawing.Point(490, 64)
        Me.BtnSelectFont.Name = "BtnSelectFont"
        Me.BtnSelectFont.Size = New System.Drawing.Size(24, 20)
        Me.BtnSelectFont.TabIndex = 28
        Me.BtnSelectFont.Text = "..."
        Me.ToolTip1.SetToolTip(Me.BtnSelectFont, "Browse")
        '
        'ChkShowTips
        '
        Me.ChkShowTips.BackColor = System.Drawing.Color.Transparent
        Me.ChkShowTips.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkShowTips.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkShowTips.Location = New System.Drawing.Point(16, 64)
        Me.ChkShowTips.Name = "ChkShowTips"
        Me.ChkShowTips.Size = New System.Drawing.Size(224, 24)
        Me.ChkShowTips.TabIndex = 28
        Me.ChkShowTips.Text = "Show tips"
        Me.ToolTip1.SetToolTip(Me.ChkShowTips, "Displays various tips while you are using the system. Recommended for first time users")
        Me.ChkShowTips.UseVisualStyleBackColor = False
        '
        'BtnBrowseBackup
        '
        Me.BtnBrowseBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBrowseBackup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowseBackup.Location = New System.Drawing.Point(472, 74)
        Me.BtnBrowseBackup.Name = "BtnBrowseBackup"
        Me.BtnBrowseBackup.Size = New System.Drawing.Size(24, 20)
        Me.BtnBrowseBackup.TabIndex = 31
        Me.BtnBrowseBackup.Text = "..."
        Me.ToolTip1.SetToolTip(Me.BtnBrowseBackup, "Browse")
        '
        'TabNetwork
        '
        Me.TabNetwork.Controls.Add(Me.BtnBrowseDB2)
        Me.TabNetwork.Controls.Add(Me.BaseLabel27)
        Me.TabNetwork.Controls.Add(Me.BaseLabel26)
        Me.TabNetwork.Controls.Add(Me.BaseLabel25)
        Me.TabNetwork.Controls.Add(Me.BaseLabel2)
        Me.TabNetwork.Controls.Add(Me.LblDBPath)
        Me.TabNetwork.Controls.Add(Me.BaseLabel12)
        Me.TabNetwork.Location = New System.Drawing.Point(0, 0)
        Me.TabNetwork.Name = "TabNetwork"
        Me.TabNetwork.Size = New System.Drawing.Size(522, 309)
        Me.TabNetwork.TabIndex = 5
        Me.TabNetwork.Title = "Network"
        Me.ToolTip1.SetToolTip(Me.TabNetwork, "Set Trust Manager as a standalone application, or connect to a network")
        '
        'BtnBrowseDB2
        '
        Me.BtnBrowseDB2.BackColor = System.Drawing.Color.Transparent
        Me.BtnBrowseDB2.Location = New System.Drawing.Point(12, 232)
        Me.BtnBrowseDB2.Name = "BtnBrowseDB2"
        Me.BtnBrowseDB2.Size = New System.Drawing.Size(224, 23)
        Me.BtnBrowseDB2.TabIndex = 34
        Me.BtnBrowseDB2.TabStop = True
        Me.BtnBrowseDB2.Text = "Click here to edit your network settings"
        '
        'BaseLabel27
        '
        Me.BaseLabel27.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel27.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel27.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel27.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel27.Location = New System.Drawing.Point(12, 164)
        Me.BaseLabel27.Name = "BaseLabel27"
        Me.BaseLabel27.Size = New System.Drawing.Size(500, 32)
        Me.BaseLabel27.TabIndex = 33
        Me.BaseLabel27.Text = "This installation currently reads and writes your trust information to the following file:"
        Me.BaseLabel27.Underline = False
        '
        'BaseLabel26
        '
        Me.BaseLabel26.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel26.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel26.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel26.Location = New System.Drawing.Point(8, 140)
        Me.BaseLabel26.Name = "BaseLabel26"
        Me.BaseLabel26.Size = New System.Drawing.Size(500, 25)
        Me.BaseLabel26.TabIndex = 32
        Me.BaseLabel26.Text = "Current Installation"
        Me.BaseLabel26.Underline = False
        '
        'BaseLabel25
        '
        Me.BaseLabel25.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel25.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel25.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel25.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel25.Location = New System.Drawing.Point(24, 92)
        Me.BaseLabel25.Name = "BaseLabel25"
        Me.BaseLabel25.Size = New System.Drawing.Size(488, 32)
        Me.BaseLabel25.TabIndex = 31
        Me.BaseLabel25.Text = "Somebody else in your company has already installed Trust Manager and you would like to be able to view their Trusts"
        Me.BaseLabel25.Underline = False
        '
        'BaseLabel2
        '
        Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel2.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel2.Location = New System.Drawing.Point(24, 56)
        Me.BaseLabel2.Name = "BaseLabel2"
        Me.BaseLabel2.Size = New System.Drawing.Size(488, 32)
        Me.BaseLabel2.TabIndex = 30
        Me.BaseLabel2.Text = "You would like your Trusts to be saved on a computer other than this one, but you still wish to be able to edit them from this computer, or"
        Me.BaseLabel2.Underline = False
        '
        'LblDBPath
        '
        Me.LblDBPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDBPath.BackColor = System.Drawing.Color.Transparent
        Me.LblDBPath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblDBPath.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblDBPath.ForeColor = System.Drawing.Color.Black
        Me.LblDBPath.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblDBPath.Location = New System.Drawing.Point(20, 196)
        Me.LblDBPath.Name = "LblDBPath"
        Me.LblDBPath.Size = New System.Drawing.Size(492, 32)
        Me.LblDBPath.TabIndex = 29
        Me.LblDBPath.Text = "[database path]"
        Me.LblDBPath.Underline = False
        '
        'BaseLabel12
        '
        Me.BaseLabel12.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel12.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel12.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel12.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel12.Location = New System.Drawing.Point(8, 8)
        Me.BaseLabel12.Name = "BaseLabel12"
        Me.BaseLabel12.Size = New System.Drawing.Size(500, 44)
        Me.BaseLabel12.TabIndex = 28
        Me.BaseLabel12.Text = resources.GetString("BaseLabel12.Text")
        Me.BaseLabel12.Underline = False
        '
        'ChkShowNotifications
        '
        Me.ChkShowNotifications.BackColor = System.Drawing.Color.Transparent
        Me.ChkShowNotifications.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkShowNotifications.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkShowNotifications.Location = New System.Drawing.Point(16, 88)
        Me.ChkShowNotifications.Name = "ChkShowNotifications"
        Me.ChkShowNotifications.Size = New System.Drawing.Size(224, 24)
        Me.ChkShowNotifications.TabIndex = 29
        Me.ChkShowNotifications.Text = "Show notifications when items are due"
        Me.ToolTip1.SetToolTip(Me.ChkShowNotifications, "Periodically display a notification window indicating when items are due for processing")
        Me.ChkShowNotifications.UseVisualStyleBackColor = False
        '
        'ChkAutomaticallyCreateMeeting
        '
        Me.ChkAutomaticallyCreateMeeting.Location = New System.Drawing.Point(8, 24)
        Me.ChkAutomaticallyCreateMeeting.Name = "ChkAutomaticallyCreateMeeting"
        Me.ChkAutomaticallyCreateMeeting.Size = New System.Drawing.Size(488, 24)
        Me.ChkAutomaticallyCreateMeeting.TabIndex = 0
        Me.ChkAutomaticallyCreateMeeting.Text = "Automatically schedule a meeting every time I create a new Trust"
        Me.ToolTip1.SetToolTip(Me.ChkAutomaticallyCreateMeeting, "If you typically enter your Trusts into the system before your first client meeting, then Trust Manager can automatically schedule that first meeting for you when you enter a new Trust into the system")
        '
        'BtnCheckForUpdates
        '
        Me.BtnCheckForUpdates.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCheckForUpdates.Location = New System.Drawing.Point(8, 58)
        Me.BtnCheckForUpdates.Name = "BtnCheckForUpdates"
        Me.BtnCheckForUpdates.Size = New System.Drawing.Size(188, 22)
        Me.BtnCheckForUpdates.TabIndex = 36
        Me.BtnCheckForUpdates.Text = "Click here to check for updates..."
        Me.ToolTip1.SetToolTip(Me.BtnCheckForUpdates, "Click to check for updates")
        '
        'TxtReminderDays
        '
        Me.TxtReminderDays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtReminderDays.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtReminderDays.Location = New System.Drawing.Point(392, 158)
        Me.TxtReminderDays.Name = "TxtReminderDays"
        Me.TxtReminderDays.Size = New System.Drawing.Size(48, 21)
        Me.TxtReminderDays.TabIndex = 32
        Me.TxtReminderDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtProcessPeriod
        '
        Me.TxtProcessPeriod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtProcessPeriod.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProcessPeriod.Location = New System.Drawing.Point(392, 104)
        Me.TxtProcessPeriod.Name = "TxtProcessPeriod"
        Me.TxtProcessPeriod.Size = New System.Drawing.Size(48, 21)
        Me.TxtProcessPeriod.TabIndex = 29
        Me.TxtProcessPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtMeetingPeriod
        '
        Me.TxtMeetingPeriod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtMeetingPeriod.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMeetingPeriod.Location = New System.Drawing.Point(392, 70)
        Me.TxtMeetingPeriod.Name = "TxtMeetingPeriod"
        Me.TxtMeetingPeriod.Size = New System.Drawing.Size(48, 21)
        Me.TxtMeetingPeriod.TabIndex = 27
        Me.TxtMeetingPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtDefaultGift
        '
        Me.TxtDefaultGift.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDefaultGift.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDefaultGift.Location = New System.Drawing.Point(392, 30)
        Me.TxtDefaultGift.Name = "TxtDefaultGift"
        Me.TxtDefaultGift.Size = New System.Drawing.Size(48, 21)
        Me.TxtDefaultGift.TabIndex = 22
        Me.TxtDefaultGift.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BaseLabel10
        '
        Me.BaseLabel10.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel10.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel10.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel10.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel10.Location = New System.Drawing.Point(16, 48)
        Me.BaseLabel10.Name = "BaseLabel10"
        Me.BaseLabel10.Size = New System.Drawing.Size(464, 40)
        Me.BaseLabel10.TabIndex = 20
        Me.BaseLabel10.Text = "Welcome to Trust Manager. Please take the time to fill in the settings for your installation"
        Me.BaseLabel10.Underline = False
        '
        'TabGeneral
        '
        Me.TabGeneral.BackColor = System.Drawing.Color.Gainsboro
        Me.TabGeneral.Controls.Add(Me.BaseLabel28)
        Me.TabGeneral.Controls.Add(Me.TxtAlertReminderMinutes)
        Me.TabGeneral.Controls.Add(Me.BaseLabel24)
        Me.TabGeneral.Controls.Add(Me.ChkShowNotifications)
        Me.TabGeneral.Controls.Add(Me.ChkShowTips)
        Me.TabGeneral.Controls.Add(Me.BtnViewLog)
        Me.TabGeneral.Controls.Add(Me.BaseLabel4)
        Me.TabGeneral.Controls.Add(Me.ChkNotifyErrorLog)
        Me.TabGeneral.Controls.Add(Me.ChkShowConsole)
        Me.TabGeneral.Controls.Add(Me.BaseLabel3)
        Me.TabGeneral.Controls.Add(Me.ChkPlaySoundOnAlert)
        Me.TabGeneral.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.TabGeneral.Location = New System.Drawing.Point(0, 0)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Selected = False
        Me.TabGeneral.Size = New System.Drawing.Size(522, 309)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Title = "General"
        '
        'BaseLabel28
        '
        Me.BaseLabel28.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel28.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel28.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel28.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel28.Location = New System.Drawing.Point(256, 143)
        Me.BaseLabel28.Name = "BaseLabel28"
        Me.BaseLabel28.Size = New System.Drawing.Size(63, 25)
        Me.BaseLabel28.TabIndex = 32
        Me.BaseLabel28.Text = "minutes"
        Me.BaseLabel28.Underline = False
        '
        'TxtAlertReminderMinutes
        '
        Me.TxtAlertReminderMinutes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAlertReminderMinutes.Location = New System.Drawing.Point(176, 144)
        Me.TxtAlertReminderMinutes.Name = "TxtAlertReminderMinutes"
        Me.TxtAlertReminderMinutes.Size = New System.Drawing.Size(64, 21)
        Me.TxtAlertReminderMinutes.TabIndex = 31
        Me.TxtAlertReminderMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BaseLabel24
        '
        Me.BaseLabel24.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel24.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel24.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel24.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel24.Location = New System.Drawing.Point(32, 144)
        Me.BaseLabel24.Name = "BaseLabel24"
        Me.BaseLabel24.Size = New System.Drawing.Size(152, 25)
        Me.BaseLabel24.TabIndex = 30
        Me.BaseLabel24.Text = "Check for reminders every"
        Me.BaseLabel24.Underline = False
        '
        'BtnViewLog
        '
        Me.BtnViewLog.BackColor = System.Drawing.Color.Transparent
        Me.BtnViewLog.Location = New System.Drawing.Point(256, 224)
        Me.BtnViewLog.Name = "BtnViewLog"
        Me.BtnViewLog.Size = New System.Drawing.Size(64, 23)
        Me.BtnViewLog.TabIndex = 24
        Me.BtnViewLog.TabStop = True
        Me.BtnViewLog.Text = "View Now"
        Me.BtnViewLog.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BaseLabel4
        '
        Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel4.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel4.Location = New System.Drawing.Point(8, 176)
        Me.BaseLabel4.Name = "BaseLabel4"
        Me.BaseLabel4.Size = New System.Drawing.Size(464, 48)
        Me.BaseLabel4.TabIndex = 23
        Me.BaseLabel4.Text = resources.GetString("BaseLabel4.Text")
        Me.BaseLabel4.Underline = False
        '
        'BaseLabel3
        '
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel3.Location = New System.Drawing.Point(8, 8)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(504, 40)
        Me.BaseLabel3.TabIndex = 21
        Me.BaseLabel3.Text = "Please select how you wish to use Trust Manager.  First time users will probably wish to tick below.  Once you are accustomed to the software, turn these options off"
        Me.BaseLabel3.Underline = False
        '
        'TabCompany
        '
        Me.TabCompany.BackColor = System.Drawing.Color.Gainsboro
        Me.TabCompany.Controls.Add(Me.BtnEditStaff)
        Me.TabCompany.Controls.Add(Me.BaseLabel20)
        Me.TabCompany.Controls.Add(Me.Label1)
        Me.TabCompany.Controls.Add(Me.BaseLabel9)
        Me.TabCompany.Controls.Add(Me.TxtAddress)
        Me.TabCompany.Controls.Add(Me.BaseLabel6)
        Me.TabCompany.Controls.Add(Me.BaseLabel8)
        Me.TabCompany.Controls.Add(Me.TxtCompanyName)
        Me.TabCompany.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.TabCompany.Location = New System.Drawing.Point(0, 0)
        Me.TabCompany.Name = "TabCompany"
        Me.TabCompany.Selected = False
        Me.TabCompany.Size = New System.Drawing.Size(522, 309)
        Me.TabCompany.TabIndex = 2
        Me.TabCompany.Title = "Firm Information"
        '
        'BtnEditStaff
        '
        Me.BtnEditStaff.BackColor = System.Drawing.Color.Transparent
        Me.BtnEditStaff.Location = New System.Drawing.Point(120, 200)
        Me.BtnEditStaff.Name = "BtnEditStaff"
        Me.BtnEditStaff.Size = New System.Drawing.Size(344, 23)
        Me.BtnEditStaff.TabIndex = 22
        Me.BtnEditStaff.TabStop = True
        Me.BtnEditStaff.Text = "Click here to edit details of your staff members"
        '
        'BaseLabel20
        '
        Me.BaseLabel20.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel20.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel20.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel20.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel20.Location = New System.Drawing.Point(16, 200)
        Me.BaseLabel20.Name = "BaseLabel20"
        Me.BaseLabel20.Size = New System.Drawing.Size(100, 23)
        Me.BaseLabel20.TabIndex = 21
        Me.BaseLabel20.Text = "Staff"
        Me.BaseLabel20.Underline = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(120, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(394, 32)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Important: if you change your company name, you may be required to upgrade your license key as well"
        '
        'BaseLabel9
        '
        Me.BaseLabel9.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel9.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel9.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel9.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel9.Location = New System.Drawing.Point(8, 8)
        Me.BaseLabel9.Name = "BaseLabel9"
        Me.BaseLabel9.Size = New System.Drawing.Size(464, 48)
        Me.BaseLabel9.TabIndex = 19
        Me.BaseLabel9.Text = "Trust Manager requires some company information in order to automatically populate the information in your exported documents"
        Me.BaseLabel9.Underline = False
        '
        'TxtAddress
        '
        Me.TxtAddress.AcceptsReturn = True
        Me.TxtAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAddress.Location = New System.Drawing.Point(120, 120)
        Me.TxtAddress.Multiline = True
        Me.TxtAddress.Name = "TxtAddress"
        Me.TxtAddress.Size = New System.Drawing.Size(394, 72)
        Me.TxtAddress.TabIndex = 1
        '
        'BaseLabel6
        '
        Me.BaseLabel6.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel6.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel6.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel6.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel6.Location = New System.Drawing.Point(16, 120)
        Me.BaseLabel6.Name = "BaseLabel6"
        Me.BaseLabel6.Size = New System.Drawing.Size(100, 23)
        Me.BaseLabel6.TabIndex = 13
        Me.BaseLabel6.Text = "Address"
        Me.BaseLabel6.Underline = False
        '
        'BaseLabel8
        '
        Me.BaseLabel8.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel8.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel8.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel8.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel8.Location = New System.Drawing.Point(16, 64)
        Me.BaseLabel8.Name = "BaseLabel8"
        Me.BaseLabel8.Size = New System.Drawing.Size(100, 23)
        Me.BaseLabel8.TabIndex = 17
        Me.BaseLabel8.Text = "Company Name"
        Me.BaseLabel8.Underline = False
        '
        'TxtCompanyName
        '
        Me.TxtCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCompanyName.Location = New System.Drawing.Point(120, 64)
        Me.TxtCompanyName.Name = "TxtCompanyName"
        Me.TxtCompanyName.Size = New System.Drawing.Size(394, 21)
        Me.TxtCompanyName.TabIndex = 0
        '
        'TabAutomation
        '
        Me.TabAutomation.BackColor = System.Drawing.Color.Gainsboro
        Me.TabAutomation.Controls.Add(Me.GroupBox2)
        Me.TabAutomation.Controls.Add(Me.GroupBox1)
        Me.TabAutomation.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.TabAutomation.Location = New System.Drawing.Point(0, 0)
        Me.TabAutomation.Name = "TabAutomation"
        Me.TabAutomation.Selected = False
        Me.TabAutomation.Size = New System.Drawing.Size(522, 309)
        Me.TabAutomation.TabIndex = 1
        Me.TabAutomation.Title = "Automation"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChkAutomaticallyCreateMeeting)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 208)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(504, 56)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Task Generation"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtProcessPeriod)
        Me.GroupBox1.Controls.Add(Me.BaseLabel15)
        Me.GroupBox1.Controls.Add(Me.BaseLabel14)
        Me.GroupBox1.Controls.Add(Me.TxtMeetingPeriod)
        Me.GroupBox1.Controls.Add(Me.BaseLabel11)
        Me.GroupBox1.Controls.Add(Me.BaseLabel7)
        Me.GroupBox1.Controls.Add(Me.TxtReminderDays)
        Me.GroupBox1.Controls.Add(Me.TxtDefaultGift)
        Me.GroupBox1.Controls.Add(Me.BaseLabel13)
        Me.GroupBox1.Controls.Add(Me.BaseLabel5)
        Me.GroupBox1.Controls.Add(Me.BaseLabel17)
        Me.GroupBox1.Controls.Add(Me.BaseLabel16)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(504, 192)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Documentation Generation"
        '
        'BaseLabel15
        '
        Me.BaseLabel15.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel15.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel15.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel15.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel15.Location = New System.Drawing.Point(448, 64)
        Me.BaseLabel15.Name = "BaseLabel15"
        Me.BaseLabel15.Size = New System.Drawing.Size(48, 23)
        Me.BaseLabel15.TabIndex = 28
        Me.BaseLabel15.Text = "days"
        Me.BaseLabel15.Underline = False
        '
        'BaseLabel14
        '
        Me.BaseLabel14.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel14.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel14.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel14.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel14.Location = New System.Drawing.Point(8, 104)
        Me.BaseLabel14.Name = "BaseLabel14"
        Me.BaseLabel14.Size = New System.Drawing.Size(368, 37)
        Me.BaseLabel14.TabIndex = 26
        Me.BaseLabel14.Text = "Once you have arranged a meeting with your client, how long should Trust Manager wait until reminding you to process documentation for that meeting?"
        Me.BaseLabel14.Underline = False
        '
        'BaseLabel11
        '
        Me.BaseLabel11.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel11.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel11.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel11.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel11.Location = New System.Drawing.Point(8, 24)
        Me.BaseLabel11.Name = "BaseLabel11"
        Me.BaseLabel11.Size = New System.Drawing.Size(368, 32)
        Me.BaseLabel11.TabIndex = 24
        Me.BaseLabel11.Text = "What is the maximum gifting value (per client) which you are allowed to assign every year?"
        Me.BaseLabel11.Underline = False
        '
        'BaseLabel7
        '
        Me.BaseLabel7.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel7.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel7.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel7.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel7.Location = New System.Drawing.Point(448, 24)
        Me.BaseLabel7.Name = "BaseLabel7"
        Me.BaseLabel7.Size = New System.Drawing.Size(56, 23)
        Me.BaseLabel7.TabIndex = 23
        Me.BaseLabel7.Text = "per client"
        Me.BaseLabel7.Underline = False
        '
        'BaseLabel13
        '
        Me.BaseLabel13.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel13.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel13.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel13.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel13.Location = New System.Drawing.Point(8, 64)
        Me.BaseLabel13.Name = "BaseLabel13"
        Me.BaseLabel13.Size = New System.Drawing.Size(368, 37)
        Me.BaseLabel13.TabIndex = 25
        Me.BaseLabel13.Text = "Once a gifting or trustee meeting has occurred, how long afterwards would you like to arrange another meeting for that trust (typically one year)?"
        Me.BaseLabel13.Underline = False
        '
        'BaseLabel5
        '
        Me.BaseLabel5.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel5.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel5.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel5.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel5.Location = New System.Drawing.Point(448, 152)
        Me.BaseLabel5.Name = "BaseLabel5"
        Me.BaseLabel5.Size = New System.Drawing.Size(48, 23)
        Me.BaseLabel5.TabIndex = 33
        Me.BaseLabel5.Text = "days"
        Me.BaseLabel5.Underline = False
        '
        'BaseLabel17
        '
        Me.BaseLabel17.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel17.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel17.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel17.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel17.Location = New System.Drawing.Point(8, 152)
        Me.BaseLabel17.Name = "BaseLabel17"
        Me.BaseLabel17.Size = New System.Drawing.Size(368, 37)
        Me.BaseLabel17.TabIndex = 31
        Me.BaseLabel17.Text = "After you have sent documentation to a client, after how many days would you like to follow it up?"
        Me.BaseLabel17.Underline = False
        '
        'BaseLabel16
        '
        Me.BaseLabel16.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel16.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel16.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel16.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel16.Location = New System.Drawing.Point(448, 104)
        Me.BaseLabel16.Name = "BaseLabel16"
        Me.BaseLabel16.Size = New System.Drawing.Size(48, 23)
        Me.BaseLabel16.TabIndex = 30
        Me.BaseLabel16.Text = "days"
        Me.BaseLabel16.Underline = False
        '
        'TabDocuments
        '
        Me.TabDocuments.BackColor = System.Drawing.Color.Gainsboro
        Me.TabDocuments.Controls.Add(Me.LblDocumentRepository)
        Me.TabDocuments.Controls.Add(Me.LblFont)
        Me.TabDocuments.Controls.Add(Me.BtnSelectFont)
        Me.TabDocuments.Controls.Add(Me.BaseLabel22)
        Me.TabDocuments.Controls.Add(Me.BaseLabel18)
        Me.TabDocuments.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.TabDocuments.Location = New System.Drawing.Point(0, 0)
        Me.TabDocuments.Name = "TabDocuments"
        Me.TabDocuments.Selected = False
        Me.TabDocuments.Size = New System.Drawing.Size(522, 309)
        Me.TabDocuments.TabIndex = 3
        Me.TabDocuments.Title = "Default Documents"
        '
        'LblDocumentRepository
        '
        Me.LblDocumentRepository.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDocumentRepository.BackColor = System.Drawing.Color.Transparent
        Me.LblDocumentRepository.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblDocumentRepository.ForeColor = System.Drawing.Color.Black
        Me.LblDocumentRepository.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblDocumentRepository.Location = New System.Drawing.Point(13, 104)
        Me.LblDocumentRepository.Name = "LblDocumentRepository"
        Me.LblDocumentRepository.Size = New System.Drawing.Size(496, 48)
        Me.LblDocumentRepository.TabIndex = 34
        Me.LblDocumentRepository.Text = "Your documents will be stored at"
        Me.LblDocumentRepository.Underline = False
        '
        'LblFont
        '
        Me.LblFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFont.BackColor = System.Drawing.Color.Transparent
        Me.LblFont.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblFont.ForeColor = System.Drawing.Color.Black
        Me.LblFont.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblFont.Location = New System.Drawing.Point(136, 64)
        Me.LblFont.Name = "LblFont"
        Me.LblFont.Size = New System.Drawing.Size(346, 32)
        Me.LblFont.TabIndex = 33
        Me.LblFont.Text = "Font"
        Me.LblFont.Underline = False
        '
        'BaseLabel22
        '
        Me.BaseLabel22.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel22.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel22.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel22.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel22.Location = New System.Drawing.Point(16, 64)
        Me.BaseLabel22.Name = "BaseLabel22"
        Me.BaseLabel22.Size = New System.Drawing.Size(120, 23)
        Me.BaseLabel22.TabIndex = 26
        Me.BaseLabel22.Text = "Font for documents"
        Me.BaseLabel22.Underline = False
        '
        'BaseLabel18
        '
        Me.BaseLabel18.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel18.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel18.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel18.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel18.Location = New System.Drawing.Point(8, 8)
        Me.BaseLabel18.Name = "BaseLabel18"
        Me.BaseLabel18.Size = New System.Drawing.Size(496, 48)
        Me.BaseLabel18.TabIndex = 25
        Me.BaseLabel18.Text = "Trust Manager has a handful of built-in documents designed for your internal reporting, which cannot be edited via the Document Template Manager. How would you like these documents formatted?"
        Me.BaseLabel18.Underline = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = Crownwood.Magic.Controls.TabControl.VisualAppearance.MultiDocument
        Me.TabControl1.BackColor = System.Drawing.Color.Gainsboro
        Me.TabControl1.HideTabsMode = Crownwood.Magic.Controls.TabControl.HideTabsModes.ShowAlways
        Me.TabControl1.IDEPixelBorder = False
        Me.TabControl1.Location = New System.Drawing.Point(8, 96)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SelectedTab = Me.TabNetwork
        Me.TabControl1.ShowClose = False
        Me.TabControl1.Size = New System.Drawing.Size(522, 334)
        Me.TabControl1.TabIndex = 19
        Me.TabControl1.TabPages.AddRange(New Crownwood.Magic.Controls.TabPage() {Me.TabNetwork, Me.TabGeneral, Me.TabCompany, Me.TabAutomation, Me.TabDocuments, Me.TabAdmin})
        '
        'TabAdmin
        '
        Me.TabAdmin.Controls.Add(Me.GroupBox3)
        Me.TabAdmin.Controls.Add(Me.GroupBox4)
        Me.TabAdmin.Location = New System.Drawing.Point(0, 0)
        Me.TabAdmin.Name = "TabAdmin"
        Me.TabAdmin.Selected = False
        Me.TabAdmin.Size = New System.Drawing.Size(522, 309)
        Me.TabAdmin.TabIndex = 4
        Me.TabAdmin.Title = "Admin"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BaseLabel29)
        Me.GroupBox3.Controls.Add(Me.BtnCheckForUpdates)
        Me.GroupBox3.Controls.Add(Me.BaseLabel19)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 116)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(504, 124)
        Me.GroupBox3.TabIndex = 36
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Updates"
        '
        'BaseLabel29
        '
        Me.BaseLabel29.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel29.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel29.ForeColor = System.Drawing.Color.DarkRed
        Me.BaseLabel29.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel29.Location = New System.Drawing.Point(8, 88)
        Me.BaseLabel29.Name = "BaseLabel29"
        Me.BaseLabel29.Size = New System.Drawing.Size(488, 36)
        Me.BaseLabel29.TabIndex = 37
        Me.BaseLabel29.Text = "Note: if Trust Manager has been setup across your office network, you may need to update all copies of Trust Manager"
        Me.BaseLabel29.Underline = False
        '
        'BaseLabel19
        '
        Me.BaseLabel19.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel19.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel19.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel19.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel19.Location = New System.Drawing.Point(8, 24)
        Me.BaseLabel19.Name = "BaseLabel19"
        Me.BaseLabel19.Size = New System.Drawing.Size(488, 36)
        Me.BaseLabel19.TabIndex = 35
        Me.BaseLabel19.Text = "Trust Manager does not automatically check for updates, however you are encouraged to do so yourself on a regular basis."
        Me.BaseLabel19.Underline = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TxtBackupPath)
        Me.GroupBox4.Controls.Add(Me.BaseLabel21)
        Me.GroupBox4.Controls.Add(Me.BaseLabel23)
        Me.GroupBox4.Controls.Add(Me.BtnBrowseBackup)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(504, 100)
        Me.GroupBox4.TabIndex = 37
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Backup"
        '
        'TxtBackupPath
        '
        Me.TxtBackupPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtBackupPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBackupPath.Location = New System.Drawing.Point(84, 72)
        Me.TxtBackupPath.Name = "TxtBackupPath"
        Me.TxtBackupPath.Size = New System.Drawing.Size(384, 23)
        Me.TxtBackupPath.TabIndex = 35
        '
        'BaseLabel21
        '
        Me.BaseLabel21.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel21.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel21.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel21.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel21.Location = New System.Drawing.Point(8, 20)
        Me.BaseLabel21.Name = "BaseLabel21"
        Me.BaseLabel21.Size = New System.Drawing.Size(488, 52)
        Me.BaseLabel21.TabIndex = 34
        Me.BaseLabel21.Text = resources.GetString("BaseLabel21.Text")
        Me.BaseLabel21.Underline = False
        '
        'BaseLabel23
        '
        Me.BaseLabel23.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel23.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel23.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel23.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel23.Location = New System.Drawing.Point(8, 72)
        Me.BaseLabel23.Name = "BaseLabel23"
        Me.BaseLabel23.Size = New System.Drawing.Size(96, 23)
        Me.BaseLabel23.TabIndex = 32
        Me.BaseLabel23.Text = "Backup Path"
        Me.BaseLabel23.Underline = False
        '
        'PBIcon
        '
        Me.PBIcon.BackColor = System.Drawing.Color.Transparent
        Me.PBIcon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBIcon.Image = CType(resources.GetObject("PBIcon.Image"), System.Drawing.Image)
        Me.PBIcon.Location = New System.Drawing.Point(8, 8)
        Me.PBIcon.Name = "PBIcon"
        Me.PBIcon.Size = New System.Drawing.Size(32, 32)
        Me.PBIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBIcon.TabIndex = 95
        Me.PBIcon.TabStop = False
        '
        'SettingsForm
        '
        Me.AcceptButton = Me.BtnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(538, 470)
        Me.Controls.Add(Me.PBIcon)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.BaseLabel1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.BaseLabel10)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximumSize = New System.Drawing.Size(544, 494)
        Me.MinimumSize = New System.Drawing.Size(544, 494)
        Me.Name = "SettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setup Wizard"
        Me.TabNetwork.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.TabCompany.ResumeLayout(False)
        Me.TabCompany.PerformLayout()
        Me.TabAutomation.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabDocuments.ResumeLayout(False)
        Me.TabAdmin.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PBIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
