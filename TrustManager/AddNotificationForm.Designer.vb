Partial Class AddNotificationForm
    Inherits BaseForm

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents BaseLabel1 As TrustManager.BaseLabel
    Friend WithEvents DrpTrusts As TrustManager.BaseComboBox
    Friend WithEvents BaseLabel3 As TrustManager.BaseLabel
    Friend WithEvents DrpTypes As TrustManager.BaseComboBox
    Friend WithEvents BaseLabel4 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel5 As TrustManager.BaseLabel
    Friend WithEvents TxtFreeText As TrustManager.BaseTextBox
    Friend WithEvents BtnCancel As TrustManager.BaseButton
    Friend WithEvents BtnSave As TrustManager.BaseButton
    Friend WithEvents DTPWhenoccurs As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BaseLabel6 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel7 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel8 As TrustManager.BaseLabel
    Friend WithEvents BaseLabel2 As TrustManager.BaseLabel
    Friend WithEvents ChkActive As TrustManager.BaseCheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BaseLabel1 = New TrustManager.BaseLabel
        Me.DrpTrusts = New TrustManager.BaseComboBox
        Me.BaseLabel3 = New TrustManager.BaseLabel
        Me.DrpTypes = New TrustManager.BaseComboBox
        Me.BaseLabel4 = New TrustManager.BaseLabel
        Me.DTPWhenoccurs = New System.Windows.Forms.DateTimePicker
        Me.BaseLabel5 = New TrustManager.BaseLabel
        Me.TxtFreeText = New TrustManager.BaseTextBox
        Me.BtnCancel = New TrustManager.BaseButton
        Me.BtnSave = New TrustManager.BaseButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BaseLabel6 = New TrustManager.BaseLabel
        Me.BaseLabel7 = New TrustManager.BaseLabel
        Me.BaseLabel8 = New TrustManager.BaseLabel
        Me.BaseLabel2 = New TrustManager.BaseLabel
        Me.ChkActive = New TrustManager.BaseCheckBox
        Me.SuspendLayout()
        '
        'BaseLabel1
        '
        Me.BaseLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.BaseLabel1.ForeColor = System.Drawing.Color.DimGray
        Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.BaseLabel1.Location = New System.Drawing.Point(8, 8)
        Me.BaseLabel1.Name = "BaseLabel1"
        Me.BaseLabel1.Size = New System.Drawing.Size(418, 32)
        Me.BaseLabel1.TabIndex = 0
        Me.BaseLabel1.Text = "Add Notification"
        Me.BaseLabel1.Underline = True
        '
        'DrpTrusts
        '
        Me.DrpTrusts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DrpTrusts.Location = New System.Drawing.Point(136, 136)
        Me.DrpTrusts.Name = "DrpTrusts"
        Me.DrpTrusts.Size = New System.Drawing.Size(288, 21)
        Me.DrpTrusts.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.DrpTrusts, "Optional. Specifying a Trust may assist with automatication when this notificatio" & _
                "n is fired")
        '
        'BaseLabel3
        '
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel3.Location = New System.Drawing.Point(16, 136)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(80, 23)
        Me.BaseLabel3.TabIndex = 3
        Me.BaseLabel3.Text = "Trust"
        Me.BaseLabel3.Underline = False
        '
        'DrpTypes
        '
        Me.DrpTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DrpTypes.Location = New System.Drawing.Point(136, 168)
        Me.DrpTypes.Name = "DrpTypes"
        Me.DrpTypes.Size = New System.Drawing.Size(288, 21)
        Me.DrpTypes.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.DrpTypes, "Optional. Alert types allow us to assist with automatication when this notificati" & _
                "on is fired")
        '
        'BaseLabel4
        '
        Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel4.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel4.Location = New System.Drawing.Point(16, 168)
        Me.BaseLabel4.Name = "BaseLabel4"
        Me.BaseLabel4.Size = New System.Drawing.Size(80, 23)
        Me.BaseLabel4.TabIndex = 5
        Me.BaseLabel4.Text = "Type"
        Me.BaseLabel4.Underline = False
        '
        'DTPWhenoccurs
        '
        Me.DTPWhenoccurs.Location = New System.Drawing.Point(136, 232)
        Me.DTPWhenoccurs.Name = "DTPWhenoccurs"
        Me.DTPWhenoccurs.Size = New System.Drawing.Size(288, 20)
        Me.DTPWhenoccurs.TabIndex = 2
        '
        'BaseLabel5
        '
        Me.BaseLabel5.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel5.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel5.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel5.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel5.Location = New System.Drawing.Point(16, 232)
        Me.BaseLabel5.Name = "BaseLabel5"
        Me.BaseLabel5.Size = New System.Drawing.Size(104, 23)
        Me.BaseLabel5.TabIndex = 8
        Me.BaseLabel5.Text = "Notify me on"
        Me.BaseLabel5.Underline = False
        '
        'TxtFreeText
        '
        Me.TxtFreeText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtFreeText.Location = New System.Drawing.Point(136, 200)
        Me.TxtFreeText.Name = "TxtFreeText"
        Me.TxtFreeText.Size = New System.Drawing.Size(288, 22)
        Me.TxtFreeText.TabIndex = 0
        Me.TxtFreeText.Text = ""
        Me.ToolTip1.SetToolTip(Me.TxtFreeText, "Please specify a description for this notification")
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.Location = New System.Drawing.Point(354, 269)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Text = "Cancel"
        '
        'BtnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSave.Location = New System.Drawing.Point(274, 269)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.TabIndex = 5
        Me.BtnSave.Text = "&Save"
        '
        'BaseLabel6
        '
        Me.BaseLabel6.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel6.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel6.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel6.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel6.Location = New System.Drawing.Point(16, 200)
        Me.BaseLabel6.Name = "BaseLabel6"
        Me.BaseLabel6.Size = New System.Drawing.Size(80, 23)
        Me.BaseLabel6.TabIndex = 12
        Me.BaseLabel6.Text = "Description"
        Me.BaseLabel6.Underline = False
        '
        'BaseLabel7
        '
        Me.BaseLabel7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel7.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel7.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel7.ForeColor = System.Drawing.Color.DimGray
        Me.BaseLabel7.LabelStyle = Skin.LabelStyle.Styles.H2
        Me.BaseLabel7.Location = New System.Drawing.Point(16, 56)
        Me.BaseLabel7.Name = "BaseLabel7"
        Me.BaseLabel7.Size = New System.Drawing.Size(408, 23)
        Me.BaseLabel7.TabIndex = 13
        Me.BaseLabel7.Text = "Notification Details"
        Me.BaseLabel7.Underline = False
        '
        'BaseLabel8
        '
        Me.BaseLabel8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel8.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel8.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel8.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel8.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel8.Location = New System.Drawing.Point(16, 80)
        Me.BaseLabel8.Name = "BaseLabel8"
        Me.BaseLabel8.Size = New System.Drawing.Size(408, 48)
        Me.BaseLabel8.TabIndex = 14
        Me.BaseLabel8.Text = "Please enter a description for your Notification below.  Specifying a type allows" & _
            " the system to automatically process events when they occur"
        Me.BaseLabel8.Underline = False
        '
        'BaseLabel2
        '
        Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel2.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel2.Location = New System.Drawing.Point(16, 264)
        Me.BaseLabel2.Name = "BaseLabel2"
        Me.BaseLabel2.Size = New System.Drawing.Size(104, 23)
        Me.BaseLabel2.TabIndex = 16
        Me.BaseLabel2.Text = "Active"
        Me.BaseLabel2.Underline = False
        '
        'ChkActive
        '
        Me.ChkActive.BackColor = System.Drawing.Color.Transparent
        Me.ChkActive.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkActive.Location = New System.Drawing.Point(136, 260)
        Me.ChkActive.Name = "ChkActive"
        Me.ChkActive.Size = New System.Drawing.Size(16, 24)
        Me.ChkActive.TabIndex = 17
        '
        'AddNotificationForm
        '
        Me.AcceptButton = Me.BtnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(434, 298)
        Me.Controls.Add(Me.ChkActive)
        Me.Controls.Add(Me.BaseLabel2)
        Me.Controls.Add(Me.BaseLabel8)
        Me.Controls.Add(Me.BaseLabel7)
        Me.Controls.Add(Me.BaseLabel6)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.TxtFreeText)
        Me.Controls.Add(Me.BaseLabel5)
        Me.Controls.Add(Me.DTPWhenoccurs)
        Me.Controls.Add(Me.DrpTypes)
        Me.Controls.Add(Me.BaseLabel4)
        Me.Controls.Add(Me.DrpTrusts)
        Me.Controls.Add(Me.BaseLabel3)
        Me.Controls.Add(Me.BaseLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "AddNotificationForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Notification"
        Me.ResumeLayout(False)

    End Sub

End Class
