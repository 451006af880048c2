<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditClientForm
  Inherits BaseForm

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

  Friend WithEvents BtnCancel As BaseButton
  Friend WithEvents BtnSave As BaseButton
  Friend WithEvents LblHeading As BaseLabel
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents BtnCreateTrust As BaseButton
  Friend WithEvents ChkGST As BaseCheckBox
  Friend WithEvents TxtFileRef As BaseTextBox
  Friend WithEvents BaseLabel17 As BaseLabel
  Friend WithEvents TxtIRD As BaseTextBox
  Friend WithEvents BaseLabel18 As BaseLabel
  Friend WithEvents BaseLabel16 As BaseLabel
  Friend WithEvents TxtMobile As BaseTextBox
  Friend WithEvents BaseLabel15 As BaseLabel
  Friend WithEvents TxtNightPhone As BaseTextBox
  Friend WithEvents BaseLabel14 As BaseLabel
  Friend WithEvents TxtPhoneDay As BaseTextBox
  Friend WithEvents BaseLabel13 As BaseLabel
  Friend WithEvents BaseLabel12 As BaseLabel
  Friend WithEvents TxtFax As BaseTextBox
  Friend WithEvents BaseLabel11 As BaseLabel
  Friend WithEvents TxtOccupation As BaseTextBox
  Friend WithEvents BaseLabel10 As BaseLabel
  Friend WithEvents TxtEmail As BaseTextBox
  Friend WithEvents TxtFirstName As BaseTextBox
  Friend WithEvents BaseLabel8 As BaseLabel
  Friend WithEvents DTPBirthDate As System.Windows.Forms.DateTimePicker
  Friend WithEvents BaseLabel7 As BaseLabel
  Friend WithEvents TxtSalutation As BaseTextBox
  Friend WithEvents BaseLabel6 As BaseLabel
  Friend WithEvents TxtLastName As BaseTextBox
  Friend WithEvents BaseLabel4 As BaseLabel
  Friend WithEvents TxtTown As BaseTextBox
  Friend WithEvents TxtMiddleInitial As BaseTextBox
  Friend WithEvents BaseLabel9 As BaseLabel
  Friend WithEvents BaseLabel5 As BaseLabel
  Friend WithEvents TxtCity As BaseTextBox
  Friend WithEvents BaseLabel19 As BaseLabel
  Friend WithEvents TxtCountry As BaseTextBox
  Friend WithEvents BaseLabel3 As BaseLabel
  Friend WithEvents TxtStreet As BaseTextBox
  Friend WithEvents BaseLabel20 As BaseLabel
  Friend WithEvents BaseLabel1 As BaseLabel
  Friend WithEvents PnlPerson As System.Windows.Forms.Panel
  Friend WithEvents PnlCompany As System.Windows.Forms.Panel
  Friend WithEvents BaseLabel21 As BaseLabel
  Friend WithEvents TxtCompanyName As BaseTextBox
  Friend WithEvents BaseLabel22 As BaseLabel
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents BaseLabel23 As BaseLabel
  Friend WithEvents RadPerson As System.Windows.Forms.RadioButton
  Friend WithEvents RadCompany As System.Windows.Forms.RadioButton
  Friend WithEvents PBIcon As System.Windows.Forms.PictureBox
  Friend WithEvents TabControl1 As Crownwood.Magic.Controls.TabControl
  Friend WithEvents TabGeneral As Crownwood.Magic.Controls.TabPage
  Friend WithEvents TabContact As Crownwood.Magic.Controls.TabPage
  Friend WithEvents BaseGroupBox1 As BaseGroupBox
  Friend WithEvents BaseLabel2 As BaseLabel
  Friend WithEvents BaseLabel24 As BaseLabel
  Friend WithEvents DrpOtherClients As BaseComboBox
  Friend WithEvents BaseLabel25 As BaseLabel
  Friend WithEvents TabBusiness As Crownwood.Magic.Controls.TabPage
  Friend WithEvents ChkActive As BaseCheckBox
  Friend WithEvents BtnCopyAddress As BaseLinkLabel
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents BaseLabel26 As BaseLabel
  Friend WithEvents TxtPreferredName As BaseTextBox
  Friend WithEvents TabTrusts As Crownwood.Magic.Controls.TabPage
  Friend WithEvents LstTrusts As BaseListView
  Friend WithEvents LblTrustMsg As BaseLabel
  Friend WithEvents BaseLabel27 As BaseLabel
  Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
  Friend WithEvents DrpTrustFilter As System.Windows.Forms.ComboBox
  Friend WithEvents LblTrustCount As BaseLabel
  Friend WithEvents LblGiftingMsg As BaseLabel

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditClientForm))
    Me.BtnCancel = New BaseButton
    Me.BtnSave = New BaseButton
    Me.LblHeading = New BaseLabel
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.ChkActive = New BaseCheckBox
    Me.BtnCreateTrust = New BaseButton
    Me.ChkGST = New BaseCheckBox
    Me.TxtFileRef = New BaseTextBox
    Me.BaseLabel17 = New BaseLabel
    Me.TxtIRD = New BaseTextBox
    Me.BaseLabel18 = New BaseLabel
    Me.BaseLabel16 = New BaseLabel
    Me.TxtMobile = New BaseTextBox
    Me.BaseLabel15 = New BaseLabel
    Me.TxtNightPhone = New BaseTextBox
    Me.BaseLabel14 = New BaseLabel
    Me.TxtPhoneDay = New BaseTextBox
    Me.BaseLabel13 = New BaseLabel
    Me.BaseLabel12 = New BaseLabel
    Me.TxtFax = New BaseTextBox
    Me.BaseLabel11 = New BaseLabel
    Me.TxtOccupation = New BaseTextBox
    Me.BaseLabel10 = New BaseLabel
    Me.TxtEmail = New BaseTextBox
    Me.TxtFirstName = New BaseTextBox
    Me.BaseLabel8 = New BaseLabel
    Me.DTPBirthDate = New System.Windows.Forms.DateTimePicker
    Me.BaseLabel7 = New BaseLabel
    Me.TxtSalutation = New BaseTextBox
    Me.BaseLabel6 = New BaseLabel
    Me.TxtLastName = New BaseTextBox
    Me.BaseLabel4 = New BaseLabel
    Me.TxtTown = New BaseTextBox
    Me.TxtMiddleInitial = New BaseTextBox
    Me.BaseLabel9 = New BaseLabel
    Me.BaseLabel5 = New BaseLabel
    Me.TxtCity = New BaseTextBox
    Me.BaseLabel19 = New BaseLabel
    Me.TxtCountry = New BaseTextBox
    Me.BaseLabel3 = New BaseLabel
    Me.TxtStreet = New BaseTextBox
    Me.BaseLabel20 = New BaseLabel
    Me.BaseLabel1 = New BaseLabel
    Me.PnlPerson = New System.Windows.Forms.Panel
    Me.BaseLabel26 = New BaseLabel
    Me.TxtPreferredName = New BaseTextBox
    Me.PnlCompany = New System.Windows.Forms.Panel
    Me.BaseLabel21 = New BaseLabel
    Me.TxtCompanyName = New BaseTextBox
    Me.BaseLabel22 = New BaseLabel
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.RadCompany = New System.Windows.Forms.RadioButton
    Me.RadPerson = New System.Windows.Forms.RadioButton
    Me.BaseLabel23 = New BaseLabel
    Me.PBIcon = New System.Windows.Forms.PictureBox
    Me.TabControl1 = New Crownwood.Magic.Controls.TabControl
    Me.TabGeneral = New Crownwood.Magic.Controls.TabPage
    Me.TabContact = New Crownwood.Magic.Controls.TabPage
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.BaseLabel25 = New BaseLabel
    Me.BaseGroupBox1 = New BaseGroupBox
    Me.BtnCopyAddress = New BaseLinkLabel
    Me.DrpOtherClients = New BaseComboBox
    Me.BaseLabel24 = New BaseLabel
    Me.BaseLabel2 = New BaseLabel
    Me.TabBusiness = New Crownwood.Magic.Controls.TabPage
    Me.TabTrusts = New Crownwood.Magic.Controls.TabPage
    Me.LblGiftingMsg = New BaseLabel
    Me.DrpTrustFilter = New System.Windows.Forms.ComboBox
    Me.LblTrustCount = New BaseLabel
    Me.LstTrusts = New BaseListView
    Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
    Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
    Me.LblTrustMsg = New BaseLabel
    Me.BaseLabel27 = New BaseLabel
    Me.PnlPerson.SuspendLayout()
    Me.PnlCompany.SuspendLayout()
    Me.Panel1.SuspendLayout()
    CType(Me.PBIcon, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabGeneral.SuspendLayout()
    Me.TabContact.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.BaseGroupBox1.SuspendLayout()
    Me.TabBusiness.SuspendLayout()
    Me.TabTrusts.SuspendLayout()
    Me.SuspendLayout()
    '
    'BtnCancel
    '
    Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnCancel.Location = New System.Drawing.Point(394, 404)
    Me.BtnCancel.Name = "BtnCancel"
    Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
    Me.BtnCancel.TabIndex = 15
    Me.BtnCancel.Text = "Cancel"
    '
    'BtnSave
    '
    Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnSave.Location = New System.Drawing.Point(314, 404)
    Me.BtnSave.Name = "BtnSave"
    Me.BtnSave.Size = New System.Drawing.Size(75, 23)
    Me.BtnSave.TabIndex = 14
    Me.BtnSave.Text = "&Save"
    '
    'LblHeading
    '
    Me.LblHeading.BackColor = System.Drawing.Color.Transparent
    Me.LblHeading.Font = New System.Drawing.Font("Arial", 16.0!)
    Me.LblHeading.ForeColor = System.Drawing.Color.DimGray
    Me.LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
    Me.LblHeading.Location = New System.Drawing.Point(40, 8)
    Me.LblHeading.Name = "LblHeading"
    Me.LblHeading.Size = New System.Drawing.Size(428, 28)
    Me.LblHeading.TabIndex = 47
    Me.LblHeading.Text = "Client / Trustee Details"
    Me.LblHeading.Underline = True
    '
    'ChkActive
    '
    Me.ChkActive.BackColor = System.Drawing.Color.Transparent
    Me.ChkActive.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.ChkActive.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.ChkActive.Location = New System.Drawing.Point(344, 4)
    Me.ChkActive.Name = "ChkActive"
    Me.ChkActive.Size = New System.Drawing.Size(80, 24)
    Me.ChkActive.TabIndex = 97
    Me.ChkActive.Text = "Active"
    Me.ToolTip1.SetToolTip(Me.ChkActive, "Deselect this box if you no longer want this client to appear in Trust Manager")
    Me.ChkActive.UseVisualStyleBackColor = False
    '
    'BtnCreateTrust
    '
    Me.BtnCreateTrust.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.BtnCreateTrust.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnCreateTrust.Location = New System.Drawing.Point(8, 404)
    Me.BtnCreateTrust.Name = "BtnCreateTrust"
    Me.BtnCreateTrust.Size = New System.Drawing.Size(88, 23)
    Me.BtnCreateTrust.TabIndex = 16
    Me.BtnCreateTrust.Text = "Create Trust"
    '
    'ChkGST
    '
    Me.ChkGST.BackColor = System.Drawing.Color.Transparent
    Me.ChkGST.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.ChkGST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.ChkGST.Location = New System.Drawing.Point(12, 80)
    Me.ChkGST.Name = "ChkGST"
    Me.ChkGST.Size = New System.Drawing.Size(196, 24)
    Me.ChkGST.TabIndex = 2
    Me.ChkGST.Text = "GST Registered"
    Me.ChkGST.UseVisualStyleBackColor = False
    '
    'TxtFileRef
    '
    Me.TxtFileRef.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtFileRef.Location = New System.Drawing.Point(340, 48)
    Me.TxtFileRef.Name = "TxtFileRef"
    Me.TxtFileRef.Size = New System.Drawing.Size(100, 23)
    Me.TxtFileRef.TabIndex = 1
    '
    'BaseLabel17
    '
    Me.BaseLabel17.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel17.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel17.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel17.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel17.Location = New System.Drawing.Point(228, 48)
    Me.BaseLabel17.Name = "BaseLabel17"
    Me.BaseLabel17.Size = New System.Drawing.Size(104, 23)
    Me.BaseLabel17.TabIndex = 82
    Me.BaseLabel17.Text = "File Ref"
    Me.BaseLabel17.Underline = False
    '
    'TxtIRD
    '
    Me.TxtIRD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtIRD.Location = New System.Drawing.Point(108, 48)
    Me.TxtIRD.Name = "TxtIRD"
    Me.TxtIRD.Size = New System.Drawing.Size(100, 23)
    Me.TxtIRD.TabIndex = 0
    '
    'BaseLabel18
    '
    Me.BaseLabel18.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel18.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel18.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel18.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel18.Location = New System.Drawing.Point(12, 48)
    Me.BaseLabel18.Name = "BaseLabel18"
    Me.BaseLabel18.Size = New System.Drawing.Size(80, 23)
    Me.BaseLabel18.TabIndex = 81
    Me.BaseLabel18.Text = "IRD #"
    Me.BaseLabel18.Underline = False
    '
    'BaseLabel16
    '
    Me.BaseLabel16.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
    Me.BaseLabel16.ForeColor = System.Drawing.Color.Gray
    Me.BaseLabel16.LabelStyle = Skin.LabelStyle.Styles.H3
    Me.BaseLabel16.Location = New System.Drawing.Point(8, 8)
    Me.BaseLabel16.Name = "BaseLabel16"
    Me.BaseLabel16.Size = New System.Drawing.Size(432, 23)
    Me.BaseLabel16.TabIndex = 80
    Me.BaseLabel16.Text = "Business"
    Me.BaseLabel16.Underline = True
    '
    'TxtMobile
    '
    Me.TxtMobile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtMobile.Location = New System.Drawing.Point(104, 80)
    Me.TxtMobile.Name = "TxtMobile"
    Me.TxtMobile.Size = New System.Drawing.Size(100, 23)
    Me.TxtMobile.TabIndex = 4
    '
    'BaseLabel15
    '
    Me.BaseLabel15.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel15.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel15.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel15.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel15.Location = New System.Drawing.Point(8, 80)
    Me.BaseLabel15.Name = "BaseLabel15"
    Me.BaseLabel15.Size = New System.Drawing.Size(92, 23)
    Me.BaseLabel15.TabIndex = 79
    Me.BaseLabel15.Text = "Mobile Phone"
    Me.BaseLabel15.Underline = False
    '
    'TxtNightPhone
    '
    Me.TxtNightPhone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtNightPhone.Location = New System.Drawing.Point(320, 52)
    Me.TxtNightPhone.Name = "TxtNightPhone"
    Me.TxtNightPhone.Size = New System.Drawing.Size(100, 23)
    Me.TxtNightPhone.TabIndex = 3
    '
    'BaseLabel14
    '
    Me.BaseLabel14.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel14.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel14.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel14.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel14.Location = New System.Drawing.Point(216, 52)
    Me.BaseLabel14.Name = "BaseLabel14"
    Me.BaseLabel14.Size = New System.Drawing.Size(104, 23)
    Me.BaseLabel14.TabIndex = 78
    Me.BaseLabel14.Text = "Night Phone"
    Me.BaseLabel14.Underline = False
    '
    'TxtPhoneDay
    '
    Me.TxtPhoneDay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtPhoneDay.Location = New System.Drawing.Point(320, 20)
    Me.TxtPhoneDay.Name = "TxtPhoneDay"
    Me.TxtPhoneDay.Size = New System.Drawing.Size(100, 23)
    Me.TxtPhoneDay.TabIndex = 1
    '
    'BaseLabel13
    '
    Me.BaseLabel13.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel13.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel13.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel13.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel13.Location = New System.Drawing.Point(216, 20)
    Me.BaseLabel13.Name = "BaseLabel13"
    Me.BaseLabel13.Size = New System.Drawing.Size(104, 23)
    Me.BaseLabel13.TabIndex = 77
    Me.BaseLabel13.Text = "Day Phone"
    Me.BaseLabel13.Underline = False
    '
    'BaseLabel12
    '
    Me.BaseLabel12.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel12.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel12.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel12.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel12.Location = New System.Drawing.Point(4, 24)
    Me.BaseLabel12.Name = "BaseLabel12"
    Me.BaseLabel12.Size = New System.Drawing.Size(80, 16)
    Me.BaseLabel12.TabIndex = 76
    Me.BaseLabel12.Text = "Street / PO Box"
    Me.BaseLabel12.Underline = False
    '
    'TxtFax
    '
    Me.TxtFax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtFax.Location = New System.Drawing.Point(104, 52)
    Me.TxtFax.Name = "TxtFax"
    Me.TxtFax.Size = New System.Drawing.Size(100, 23)
    Me.TxtFax.TabIndex = 2
    '
    'BaseLabel11
    '
    Me.BaseLabel11.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel11.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel11.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel11.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel11.Location = New System.Drawing.Point(8, 52)
    Me.BaseLabel11.Name = "BaseLabel11"
    Me.BaseLabel11.Size = New System.Drawing.Size(104, 23)
    Me.BaseLabel11.TabIndex = 75
    Me.BaseLabel11.Text = "Fax"
    Me.BaseLabel11.Underline = False
    '
    'TxtOccupation
    '
    Me.TxtOccupation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtOccupation.Location = New System.Drawing.Point(324, 36)
    Me.TxtOccupation.Name = "TxtOccupation"
    Me.TxtOccupation.Size = New System.Drawing.Size(100, 23)
    Me.TxtOccupation.TabIndex = 5
    '
    'BaseLabel10
    '
    Me.BaseLabel10.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel10.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel10.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel10.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel10.Location = New System.Drawing.Point(220, 36)
    Me.BaseLabel10.Name = "BaseLabel10"
    Me.BaseLabel10.Size = New System.Drawing.Size(72, 23)
    Me.BaseLabel10.TabIndex = 74
    Me.BaseLabel10.Text = "Occupation"
    Me.BaseLabel10.Underline = False
    '
    'TxtEmail
    '
    Me.TxtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtEmail.Location = New System.Drawing.Point(104, 20)
    Me.TxtEmail.Name = "TxtEmail"
    Me.TxtEmail.Size = New System.Drawing.Size(100, 23)
    Me.TxtEmail.TabIndex = 0
    '
    'TxtFirstName
    '
    Me.TxtFirstName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtFirstName.Location = New System.Drawing.Point(100, 4)
    Me.TxtFirstName.Name = "TxtFirstName"
    Me.TxtFirstName.Size = New System.Drawing.Size(100, 23)
    Me.TxtFirstName.TabIndex = 0
    '
    'BaseLabel8
    '
    Me.BaseLabel8.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
    Me.BaseLabel8.ForeColor = System.Drawing.Color.Gray
    Me.BaseLabel8.LabelStyle = Skin.LabelStyle.Styles.H3
    Me.BaseLabel8.Location = New System.Drawing.Point(8, 8)
    Me.BaseLabel8.Name = "BaseLabel8"
    Me.BaseLabel8.Size = New System.Drawing.Size(432, 23)
    Me.BaseLabel8.TabIndex = 72
    Me.BaseLabel8.Text = "Contact Information"
    Me.BaseLabel8.Underline = True
    '
    'DTPBirthDate
    '
    Me.DTPBirthDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.DTPBirthDate.Location = New System.Drawing.Point(324, 72)
    Me.DTPBirthDate.Name = "DTPBirthDate"
    Me.DTPBirthDate.Size = New System.Drawing.Size(104, 23)
    Me.DTPBirthDate.TabIndex = 6
    Me.DTPBirthDate.Value = New Date(2005, 2, 16, 21, 7, 56, 921)
    '
    'BaseLabel7
    '
    Me.BaseLabel7.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel7.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel7.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel7.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel7.Location = New System.Drawing.Point(220, 68)
    Me.BaseLabel7.Name = "BaseLabel7"
    Me.BaseLabel7.Size = New System.Drawing.Size(80, 23)
    Me.BaseLabel7.TabIndex = 71
    Me.BaseLabel7.Text = "Birth Date"
    Me.BaseLabel7.Underline = False
    '
    'TxtSalutation
    '
    Me.TxtSalutation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtSalutation.Location = New System.Drawing.Point(324, 4)
    Me.TxtSalutation.Name = "TxtSalutation"
    Me.TxtSalutation.Size = New System.Drawing.Size(100, 23)
    Me.TxtSalutation.TabIndex = 4
    '
    'BaseLabel6
    '
    Me.BaseLabel6.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel6.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel6.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel6.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel6.Location = New System.Drawing.Point(220, 4)
    Me.BaseLabel6.Name = "BaseLabel6"
    Me.BaseLabel6.Size = New System.Drawing.Size(80, 23)
    Me.BaseLabel6.TabIndex = 70
    Me.BaseLabel6.Text = "Salutation"
    Me.BaseLabel6.Underline = False
    '
    'TxtLastName
    '
    Me.TxtLastName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtLastName.Location = New System.Drawing.Point(100, 68)
    Me.TxtLastName.Name = "TxtLastName"
    Me.TxtLastName.Size = New System.Drawing.Size(100, 23)
    Me.TxtLastName.TabIndex = 2
    '
    'BaseLabel4
    '
    Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel4.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel4.Location = New System.Drawing.Point(4, 68)
    Me.BaseLabel4.Name = "BaseLabel4"
    Me.BaseLabel4.Size = New System.Drawing.Size(92, 23)
    Me.BaseLabel4.TabIndex = 68
    Me.BaseLabel4.Text = "Last Name"
    Me.BaseLabel4.Underline = False
    '
    'TxtTown
    '
    Me.TxtTown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtTown.Location = New System.Drawing.Point(100, 56)
    Me.TxtTown.Name = "TxtTown"
    Me.TxtTown.Size = New System.Drawing.Size(100, 23)
    Me.TxtTown.TabIndex = 1
    '
    'TxtMiddleInitial
    '
    Me.TxtMiddleInitial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtMiddleInitial.Location = New System.Drawing.Point(100, 36)
    Me.TxtMiddleInitial.MaxLength = 100
    Me.TxtMiddleInitial.Name = "TxtMiddleInitial"
    Me.TxtMiddleInitial.Size = New System.Drawing.Size(100, 23)
    Me.TxtMiddleInitial.TabIndex = 1
    '
    'BaseLabel9
    '
    Me.BaseLabel9.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel9.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel9.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel9.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel9.Location = New System.Drawing.Point(8, 20)
    Me.BaseLabel9.Name = "BaseLabel9"
    Me.BaseLabel9.Size = New System.Drawing.Size(80, 23)
    Me.BaseLabel9.TabIndex = 73
    Me.BaseLabel9.Text = "Email"
    Me.BaseLabel9.Underline = False
    '
    'BaseLabel5
    '
    Me.BaseLabel5.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel5.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel5.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel5.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel5.Location = New System.Drawing.Point(4, 56)
    Me.BaseLabel5.Name = "BaseLabel5"
    Me.BaseLabel5.Size = New System.Drawing.Size(80, 16)
    Me.BaseLabel5.TabIndex = 88
    Me.BaseLabel5.Text = "Suburb"
    Me.BaseLabel5.Underline = False
    '
    'TxtCity
    '
    Me.TxtCity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtCity.Location = New System.Drawing.Point(100, 88)
    Me.TxtCity.Name = "TxtCity"
    Me.TxtCity.Size = New System.Drawing.Size(100, 23)
    Me.TxtCity.TabIndex = 2
    '
    'BaseLabel19
    '
    Me.BaseLabel19.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel19.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel19.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel19.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel19.Location = New System.Drawing.Point(4, 88)
    Me.BaseLabel19.Name = "BaseLabel19"
    Me.BaseLabel19.Size = New System.Drawing.Size(80, 16)
    Me.BaseLabel19.TabIndex = 89
    Me.BaseLabel19.Text = "Town / City"
    Me.BaseLabel19.Underline = False
    '
    'TxtCountry
    '
    Me.TxtCountry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtCountry.Location = New System.Drawing.Point(100, 120)
    Me.TxtCountry.Name = "TxtCountry"
    Me.TxtCountry.Size = New System.Drawing.Size(100, 23)
    Me.TxtCountry.TabIndex = 3
    '
    'BaseLabel3
    '
    Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel3.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel3.Location = New System.Drawing.Point(4, 4)
    Me.BaseLabel3.Name = "BaseLabel3"
    Me.BaseLabel3.Size = New System.Drawing.Size(80, 23)
    Me.BaseLabel3.TabIndex = 66
    Me.BaseLabel3.Text = "First Name"
    Me.BaseLabel3.Underline = False
    '
    'TxtStreet
    '
    Me.TxtStreet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtStreet.Location = New System.Drawing.Point(100, 24)
    Me.TxtStreet.Name = "TxtStreet"
    Me.TxtStreet.Size = New System.Drawing.Size(100, 23)
    Me.TxtStreet.TabIndex = 0
    '
    'BaseLabel20
    '
    Me.BaseLabel20.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel20.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel20.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel20.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel20.Location = New System.Drawing.Point(4, 120)
    Me.BaseLabel20.Name = "BaseLabel20"
    Me.BaseLabel20.Size = New System.Drawing.Size(80, 16)
    Me.BaseLabel20.TabIndex = 90
    Me.BaseLabel20.Text = "Country"
    Me.BaseLabel20.Underline = False
    '
    'BaseLabel1
    '
    Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel1.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel1.Location = New System.Drawing.Point(4, 36)
    Me.BaseLabel1.Name = "BaseLabel1"
    Me.BaseLabel1.Size = New System.Drawing.Size(92, 23)
    Me.BaseLabel1.TabIndex = 91
    Me.BaseLabel1.Text = "Middle Name(s)"
    Me.BaseLabel1.Underline = False
    '
    'PnlPerson
    '
    Me.PnlPerson.BackColor = System.Drawing.Color.Transparent
    Me.PnlPerson.Controls.Add(Me.BaseLabel26)
    Me.PnlPerson.Controls.Add(Me.TxtPreferredName)
    Me.PnlPerson.Controls.Add(Me.BaseLabel4)
    Me.PnlPerson.Controls.Add(Me.DTPBirthDate)
    Me.PnlPerson.Controls.Add(Me.BaseLabel10)
    Me.PnlPerson.Controls.Add(Me.TxtMiddleInitial)
    Me.PnlPerson.Controls.Add(Me.BaseLabel3)
    Me.PnlPerson.Controls.Add(Me.TxtLastName)
    Me.PnlPerson.Controls.Add(Me.BaseLabel7)
    Me.PnlPerson.Controls.Add(Me.BaseLabel1)
    Me.PnlPerson.Controls.Add(Me.BaseLabel6)
    Me.PnlPerson.Controls.Add(Me.TxtSalutation)
    Me.PnlPerson.Controls.Add(Me.TxtOccupation)
    Me.PnlPerson.Controls.Add(Me.TxtFirstName)
    Me.PnlPerson.Location = New System.Drawing.Point(12, 72)
    Me.PnlPerson.Name = "PnlPerson"
    Me.PnlPerson.Size = New System.Drawing.Size(432, 126)
    Me.PnlPerson.TabIndex = 1
    '
    'BaseLabel26
    '
    Me.BaseLabel26.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel26.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel26.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel26.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel26.Location = New System.Drawing.Point(4, 101)
    Me.BaseLabel26.Name = "BaseLabel26"
    Me.BaseLabel26.Size = New System.Drawing.Size(92, 23)
    Me.BaseLabel26.TabIndex = 93
    Me.BaseLabel26.Text = "Preferred Name"
    Me.BaseLabel26.Underline = False
    '
    'TxtPreferredName
    '
    Me.TxtPreferredName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtPreferredName.Location = New System.Drawing.Point(100, 101)
    Me.TxtPreferredName.Name = "TxtPreferredName"
    Me.TxtPreferredName.Size = New System.Drawing.Size(100, 23)
    Me.TxtPreferredName.TabIndex = 3
    '
    'PnlCompany
    '
    Me.PnlCompany.BackColor = System.Drawing.Color.Transparent
    Me.PnlCompany.Controls.Add(Me.BaseLabel21)
    Me.PnlCompany.Controls.Add(Me.TxtCompanyName)
    Me.PnlCompany.Location = New System.Drawing.Point(12, 72)
    Me.PnlCompany.Name = "PnlCompany"
    Me.PnlCompany.Size = New System.Drawing.Size(436, 56)
    Me.PnlCompany.TabIndex = 0
    '
    'BaseLabel21
    '
    Me.BaseLabel21.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel21.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel21.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel21.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel21.Location = New System.Drawing.Point(4, 4)
    Me.BaseLabel21.Name = "BaseLabel21"
    Me.BaseLabel21.Size = New System.Drawing.Size(96, 23)
    Me.BaseLabel21.TabIndex = 69
    Me.BaseLabel21.Text = "Company Name"
    Me.BaseLabel21.Underline = False
    '
    'TxtCompanyName
    '
    Me.TxtCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TxtCompanyName.Location = New System.Drawing.Point(100, 4)
    Me.TxtCompanyName.Name = "TxtCompanyName"
    Me.TxtCompanyName.Size = New System.Drawing.Size(328, 23)
    Me.TxtCompanyName.TabIndex = 0
    '
    'BaseLabel22
    '
    Me.BaseLabel22.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
    Me.BaseLabel22.ForeColor = System.Drawing.Color.Gray
    Me.BaseLabel22.LabelStyle = Skin.LabelStyle.Styles.H3
    Me.BaseLabel22.Location = New System.Drawing.Point(8, 8)
    Me.BaseLabel22.Name = "BaseLabel22"
    Me.BaseLabel22.Size = New System.Drawing.Size(432, 23)
    Me.BaseLabel22.TabIndex = 68
    Me.BaseLabel22.Text = "General Information"
    Me.BaseLabel22.Underline = True
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.Color.Transparent
    Me.Panel1.Controls.Add(Me.RadCompany)
    Me.Panel1.Controls.Add(Me.RadPerson)
    Me.Panel1.Controls.Add(Me.BaseLabel23)
    Me.Panel1.Controls.Add(Me.ChkActive)
    Me.Panel1.Location = New System.Drawing.Point(16, 40)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(432, 32)
    Me.Panel1.TabIndex = 94
    '
    'RadCompany
    '
    Me.RadCompany.ForeColor = System.Drawing.Color.Black
    Me.RadCompany.Location = New System.Drawing.Point(162, 4)
    Me.RadCompany.Name = "RadCompany"
    Me.RadCompany.Size = New System.Drawing.Size(104, 24)
    Me.RadCompany.TabIndex = 72
    Me.RadCompany.Text = "Company"
    '
    'RadPerson
    '
    Me.RadPerson.ForeColor = System.Drawing.Color.Black
    Me.RadPerson.Location = New System.Drawing.Point(64, 4)
    Me.RadPerson.Name = "RadPerson"
    Me.RadPerson.Size = New System.Drawing.Size(104, 24)
    Me.RadPerson.TabIndex = 1
    Me.RadPerson.Text = "Person"
    '
    'BaseLabel23
    '
    Me.BaseLabel23.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel23.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel23.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel23.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel23.Location = New System.Drawing.Point(0, 8)
    Me.BaseLabel23.Name = "BaseLabel23"
    Me.BaseLabel23.Size = New System.Drawing.Size(60, 23)
    Me.BaseLabel23.TabIndex = 0
    Me.BaseLabel23.Text = "Type"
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
    Me.PBIcon.TabIndex = 97
    Me.PBIcon.TabStop = False
    '
    'TabControl1
    '
    Me.TabControl1.BackColor = System.Drawing.Color.Gainsboro
    Me.TabControl1.HideTabsMode = Crownwood.Magic.Controls.TabControl.HideTabsModes.ShowAlways
    Me.TabControl1.Location = New System.Drawing.Point(8, 44)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.PositionTop = True
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.SelectedTab = Me.TabGeneral
    Me.TabControl1.Size = New System.Drawing.Size(460, 348)
    Me.TabControl1.TabIndex = 98
    Me.TabControl1.TabPages.AddRange(New Crownwood.Magic.Controls.TabPage() {Me.TabGeneral, Me.TabContact, Me.TabBusiness, Me.TabTrusts})
    '
    'TabGeneral
    '
    Me.TabGeneral.Controls.Add(Me.Panel1)
    Me.TabGeneral.Controls.Add(Me.BaseLabel22)
    Me.TabGeneral.Controls.Add(Me.PnlPerson)
    Me.TabGeneral.Controls.Add(Me.PnlCompany)
    Me.TabGeneral.Location = New System.Drawing.Point(0, 0)
    Me.TabGeneral.Name = "TabGeneral"
    Me.TabGeneral.Size = New System.Drawing.Size(460, 323)
    Me.TabGeneral.TabIndex = 0
    Me.TabGeneral.Title = "General"
    '
    'TabContact
    '
    Me.TabContact.Controls.Add(Me.GroupBox1)
    Me.TabContact.Controls.Add(Me.BaseGroupBox1)
    Me.TabContact.Controls.Add(Me.BaseLabel8)
    Me.TabContact.Location = New System.Drawing.Point(0, 0)
    Me.TabContact.Name = "TabContact"
    Me.TabContact.Selected = False
    Me.TabContact.Size = New System.Drawing.Size(460, 323)
    Me.TabContact.TabIndex = 1
    Me.TabContact.Title = "Contact Information"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.BaseLabel14)
    Me.GroupBox1.Controls.Add(Me.TxtPhoneDay)
    Me.GroupBox1.Controls.Add(Me.TxtFax)
    Me.GroupBox1.Controls.Add(Me.BaseLabel13)
    Me.GroupBox1.Controls.Add(Me.BaseLabel9)
    Me.GroupBox1.Controls.Add(Me.BaseLabel11)
    Me.GroupBox1.Controls.Add(Me.TxtMobile)
    Me.GroupBox1.Controls.Add(Me.TxtEmail)
    Me.GroupBox1.Controls.Add(Me.BaseLabel15)
    Me.GroupBox1.Controls.Add(Me.BaseLabel25)
    Me.GroupBox1.Controls.Add(Me.TxtNightPhone)
    Me.GroupBox1.Location = New System.Drawing.Point(12, 192)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(428, 128)
    Me.GroupBox1.TabIndex = 1
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Contact"
    '
    'BaseLabel25
    '
    Me.BaseLabel25.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel25.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel25.ForeColor = System.Drawing.Color.Black
    Me.BaseLabel25.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.BaseLabel25.Location = New System.Drawing.Point(8, 108)
    Me.BaseLabel25.Name = "BaseLabel25"
    Me.BaseLabel25.Size = New System.Drawing.Size(424, 23)
    Me.BaseLabel25.TabIndex = 92
    Me.BaseLabel25.Text = "* Don't forget to enter the country and area codes for your phone numbers"
    Me.BaseLabel25.Underline = False
    '
    'BaseGroupBox1
    '
    Me.BaseGroupBox1.Controls.Add(Me.BtnCopyAddress)
    Me.BaseGroupBox1.Controls.Add(Me.DrpOtherClients)
    Me.BaseGroupBox1.Controls.Add(Me.BaseLabel24)
    Me.BaseGroupBox1.Controls.Add(Me.BaseLabel2)
    Me.BaseGroupBox1.Controls.Add(Me.TxtTown)
    Me.BaseGroupBox1.Controls.Add(Me.BaseLabel5)
    Me.BaseGroupBox1.Controls.Add(Me.TxtCity)
    Me.BaseGroupBox1.Controls.Add(Me.BaseLabel19)
    Me.BaseGroupBox1.Controls.Add(Me.TxtCountry)
    Me.BaseGroupBox1.Controls.Add(Me.TxtStreet)
    Me.BaseGroupBox1.Controls.Add(Me.BaseLabel20)
    Me.BaseGroupBox1.Controls.Add(Me.BaseLabel12)
    Me.BaseGroupBox1.Location = New System.Drawing.Point(12, 36)
    Me.BaseGroupBox1.Name = "BaseGroupBox1"
    Me.BaseGroupBox1.Size = New System.Drawing.Size(428, 152)
    Me.BaseGroupBox1.TabIndex = 0
    Me.BaseGroupBox1.TabStop = False
    Me.BaseGroupBox1.Text = "Address"
    '
    'BtnCopyAddress
    '
    Me.BtnCopyAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BtnCopyAddress.BackColor = System.Drawing.Color.Transparent
    Me.BtnCopyAddress.Location = New System.Drawing.Point(376, 120)
    Me.BtnCopyAddress.Name = "BtnCopyAddress"
    Me.BtnCopyAddress.Size = New System.Drawing.Size(44, 23)
    Me.BtnCopyAddress.TabIndex = 5
    Me.BtnCopyAddress.TabStop = True
    Me.BtnCopyAddress.Text = "Import"
    Me.BtnCopyAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'DrpOtherClients
    '
    Me.DrpOtherClients.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.DrpOtherClients.Location = New System.Drawing.Point(212, 120)
    Me.DrpOtherClients.Name = "DrpOtherClients"
    Me.DrpOtherClients.Size = New System.Drawing.Size(152, 23)
    Me.DrpOtherClients.TabIndex = 4
    '
    'BaseLabel24
    '
    Me.BaseLabel24.BackColor = System.Drawing.SystemColors.Info
    Me.BaseLabel24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.BaseLabel24.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.BaseLabel24.ForeColor = System.Drawing.Color.DimGray
    Me.BaseLabel24.LabelStyle = Skin.LabelStyle.Styles.INFO
    Me.BaseLabel24.Location = New System.Drawing.Point(212, 48)
    Me.BaseLabel24.Name = "BaseLabel24"
    Me.BaseLabel24.Size = New System.Drawing.Size(208, 68)
    Me.BaseLabel24.TabIndex = 92
    Me.BaseLabel24.Text = "If you have already entered this address against another contact, you can quickly" & _
        " copy it using the drop down list below"
    Me.BaseLabel24.Underline = False
    '
    'BaseLabel2
    '
    Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
    Me.BaseLabel2.ForeColor = System.Drawing.Color.Gray
    Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.H3
    Me.BaseLabel2.Location = New System.Drawing.Point(212, 24)
    Me.BaseLabel2.Name = "BaseLabel2"
    Me.BaseLabel2.Size = New System.Drawing.Size(144, 23)
    Me.BaseLabel2.TabIndex = 91
    Me.BaseLabel2.Text = "Import Address"
    Me.BaseLabel2.Underline = False
    '
    'TabBusiness
    '
    Me.TabBusiness.Controls.Add(Me.ChkGST)
    Me.TabBusiness.Controls.Add(Me.TxtFileRef)
    Me.TabBusiness.Controls.Add(Me.BaseLabel17)
    Me.TabBusiness.Controls.Add(Me.TxtIRD)
    Me.TabBusiness.Controls.Add(Me.BaseLabel18)
    Me.TabBusiness.Controls.Add(Me.BaseLabel16)
    Me.TabBusiness.Location = New System.Drawing.Point(0, 0)
    Me.TabBusiness.Name = "TabBusiness"
    Me.TabBusiness.Selected = False
    Me.TabBusiness.Size = New System.Drawing.Size(460, 323)
    Me.TabBusiness.TabIndex = 2
    Me.TabBusiness.Title = "Business Information"
    '
    'TabTrusts
    '
    Me.TabTrusts.Controls.Add(Me.LblGiftingMsg)
    Me.TabTrusts.Controls.Add(Me.DrpTrustFilter)
    Me.TabTrusts.Controls.Add(Me.LblTrustCount)
    Me.TabTrusts.Controls.Add(Me.LstTrusts)
    Me.TabTrusts.Controls.Add(Me.LblTrustMsg)
    Me.TabTrusts.Controls.Add(Me.BaseLabel27)
    Me.TabTrusts.Location = New System.Drawing.Point(0, 0)
    Me.TabTrusts.Name = "TabTrusts"
    Me.TabTrusts.Selected = False
    Me.TabTrusts.Size = New System.Drawing.Size(460, 323)
    Me.TabTrusts.TabIndex = 3
    Me.TabTrusts.Title = "Trusts"
    '
    'LblGiftingMsg
    '
    Me.LblGiftingMsg.BackColor = System.Drawing.Color.Transparent
    Me.LblGiftingMsg.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.LblGiftingMsg.ForeColor = System.Drawing.Color.Black
    Me.LblGiftingMsg.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.LblGiftingMsg.Location = New System.Drawing.Point(12, 41)
    Me.LblGiftingMsg.Name = "LblGiftingMsg"
    Me.LblGiftingMsg.Size = New System.Drawing.Size(428, 23)
    Me.LblGiftingMsg.TabIndex = 86
    Me.LblGiftingMsg.Text = "This client has made no giftings in the year to date"
    Me.LblGiftingMsg.Underline = False
    '
    'DrpTrustFilter
    '
    Me.DrpTrustFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DrpTrustFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.DrpTrustFilter.FormattingEnabled = True
    Me.DrpTrustFilter.Location = New System.Drawing.Point(333, 69)
    Me.DrpTrustFilter.Name = "DrpTrustFilter"
    Me.DrpTrustFilter.Size = New System.Drawing.Size(121, 23)
    Me.DrpTrustFilter.TabIndex = 85
    '
    'LblTrustCount
    '
    Me.LblTrustCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LblTrustCount.BackColor = System.Drawing.Color.Transparent
    Me.LblTrustCount.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.LblTrustCount.ForeColor = System.Drawing.Color.Black
    Me.LblTrustCount.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.LblTrustCount.Location = New System.Drawing.Point(330, 298)
    Me.LblTrustCount.Name = "LblTrustCount"
    Me.LblTrustCount.Size = New System.Drawing.Size(124, 23)
    Me.LblTrustCount.TabIndex = 84
    Me.LblTrustCount.Text = "0 Trusts"
    Me.LblTrustCount.TextAlign = System.Drawing.ContentAlignment.TopRight
    Me.LblTrustCount.Underline = False
    '
    'LstTrusts
    '
    Me.LstTrusts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LstTrusts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
    Me.LstTrusts.FullRowSelect = True
    Me.LstTrusts.Location = New System.Drawing.Point(11, 98)
    Me.LstTrusts.MultiSelect = False
    Me.LstTrusts.Name = "LstTrusts"
    Me.LstTrusts.Size = New System.Drawing.Size(443, 197)
    Me.LstTrusts.TabIndex = 83
    Me.LstTrusts.UseCompatibleStateImageBehavior = False
    Me.LstTrusts.View = System.Windows.Forms.View.Details
    '
    'ColumnHeader1
    '
    Me.ColumnHeader1.Text = "Trust Name"
    Me.ColumnHeader1.Width = 234
    '
    'ColumnHeader2
    '
    Me.ColumnHeader2.Text = "Client Role(s)"
    Me.ColumnHeader2.Width = 186
    '
    'LblTrustMsg
    '
    Me.LblTrustMsg.BackColor = System.Drawing.Color.Transparent
    Me.LblTrustMsg.Font = New System.Drawing.Font("Arial", 8.0!)
    Me.LblTrustMsg.ForeColor = System.Drawing.Color.Black
    Me.LblTrustMsg.LabelStyle = Skin.LabelStyle.Styles.BODY
    Me.LblTrustMsg.Location = New System.Drawing.Point(12, 73)
    Me.LblTrustMsg.Name = "LblTrustMsg"
    Me.LblTrustMsg.Size = New System.Drawing.Size(428, 23)
    Me.LblTrustMsg.TabIndex = 82
    Me.LblTrustMsg.Text = "This client is associated with the following Trusts..."
    Me.LblTrustMsg.Underline = False
    '
    'BaseLabel27
    '
    Me.BaseLabel27.BackColor = System.Drawing.Color.Transparent
    Me.BaseLabel27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
    Me.BaseLabel27.ForeColor = System.Drawing.Color.Gray
    Me.BaseLabel27.LabelStyle = Skin.LabelStyle.Styles.H3
    Me.BaseLabel27.Location = New System.Drawing.Point(8, 8)
    Me.BaseLabel27.Name = "BaseLabel27"
    Me.BaseLabel27.Size = New System.Drawing.Size(432, 23)
    Me.BaseLabel27.TabIndex = 69
    Me.BaseLabel27.Text = "Trust Summary"
    Me.BaseLabel27.Underline = True
    '
    'EditClientForm
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.BtnCancel
    Me.ClientSize = New System.Drawing.Size(474, 435)
    Me.Controls.Add(Me.TabControl1)
    Me.Controls.Add(Me.PBIcon)
    Me.Controls.Add(Me.BtnCreateTrust)
    Me.Controls.Add(Me.BtnCancel)
    Me.Controls.Add(Me.BtnSave)
    Me.Controls.Add(Me.LblHeading)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximumSize = New System.Drawing.Size(480, 461)
    Me.MinimumSize = New System.Drawing.Size(480, 461)
    Me.Name = "EditClientForm"
    Me.Text = "Edit"
    Me.PnlPerson.ResumeLayout(False)
    Me.PnlPerson.PerformLayout()
    Me.PnlCompany.ResumeLayout(False)
    Me.PnlCompany.PerformLayout()
    Me.Panel1.ResumeLayout(False)
    CType(Me.PBIcon, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabGeneral.ResumeLayout(False)
    Me.TabContact.ResumeLayout(False)
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.BaseGroupBox1.ResumeLayout(False)
    Me.BaseGroupBox1.PerformLayout()
    Me.TabBusiness.ResumeLayout(False)
    Me.TabBusiness.PerformLayout()
    Me.TabTrusts.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
