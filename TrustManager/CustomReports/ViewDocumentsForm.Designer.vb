Imports SydaRa.Forms
Imports SydaRa

Namespace CustomReports

Partial Class ViewDocumentsForm
    Inherits BaseForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not FrmWizard Is Nothing Then FrmWizard.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewDocumentsForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MMNew = New System.Windows.Forms.MenuItem
        Me.MMOpen = New System.Windows.Forms.MenuItem
        Me.MMSave = New System.Windows.Forms.MenuItem
        Me.MMDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MMExit = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MMEditWordTemplate = New System.Windows.Forms.MenuItem
        Me.MMEditGeneralInfo = New System.Windows.Forms.MenuItem
        Me.MMEditNotificationTriggers = New System.Windows.Forms.MenuItem
        Me.MMEditFollowupTasks = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MMGenerate = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MIInstallDefaults = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MMHelp = New System.Windows.Forms.MenuItem
        Me.TxtDescription = New BaseTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtName = New BaseTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.TBNew = New System.Windows.Forms.ToolBarButton
        Me.TBOpen = New System.Windows.Forms.ToolBarButton
        Me.CMCurrentTemplates = New System.Windows.Forms.ContextMenu
        Me.TBSave = New System.Windows.Forms.ToolBarButton
        Me.TBDelete = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.TBGenerate = New System.Windows.Forms.ToolBarButton
        Me.TBEditWord = New System.Windows.Forms.ToolBarButton
        Me.ToolbarImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DrpDocumentNumber = New BaseComboBox
        Me.TabControl1 = New Crownwood.Magic.Controls.TabControl
        Me.TabTwoClientTemplate = New Crownwood.Magic.Controls.TabPage
        Me.ClientTemplate2 = New TrustManager.CustomReports.SetBindings
        Me.TabGeneral = New Crownwood.Magic.Controls.TabPage
        Me.ChkMultipleDocuments = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GBAlerts = New System.Windows.Forms.GroupBox
        Me.LstAlertTypes = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.LstFollowUp = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LblAlertMsg = New BaseLabel
        Me.TabOneClientTemplate = New Crownwood.Magic.Controls.TabPage
        Me.ClientTemplate1 = New TrustManager.CustomReports.SetBindings
        Me.TabTwoClientTemplate.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.GBAlerts.SuspendLayout()
        Me.TabOneClientTemplate.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem6, Me.MenuItem3, Me.MenuItem4})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMNew, Me.MMOpen, Me.MMSave, Me.MMDelete, Me.MenuItem2, Me.MMExit})
        Me.MenuItem1.Text = "&File"
        '
        'MMNew
        '
        Me.MMNew.Index = 0
        Me.MMNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.MMNew.Text = "&New Precedent"
        '
        'MMOpen
        '
        Me.MMOpen.Index = 1
        Me.MMOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MMOpen.Text = "&Open"
        '
        'MMSave
        '
        Me.MMSave.Index = 2
        Me.MMSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MMSave.Text = "&Save"
        '
        'MMDelete
        '
        Me.MMDelete.Index = 3
        Me.MMDelete.Text = "&Delete"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 4
        Me.MenuItem2.Text = "-"
        '
        'MMExit
        '
        Me.MMExit.Index = 5
        Me.MMExit.Text = "E&xit"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMEditWordTemplate, Me.MMEditGeneralInfo, Me.MMEditNotificationTriggers, Me.MMEditFollowupTasks})
        Me.MenuItem6.Text = "&Edit"
        '
        'MMEditWordTemplate
        '
        Me.MMEditWordTemplate.Index = 0
        Me.MMEditWordTemplate.Text = "&Word Template"
        '
        'MMEditGeneralInfo
        '
        Me.MMEditGeneralInfo.Index = 1
        Me.MMEditGeneralInfo.Text = "&General Information"
        '
        'MMEditNotificationTriggers
        '
        Me.MMEditNotificationTriggers.Index = 2
        Me.MMEditNotificationTriggers.Text = "&Notification Triggers"
        '
        'MMEditFollowupTasks
        '
        Me.MMEditFollowupTasks.Index = 3
        Me.MMEditFollowupTasks.Text = "&Follow-up Tasks"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMGenerate, Me.MenuItem5, Me.MIInstallDefaults})
        Me.MenuItem3.Text = "&Actions"
        '
        'MMGenerate
        '
        Me.MMGenerate.Index = 0
        Me.MMGenerate.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.MMGenerate.Text = "&Generate"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'MIInstallDefaults
        '
        Me.MIInstallDefaults.Index = 2
        Me.MIInstallDefaults.Text = "&Install Default Precedents"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMHelp})
        Me.MenuItem4.Text = "&Help"
        '
        'MMHelp
        '
        Me.MMHelp.Index = 0
        Me.MMHelp.Text = "&Help && Tutorials..."
        '
        'TxtDescription
        '
        Me.TxtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDescription.Location = New System.Drawing.Point(100, 36)
        Me.TxtDescription.Name = "TxtDescription"
        Me.TxtDescription.Size = New System.Drawing.Size(676, 23)
        Me.TxtDescription.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TxtDescription, "Please enter a brief description of what this document will provide")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Description"
        '
        'TxtName
        '
        Me.TxtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtName.Location = New System.Drawing.Point(100, 12)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(676, 23)
        Me.TxtName.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TxtName, "A short name for this document, to be displayed later in the Document Wizard")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBNew, Me.TBOpen, Me.TBSave, Me.TBDelete, Me.ToolBarButton1, Me.TBGenerate, Me.TBEditWord})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ToolbarImages
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(788, 28)
        Me.ToolBar1.TabIndex = 2
        '
        'TBNew
        '
        Me.TBNew.ImageIndex = 0
        Me.TBNew.Name = "TBNew"
        Me.TBNew.ToolTipText = "Create a new Trust Manager Document Template"
        '
        'TBOpen
        '
        Me.TBOpen.DropDownMenu = Me.CMCurrentTemplates
        Me.TBOpen.ImageIndex = 1
        Me.TBOpen.Name = "TBOpen"
        Me.TBOpen.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.TBOpen.ToolTipText = "Open an existing Trust Manager Document Template"
        '
        'TBSave
        '
        Me.TBSave.ImageIndex = 2
        Me.TBSave.Name = "TBSave"
        Me.TBSave.ToolTipText = "Save the current template"
        '
        'TBDelete
        '
        Me.TBDelete.ImageIndex = 3
        Me.TBDelete.Name = "TBDelete"
        Me.TBDelete.ToolTipText = "Delete this document"
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TBGenerate
        '
        Me.TBGenerate.ImageIndex = 4
        Me.TBGenerate.Name = "TBGenerate"
        Me.TBGenerate.ToolTipText = "Generate this document"
        '
        'TBEditWord
        '
        Me.TBEditWord.ImageIndex = 5
        Me.TBEditWord.Name = "TBEditWord"
        Me.TBEditWord.ToolTipText = "Edit the word template for this document"
        '
        'ToolbarImages
        '
        Me.ToolbarImages.ImageStream = CType(resources.GetObject("ToolbarImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ToolbarImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ToolbarImages.Images.SetKeyName(0, "")
        Me.ToolbarImages.Images.SetKeyName(1, "")
        Me.ToolbarImages.Images.SetKeyName(2, "")
        Me.ToolbarImages.Images.SetKeyName(3, "")
        Me.ToolbarImages.Images.SetKeyName(4, "")
        Me.ToolbarImages.Images.SetKeyName(5, "")
        '
        'DrpDocumentNumber
        '
        Me.DrpDocumentNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DrpDocumentNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DrpDocumentNumber.Location = New System.Drawing.Point(100, 60)
        Me.DrpDocumentNumber.Name = "DrpDocumentNumber"
        Me.DrpDocumentNumber.Size = New System.Drawing.Size(676, 23)
        Me.DrpDocumentNumber.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.DrpDocumentNumber, "The number of documents to generate for each Trust")
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.HideTabsMode = Crownwood.Magic.Controls.TabControl.HideTabsModes.ShowAlways
        Me.TabControl1.Location = New System.Drawing.Point(4, 36)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.PositionTop = True
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SelectedTab = Me.TabGeneral
        Me.TabControl1.Size = New System.Drawing.Size(780, 456)
        Me.TabControl1.TabIndex = 3
        Me.TabControl1.TabPages.AddRange(New Crownwood.Magic.Controls.TabPage() {Me.TabGeneral, Me.TabOneClientTemplate, Me.TabTwoClientTemplate})
        '
        'TabTwoClientTemplate
        '
        Me.TabTwoClientTemplate.Controls.Add(Me.ClientTemplate2)
        Me.TabTwoClientTemplate.Location = New System.Drawing.Point(0, 0)
        Me.TabTwoClientTemplate.Name = "TabTwoClientTemplate"
        Me.TabTwoClientTemplate.Selected = False
        Me.TabTwoClientTemplate.Size = New System.Drawing.Size(780, 431)
        Me.TabTwoClientTemplate.TabIndex = 2
        Me.TabTwoClientTemplate.Title = "Two-Client Template"
        '
        'ClientTemplate2
        '
        Me.ClientTemplate2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClientTemplate2.Location = New System.Drawing.Point(4, 3)
        Me.ClientTemplate2.Name = "ClientTemplate2"
        Me.ClientTemplate2.Size = New System.Drawing.Size(772, 424)
        Me.ClientTemplate2.TabIndex = 1
        Me.ClientTemplate2.TabStop = False
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.ChkMultipleDocuments)
        Me.TabGeneral.Controls.Add(Me.DrpDocumentNumber)
        Me.TabGeneral.Controls.Add(Me.Label3)
        Me.TabGeneral.Controls.Add(Me.GBAlerts)
        Me.TabGeneral.Controls.Add(Me.TxtDescription)
        Me.TabGeneral.Controls.Add(Me.Label1)
        Me.TabGeneral.Controls.Add(Me.TxtName)
        Me.TabGeneral.Controls.Add(Me.Label2)
        Me.TabGeneral.Location = New System.Drawing.Point(0, 0)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Size = New System.Drawing.Size(780, 431)
        Me.TabGeneral.TabIndex = 1
        Me.TabGeneral.Title = "General"
        '
        'ChkMultipleDocuments
        '
        Me.ChkMultipleDocuments.AutoSize = True
        Me.ChkMultipleDocuments.Location = New System.Drawing.Point(100, 88)
        Me.ChkMultipleDocuments.Name = "ChkMultipleDocuments"
        Me.ChkMultipleDocuments.Size = New System.Drawing.Size(349, 19)
        Me.ChkMultipleDocuments.TabIndex = 8
        Me.ChkMultipleDocuments.Text = "Use a different document template for Trusts with two clients"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Documents"
        '
        'GBAlerts
        '
        Me.GBAlerts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBAlerts.Controls.Add(Me.LstAlertTypes)
        Me.GBAlerts.Controls.Add(Me.LstFollowUp)
        Me.GBAlerts.Controls.Add(Me.Label5)
        Me.GBAlerts.Controls.Add(Me.Label4)
        Me.GBAlerts.Controls.Add(Me.LblAlertMsg)
        Me.GBAlerts.Location = New System.Drawing.Point(4, 120)
        Me.GBAlerts.Name = "GBAlerts"
        Me.GBAlerts.Size = New System.Drawing.Size(772, 304)
        Me.GBAlerts.TabIndex = 5
        Me.GBAlerts.TabStop = False
        Me.GBAlerts.Text = "Alerts && Notifications"
        '
        'LstAlertTypes
        '
        Me.LstAlertTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LstAlertTypes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.LstAlertTypes.FullRowSelect = True
        Me.LstAlertTypes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstAlertTypes.HideSelection = False
        Me.LstAlertTypes.Location = New System.Drawing.Point(8, 126)
        Me.LstAlertTypes.Name = "LstAlertTypes"
        Me.LstAlertTypes.Size = New System.Drawing.Size(432, 170)
        Me.LstAlertTypes.TabIndex = 6
        Me.LstAlertTypes.UseCompatibleStateImageBehavior = False
        Me.LstAlertTypes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Task"
        Me.ColumnHeader2.Width = 344
        '
        'LstFollowUp
        '
        Me.LstFollowUp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstFollowUp.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.LstFollowUp.FullRowSelect = True
        Me.LstFollowUp.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstFollowUp.HideSelection = False
        Me.LstFollowUp.Location = New System.Drawing.Point(448, 126)
        Me.LstFollowUp.Name = "LstFollowUp"
        Me.LstFollowUp.Size = New System.Drawing.Size(316, 170)
        Me.LstFollowUp.TabIndex = 8
        Me.LstFollowUp.UseCompatibleStateImageBehavior = False
        Me.LstFollowUp.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Task"
        Me.ColumnHeader1.Width = 350
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(448, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(316, 33)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "After I have generated this document, please add the following tasks against the a" & _
            "ssociated Trust:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(436, 32)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Automatically generate this document when I process the following tasks:"
        '
        'LblAlertMsg
        '
        Me.LblAlertMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAlertMsg.BackColor = System.Drawing.SystemColors.Info
        Me.LblAlertMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblAlertMsg.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblAlertMsg.ForeColor = System.Drawing.Color.DimGray
        Me.LblAlertMsg.LabelStyle = Skin.LabelStyle.Styles.INFO
        Me.LblAlertMsg.Location = New System.Drawing.Point(8, 26)
        Me.LblAlertMsg.Name = "LblAlertMsg"
        Me.LblAlertMsg.Size = New System.Drawing.Size(756, 56)
        Me.LblAlertMsg.TabIndex = 4
        Me.LblAlertMsg.Text = resources.GetString("LblAlertMsg.Text")
        Me.LblAlertMsg.Underline = False
        '
        'TabOneClientTemplate
        '
        Me.TabOneClientTemplate.Controls.Add(Me.ClientTemplate1)
        Me.TabOneClientTemplate.Location = New System.Drawing.Point(0, 0)
        Me.TabOneClientTemplate.Name = "TabOneClientTemplate"
        Me.TabOneClientTemplate.Selected = False
        Me.TabOneClientTemplate.Size = New System.Drawing.Size(780, 431)
        Me.TabOneClientTemplate.TabIndex = 0
        Me.TabOneClientTemplate.Title = "Single-Client Template"
        '
        'ClientTemplate1
        '
        Me.ClientTemplate1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClientTemplate1.Location = New System.Drawing.Point(4, 4)
        Me.ClientTemplate1.Name = "ClientTemplate1"
        Me.ClientTemplate1.Size = New System.Drawing.Size(772, 424)
        Me.ClientTemplate1.TabIndex = 0
        Me.ClientTemplate1.TabStop = False
        '
        'ViewDocumentsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(788, 525)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(788, 448)
        Me.Name = "ViewDocumentsForm"
        Me.Text = "Edit Precedents"
        Me.TabTwoClientTemplate.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.GBAlerts.ResumeLayout(False)
        Me.TabOneClientTemplate.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtName As BaseTextBox
    Friend WithEvents TxtDescription As BaseTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MMOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MMSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MMExit As System.Windows.Forms.MenuItem
    Friend WithEvents MMNew As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ToolbarImages As System.Windows.Forms.ImageList
    Friend WithEvents TBNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As Crownwood.Magic.Controls.TabControl
    Friend WithEvents TabGeneral As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabOneClientTemplate As Crownwood.Magic.Controls.TabPage
    Friend WithEvents ClientTemplate1 As SetBindings
    Friend WithEvents TabTwoClientTemplate As Crownwood.Magic.Controls.TabPage
    Friend WithEvents ClientTemplate2 As SetBindings
    Friend WithEvents GBAlerts As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LstAlertTypes As System.Windows.Forms.ListView
    Friend WithEvents LstFollowUp As System.Windows.Forms.ListView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LblAlertMsg As BaseLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DrpDocumentNumber As BaseComboBox
    Friend WithEvents TBDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents MMDelete As System.Windows.Forms.MenuItem
    Friend WithEvents TBGenerate As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MMGenerate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MMHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MIInstallDefaults As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MMEditWordTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents MMEditGeneralInfo As System.Windows.Forms.MenuItem
    Friend WithEvents MMEditNotificationTriggers As System.Windows.Forms.MenuItem
    Friend WithEvents MMEditFollowupTasks As System.Windows.Forms.MenuItem
    Friend WithEvents TBEditWord As System.Windows.Forms.ToolBarButton
    Friend WithEvents CMCurrentTemplates As System.Windows.Forms.ContextMenu
    ' Whether to allow the user to pick different documents for different types of client
    Friend WithEvents ChkMultipleDocuments As System.Windows.Forms.CheckBox

End Class
End Namespace
