Namespace CustomReports
Partial Class SetBindings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtnOpenWordFile As BaseButton
    Friend WithEvents GBBookmarks As System.Windows.Forms.GroupBox
    Friend WithEvents BtnReloadExamples As BaseLinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LstBookmarks As BaseListView
    Friend WithEvents BtnReloadBookmarks As BaseLinkLabel
    Friend WithEvents LblBookmarksInstructions As System.Windows.Forms.Label
    Friend WithEvents ColBookmarkName As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtnClearBindings As BaseLinkLabel
    Friend WithEvents LblInstructions As BaseLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As Crownwood.Magic.Controls.TabControl
    Friend WithEvents TabAll As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabTrust As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabClient1 As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabClient2 As Crownwood.Magic.Controls.TabPage
    Friend WithEvents TabGift As Crownwood.Magic.Controls.TabPage
    Friend WithEvents LstTrust As BindingsList
    Friend WithEvents LstClient1 As BindingsList
    Friend WithEvents LstClient2 As BindingsList
    Friend WithEvents LstGiftings As BindingsList
    Friend WithEvents LstAllBindings As BindingsList
    Friend WithEvents TabGeneral As Crownwood.Magic.Controls.TabPage
    Friend WithEvents LstGeneral As BindingsList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SetBindings))
        Me.BtnOpenWordFile = New BaseButton
        Me.GBBookmarks = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New Crownwood.Magic.Controls.TabControl
        Me.TabAll = New Crownwood.Magic.Controls.TabPage
        Me.LstAllBindings = New BindingsList
        Me.TabTrust = New Crownwood.Magic.Controls.TabPage
        Me.LstTrust = New BindingsList
        Me.TabClient1 = New Crownwood.Magic.Controls.TabPage
        Me.LstClient1 = New BindingsList
        Me.TabClient2 = New Crownwood.Magic.Controls.TabPage
        Me.LstClient2 = New BindingsList
        Me.TabGift = New Crownwood.Magic.Controls.TabPage
        Me.LstGiftings = New BindingsList
        Me.TabGeneral = New Crownwood.Magic.Controls.TabPage
        Me.LstGeneral = New BindingsList
        Me.BtnClearBindings = New BaseLinkLabel
        Me.BtnReloadExamples = New BaseLinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LstBookmarks = New BaseListView
        Me.ColBookmarkName = New System.Windows.Forms.ColumnHeader
        Me.BtnReloadBookmarks = New BaseLinkLabel
        Me.LblBookmarksInstructions = New System.Windows.Forms.Label
        Me.LblInstructions = New BaseLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GBBookmarks.SuspendLayout()
        Me.TabAll.SuspendLayout()
        Me.TabTrust.SuspendLayout()
        Me.TabClient1.SuspendLayout()
        Me.TabClient2.SuspendLayout()
        Me.TabGift.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOpenWordFile
        '
        Me.BtnOpenWordFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOpenWordFile.Image = CType(resources.GetObject("BtnOpenWordFile.Image"), System.Drawing.Image)
        Me.BtnOpenWordFile.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnOpenWordFile.Location = New System.Drawing.Point(8, 8)
        Me.BtnOpenWordFile.Name = "BtnOpenWordFile"
        Me.BtnOpenWordFile.Size = New System.Drawing.Size(128, 88)
        Me.BtnOpenWordFile.TabIndex = 11
        Me.BtnOpenWordFile.Text = "Click here to edit the Microsoft Word Template"
        Me.BtnOpenWordFile.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.BtnOpenWordFile, "You may change the font and layout of your document by editing the template in Mic" & _
                "rosoft Word")
        '
        'GBBookmarks
        '
        Me.GBBookmarks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBBookmarks.Controls.Add(Me.TabControl1)
        Me.GBBookmarks.Controls.Add(Me.BtnClearBindings)
        Me.GBBookmarks.Controls.Add(Me.BtnReloadExamples)
        Me.GBBookmarks.Controls.Add(Me.PictureBox1)
        Me.GBBookmarks.Controls.Add(Me.LstBookmarks)
        Me.GBBookmarks.Controls.Add(Me.BtnReloadBookmarks)
        Me.GBBookmarks.Controls.Add(Me.LblBookmarksInstructions)
        Me.GBBookmarks.Location = New System.Drawing.Point(8, 104)
        Me.GBBookmarks.Name = "GBBookmarks"
        Me.GBBookmarks.Size = New System.Drawing.Size(632, 276)
        Me.GBBookmarks.TabIndex = 12
        Me.GBBookmarks.TabStop = False
        Me.GBBookmarks.Text = "Bookmarks"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.HideTabsMode = Crownwood.Magic.Controls.TabControl.HideTabsModes.ShowAlways
        Me.TabControl1.Location = New System.Drawing.Point(228, 48)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SelectedTab = Me.TabAll
        Me.TabControl1.Size = New System.Drawing.Size(396, 204)
        Me.TabControl1.TabIndex = 7
        Me.TabControl1.TabPages.AddRange(New Crownwood.Magic.Controls.TabPage() {Me.TabAll, Me.TabTrust, Me.TabClient1, Me.TabClient2, Me.TabGift, Me.TabGeneral})
        '
        'TabAll
        '
        Me.TabAll.Controls.Add(Me.LstAllBindings)
        Me.TabAll.Location = New System.Drawing.Point(0, 0)
        Me.TabAll.Name = "TabAll"
        Me.TabAll.Size = New System.Drawing.Size(396, 179)
        Me.TabAll.TabIndex = 0
        Me.TabAll.Title = "All Bindings"
        '
        'LstAllBindings
        '
        Me.LstAllBindings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstAllBindings.Location = New System.Drawing.Point(4, 4)
        Me.LstAllBindings.Name = "LstAllBindings"
        Me.LstAllBindings.Size = New System.Drawing.Size(396, 172)
        Me.LstAllBindings.TabIndex = 0
        '
        'TabTrust
        '
        Me.TabTrust.Controls.Add(Me.LstTrust)
        Me.TabTrust.Location = New System.Drawing.Point(0, 0)
        Me.TabTrust.Name = "TabTrust"
        Me.TabTrust.Selected = False
        Me.TabTrust.Size = New System.Drawing.Size(396, 179)
        Me.TabTrust.TabIndex = 1
        Me.TabTrust.Title = "Trust"
        '
        'LstTrust
        '
        Me.LstTrust.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstTrust.Location = New System.Drawing.Point(4, 4)
        Me.LstTrust.Name = "LstTrust"
        Me.LstTrust.Size = New System.Drawing.Size(396, 172)
        Me.LstTrust.TabIndex = 1
        '
        'TabClient1
        '
        Me.TabClient1.Controls.Add(Me.LstClient1)
        Me.TabClient1.Location = New System.Drawing.Point(0, 0)
        Me.TabClient1.Name = "TabClient1"
        Me.TabClient1.Selected = False
        Me.TabClient1.Size = New System.Drawing.Size(396, 179)
        Me.TabClient1.TabIndex = 2
        Me.TabClient1.Title = "Client 1"
        '
        'LstClient1
        '
        Me.LstClient1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstClient1.Location = New System.Drawing.Point(4, 4)
        Me.LstClient1.Name = "LstClient1"
        Me.LstClient1.Size = New System.Drawing.Size(396, 172)
        Me.LstClient1.TabIndex = 1
        '
        'TabClient2
        '
        Me.TabClient2.Controls.Add(Me.LstClient2)
        Me.TabClient2.Location = New System.Drawing.Point(0, 0)
        Me.TabClient2.Name = "TabClient2"
        Me.TabClient2.Selected = False
        Me.TabClient2.Size = New System.Drawing.Size(396, 179)
        Me.TabClient2.TabIndex = 3
        Me.TabClient2.Title = "Client 2"
        '
        'LstClient2
        '
        Me.LstClient2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstClient2.Location = New System.Drawing.Point(4, 4)
        Me.LstClient2.Name = "LstClient2"
        Me.LstClient2.Size = New System.Drawing.Size(396, 172)
        Me.LstClient2.TabIndex = 1
        '
        'TabGift
        '
        Me.TabGift.Controls.Add(Me.LstGiftings)
        Me.TabGift.Location = New System.Drawing.Point(0, 0)
        Me.TabGift.Name = "TabGift"
        Me.TabGift.Selected = False
        Me.TabGift.Size = New System.Drawing.Size(396, 179)
        Me.TabGift.TabIndex = 4
        Me.TabGift.Title = "Gifting"
        '
        'LstGiftings
        '
        Me.LstGiftings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstGiftings.Location = New System.Drawing.Point(4, 4)
        Me.LstGiftings.Name = "LstGiftings"
        Me.LstGiftings.Size = New System.Drawing.Size(396, 172)
        Me.LstGiftings.TabIndex = 1
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.LstGeneral)
        Me.TabGeneral.Location = New System.Drawing.Point(0, 0)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Selected = False
        Me.TabGeneral.Size = New System.Drawing.Size(396, 179)
        Me.TabGeneral.TabIndex = 5
        Me.TabGeneral.Title = "General"
        '
        'LstGeneral
        '
        Me.LstGeneral.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstGeneral.Location = New System.Drawing.Point(4, 3)
        Me.LstGeneral.Name = "LstGeneral"
        Me.LstGeneral.Size = New System.Drawing.Size(396, 172)
        Me.LstGeneral.TabIndex = 2
        '
        'BtnClearBindings
        '
        Me.BtnClearBindings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnClearBindings.BackColor = System.Drawing.Color.Transparent
        Me.BtnClearBindings.Location = New System.Drawing.Point(228, 256)
        Me.BtnClearBindings.Name = "BtnClearBindings"
        Me.BtnClearBindings.Size = New System.Drawing.Size(108, 16)
        Me.BtnClearBindings.TabIndex = 6
        Me.BtnClearBindings.TabStop = True
        Me.BtnClearBindings.Text = "Clear all bindings"
        Me.ToolTip1.SetToolTip(Me.BtnClearBindings, "Remove all binding associations")
        '
        'BtnReloadExamples
        '
        Me.BtnReloadExamples.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnReloadExamples.BackColor = System.Drawing.Color.Transparent
        Me.BtnReloadExamples.Location = New System.Drawing.Point(416, 256)
        Me.BtnReloadExamples.Name = "BtnReloadExamples"
        Me.BtnReloadExamples.Size = New System.Drawing.Size(208, 12)
        Me.BtnReloadExamples.TabIndex = 5
        Me.BtnReloadExamples.TabStop = True
        Me.BtnReloadExamples.Text = "Display examples for another Trust..."
        Me.BtnReloadExamples.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.BtnReloadExamples, "Select a Trust to view actual binding examples in the list above")
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(200, 52)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 28)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'LstBookmarks
        '
        Me.LstBookmarks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LstBookmarks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColBookmarkName})
        Me.LstBookmarks.FullRowSelect = True
        Me.LstBookmarks.HideSelection = False
        Me.LstBookmarks.Location = New System.Drawing.Point(8, 56)
        Me.LstBookmarks.MultiSelect = False
        Me.LstBookmarks.Name = "LstBookmarks"
        Me.LstBookmarks.Size = New System.Drawing.Size(184, 196)
        Me.LstBookmarks.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.LstBookmarks, "Click on a bookmark to specify which information to bind to it")
        Me.LstBookmarks.View = System.Windows.Forms.View.Details
        '
        'ColBookmarkName
        '
        Me.ColBookmarkName.Text = "Bookmark"
        Me.ColBookmarkName.Width = 161
        '
        'BtnReloadBookmarks
        '
        Me.BtnReloadBookmarks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnReloadBookmarks.BackColor = System.Drawing.Color.Transparent
        Me.BtnReloadBookmarks.Location = New System.Drawing.Point(84, 256)
        Me.BtnReloadBookmarks.Name = "BtnReloadBookmarks"
        Me.BtnReloadBookmarks.Size = New System.Drawing.Size(108, 12)
        Me.BtnReloadBookmarks.TabIndex = 3
        Me.BtnReloadBookmarks.TabStop = True
        Me.BtnReloadBookmarks.Text = "Reload bookmarks"
        Me.BtnReloadBookmarks.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.BtnReloadBookmarks, "Reload bookmarks from your Microsoft Word template")
        '
        'LblBookmarksInstructions
        '
        Me.LblBookmarksInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblBookmarksInstructions.Location = New System.Drawing.Point(8, 16)
        Me.LblBookmarksInstructions.Name = "LblBookmarksInstructions"
        Me.LblBookmarksInstructions.Size = New System.Drawing.Size(616, 32)
        Me.LblBookmarksInstructions.TabIndex = 1
        Me.LblBookmarksInstructions.Text = "Highlight a bookmark on the left, then select the corresponding binding you would" & _
            " like from the list on the right"
        '
        'LblInstructions
        '
        Me.LblInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblInstructions.BackColor = System.Drawing.SystemColors.Info
        Me.LblInstructions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblInstructions.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblInstructions.ForeColor = System.Drawing.Color.DimGray
        Me.LblInstructions.LabelStyle = Skin.LabelStyle.Styles.INFO
        Me.LblInstructions.Location = New System.Drawing.Point(140, 8)
        Me.LblInstructions.Name = "LblInstructions"
        Me.LblInstructions.Size = New System.Drawing.Size(496, 88)
        Me.LblInstructions.TabIndex = 13
        Me.LblInstructions.Underline = False
        '
        'SetBindings
        '
        Me.Controls.Add(Me.BtnOpenWordFile)
        Me.Controls.Add(Me.LblInstructions)
        Me.Controls.Add(Me.GBBookmarks)
        Me.Name = "SetBindings"
        Me.Size = New System.Drawing.Size(644, 388)
        Me.GBBookmarks.ResumeLayout(False)
        Me.TabAll.ResumeLayout(False)
        Me.TabTrust.ResumeLayout(False)
        Me.TabClient1.ResumeLayout(False)
        Me.TabClient2.ResumeLayout(False)
        Me.TabGift.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
