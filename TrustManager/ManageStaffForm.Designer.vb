Partial Class ManageStaffForm
    Inherits BaseForm

    Friend WithEvents LblHeading As BaseLabel
    Friend WithEvents LblInfo As BaseLabel
    Friend WithEvents LstStaff As BaseListView
    Friend WithEvents ColName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColPhone As System.Windows.Forms.ColumnHeader
    Friend WithEvents LblEdit As BaseLabel
    Friend WithEvents LblFirstName As BaseLabel
    Friend WithEvents TxtFirstName As BaseTextBox
    Friend WithEvents LblMiddleName As BaseLabel
    Friend WithEvents TxtMiddleName As BaseTextBox
    Friend WithEvents LblLastName As BaseLabel
    Friend WithEvents TxtLastName As BaseTextBox
    Friend WithEvents LblPhone As BaseLabel
    Friend WithEvents TxtPhone As BaseTextBox
    Friend WithEvents BtnSave As BaseButton
    Friend WithEvents BtnDelete As BaseButton
    Friend WithEvents BtnNew As BaseButton
    Friend WithEvents BtnClose As BaseButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LblHeading = New BaseLabel
        Me.LblInfo = New BaseLabel
        Me.LstStaff = New BaseListView
        Me.ColName = New System.Windows.Forms.ColumnHeader
        Me.ColPhone = New System.Windows.Forms.ColumnHeader
        Me.LblEdit = New BaseLabel
        Me.LblFirstName = New BaseLabel
        Me.TxtFirstName = New BaseTextBox
        Me.LblMiddleName = New BaseLabel
        Me.TxtMiddleName = New BaseTextBox
        Me.LblLastName = New BaseLabel
        Me.TxtLastName = New BaseTextBox
        Me.LblPhone = New BaseLabel
        Me.TxtPhone = New BaseTextBox
        Me.BtnSave = New BaseButton
        Me.BtnDelete = New BaseButton
        Me.BtnNew = New BaseButton
        Me.BtnClose = New BaseButton
        Me.SuspendLayout()
        '
        'LblHeading
        '
        Me.LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.LblHeading.Location = New System.Drawing.Point(8, 8)
        Me.LblHeading.Size = New System.Drawing.Size(460, 32)
        Me.LblHeading.Text = "Manage Staff"
        '
        'LblInfo
        '
        Me.LblInfo.Location = New System.Drawing.Point(8, 44)
        Me.LblInfo.Size = New System.Drawing.Size(480, 32)
        Me.LblInfo.Text = "These are the people in your firm who look after trusts. Select a person to edit, or click New to add one."
        '
        'LstStaff
        '
        Me.LstStaff.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LstStaff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstStaff.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColName, Me.ColPhone})
        Me.LstStaff.FullRowSelect = True
        Me.LstStaff.HideSelection = False
        Me.LstStaff.Location = New System.Drawing.Point(8, 80)
        Me.LstStaff.MultiSelect = False
        Me.LstStaff.Size = New System.Drawing.Size(300, 250)
        Me.LstStaff.TabIndex = 0
        Me.LstStaff.View = System.Windows.Forms.View.Details
        Me.ColName.Text = "Name"
        Me.ColName.Width = 190
        Me.ColPhone.Text = "Phone"
        Me.ColPhone.Width = 100
        '
        'Edit fields
        '
        Me.LblEdit.LabelStyle = Skin.LabelStyle.Styles.H2
        Me.LblEdit.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LblEdit.Location = New System.Drawing.Point(320, 80)
        Me.LblEdit.Size = New System.Drawing.Size(168, 20)
        Me.LblEdit.UseMnemonic = False
        SetField(Me.LblFirstName, Me.TxtFirstName, "First name", 104, 1)
        SetField(Me.LblMiddleName, Me.TxtMiddleName, "Middle name", 148, 2)
        SetField(Me.LblLastName, Me.TxtLastName, "Last name", 192, 3)
        SetField(Me.LblPhone, Me.TxtPhone, "Phone", 236, 4)
        '
        'BtnSave, BtnDelete
        '
        SetButton(Me.BtnSave, "Save", 320, 286, 5, System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        SetButton(Me.BtnDelete, "Remove", 408, 286, 6, System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        '
        'BtnNew, BtnClose
        '
        SetButton(Me.BtnNew, "New", 8, 340, 7, System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        SetButton(Me.BtnClose, "Close", 408, 340, 8, System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'ManageStaffForm
        '
        Me.AcceptButton = Me.BtnSave
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(496, 372)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LblHeading, Me.LblInfo, Me.LstStaff, Me.LblEdit, _
            Me.LblFirstName, Me.TxtFirstName, Me.LblMiddleName, Me.TxtMiddleName, Me.LblLastName, Me.TxtLastName, _
            Me.LblPhone, Me.TxtPhone, Me.BtnSave, Me.BtnDelete, Me.BtnNew, Me.BtnClose})
        Me.MinimumSize = New System.Drawing.Size(460, 340)
        Me.Name = "ManageStaffForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage Staff"
        Me.ResumeLayout(False)
    End Sub

    Private Sub SetField(ByVal Label As BaseLabel, ByVal Box As BaseTextBox, ByVal Text As String, ByVal Top As Integer, ByVal TabIndex As Integer)
        Label.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Label.Location = New System.Drawing.Point(320, Top)
        Label.Size = New System.Drawing.Size(168, 16)
        Label.Text = Text
        Box.Anchor = Label.Anchor
        Box.Location = New System.Drawing.Point(320, Top + 17)
        Box.Size = New System.Drawing.Size(168, 20)
        Box.TabIndex = TabIndex
    End Sub

    Private Sub SetButton(ByVal Button As BaseButton, ByVal Text As String, ByVal X As Integer, ByVal Y As Integer, ByVal TabIndex As Integer, ByVal Anchor As System.Windows.Forms.AnchorStyles)
        Button.Anchor = Anchor
        Button.BackColor = System.Drawing.Color.LightGray
        Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Button.Location = New System.Drawing.Point(X, Y)
        Button.Size = New System.Drawing.Size(80, 24)
        Button.TabIndex = TabIndex
        Button.Text = Text
    End Sub

End Class
