Imports SydaRa
Imports SydaRa.Forms
Imports SydaRa.DB
Imports SydaRa.IO

Imports MagicLibrary

Imports Word = Microsoft.Office.Interop.Word

Imports TrustsDB

Partial Public Class EditTrustForm
	Inherits BaseForm

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditTrustForm))
		Me.LblHeading = New BaseLabel()
		Me.BaseLabel5 = New BaseLabel()
		Me.DrpCreatedBy = New BaseComboBox()
		Me.BaseLabel3 = New BaseLabel()
		Me.DTPWhenCreated = New System.Windows.Forms.DateTimePicker()
		Me.BaseLabel2 = New BaseLabel()
		Me.TxtPrecis = New BaseTextBox()
		Me.BaseLabel1 = New BaseLabel()
		Me.BaseLabel6 = New BaseLabel()
		Me.BaseLabel7 = New BaseLabel()
		Me.TxtTitle = New BaseTextBox()
		Me.BtnSave = New BaseButton()
		Me.BtnCancel = New BaseButton()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.BtnAddAlert = New BaseLinkLabel()
		Me.BtnDeleteAlert = New BaseLinkLabel()
		Me.BtnRemoveTrustee = New BaseLinkLabel()
		Me.BtnAddTrustee = New BaseLinkLabel()
		Me.BtnEditClient1 = New BaseLinkLabel()
		Me.TxtNotes = New BaseTextBox()
		Me.BtnEditClient2 = New BaseLinkLabel()
		Me.TabPage1 = New Crownwood.Magic.Controls.TabPage()
		Me.BaseGroupBox1 = New BaseGroupBox()
		Me.BtnCopyAccountantAddress = New BaseLinkLabel()
		Me.DrpOtherAccountants = New BaseComboBox()
		Me.BaseLabel12 = New BaseLabel()
		Me.BaseLabel13 = New BaseLabel()
		Me.TxtAccountantAdd = New BaseTextBox()
		Me.BaseLabel14 = New BaseLabel()
		Me.BaseLabel8 = New BaseLabel()
		Me.TxtAccountant = New BaseTextBox()
		Me.BaseLabel22 = New BaseLabel()
		Me.ChkActive = New BaseCheckBox()
		Me.DTPAccountBalanceDate = New System.Windows.Forms.DateTimePicker()
		Me.BaseLabel21 = New BaseLabel()
		Me.BaseLabel20 = New BaseLabel()
		Me.TxtBankBranch = New BaseTextBox()
		Me.BaseLabel18 = New BaseLabel()
		Me.TxtBankAccount = New BaseTextBox()
		Me.BaseLabel17 = New BaseLabel()
		Me.TxtIRD = New BaseTextBox()
		Me.BaseLabel16 = New BaseLabel()
		Me.ChkGST = New BaseCheckBox()
		Me.BaseLabel11 = New BaseLabel()
		Me.TabPage2 = New Crownwood.Magic.Controls.TabPage()
		Me.DrpPartnerType = New System.Windows.Forms.ComboBox()
		Me.LblPartner = New BaseLabel()
		Me.BaseLabel28 = New BaseLabel()
		Me.BaseLabel23 = New BaseLabel()
		Me.TxtSettlors = New BaseTextBox()
		Me.BaseLabel24 = New BaseLabel()
		Me.BaseLabel19 = New BaseLabel()
		Me.TxtBeneficiaries = New BaseTextBox()
		Me.BaseLabel15 = New BaseLabel()
		Me.BaseLabel9 = New BaseLabel()
		Me.BaseLabel4 = New BaseLabel()
		Me.DrpTrustees = New BaseListView()
		Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
		Me.BaseLabel25 = New BaseLabel()
		Me.BaseLabel27 = New BaseLabel()
		Me.LblClient1 = New BaseLinkLabel()
		Me.BaseLabel26 = New BaseLabel()
		Me.PHSelectPartnerTrust = New System.Windows.Forms.Panel()
		Me.BtnEditPartnerTrust = New BaseLinkLabel()
		Me.BtnSelectMirrorTrust = New BaseLinkLabel()
		Me.PHPartnerDetails = New System.Windows.Forms.Panel()
		Me.LblClient2 = New BaseLinkLabel()
		Me.TabPage3 = New Crownwood.Magic.Controls.TabPage()
		Me.BtnEditAlert = New BaseLinkLabel()
		Me.ChkShowDeletedTasks = New BaseCheckBox()
		Me.BaseLabel29 = New BaseLabel()
		Me.LVAlerts = New BaseListView()
		Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
		Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
		Me.CMAlerts = New System.Windows.Forms.ContextMenu()
		Me.MIAddNotification = New System.Windows.Forms.MenuItem()
		Me.MIEditNotification = New System.Windows.Forms.MenuItem()
		Me.MIDeleteNotification = New System.Windows.Forms.MenuItem()
		Me.TabPage4 = New Crownwood.Magic.Controls.TabPage()
		Me.BaseLabel30 = New BaseLabel()
		Me.CtlDocuments = New TrustManager.ViewTrustReportsControl()
		Me.LblDocuments = New BaseLabel()
		Me.TPDebtBack = New Crownwood.Magic.Controls.TabPage()
		Me.CtlTrustItems = New TrustManager.EditTrustItemsControl()
		Me.BaseLabel10 = New BaseLabel()
		Me.LblTrustItems = New BaseLabel()
		Me.TabControl1 = New Crownwood.Magic.Controls.TabControl()
		Me.TabWill = New Crownwood.Magic.Controls.TabPage()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.BaseGroupBox4 = New BaseGroupBox()
		Me.ChkMemOfWishes = New System.Windows.Forms.CheckBox()
		Me.DTPWillWishes = New System.Windows.Forms.DateTimePicker()
		Me.BaseGroupBox5 = New BaseGroupBox()
		Me.DTPWillPOAClient2 = New System.Windows.Forms.DateTimePicker()
		Me.DTPLastWillDatedClient2 = New System.Windows.Forms.DateTimePicker()
		Me.ChkClient2EPA = New System.Windows.Forms.CheckBox()
		Me.ChkClient2Will = New System.Windows.Forms.CheckBox()
		Me.BaseGroupBox6 = New BaseGroupBox()
		Me.DTPWillPOAClient1 = New System.Windows.Forms.DateTimePicker()
		Me.DTPLastWillDatedClient1 = New System.Windows.Forms.DateTimePicker()
		Me.ChkClient1EPA = New System.Windows.Forms.CheckBox()
		Me.ChkClient1Will = New System.Windows.Forms.CheckBox()
		Me.BaseLabel35 = New BaseLabel()
		Me.BaseLabel34 = New BaseLabel()
		Me.PBIcon = New System.Windows.Forms.PictureBox()
		Me.TabPage1.SuspendLayout()
		Me.BaseGroupBox1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.PHSelectPartnerTrust.SuspendLayout()
		Me.PHPartnerDetails.SuspendLayout()
		Me.TabPage3.SuspendLayout()
		Me.TabPage4.SuspendLayout()
		Me.TPDebtBack.SuspendLayout()
		Me.TabWill.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.BaseGroupBox4.SuspendLayout()
		Me.BaseGroupBox5.SuspendLayout()
		Me.BaseGroupBox6.SuspendLayout()
		CType(Me.PBIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'LblHeading
		'
		Me.LblHeading.BackColor = System.Drawing.Color.Transparent
		Me.LblHeading.Font = New System.Drawing.Font("Arial", 16.0!)
		Me.LblHeading.ForeColor = System.Drawing.Color.DimGray
		Me.LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
		Me.LblHeading.Location = New System.Drawing.Point(40, 8)
		Me.LblHeading.Name = "LblHeading"
		Me.LblHeading.Size = New System.Drawing.Size(728, 32)
		Me.LblHeading.TabIndex = 0
		Me.LblHeading.Text = "[Trust Name]"
		Me.LblHeading.Underline = True
		'
		'BaseLabel5
		'
		Me.BaseLabel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BaseLabel5.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel5.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel5.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel5.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel5.Location = New System.Drawing.Point(8, 40)
		Me.BaseLabel5.Name = "BaseLabel5"
		Me.BaseLabel5.Size = New System.Drawing.Size(744, 32)
		Me.BaseLabel5.TabIndex = 7
		Me.BaseLabel5.Text = "Trust Manager automatically creates and maintains a collection of tasks and notif" & _
			"ications for your Trusts. If you would like to modify this collection, you may " & _
			"do so via the list below."
		Me.BaseLabel5.Underline = False
		'
		'DrpCreatedBy
		'
		Me.DrpCreatedBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.DrpCreatedBy.Location = New System.Drawing.Point(120, 280)
		Me.DrpCreatedBy.Name = "DrpCreatedBy"
		Me.DrpCreatedBy.Size = New System.Drawing.Size(244, 23)
		Me.DrpCreatedBy.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.DrpCreatedBy, "Please specify the person in your organisation who is responsible for this Trust. " & _
			" This person is displayed as the contact person in some exported documents")
		'
		'BaseLabel3
		'
		Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel3.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel3.Location = New System.Drawing.Point(8, 280)
		Me.BaseLabel3.Name = "BaseLabel3"
		Me.BaseLabel3.Size = New System.Drawing.Size(96, 23)
		Me.BaseLabel3.TabIndex = 4
		Me.BaseLabel3.Text = "Contact"
		Me.BaseLabel3.Underline = False
		'
		'DTPWhenCreated
		'
		Me.DTPWhenCreated.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DTPWhenCreated.Location = New System.Drawing.Point(120, 252)
		Me.DTPWhenCreated.Name = "DTPWhenCreated"
		Me.DTPWhenCreated.Size = New System.Drawing.Size(128, 23)
		Me.DTPWhenCreated.TabIndex = 3
		'
		'BaseLabel2
		'
		Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel2.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel2.Location = New System.Drawing.Point(8, 256)
		Me.BaseLabel2.Name = "BaseLabel2"
		Me.BaseLabel2.Size = New System.Drawing.Size(56, 23)
		Me.BaseLabel2.TabIndex = 2
		Me.BaseLabel2.Text = "Created"
		Me.BaseLabel2.Underline = False
		'
		'TxtPrecis
		'
		Me.TxtPrecis.AcceptsReturn = True
		Me.TxtPrecis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtPrecis.Location = New System.Drawing.Point(120, 64)
		Me.TxtPrecis.Multiline = True
		Me.TxtPrecis.Name = "TxtPrecis"
		Me.TxtPrecis.Size = New System.Drawing.Size(242, 84)
		Me.TxtPrecis.TabIndex = 1
		'
		'BaseLabel1
		'
		Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel1.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel1.Location = New System.Drawing.Point(8, 64)
		Me.BaseLabel1.Name = "BaseLabel1"
		Me.BaseLabel1.Size = New System.Drawing.Size(72, 23)
		Me.BaseLabel1.TabIndex = 0
		Me.BaseLabel1.Text = "Précis"
		Me.BaseLabel1.Underline = False
		'
		'BaseLabel6
		'
		Me.BaseLabel6.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel6.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel6.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel6.Location = New System.Drawing.Point(8, 8)
		Me.BaseLabel6.Name = "BaseLabel6"
		Me.BaseLabel6.Size = New System.Drawing.Size(354, 23)
		Me.BaseLabel6.TabIndex = 1
		Me.BaseLabel6.Text = "General Information"
		Me.BaseLabel6.Underline = True
		'
		'BaseLabel7
		'
		Me.BaseLabel7.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel7.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel7.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel7.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel7.Location = New System.Drawing.Point(8, 40)
		Me.BaseLabel7.Name = "BaseLabel7"
		Me.BaseLabel7.Size = New System.Drawing.Size(72, 23)
		Me.BaseLabel7.TabIndex = 10
		Me.BaseLabel7.Text = "Trust Name"
		Me.BaseLabel7.Underline = False
		'
		'TxtTitle
		'
		Me.TxtTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtTitle.Location = New System.Drawing.Point(120, 40)
		Me.TxtTitle.Name = "TxtTitle"
		Me.TxtTitle.Size = New System.Drawing.Size(242, 23)
		Me.TxtTitle.TabIndex = 0
		'
		'BtnSave
		'
		Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnSave.Location = New System.Drawing.Point(608, 424)
		Me.BtnSave.Name = "BtnSave"
		Me.BtnSave.Size = New System.Drawing.Size(75, 23)
		Me.BtnSave.TabIndex = 5
		Me.BtnSave.Text = "&Save"
		Me.ToolTip1.SetToolTip(Me.BtnSave, "Save details")
		'
		'BtnCancel
		'
		Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnCancel.Location = New System.Drawing.Point(688, 424)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
		Me.BtnCancel.TabIndex = 6
		Me.BtnCancel.Text = "Close"
		Me.ToolTip1.SetToolTip(Me.BtnCancel, "Cancel changes")
		'
		'BtnAddAlert
		'
		Me.BtnAddAlert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BtnAddAlert.BackColor = System.Drawing.Color.Transparent
		Me.BtnAddAlert.Location = New System.Drawing.Point(492, 312)
		Me.BtnAddAlert.Name = "BtnAddAlert"
		Me.BtnAddAlert.Size = New System.Drawing.Size(52, 23)
		Me.BtnAddAlert.TabIndex = 7
		Me.BtnAddAlert.TabStop = True
		Me.BtnAddAlert.Text = "Add"
		Me.BtnAddAlert.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.BtnAddAlert, "Add a new notification to this Trust")
		'
		'BtnDeleteAlert
		'
		Me.BtnDeleteAlert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BtnDeleteAlert.BackColor = System.Drawing.Color.Transparent
		Me.BtnDeleteAlert.Location = New System.Drawing.Point(652, 312)
		Me.BtnDeleteAlert.Name = "BtnDeleteAlert"
		Me.BtnDeleteAlert.Size = New System.Drawing.Size(104, 23)
		Me.BtnDeleteAlert.TabIndex = 8
		Me.BtnDeleteAlert.TabStop = True
		Me.BtnDeleteAlert.Text = "Delete Selected"
		Me.BtnDeleteAlert.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.BtnDeleteAlert, "Remove the selected notification(s)")
		'
		'BtnRemoveTrustee
		'
		Me.BtnRemoveTrustee.BackColor = System.Drawing.Color.Transparent
		Me.BtnRemoveTrustee.ForeColor = System.Drawing.SystemColors.Control
		Me.BtnRemoveTrustee.Location = New System.Drawing.Point(308, 264)
		Me.BtnRemoveTrustee.Name = "BtnRemoveTrustee"
		Me.BtnRemoveTrustee.Size = New System.Drawing.Size(56, 23)
		Me.BtnRemoveTrustee.TabIndex = 63
		Me.BtnRemoveTrustee.TabStop = True
		Me.BtnRemoveTrustee.Text = "Remove"
		Me.BtnRemoveTrustee.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.BtnRemoveTrustee, "Add selected trustee")
		'
		'BtnAddTrustee
		'
		Me.BtnAddTrustee.BackColor = System.Drawing.Color.Transparent
		Me.BtnAddTrustee.ForeColor = System.Drawing.SystemColors.Control
		Me.BtnAddTrustee.Location = New System.Drawing.Point(276, 264)
		Me.BtnAddTrustee.Name = "BtnAddTrustee"
		Me.BtnAddTrustee.Size = New System.Drawing.Size(32, 23)
		Me.BtnAddTrustee.TabIndex = 2
		Me.BtnAddTrustee.TabStop = True
		Me.BtnAddTrustee.Text = "Add"
		Me.BtnAddTrustee.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.BtnAddTrustee, "Add trustee")
		'
		'BtnEditClient1
		'
		Me.BtnEditClient1.BackColor = System.Drawing.Color.Transparent
		Me.BtnEditClient1.ForeColor = System.Drawing.SystemColors.Control
		Me.BtnEditClient1.Location = New System.Drawing.Point(316, 60)
		Me.BtnEditClient1.Name = "BtnEditClient1"
		Me.BtnEditClient1.Size = New System.Drawing.Size(48, 23)
		Me.BtnEditClient1.TabIndex = 0
		Me.BtnEditClient1.TabStop = True
		Me.BtnEditClient1.Text = "Change"
		Me.BtnEditClient1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.BtnEditClient1, "Add settlor")
		'
		'TxtNotes
		'
		Me.TxtNotes.AcceptsReturn = True
		Me.TxtNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtNotes.Location = New System.Drawing.Point(120, 152)
		Me.TxtNotes.Multiline = True
		Me.TxtNotes.Name = "TxtNotes"
		Me.TxtNotes.Size = New System.Drawing.Size(242, 96)
		Me.TxtNotes.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.TxtNotes, "This field allows you to specify the property within the trust, and any relevant " & _
			"information")
		'
		'BtnEditClient2
		'
		Me.BtnEditClient2.BackColor = System.Drawing.Color.Transparent
		Me.BtnEditClient2.ForeColor = System.Drawing.SystemColors.Control
		Me.BtnEditClient2.Location = New System.Drawing.Point(312, 4)
		Me.BtnEditClient2.Name = "BtnEditClient2"
		Me.BtnEditClient2.Size = New System.Drawing.Size(48, 23)
		Me.BtnEditClient2.TabIndex = 1
		Me.BtnEditClient2.TabStop = True
		Me.BtnEditClient2.Text = "Change"
		Me.BtnEditClient2.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.BtnEditClient2, "Add settlor")
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.BaseGroupBox1)
		Me.TabPage1.Controls.Add(Me.TxtNotes)
		Me.TabPage1.Controls.Add(Me.BaseLabel22)
		Me.TabPage1.Controls.Add(Me.ChkActive)
		Me.TabPage1.Controls.Add(Me.DrpCreatedBy)
		Me.TabPage1.Controls.Add(Me.BaseLabel3)
		Me.TabPage1.Controls.Add(Me.DTPWhenCreated)
		Me.TabPage1.Controls.Add(Me.BaseLabel2)
		Me.TabPage1.Controls.Add(Me.TxtPrecis)
		Me.TabPage1.Controls.Add(Me.BaseLabel1)
		Me.TabPage1.Controls.Add(Me.BaseLabel6)
		Me.TabPage1.Controls.Add(Me.BaseLabel7)
		Me.TabPage1.Controls.Add(Me.TxtTitle)
		Me.TabPage1.Controls.Add(Me.DTPAccountBalanceDate)
		Me.TabPage1.Controls.Add(Me.BaseLabel21)
		Me.TabPage1.Controls.Add(Me.BaseLabel20)
		Me.TabPage1.Controls.Add(Me.TxtBankBranch)
		Me.TabPage1.Controls.Add(Me.BaseLabel18)
		Me.TabPage1.Controls.Add(Me.TxtBankAccount)
		Me.TabPage1.Controls.Add(Me.BaseLabel17)
		Me.TabPage1.Controls.Add(Me.TxtIRD)
		Me.TabPage1.Controls.Add(Me.BaseLabel16)
		Me.TabPage1.Controls.Add(Me.ChkGST)
		Me.TabPage1.Controls.Add(Me.BaseLabel11)
		Me.TabPage1.Location = New System.Drawing.Point(0, 0)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Selected = False
		Me.TabPage1.Size = New System.Drawing.Size(760, 343)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Title = "General"
		Me.ToolTip1.SetToolTip(Me.TabPage1, "General contact and accounting information")
		'
		'BaseGroupBox1
		'
		Me.BaseGroupBox1.Controls.Add(Me.BtnCopyAccountantAddress)
		Me.BaseGroupBox1.Controls.Add(Me.DrpOtherAccountants)
		Me.BaseGroupBox1.Controls.Add(Me.BaseLabel12)
		Me.BaseGroupBox1.Controls.Add(Me.BaseLabel13)
		Me.BaseGroupBox1.Controls.Add(Me.TxtAccountantAdd)
		Me.BaseGroupBox1.Controls.Add(Me.BaseLabel14)
		Me.BaseGroupBox1.Controls.Add(Me.BaseLabel8)
		Me.BaseGroupBox1.Controls.Add(Me.TxtAccountant)
		Me.BaseGroupBox1.Location = New System.Drawing.Point(380, 144)
		Me.BaseGroupBox1.Name = "BaseGroupBox1"
		Me.BaseGroupBox1.Size = New System.Drawing.Size(368, 192)
		Me.BaseGroupBox1.TabIndex = 87
		Me.BaseGroupBox1.TabStop = False
		Me.BaseGroupBox1.Text = "Accountant Details"
		'
		'BtnCopyAccountantAddress
		'
		Me.BtnCopyAccountantAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BtnCopyAccountantAddress.BackColor = System.Drawing.Color.Transparent
		Me.BtnCopyAccountantAddress.Location = New System.Drawing.Point(316, 164)
		Me.BtnCopyAccountantAddress.Name = "BtnCopyAccountantAddress"
		Me.BtnCopyAccountantAddress.Size = New System.Drawing.Size(44, 23)
		Me.BtnCopyAccountantAddress.TabIndex = 98
		Me.BtnCopyAccountantAddress.TabStop = True
		Me.BtnCopyAccountantAddress.Text = "Import"
		Me.BtnCopyAccountantAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'DrpOtherAccountants
		'
		Me.DrpOtherAccountants.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.DrpOtherAccountants.Location = New System.Drawing.Point(112, 164)
		Me.DrpOtherAccountants.Name = "DrpOtherAccountants"
		Me.DrpOtherAccountants.Size = New System.Drawing.Size(204, 23)
		Me.DrpOtherAccountants.TabIndex = 97
		'
		'BaseLabel12
		'
		Me.BaseLabel12.BackColor = System.Drawing.SystemColors.Info
		Me.BaseLabel12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.BaseLabel12.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel12.ForeColor = System.Drawing.Color.DimGray
		Me.BaseLabel12.LabelStyle = Skin.LabelStyle.Styles.INFO
		Me.BaseLabel12.Location = New System.Drawing.Point(112, 128)
		Me.BaseLabel12.Name = "BaseLabel12"
		Me.BaseLabel12.Size = New System.Drawing.Size(248, 32)
		Me.BaseLabel12.TabIndex = 96
		Me.BaseLabel12.Text = "If you have already entered this address against another trust, you can quickly i" & _
			"mport it below"
		Me.BaseLabel12.Underline = False
		'
		'BaseLabel13
		'
		Me.BaseLabel13.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel13.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel13.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel13.Location = New System.Drawing.Point(8, 128)
		Me.BaseLabel13.Name = "BaseLabel13"
		Me.BaseLabel13.Size = New System.Drawing.Size(100, 23)
		Me.BaseLabel13.TabIndex = 95
		Me.BaseLabel13.Text = "Import Details"
		Me.BaseLabel13.Underline = False
		'
		'TxtAccountantAdd
		'
		Me.TxtAccountantAdd.AcceptsReturn = True
		Me.TxtAccountantAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtAccountantAdd.Location = New System.Drawing.Point(112, 44)
		Me.TxtAccountantAdd.Multiline = True
		Me.TxtAccountantAdd.Name = "TxtAccountantAdd"
		Me.TxtAccountantAdd.Size = New System.Drawing.Size(248, 80)
		Me.TxtAccountantAdd.TabIndex = 7
		'
		'BaseLabel14
		'
		Me.BaseLabel14.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel14.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel14.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel14.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel14.Location = New System.Drawing.Point(8, 44)
		Me.BaseLabel14.Name = "BaseLabel14"
		Me.BaseLabel14.Size = New System.Drawing.Size(104, 23)
		Me.BaseLabel14.TabIndex = 76
		Me.BaseLabel14.Text = "Acc. Address"
		Me.BaseLabel14.Underline = False
		'
		'BaseLabel8
		'
		Me.BaseLabel8.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel8.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel8.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel8.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel8.Location = New System.Drawing.Point(8, 20)
		Me.BaseLabel8.Name = "BaseLabel8"
		Me.BaseLabel8.Size = New System.Drawing.Size(72, 23)
		Me.BaseLabel8.TabIndex = 74
		Me.BaseLabel8.Text = "Accountant"
		Me.BaseLabel8.Underline = False
		'
		'TxtAccountant
		'
		Me.TxtAccountant.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtAccountant.Location = New System.Drawing.Point(112, 20)
		Me.TxtAccountant.Name = "TxtAccountant"
		Me.TxtAccountant.Size = New System.Drawing.Size(248, 23)
		Me.TxtAccountant.TabIndex = 6
		'
		'BaseLabel22
		'
		Me.BaseLabel22.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel22.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel22.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel22.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel22.Location = New System.Drawing.Point(8, 152)
		Me.BaseLabel22.Name = "BaseLabel22"
		Me.BaseLabel22.Size = New System.Drawing.Size(104, 48)
		Me.BaseLabel22.TabIndex = 50
		Me.BaseLabel22.Text = "Property, Wishlist, and Other Information"
		Me.BaseLabel22.Underline = False
		'
		'ChkActive
		'
		Me.ChkActive.BackColor = System.Drawing.Color.Transparent
		Me.ChkActive.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.ChkActive.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.ChkActive.Location = New System.Drawing.Point(8, 304)
		Me.ChkActive.Name = "ChkActive"
		Me.ChkActive.Size = New System.Drawing.Size(124, 24)
		Me.ChkActive.TabIndex = 5
		Me.ChkActive.Text = "Active"
		Me.ChkActive.UseVisualStyleBackColor = False
		'
		'DTPAccountBalanceDate
		'
		Me.DTPAccountBalanceDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DTPAccountBalanceDate.Location = New System.Drawing.Point(636, 36)
		Me.DTPAccountBalanceDate.Name = "DTPAccountBalanceDate"
		Me.DTPAccountBalanceDate.Size = New System.Drawing.Size(112, 23)
		Me.DTPAccountBalanceDate.TabIndex = 9
		'
		'BaseLabel21
		'
		Me.BaseLabel21.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel21.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel21.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel21.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel21.Location = New System.Drawing.Point(540, 40)
		Me.BaseLabel21.Name = "BaseLabel21"
		Me.BaseLabel21.Size = New System.Drawing.Size(96, 23)
		Me.BaseLabel21.TabIndex = 86
		Me.BaseLabel21.Text = "Balance Date"
		Me.BaseLabel21.Underline = False
		'
		'BaseLabel20
		'
		Me.BaseLabel20.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel20.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel20.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel20.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel20.Location = New System.Drawing.Point(380, 112)
		Me.BaseLabel20.Name = "BaseLabel20"
		Me.BaseLabel20.Size = New System.Drawing.Size(96, 23)
		Me.BaseLabel20.TabIndex = 85
		Me.BaseLabel20.Text = "Bank / Branch"
		Me.BaseLabel20.Underline = False
		'
		'TxtBankBranch
		'
		Me.TxtBankBranch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtBankBranch.Location = New System.Drawing.Point(492, 112)
		Me.TxtBankBranch.Name = "TxtBankBranch"
		Me.TxtBankBranch.Size = New System.Drawing.Size(256, 23)
		Me.TxtBankBranch.TabIndex = 12
		'
		'BaseLabel18
		'
		Me.BaseLabel18.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel18.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel18.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel18.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel18.Location = New System.Drawing.Point(380, 88)
		Me.BaseLabel18.Name = "BaseLabel18"
		Me.BaseLabel18.Size = New System.Drawing.Size(96, 23)
		Me.BaseLabel18.TabIndex = 83
		Me.BaseLabel18.Text = "Bank Acc No"
		Me.BaseLabel18.Underline = False
		'
		'TxtBankAccount
		'
		Me.TxtBankAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtBankAccount.Location = New System.Drawing.Point(492, 88)
		Me.TxtBankAccount.Name = "TxtBankAccount"
		Me.TxtBankAccount.Size = New System.Drawing.Size(256, 23)
		Me.TxtBankAccount.TabIndex = 11
		'
		'BaseLabel17
		'
		Me.BaseLabel17.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel17.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel17.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel17.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel17.Location = New System.Drawing.Point(380, 64)
		Me.BaseLabel17.Name = "BaseLabel17"
		Me.BaseLabel17.Size = New System.Drawing.Size(96, 23)
		Me.BaseLabel17.TabIndex = 81
		Me.BaseLabel17.Text = "IRD Number"
		Me.BaseLabel17.Underline = False
		'
		'TxtIRD
		'
		Me.TxtIRD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtIRD.Location = New System.Drawing.Point(492, 64)
		Me.TxtIRD.Name = "TxtIRD"
		Me.TxtIRD.Size = New System.Drawing.Size(256, 23)
		Me.TxtIRD.TabIndex = 10
		'
		'BaseLabel16
		'
		Me.BaseLabel16.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel16.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel16.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel16.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel16.Location = New System.Drawing.Point(380, 40)
		Me.BaseLabel16.Name = "BaseLabel16"
		Me.BaseLabel16.Size = New System.Drawing.Size(104, 23)
		Me.BaseLabel16.TabIndex = 79
		Me.BaseLabel16.Text = "GST Registered"
		Me.BaseLabel16.Underline = False
		'
		'ChkGST
		'
		Me.ChkGST.BackColor = System.Drawing.Color.Transparent
		Me.ChkGST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.ChkGST.Location = New System.Drawing.Point(492, 32)
		Me.ChkGST.Name = "ChkGST"
		Me.ChkGST.Size = New System.Drawing.Size(16, 32)
		Me.ChkGST.TabIndex = 8
		Me.ChkGST.UseVisualStyleBackColor = False
		'
		'BaseLabel11
		'
		Me.BaseLabel11.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel11.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel11.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel11.Location = New System.Drawing.Point(380, 8)
		Me.BaseLabel11.Name = "BaseLabel11"
		Me.BaseLabel11.Size = New System.Drawing.Size(368, 23)
		Me.BaseLabel11.TabIndex = 75
		Me.BaseLabel11.Text = "Account Information"
		Me.BaseLabel11.Underline = True
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.DrpPartnerType)
		Me.TabPage2.Controls.Add(Me.LblPartner)
		Me.TabPage2.Controls.Add(Me.BaseLabel28)
		Me.TabPage2.Controls.Add(Me.BaseLabel23)
		Me.TabPage2.Controls.Add(Me.TxtSettlors)
		Me.TabPage2.Controls.Add(Me.BaseLabel24)
		Me.TabPage2.Controls.Add(Me.BaseLabel19)
		Me.TabPage2.Controls.Add(Me.TxtBeneficiaries)
		Me.TabPage2.Controls.Add(Me.BaseLabel15)
		Me.TabPage2.Controls.Add(Me.BaseLabel9)
		Me.TabPage2.Controls.Add(Me.BaseLabel4)
		Me.TabPage2.Controls.Add(Me.BtnRemoveTrustee)
		Me.TabPage2.Controls.Add(Me.BtnAddTrustee)
		Me.TabPage2.Controls.Add(Me.BtnEditClient1)
		Me.TabPage2.Controls.Add(Me.DrpTrustees)
		Me.TabPage2.Controls.Add(Me.BaseLabel25)
		Me.TabPage2.Controls.Add(Me.BaseLabel27)
		Me.TabPage2.Controls.Add(Me.LblClient1)
		Me.TabPage2.Controls.Add(Me.BaseLabel26)
		Me.TabPage2.Controls.Add(Me.PHSelectPartnerTrust)
		Me.TabPage2.Controls.Add(Me.PHPartnerDetails)
		Me.TabPage2.Location = New System.Drawing.Point(0, 0)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Size = New System.Drawing.Size(760, 343)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Title = "People"
		Me.ToolTip1.SetToolTip(Me.TabPage2, "Edit clients, trustees, beneficiaries and settlors")
		'
		'DrpPartnerType
		'
		Me.DrpPartnerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.DrpPartnerType.FormattingEnabled = True
		Me.DrpPartnerType.Location = New System.Drawing.Point(100, 81)
		Me.DrpPartnerType.Name = "DrpPartnerType"
		Me.DrpPartnerType.Size = New System.Drawing.Size(262, 23)
		Me.DrpPartnerType.TabIndex = 101
		'
		'LblPartner
		'
		Me.LblPartner.AutoSize = True
		Me.LblPartner.BackColor = System.Drawing.Color.Transparent
		Me.LblPartner.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LblPartner.ForeColor = System.Drawing.Color.Black
		Me.LblPartner.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.LblPartner.Location = New System.Drawing.Point(8, 85)
		Me.LblPartner.Name = "LblPartner"
		Me.LblPartner.Size = New System.Drawing.Size(88, 14)
		Me.LblPartner.TabIndex = 89
		Me.LblPartner.Text = "Partner / Spouse"
		Me.LblPartner.Underline = False
		'
		'BaseLabel28
		'
		Me.BaseLabel28.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel28.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel28.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel28.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel28.Location = New System.Drawing.Point(8, 164)
		Me.BaseLabel28.Name = "BaseLabel28"
		Me.BaseLabel28.Size = New System.Drawing.Size(352, 24)
		Me.BaseLabel28.TabIndex = 100
		Me.BaseLabel28.Text = "Click the add / remove buttons to assign trustees to this Trust"
		Me.BaseLabel28.Underline = False
		'
		'BaseLabel23
		'
		Me.BaseLabel23.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel23.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel23.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel23.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel23.Location = New System.Drawing.Point(372, 164)
		Me.BaseLabel23.Name = "BaseLabel23"
		Me.BaseLabel23.Size = New System.Drawing.Size(352, 24)
		Me.BaseLabel23.TabIndex = 98
		Me.BaseLabel23.Text = "Enter multiple settlors by typing the full name of each on a new line"
		Me.BaseLabel23.Underline = False
		'
		'TxtSettlors
		'
		Me.TxtSettlors.AcceptsReturn = True
		Me.TxtSettlors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtSettlors.Location = New System.Drawing.Point(372, 188)
		Me.TxtSettlors.Multiline = True
		Me.TxtSettlors.Name = "TxtSettlors"
		Me.TxtSettlors.Size = New System.Drawing.Size(352, 72)
		Me.TxtSettlors.TabIndex = 4
		'
		'BaseLabel24
		'
		Me.BaseLabel24.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel24.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel24.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel24.Location = New System.Drawing.Point(372, 136)
		Me.BaseLabel24.Name = "BaseLabel24"
		Me.BaseLabel24.Size = New System.Drawing.Size(354, 23)
		Me.BaseLabel24.TabIndex = 96
		Me.BaseLabel24.Text = "Settlor(s)"
		Me.BaseLabel24.Underline = True
		'
		'BaseLabel19
		'
		Me.BaseLabel19.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel19.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel19.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel19.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel19.Location = New System.Drawing.Point(372, 36)
		Me.BaseLabel19.Name = "BaseLabel19"
		Me.BaseLabel19.Size = New System.Drawing.Size(356, 24)
		Me.BaseLabel19.TabIndex = 95
		Me.BaseLabel19.Text = "Enter multiple beneficiaries by typing the full name of each on a new line"
		Me.BaseLabel19.Underline = False
		'
		'TxtBeneficiaries
		'
		Me.TxtBeneficiaries.AcceptsReturn = True
		Me.TxtBeneficiaries.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtBeneficiaries.Location = New System.Drawing.Point(372, 60)
		Me.TxtBeneficiaries.Multiline = True
		Me.TxtBeneficiaries.Name = "TxtBeneficiaries"
		Me.TxtBeneficiaries.Size = New System.Drawing.Size(352, 68)
		Me.TxtBeneficiaries.TabIndex = 3
		'
		'BaseLabel15
		'
		Me.BaseLabel15.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel15.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel15.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel15.Location = New System.Drawing.Point(372, 8)
		Me.BaseLabel15.Name = "BaseLabel15"
		Me.BaseLabel15.Size = New System.Drawing.Size(354, 23)
		Me.BaseLabel15.TabIndex = 93
		Me.BaseLabel15.Text = "Beneficiaries"
		Me.BaseLabel15.Underline = True
		'
		'BaseLabel9
		'
		Me.BaseLabel9.AutoSize = True
		Me.BaseLabel9.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel9.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel9.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel9.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel9.Location = New System.Drawing.Point(8, 40)
		Me.BaseLabel9.Name = "BaseLabel9"
		Me.BaseLabel9.Size = New System.Drawing.Size(323, 14)
		Me.BaseLabel9.TabIndex = 92
		Me.BaseLabel9.Text = "Please specify a client for this trust, and an optional second client"
		Me.BaseLabel9.Underline = False
		'
		'BaseLabel4
		'
		Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel4.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel4.Location = New System.Drawing.Point(8, 8)
		Me.BaseLabel4.Name = "BaseLabel4"
		Me.BaseLabel4.Size = New System.Drawing.Size(354, 23)
		Me.BaseLabel4.TabIndex = 91
		Me.BaseLabel4.Text = "Clients"
		Me.BaseLabel4.Underline = True
		'
		'DrpTrustees
		'
		Me.DrpTrustees.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.DrpTrustees.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
		Me.DrpTrustees.FullRowSelect = True
		Me.DrpTrustees.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
		Me.DrpTrustees.Location = New System.Drawing.Point(116, 188)
		Me.DrpTrustees.MultiSelect = False
		Me.DrpTrustees.Name = "DrpTrustees"
		Me.DrpTrustees.Size = New System.Drawing.Size(248, 72)
		Me.DrpTrustees.TabIndex = 61
		Me.DrpTrustees.UseCompatibleStateImageBehavior = False
		Me.DrpTrustees.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader3
		'
		Me.ColumnHeader3.Text = "Trustee"
		Me.ColumnHeader3.Width = 222
		'
		'BaseLabel25
		'
		Me.BaseLabel25.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel25.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel25.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel25.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel25.Location = New System.Drawing.Point(8, 188)
		Me.BaseLabel25.Name = "BaseLabel25"
		Me.BaseLabel25.Size = New System.Drawing.Size(84, 23)
		Me.BaseLabel25.TabIndex = 62
		Me.BaseLabel25.Text = "Trustees"
		Me.BaseLabel25.Underline = False
		'
		'BaseLabel27
		'
		Me.BaseLabel27.AutoSize = True
		Me.BaseLabel27.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel27.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel27.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel27.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel27.Location = New System.Drawing.Point(8, 60)
		Me.BaseLabel27.Name = "BaseLabel27"
		Me.BaseLabel27.Size = New System.Drawing.Size(33, 14)
		Me.BaseLabel27.TabIndex = 70
		Me.BaseLabel27.Text = "Client"
		Me.BaseLabel27.Underline = False
		'
		'LblClient1
		'
		Me.LblClient1.AutoSize = True
		Me.LblClient1.BackColor = System.Drawing.Color.Transparent
		Me.LblClient1.ForeColor = System.Drawing.Color.Black
		Me.LblClient1.Location = New System.Drawing.Point(97, 60)
		Me.LblClient1.Name = "LblClient1"
		Me.LblClient1.Size = New System.Drawing.Size(66, 14)
		Me.LblClient1.TabIndex = 72
		Me.LblClient1.TabStop = True
		Me.LblClient1.Text = "Select Client"
		'
		'BaseLabel26
		'
		Me.BaseLabel26.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel26.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel26.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel26.Location = New System.Drawing.Point(8, 136)
		Me.BaseLabel26.Name = "BaseLabel26"
		Me.BaseLabel26.Size = New System.Drawing.Size(354, 23)
		Me.BaseLabel26.TabIndex = 99
		Me.BaseLabel26.Text = "Trustees"
		Me.BaseLabel26.Underline = True
		'
		'PHSelectPartnerTrust
		'
		Me.PHSelectPartnerTrust.Controls.Add(Me.BtnEditPartnerTrust)
		Me.PHSelectPartnerTrust.Controls.Add(Me.BtnSelectMirrorTrust)
		Me.PHSelectPartnerTrust.Location = New System.Drawing.Point(4, 104)
		Me.PHSelectPartnerTrust.Name = "PHSelectPartnerTrust"
		Me.PHSelectPartnerTrust.Size = New System.Drawing.Size(358, 28)
		Me.PHSelectPartnerTrust.TabIndex = 104
		'
		'BtnEditPartnerTrust
		'
		Me.BtnEditPartnerTrust.BackColor = System.Drawing.Color.Transparent
		Me.BtnEditPartnerTrust.ForeColor = System.Drawing.SystemColors.Control
		Me.BtnEditPartnerTrust.Location = New System.Drawing.Point(312, 5)
		Me.BtnEditPartnerTrust.Name = "BtnEditPartnerTrust"
		Me.BtnEditPartnerTrust.Size = New System.Drawing.Size(48, 23)
		Me.BtnEditPartnerTrust.TabIndex = 2
		Me.BtnEditPartnerTrust.TabStop = True
		Me.BtnEditPartnerTrust.Text = "Change"
		Me.BtnEditPartnerTrust.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.BtnEditPartnerTrust, "Click here to select the Trust belonging to this client's partner")
		'
		'BtnSelectMirrorTrust
		'
		Me.BtnSelectMirrorTrust.AutoSize = True
		Me.BtnSelectMirrorTrust.BackColor = System.Drawing.Color.Transparent
		Me.BtnSelectMirrorTrust.ForeColor = System.Drawing.SystemColors.Control
		Me.BtnSelectMirrorTrust.Location = New System.Drawing.Point(93, 5)
		Me.BtnSelectMirrorTrust.Name = "BtnSelectMirrorTrust"
		Me.BtnSelectMirrorTrust.Size = New System.Drawing.Size(197, 14)
		Me.BtnSelectMirrorTrust.TabIndex = 103
		Me.BtnSelectMirrorTrust.TabStop = True
		Me.BtnSelectMirrorTrust.Text = "Click here to specify the partner's Trust"
		Me.BtnSelectMirrorTrust.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'PHPartnerDetails
		'
		Me.PHPartnerDetails.Controls.Add(Me.LblClient2)
		Me.PHPartnerDetails.Controls.Add(Me.BtnEditClient2)
		Me.PHPartnerDetails.Location = New System.Drawing.Point(4, 105)
		Me.PHPartnerDetails.Name = "PHPartnerDetails"
		Me.PHPartnerDetails.Size = New System.Drawing.Size(360, 24)
		Me.PHPartnerDetails.TabIndex = 102
		'
		'LblClient2
		'
		Me.LblClient2.AutoSize = True
		Me.LblClient2.BackColor = System.Drawing.Color.Transparent
		Me.LblClient2.ForeColor = System.Drawing.Color.Black
		Me.LblClient2.Location = New System.Drawing.Point(93, 4)
		Me.LblClient2.Name = "LblClient2"
		Me.LblClient2.Size = New System.Drawing.Size(75, 14)
		Me.LblClient2.TabIndex = 90
		Me.LblClient2.TabStop = True
		Me.LblClient2.Text = "Select Partner"
		'
		'TabPage3
		'
		Me.TabPage3.Controls.Add(Me.BtnEditAlert)
		Me.TabPage3.Controls.Add(Me.ChkShowDeletedTasks)
		Me.TabPage3.Controls.Add(Me.BaseLabel29)
		Me.TabPage3.Controls.Add(Me.BtnAddAlert)
		Me.TabPage3.Controls.Add(Me.BtnDeleteAlert)
		Me.TabPage3.Controls.Add(Me.LVAlerts)
		Me.TabPage3.Controls.Add(Me.BaseLabel5)
		Me.TabPage3.Location = New System.Drawing.Point(0, 0)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Selected = False
		Me.TabPage3.Size = New System.Drawing.Size(760, 343)
		Me.TabPage3.TabIndex = 2
		Me.TabPage3.Title = "Activities and Notifications"
		Me.ToolTip1.SetToolTip(Me.TabPage3, "Create or delete reminders")
		'
		'BtnEditAlert
		'
		Me.BtnEditAlert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BtnEditAlert.BackColor = System.Drawing.Color.Transparent
		Me.BtnEditAlert.Location = New System.Drawing.Point(580, 308)
		Me.BtnEditAlert.Name = "BtnEditAlert"
		Me.BtnEditAlert.Size = New System.Drawing.Size(76, 23)
		Me.BtnEditAlert.TabIndex = 31
		Me.BtnEditAlert.TabStop = True
		Me.BtnEditAlert.Text = "Edit Selected"
		Me.BtnEditAlert.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.ToolTip1.SetToolTip(Me.BtnEditAlert, "Edit the selected item above")
		'
		'ChkShowDeletedTasks
		'
		Me.ChkShowDeletedTasks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.ChkShowDeletedTasks.BackColor = System.Drawing.Color.Transparent
		Me.ChkShowDeletedTasks.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.ChkShowDeletedTasks.Location = New System.Drawing.Point(12, 308)
		Me.ChkShowDeletedTasks.Name = "ChkShowDeletedTasks"
		Me.ChkShowDeletedTasks.Size = New System.Drawing.Size(156, 24)
		Me.ChkShowDeletedTasks.TabIndex = 30
		Me.ChkShowDeletedTasks.Text = "Show deleted items"
		Me.ChkShowDeletedTasks.UseVisualStyleBackColor = False
		'
		'BaseLabel29
		'
		Me.BaseLabel29.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel29.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel29.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel29.Location = New System.Drawing.Point(8, 8)
		Me.BaseLabel29.Name = "BaseLabel29"
		Me.BaseLabel29.Size = New System.Drawing.Size(744, 23)
		Me.BaseLabel29.TabIndex = 29
		Me.BaseLabel29.Text = "Activities, Notifications, and Tasks"
		Me.BaseLabel29.Underline = True
		'
		'LVAlerts
		'
		Me.LVAlerts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LVAlerts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LVAlerts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
		Me.LVAlerts.ContextMenu = Me.CMAlerts
		Me.LVAlerts.FullRowSelect = True
		Me.LVAlerts.Location = New System.Drawing.Point(8, 76)
		Me.LVAlerts.Name = "LVAlerts"
		Me.LVAlerts.Size = New System.Drawing.Size(744, 228)
		Me.LVAlerts.TabIndex = 4
		Me.LVAlerts.UseCompatibleStateImageBehavior = False
		Me.LVAlerts.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "Description"
		Me.ColumnHeader1.Width = 614
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "Occurs"
		Me.ColumnHeader2.Width = 100
		'
		'CMAlerts
		'
		Me.CMAlerts.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIAddNotification, Me.MIEditNotification, Me.MIDeleteNotification})
		'
		'MIAddNotification
		'
		Me.MIAddNotification.Index = 0
		Me.MIAddNotification.Text = "&Add new notification"
		'
		'MIEditNotification
		'
		Me.MIEditNotification.Index = 1
		Me.MIEditNotification.Text = "&Edit notification"
		'
		'MIDeleteNotification
		'
		Me.MIDeleteNotification.Index = 2
		Me.MIDeleteNotification.Text = "&Delete notification"
		'
		'TabPage4
		'
		Me.TabPage4.Controls.Add(Me.BaseLabel30)
		Me.TabPage4.Controls.Add(Me.CtlDocuments)
		Me.TabPage4.Controls.Add(Me.LblDocuments)
		Me.TabPage4.Location = New System.Drawing.Point(0, 0)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.Selected = False
		Me.TabPage4.Size = New System.Drawing.Size(760, 343)
		Me.TabPage4.TabIndex = 3
		Me.TabPage4.Title = "Documents"
		Me.ToolTip1.SetToolTip(Me.TabPage4, "View the documentation you have generated for this Trust")
		'
		'BaseLabel30
		'
		Me.BaseLabel30.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel30.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel30.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel30.Location = New System.Drawing.Point(8, 8)
		Me.BaseLabel30.Name = "BaseLabel30"
		Me.BaseLabel30.Size = New System.Drawing.Size(744, 23)
		Me.BaseLabel30.TabIndex = 34
		Me.BaseLabel30.Text = "Documents and Reports"
		Me.BaseLabel30.Underline = True
		'
		'CtlDocuments
		'
		Me.CtlDocuments.BackColor = System.Drawing.Color.Transparent
		Me.CtlDocuments.Location = New System.Drawing.Point(8, 32)
		Me.CtlDocuments.Name = "CtlDocuments"
		Me.CtlDocuments.Size = New System.Drawing.Size(744, 308)
		Me.CtlDocuments.TabIndex = 35
		'
		'LblDocuments
		'
		Me.LblDocuments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LblDocuments.BackColor = System.Drawing.Color.Transparent
		Me.LblDocuments.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LblDocuments.ForeColor = System.Drawing.Color.Black
		Me.LblDocuments.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.LblDocuments.Location = New System.Drawing.Point(8, 36)
		Me.LblDocuments.Name = "LblDocuments"
		Me.LblDocuments.Size = New System.Drawing.Size(748, 292)
		Me.LblDocuments.TabIndex = 36
		Me.LblDocuments.Text = "Please save your Trust before editing the documents and reports"
		Me.LblDocuments.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.LblDocuments.Underline = False
		'
		'TPDebtBack
		'
		Me.TPDebtBack.Controls.Add(Me.CtlTrustItems)
		Me.TPDebtBack.Controls.Add(Me.BaseLabel10)
		Me.TPDebtBack.Controls.Add(Me.LblTrustItems)
		Me.TPDebtBack.Location = New System.Drawing.Point(0, 0)
		Me.TPDebtBack.Name = "TPDebtBack"
		Me.TPDebtBack.Selected = False
		Me.TPDebtBack.Size = New System.Drawing.Size(760, 343)
		Me.TPDebtBack.TabIndex = 4
		Me.TPDebtBack.Title = "Debt Back"
		Me.ToolTip1.SetToolTip(Me.TPDebtBack, "Edit the advances and giftings for this Trust")
		'
		'CtlTrustItems
		'
		Me.CtlTrustItems.BackColor = System.Drawing.Color.Transparent
		Me.CtlTrustItems.IsSaved = False
		Me.CtlTrustItems.Location = New System.Drawing.Point(8, 36)
		Me.CtlTrustItems.Name = "CtlTrustItems"
		Me.CtlTrustItems.Size = New System.Drawing.Size(748, 308)
		Me.CtlTrustItems.TabIndex = 34
		'
		'BaseLabel10
		'
		Me.BaseLabel10.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel10.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel10.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel10.Location = New System.Drawing.Point(8, 8)
		Me.BaseLabel10.Name = "BaseLabel10"
		Me.BaseLabel10.Size = New System.Drawing.Size(744, 23)
		Me.BaseLabel10.TabIndex = 28
		Me.BaseLabel10.Text = "Debt Back"
		Me.BaseLabel10.Underline = True
		'
		'LblTrustItems
		'
		Me.LblTrustItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LblTrustItems.BackColor = System.Drawing.Color.Transparent
		Me.LblTrustItems.Font = New System.Drawing.Font("Arial", 9.0!)
		Me.LblTrustItems.ForeColor = System.Drawing.Color.Black
		Me.LblTrustItems.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.LblTrustItems.Location = New System.Drawing.Point(8, 36)
		Me.LblTrustItems.Name = "LblTrustItems"
		Me.LblTrustItems.Size = New System.Drawing.Size(748, 292)
		Me.LblTrustItems.TabIndex = 35
		Me.LblTrustItems.Text = "Please save your Trust before editing the Debt Back"
		Me.LblTrustItems.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.LblTrustItems.Underline = False
		'
		'TabControl1
		'
		Me.TabControl1.BackColor = System.Drawing.Color.Gainsboro
		Me.TabControl1.BoldSelectedPage = True
		Me.TabControl1.HideTabsMode = Crownwood.Magic.Controls.TabControl.HideTabsModes.ShowAlways
		Me.TabControl1.Location = New System.Drawing.Point(8, 48)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.PositionTop = True
		Me.TabControl1.SelectedIndex = 1
		Me.TabControl1.SelectedTab = Me.TabPage2
		Me.TabControl1.ShowArrows = True
		Me.TabControl1.Size = New System.Drawing.Size(760, 368)
		Me.TabControl1.TabIndex = 93
		Me.TabControl1.TabPages.AddRange(New Crownwood.Magic.Controls.TabPage() {Me.TabPage1, Me.TabPage2, Me.TPDebtBack, Me.TabPage3, Me.TabPage4, Me.TabWill})
		'
		'TabWill
		'
		Me.TabWill.Controls.Add(Me.Panel1)
		Me.TabWill.Controls.Add(Me.BaseLabel35)
		Me.TabWill.Controls.Add(Me.BaseLabel34)
		Me.TabWill.Location = New System.Drawing.Point(0, 0)
		Me.TabWill.Name = "TabWill"
		Me.TabWill.Selected = False
		Me.TabWill.Size = New System.Drawing.Size(760, 343)
		Me.TabWill.TabIndex = 5
		Me.TabWill.Title = "Key Dates"
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.BaseGroupBox4)
		Me.Panel1.Controls.Add(Me.BaseGroupBox5)
		Me.Panel1.Controls.Add(Me.BaseGroupBox6)
		Me.Panel1.Location = New System.Drawing.Point(4, 52)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(736, 252)
		Me.Panel1.TabIndex = 102
		'
		'BaseGroupBox4
		'
		Me.BaseGroupBox4.Controls.Add(Me.ChkMemOfWishes)
		Me.BaseGroupBox4.Controls.Add(Me.DTPWillWishes)
		Me.BaseGroupBox4.Location = New System.Drawing.Point(8, 110)
		Me.BaseGroupBox4.Name = "BaseGroupBox4"
		Me.BaseGroupBox4.Size = New System.Drawing.Size(352, 61)
		Me.BaseGroupBox4.TabIndex = 100
		Me.BaseGroupBox4.TabStop = False
		Me.BaseGroupBox4.Text = "Trust Dates"
		'
		'ChkMemOfWishes
		'
		Me.ChkMemOfWishes.Location = New System.Drawing.Point(6, 20)
		Me.ChkMemOfWishes.Name = "ChkMemOfWishes"
		Me.ChkMemOfWishes.Size = New System.Drawing.Size(114, 34)
		Me.ChkMemOfWishes.TabIndex = 101
		Me.ChkMemOfWishes.Text = "Memorandum of Wishes"
		'
		'DTPWillWishes
		'
		Me.DTPWillWishes.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DTPWillWishes.Location = New System.Drawing.Point(139, 22)
		Me.DTPWillWishes.Name = "DTPWillWishes"
		Me.DTPWillWishes.Size = New System.Drawing.Size(207, 23)
		Me.DTPWillWishes.TabIndex = 97
		'
		'BaseGroupBox5
		'
		Me.BaseGroupBox5.Controls.Add(Me.DTPWillPOAClient2)
		Me.BaseGroupBox5.Controls.Add(Me.DTPLastWillDatedClient2)
		Me.BaseGroupBox5.Controls.Add(Me.ChkClient2EPA)
		Me.BaseGroupBox5.Controls.Add(Me.ChkClient2Will)
		Me.BaseGroupBox5.Location = New System.Drawing.Point(380, 4)
		Me.BaseGroupBox5.Name = "BaseGroupBox5"
		Me.BaseGroupBox5.Size = New System.Drawing.Size(352, 93)
		Me.BaseGroupBox5.TabIndex = 96
		Me.BaseGroupBox5.TabStop = False
		Me.BaseGroupBox5.Text = "Client 2"
		'
		'DTPWillPOAClient2
		'
		Me.DTPWillPOAClient2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DTPWillPOAClient2.Location = New System.Drawing.Point(139, 53)
		Me.DTPWillPOAClient2.Name = "DTPWillPOAClient2"
		Me.DTPWillPOAClient2.Size = New System.Drawing.Size(207, 23)
		Me.DTPWillPOAClient2.TabIndex = 94
		'
		'DTPLastWillDatedClient2
		'
		Me.DTPLastWillDatedClient2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DTPLastWillDatedClient2.Location = New System.Drawing.Point(139, 25)
		Me.DTPLastWillDatedClient2.Name = "DTPLastWillDatedClient2"
		Me.DTPLastWillDatedClient2.Size = New System.Drawing.Size(207, 23)
		Me.DTPLastWillDatedClient2.TabIndex = 90
		'
		'ChkClient2EPA
		'
		Me.ChkClient2EPA.Location = New System.Drawing.Point(6, 48)
		Me.ChkClient2EPA.Name = "ChkClient2EPA"
		Me.ChkClient2EPA.Size = New System.Drawing.Size(114, 39)
		Me.ChkClient2EPA.TabIndex = 103
		Me.ChkClient2EPA.Text = "Enduring power of attorney"
		'
		'ChkClient2Will
		'
		Me.ChkClient2Will.Location = New System.Drawing.Point(6, 25)
		Me.ChkClient2Will.Name = "ChkClient2Will"
		Me.ChkClient2Will.Size = New System.Drawing.Size(114, 24)
		Me.ChkClient2Will.TabIndex = 102
		Me.ChkClient2Will.Text = "Last Will dated"
		'
		'BaseGroupBox6
		'
		Me.BaseGroupBox6.Controls.Add(Me.DTPWillPOAClient1)
		Me.BaseGroupBox6.Controls.Add(Me.DTPLastWillDatedClient1)
		Me.BaseGroupBox6.Controls.Add(Me.ChkClient1EPA)
		Me.BaseGroupBox6.Controls.Add(Me.ChkClient1Will)
		Me.BaseGroupBox6.Location = New System.Drawing.Point(8, 4)
		Me.BaseGroupBox6.Name = "BaseGroupBox6"
		Me.BaseGroupBox6.Size = New System.Drawing.Size(352, 93)
		Me.BaseGroupBox6.TabIndex = 95
		Me.BaseGroupBox6.TabStop = False
		Me.BaseGroupBox6.Text = "Client 1"
		'
		'DTPWillPOAClient1
		'
		Me.DTPWillPOAClient1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DTPWillPOAClient1.Location = New System.Drawing.Point(139, 53)
		Me.DTPWillPOAClient1.Name = "DTPWillPOAClient1"
		Me.DTPWillPOAClient1.Size = New System.Drawing.Size(207, 23)
		Me.DTPWillPOAClient1.TabIndex = 93
		'
		'DTPLastWillDatedClient1
		'
		Me.DTPLastWillDatedClient1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		Me.DTPLastWillDatedClient1.Location = New System.Drawing.Point(139, 25)
		Me.DTPLastWillDatedClient1.Name = "DTPLastWillDatedClient1"
		Me.DTPLastWillDatedClient1.Size = New System.Drawing.Size(207, 23)
		Me.DTPLastWillDatedClient1.TabIndex = 90
		'
		'ChkClient1EPA
		'
		Me.ChkClient1EPA.Location = New System.Drawing.Point(6, 48)
		Me.ChkClient1EPA.Name = "ChkClient1EPA"
		Me.ChkClient1EPA.Size = New System.Drawing.Size(114, 39)
		Me.ChkClient1EPA.TabIndex = 101
		Me.ChkClient1EPA.Text = "Enduring power of attorney"
		'
		'ChkClient1Will
		'
		Me.ChkClient1Will.Location = New System.Drawing.Point(6, 25)
		Me.ChkClient1Will.Name = "ChkClient1Will"
		Me.ChkClient1Will.Size = New System.Drawing.Size(114, 24)
		Me.ChkClient1Will.TabIndex = 100
		Me.ChkClient1Will.Text = "Last Will dated"
		'
		'BaseLabel35
		'
		Me.BaseLabel35.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel35.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.BaseLabel35.ForeColor = System.Drawing.Color.Black
		Me.BaseLabel35.LabelStyle = Skin.LabelStyle.Styles.BODY
		Me.BaseLabel35.Location = New System.Drawing.Point(8, 36)
		Me.BaseLabel35.Name = "BaseLabel35"
		Me.BaseLabel35.Size = New System.Drawing.Size(500, 23)
		Me.BaseLabel35.TabIndex = 94
		Me.BaseLabel35.Text = "This section allows you to record additional estate planning information"
		Me.BaseLabel35.Underline = False
		'
		'BaseLabel34
		'
		Me.BaseLabel34.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BaseLabel34.BackColor = System.Drawing.Color.Transparent
		Me.BaseLabel34.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.BaseLabel34.ForeColor = System.Drawing.Color.Gray
		Me.BaseLabel34.LabelStyle = Skin.LabelStyle.Styles.H3
		Me.BaseLabel34.Location = New System.Drawing.Point(8, 8)
		Me.BaseLabel34.Name = "BaseLabel34"
		Me.BaseLabel34.Size = New System.Drawing.Size(744, 23)
		Me.BaseLabel34.TabIndex = 93
		Me.BaseLabel34.Text = "Key Dates"
		Me.BaseLabel34.Underline = True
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
		Me.PBIcon.TabIndex = 94
		Me.PBIcon.TabStop = False
		'
		'EditTrustForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(770, 452)
		Me.Controls.Add(Me.PBIcon)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.BtnCancel)
		Me.Controls.Add(Me.BtnSave)
		Me.Controls.Add(Me.LblHeading)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.Name = "EditTrustForm"
		Me.Text = "Edit Trust"
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage1.PerformLayout()
		Me.BaseGroupBox1.ResumeLayout(False)
		Me.BaseGroupBox1.PerformLayout()
		Me.TabPage2.ResumeLayout(False)
		Me.TabPage2.PerformLayout()
		Me.PHSelectPartnerTrust.ResumeLayout(False)
		Me.PHSelectPartnerTrust.PerformLayout()
		Me.PHPartnerDetails.ResumeLayout(False)
		Me.PHPartnerDetails.PerformLayout()
		Me.TabPage3.ResumeLayout(False)
		Me.TabPage4.ResumeLayout(False)
		Me.TPDebtBack.ResumeLayout(False)
		Me.TabWill.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.BaseGroupBox4.ResumeLayout(False)
		Me.BaseGroupBox5.ResumeLayout(False)
		Me.BaseGroupBox6.ResumeLayout(False)
		CType(Me.PBIcon, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
