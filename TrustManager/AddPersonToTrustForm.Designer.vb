Imports SydaRa.Forms

Partial Class AddPersonToTrustForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LblHeading As BaseLabel
    Friend WithEvents BaseLabel2 As BaseLabel
    Friend WithEvents BtnCreate As BaseLinkLabel
    Friend WithEvents BaseLabel3 As BaseLabel
    Friend WithEvents DrpExisting As BaseComboBox
    Friend WithEvents BtnSelectExisting As BaseLinkLabel
    Friend WithEvents BaseLabel4 As BaseLabel
    Friend WithEvents BtnNoSelection As BaseLinkLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AddPersonToTrustForm))
        Me.LblHeading = New BaseLabel
        Me.BaseLabel2 = New BaseLabel
        Me.BtnCreate = New BaseLinkLabel
        Me.BaseLabel3 = New BaseLabel
        Me.DrpExisting = New BaseComboBox
        Me.BtnSelectExisting = New BaseLinkLabel
        Me.BaseLabel4 = New BaseLabel
        Me.BtnNoSelection = New BaseLinkLabel
        Me.SuspendLayout()
        '
        'LblHeading
        '
        Me.LblHeading.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHeading.BackColor = System.Drawing.Color.Transparent
        Me.LblHeading.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.LblHeading.ForeColor = System.Drawing.Color.DimGray
        Me.LblHeading.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.LblHeading.Location = New System.Drawing.Point(8, 8)
        Me.LblHeading.Name = "LblHeading"
        Me.LblHeading.Size = New System.Drawing.Size(346, 32)
        Me.LblHeading.TabIndex = 0
        Me.LblHeading.Text = "Add"
        Me.LblHeading.Underline = True
        '
        'BaseLabel2
        '
        Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel2.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel2.Location = New System.Drawing.Point(16, 56)
        Me.BaseLabel2.Name = "BaseLabel2"
        Me.BaseLabel2.Size = New System.Drawing.Size(16, 23)
        Me.BaseLabel2.TabIndex = 3
        Me.BaseLabel2.Text = "1. "
        Me.BaseLabel2.Underline = False
        '
        'BtnCreate
        '
        Me.BtnCreate.BackColor = System.Drawing.Color.Transparent
        Me.BtnCreate.Location = New System.Drawing.Point(40, 56)
        Me.BtnCreate.Name = "BtnCreate"
        Me.BtnCreate.Size = New System.Drawing.Size(192, 23)
        Me.BtnCreate.TabIndex = 4
        Me.BtnCreate.TabStop = True
        Me.BtnCreate.Text = "Create New"
        '
        'BaseLabel3
        '
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel3.Location = New System.Drawing.Point(16, 88)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(16, 23)
        Me.BaseLabel3.TabIndex = 5
        Me.BaseLabel3.Text = "2."
        Me.BaseLabel3.Underline = False
        '
        'DrpExisting
        '
        Me.DrpExisting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DrpExisting.Location = New System.Drawing.Point(40, 88)
        Me.DrpExisting.Name = "DrpExisting"
        Me.DrpExisting.Size = New System.Drawing.Size(200, 21)
        Me.DrpExisting.TabIndex = 6
        '
        'BtnSelectExisting
        '
        Me.BtnSelectExisting.BackColor = System.Drawing.Color.Transparent
        Me.BtnSelectExisting.Location = New System.Drawing.Point(200, 88)
        Me.BtnSelectExisting.Name = "BtnSelectExisting"
        Me.BtnSelectExisting.Size = New System.Drawing.Size(152, 23)
        Me.BtnSelectExisting.TabIndex = 7
        Me.BtnSelectExisting.TabStop = True
        Me.BtnSelectExisting.Text = "Assign Selected"
        Me.BtnSelectExisting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BaseLabel4
        '
        Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel4.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel4.Location = New System.Drawing.Point(16, 120)
        Me.BaseLabel4.Name = "BaseLabel4"
        Me.BaseLabel4.Size = New System.Drawing.Size(16, 23)
        Me.BaseLabel4.TabIndex = 8
        Me.BaseLabel4.Text = "3."
        Me.BaseLabel4.Underline = False
        '
        'BtnNoSelection
        '
        Me.BtnNoSelection.BackColor = System.Drawing.Color.Transparent
        Me.BtnNoSelection.Location = New System.Drawing.Point(40, 120)
        Me.BtnNoSelection.Name = "BtnNoSelection"
        Me.BtnNoSelection.Size = New System.Drawing.Size(192, 23)
        Me.BtnNoSelection.TabIndex = 9
        Me.BtnNoSelection.TabStop = True
        Me.BtnNoSelection.Text = "Select none"
        '
        'AddPersonToTrustForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(362, 144)
        Me.Controls.Add(Me.DrpExisting)
        Me.Controls.Add(Me.BtnNoSelection)
        Me.Controls.Add(Me.BaseLabel4)
        Me.Controls.Add(Me.BtnSelectExisting)
        Me.Controls.Add(Me.BaseLabel3)
        Me.Controls.Add(Me.BtnCreate)
        Me.Controls.Add(Me.BaseLabel2)
        Me.Controls.Add(Me.LblHeading)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(368, 166)
        Me.MinimumSize = New System.Drawing.Size(368, 166)
        Me.Name = "AddPersonToTrustForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Person to Trust"
        Me.ResumeLayout(False)

    End Sub

End Class
