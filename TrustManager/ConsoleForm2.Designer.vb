Imports TrustsDB
Imports SydaRa.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConsoleForm2
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If m_IsDisposed Then Exit Sub
        If disposing Then
            Try
                If SaveSettingsOnClose Then
                    TrustsDB.Global.LocalSettings.SetSetting(TrustsDB.Global.LocalSettingType.StartupConsoleView, CurrentConsoleView.ToString())
                End If
            Catch
            End Try
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            Try
                For Each ctl As Control In Me.PnlMain.Controls
                    Try
                        If Not (ctl Is Nothing) Then ctl.Dispose()
                    Catch ex As Exception
                        Trace.WriteLine(ex.ToString())
                    End Try
                Next
                If Not (CtlCalendar Is Nothing) Then CtlCalendar.Dispose()
                If Not (CtlSearchTrust Is Nothing) Then CtlSearchTrust.Dispose()
                If Not (CtlTrustQuickStart Is Nothing) Then CtlTrustQuickStart.Dispose()
                If Not (CtlSearchCalendar Is Nothing) Then CtlSearchCalendar.Dispose()
                If Not (CtlSearchClient Is Nothing) Then CtlSearchClient.Dispose()
                If Not (CtlClientQuickStart Is Nothing) Then CtlClientQuickStart.Dispose()
            Catch ex As Exception
                Trace.WriteLine(ex.ToString())
            End Try
        End If
        m_IsDisposed = True
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents PnlLeft As System.Windows.Forms.Panel
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents TBCalendar As BaseToolBarButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MMNew As System.Windows.Forms.MenuItem
    Friend WithEvents MMNewCustomer As System.Windows.Forms.MenuItem
    Friend WithEvents MMNewNotification As System.Windows.Forms.MenuItem
    Friend WithEvents TBTrusts As BaseToolBarButton
    Friend WithEvents TBClients As BaseToolBarButton
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MMViewClients As System.Windows.Forms.MenuItem
    Friend WithEvents MMViewDocuments As System.Windows.Forms.MenuItem
    Friend WithEvents MMNewTrust As System.Windows.Forms.MenuItem
    Friend WithEvents MMViewCalendar As System.Windows.Forms.MenuItem
    Friend WithEvents MMViewTrusts As System.Windows.Forms.MenuItem
    Friend WithEvents MMExit As System.Windows.Forms.MenuItem
    Friend WithEvents MMSettings As System.Windows.Forms.MenuItem
    Friend WithEvents MMManageStaff As System.Windows.Forms.MenuItem
    Friend WithEvents MMLicense As System.Windows.Forms.MenuItem
    Friend WithEvents MMAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MMImportDocument As System.Windows.Forms.MenuItem
    Friend WithEvents MMDocWizard As System.Windows.Forms.MenuItem
    Friend WithEvents TBDocs As BaseToolBarButton
    Friend WithEvents PBTopRight As System.Windows.Forms.PictureBox
    Friend WithEvents PBTopLeft As System.Windows.Forms.PictureBox
    Friend WithEvents MMHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MIDocuments As System.Windows.Forms.MenuItem
    Friend WithEvents MIFeatureRequest As System.Windows.Forms.MenuItem
    Friend WithEvents PnlTop As System.Windows.Forms.Panel
    Friend WithEvents TBSettings As BaseToolBarButton
    Friend WithEvents MMLicenseAgreement As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConsoleForm2))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MMNew = New System.Windows.Forms.MenuItem
        Me.MMNewCustomer = New System.Windows.Forms.MenuItem
        Me.MMNewTrust = New System.Windows.Forms.MenuItem
        Me.MMNewNotification = New System.Windows.Forms.MenuItem
        Me.MMImportDocument = New System.Windows.Forms.MenuItem
        Me.MMDocWizard = New System.Windows.Forms.MenuItem
        Me.MMExit = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MMViewCalendar = New System.Windows.Forms.MenuItem
        Me.MMViewTrusts = New System.Windows.Forms.MenuItem
        Me.MMViewClients = New System.Windows.Forms.MenuItem
        Me.MMViewDocuments = New System.Windows.Forms.MenuItem
        Me.MIDocuments = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MMSettings = New System.Windows.Forms.MenuItem
        Me.MMManageStaff = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MMHelp = New System.Windows.Forms.MenuItem
        Me.MMLicense = New System.Windows.Forms.MenuItem
        Me.MMLicenseAgreement = New System.Windows.Forms.MenuItem
        Me.MIFeatureRequest = New System.Windows.Forms.MenuItem
        Me.MMAbout = New System.Windows.Forms.MenuItem
        Me.PnlLeft = New System.Windows.Forms.Panel
        Me.PnlMain = New System.Windows.Forms.Panel
        Me.PnlTop = New System.Windows.Forms.Panel
        Me.TBSettings = New BaseToolBarButton
        Me.TBDocs = New BaseToolBarButton
        Me.TBClients = New BaseToolBarButton
        Me.TBTrusts = New BaseToolBarButton
        Me.TBCalendar = New BaseToolBarButton
        Me.PBTopLeft = New System.Windows.Forms.PictureBox
        Me.PBTopRight = New System.Windows.Forms.PictureBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlTop.SuspendLayout()
        CType(Me.PBTopLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBTopRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem5, Me.MIDocuments, Me.MenuItem9, Me.MenuItem8})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMNew, Me.MMExit})
        Me.MenuItem1.Text = "&File"
        '
        'MMNew
        '
        Me.MMNew.Index = 0
        Me.MMNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMNewCustomer, Me.MMNewTrust, Me.MMNewNotification, Me.MMImportDocument, Me.MMDocWizard})
        Me.MMNew.Text = "New"
        '
        'MMNewCustomer
        '
        Me.MMNewCustomer.Index = 0
        Me.MMNewCustomer.Text = "&Client / Trustee"
        '
        'MMNewTrust
        '
        Me.MMNewTrust.Index = 1
        Me.MMNewTrust.Text = "&Trust"
        '
        'MMNewNotification
        '
        Me.MMNewNotification.Index = 2
        Me.MMNewNotification.Text = "&Notification"
        '
        'MMImportDocument
        '
        Me.MMImportDocument.Index = 3
        Me.MMImportDocument.Text = "&Import Document"
        '
        'MMDocWizard
        '
        Me.MMDocWizard.Index = 4
        Me.MMDocWizard.Text = "Document &Wizard"
        '
        'MMExit
        '
        Me.MMExit.Index = 1
        Me.MMExit.Text = "E&xit"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMViewCalendar, Me.MMViewTrusts, Me.MMViewClients, Me.MMViewDocuments})
        Me.MenuItem5.Text = "&View"
        '
        'MMViewCalendar
        '
        Me.MMViewCalendar.Index = 0
        Me.MMViewCalendar.Text = "&Calendar"
        '
        'MMViewTrusts
        '
        Me.MMViewTrusts.Index = 1
        Me.MMViewTrusts.Text = "&Trusts"
        '
        'MMViewClients
        '
        Me.MMViewClients.Index = 2
        Me.MMViewClients.Text = "C&lients"
        '
        'MMViewDocuments
        '
        Me.MMViewDocuments.Index = 3
        Me.MMViewDocuments.Text = "&Documents"
        '
        'MIDocuments
        '
        Me.MIDocuments.Index = 2
        Me.MIDocuments.Text = "&Documents"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 3
        Me.MenuItem9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMSettings, Me.MMManageStaff})
        Me.MenuItem9.Text = "&Admin"
        '
        'MMSettings
        '
        Me.MMSettings.Index = 0
        Me.MMSettings.Text = "&Settings..."
        '
        'MMManageStaff
        '
        Me.MMManageStaff.Index = 1
        Me.MMManageStaff.Text = "&Manage Staff..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 4
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MMHelp, Me.MMLicense, Me.MMLicenseAgreement, Me.MIFeatureRequest, Me.MMAbout})
        Me.MenuItem8.Text = "&Help"
        '
        'MMHelp
        '
        Me.MMHelp.Index = 0
        Me.MMHelp.Text = "&Help..."
        '
        'MMLicense
        '
        Me.MMLicense.Index = 1
        Me.MMLicense.Text = "&Licence and Registration..."
        '
        'MMLicenseAgreement
        '
        Me.MMLicenseAgreement.Index = 2
        Me.MMLicenseAgreement.Text = "Li&cence Agreement..."
        '
        'MIFeatureRequest
        '
        Me.MIFeatureRequest.Index = 3
        Me.MIFeatureRequest.Text = "&Feature Request..."
        '
        'MMAbout
        '
        Me.MMAbout.Index = 4
        Me.MMAbout.Text = "&About Trust Manager..."
        '
        'PnlLeft
        '
        Me.PnlLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PnlLeft.BackColor = System.Drawing.Color.Transparent
        Me.PnlLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PnlLeft.Location = New System.Drawing.Point(8, 120)
        Me.PnlLeft.Name = "PnlLeft"
        Me.PnlLeft.Size = New System.Drawing.Size(232, 520)
        Me.PnlLeft.TabIndex = 8
        '
        'PnlMain
        '
        Me.PnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlMain.AutoScroll = True
        Me.PnlMain.BackColor = System.Drawing.Color.Transparent
        Me.PnlMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PnlMain.Location = New System.Drawing.Point(240, 120)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(584, 520)
        Me.PnlMain.TabIndex = 7
        '
        'PnlTop
        '
        Me.PnlTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlTop.BackColor = System.Drawing.Color.White
        Me.PnlTop.BackgroundImage = CType(resources.GetObject("PnlTop.BackgroundImage"), System.Drawing.Image)
        Me.PnlTop.Controls.Add(Me.TBSettings)
        Me.PnlTop.Controls.Add(Me.TBDocs)
        Me.PnlTop.Controls.Add(Me.TBClients)
        Me.PnlTop.Controls.Add(Me.TBTrusts)
        Me.PnlTop.Controls.Add(Me.TBCalendar)
        Me.PnlTop.Controls.Add(Me.PBTopLeft)
        Me.PnlTop.Controls.Add(Me.PBTopRight)
        Me.PnlTop.Location = New System.Drawing.Point(8, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(816, 114)
        Me.PnlTop.TabIndex = 9
        '
        'TBSettings
        '
        Me.TBSettings.BackColor = System.Drawing.Color.Transparent
        Me.TBSettings.Border = False
        Me.TBSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TBSettings.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBSettings.Image = CType(resources.GetObject("TBSettings.Image"), System.Drawing.Image)
        Me.TBSettings.IsSelected = False
        Me.TBSettings.Location = New System.Drawing.Point(480, 24)
        Me.TBSettings.Name = "TBSettings"
        Me.TBSettings.Size = New System.Drawing.Size(62, 62)
        Me.TBSettings.TabIndex = 9
        Me.TBSettings.Text = "Settings"
        Me.ToolTip1.SetToolTip(Me.TBSettings, "View Clients")
        Me.TBSettings.UseVisualStyleBackColor = False
        '
        'TBDocs
        '
        Me.TBDocs.Border = False
        Me.TBDocs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TBDocs.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        Me.TBDocs.Image = CType(resources.GetObject("TBDocs.Image"), System.Drawing.Image)
        Me.TBDocs.IsSelected = False
        Me.TBDocs.Location = New System.Drawing.Point(384, 24)
        Me.TBDocs.Name = "TBDocs"
        Me.TBDocs.Size = New System.Drawing.Size(72, 62)
        Me.TBDocs.TabIndex = 8
        Me.TBDocs.Text = "Documents"
        Me.ToolTip1.SetToolTip(Me.TBDocs, "View Documents")
        '
        'TBClients
        '
        Me.TBClients.BackColor = System.Drawing.Color.Transparent
        Me.TBClients.Border = False
        Me.TBClients.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TBClients.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBClients.Image = CType(resources.GetObject("TBClients.Image"), System.Drawing.Image)
        Me.TBClients.IsSelected = False
        Me.TBClients.Location = New System.Drawing.Point(296, 24)
        Me.TBClients.Name = "TBClients"
        Me.TBClients.Size = New System.Drawing.Size(62, 62)
        Me.TBClients.TabIndex = 5
        Me.TBClients.Text = "Clients"
        Me.ToolTip1.SetToolTip(Me.TBClients, "View Clients")
        Me.TBClients.UseVisualStyleBackColor = False
        '
        'TBTrusts
        '
        Me.TBTrusts.Border = False
        Me.TBTrusts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TBTrusts.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBTrusts.Image = CType(resources.GetObject("TBTrusts.Image"), System.Drawing.Image)
        Me.TBTrusts.IsSelected = False
        Me.TBTrusts.Location = New System.Drawing.Point(120, 24)
        Me.TBTrusts.Name = "TBTrusts"
        Me.TBTrusts.Size = New System.Drawing.Size(62, 62)
        Me.TBTrusts.TabIndex = 4
        Me.TBTrusts.Text = "Trusts"
        Me.ToolTip1.SetToolTip(Me.TBTrusts, "View Trusts")
        '
        'TBCalendar
        '
        Me.TBCalendar.Border = False
        Me.TBCalendar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TBCalendar.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBCalendar.ForeColor = System.Drawing.Color.DimGray
        Me.TBCalendar.Image = CType(resources.GetObject("TBCalendar.Image"), System.Drawing.Image)
        Me.TBCalendar.IsSelected = False
        Me.TBCalendar.Location = New System.Drawing.Point(208, 24)
        Me.TBCalendar.Name = "TBCalendar"
        Me.TBCalendar.Size = New System.Drawing.Size(62, 62)
        Me.TBCalendar.TabIndex = 0
        Me.TBCalendar.Text = "Calendar"
        Me.ToolTip1.SetToolTip(Me.TBCalendar, "View Calendar")
        '
        'PBTopLeft
        '
        Me.PBTopLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PBTopLeft.Image = CType(resources.GetObject("PBTopLeft.Image"), System.Drawing.Image)
        Me.PBTopLeft.Location = New System.Drawing.Point(0, 0)
        Me.PBTopLeft.Name = "PBTopLeft"
        Me.PBTopLeft.Size = New System.Drawing.Size(120, 120)
        Me.PBTopLeft.TabIndex = 7
        Me.PBTopLeft.TabStop = False
        '
        'PBTopRight
        '
        Me.PBTopRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBTopRight.Image = CType(resources.GetObject("PBTopRight.Image"), System.Drawing.Image)
        Me.PBTopRight.Location = New System.Drawing.Point(546, 0)
        Me.PBTopRight.Name = "PBTopRight"
        Me.PBTopRight.Size = New System.Drawing.Size(272, 114)
        Me.PBTopRight.TabIndex = 6
        Me.PBTopRight.TabStop = False
        '
        'ConsoleForm2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(832, 673)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlLeft)
        Me.HelpButton = True
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(832, 700)
        Me.Name = "ConsoleForm2"
        Me.Text = "SydaRa Trust Manager"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PnlTop.ResumeLayout(False)
        CType(Me.PBTopLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBTopRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
