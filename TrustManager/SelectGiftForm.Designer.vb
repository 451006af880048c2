Partial Class SelectGiftForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LstGifts As System.Windows.Forms.ListView
    Friend WithEvents BtnCancel As BaseButton
    Friend WithEvents TxtDesc As System.Windows.Forms.TextBox
    Friend WithEvents PnlSelect As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LblAmount1 As System.Windows.Forms.Label
    Friend WithEvents TxtAmount1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtAmount2 As System.Windows.Forms.TextBox
    Friend WithEvents LblAmount2 As System.Windows.Forms.Label
    Friend WithEvents LblTrust As BaseLabel
    Friend WithEvents BtnOkay As BaseButton
    Friend WithEvents RadCreate As System.Windows.Forms.RadioButton
    Friend WithEvents RadSelect As System.Windows.Forms.RadioButton
    Friend WithEvents PnlCreate As System.Windows.Forms.Panel
    Friend WithEvents ColDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColClient1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LblTotalAdvances As System.Windows.Forms.Label
    Friend WithEvents LblTotalGifts As System.Windows.Forms.Label
    Friend WithEvents DTPWhenCreated As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BaseLabel1 As BaseLabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectGiftForm))
        Me.LstGifts = New System.Windows.Forms.ListView
        Me.ColDate = New System.Windows.Forms.ColumnHeader
        Me.ColDesc = New System.Windows.Forms.ColumnHeader
        Me.ColClient1 = New System.Windows.Forms.ColumnHeader
        Me.BtnCancel = New BaseButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtDesc = New System.Windows.Forms.TextBox
        Me.RadCreate = New System.Windows.Forms.RadioButton
        Me.RadSelect = New System.Windows.Forms.RadioButton
        Me.PnlSelect = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.PnlCreate = New System.Windows.Forms.Panel
        Me.DTPWhenCreated = New System.Windows.Forms.DateTimePicker
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtAmount2 = New System.Windows.Forms.TextBox
        Me.LblAmount2 = New System.Windows.Forms.Label
        Me.TxtAmount1 = New System.Windows.Forms.TextBox
        Me.LblAmount1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LblTrust = New BaseLabel
        Me.BtnOkay = New BaseButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LblTotalGifts = New System.Windows.Forms.Label
        Me.LblTotalAdvances = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.BaseLabel1 = New BaseLabel
        Me.PnlSelect.SuspendLayout()
        Me.PnlCreate.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LstGifts
        '
        Me.LstGifts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstGifts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstGifts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColDate, Me.ColDesc, Me.ColClient1})
        Me.LstGifts.FullRowSelect = True
        Me.LstGifts.Location = New System.Drawing.Point(8, 24)
        Me.LstGifts.Name = "LstGifts"
        Me.LstGifts.Size = New System.Drawing.Size(456, 184)
        Me.LstGifts.TabIndex = 0
        Me.LstGifts.UseCompatibleStateImageBehavior = False
        Me.LstGifts.View = System.Windows.Forms.View.Details
        '
        'ColDate
        '
        Me.ColDate.Text = "Date"
        Me.ColDate.Width = 80
        '
        'ColDesc
        '
        Me.ColDesc.Text = "Description"
        Me.ColDesc.Width = 161
        '
        'ColClient1
        '
        Me.ColClient1.Text = "Client1"
        Me.ColClient1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColClient1.Width = 100
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.Location = New System.Drawing.Point(408, 384)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Cancel"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(8, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Would you like to"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Create New Gifting"
        '
        'TxtDesc
        '
        Me.TxtDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDesc.Location = New System.Drawing.Point(8, 40)
        Me.TxtDesc.Name = "TxtDesc"
        Me.TxtDesc.Size = New System.Drawing.Size(456, 20)
        Me.TxtDesc.TabIndex = 5
        Me.TxtDesc.Text = "Reduction of debt"
        '
        'RadCreate
        '
        Me.RadCreate.BackColor = System.Drawing.Color.Transparent
        Me.RadCreate.Location = New System.Drawing.Point(16, 96)
        Me.RadCreate.Name = "RadCreate"
        Me.RadCreate.Size = New System.Drawing.Size(136, 24)
        Me.RadCreate.TabIndex = 7
        Me.RadCreate.Text = "create a new gifting"
        Me.RadCreate.UseVisualStyleBackColor = False
        '
        'RadSelect
        '
        Me.RadSelect.BackColor = System.Drawing.Color.Transparent
        Me.RadSelect.Location = New System.Drawing.Point(16, 120)
        Me.RadSelect.Name = "RadSelect"
        Me.RadSelect.Size = New System.Drawing.Size(176, 24)
        Me.RadSelect.TabIndex = 8
        Me.RadSelect.Text = "select from an existing gifting"
        Me.RadSelect.UseVisualStyleBackColor = False
        '
        'PnlSelect
        '
        Me.PnlSelect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlSelect.BackColor = System.Drawing.Color.Transparent
        Me.PnlSelect.Controls.Add(Me.Label5)
        Me.PnlSelect.Controls.Add(Me.LstGifts)
        Me.PnlSelect.Location = New System.Drawing.Point(8, 160)
        Me.PnlSelect.Name = "PnlSelect"
        Me.PnlSelect.Size = New System.Drawing.Size(472, 216)
        Me.PnlSelect.TabIndex = 9
        Me.PnlSelect.Visible = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(232, 24)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Select Existing Gifting"
        '
        'PnlCreate
        '
        Me.PnlCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlCreate.BackColor = System.Drawing.Color.Transparent
        Me.PnlCreate.Controls.Add(Me.DTPWhenCreated)
        Me.PnlCreate.Controls.Add(Me.Label8)
        Me.PnlCreate.Controls.Add(Me.TxtAmount2)
        Me.PnlCreate.Controls.Add(Me.LblAmount2)
        Me.PnlCreate.Controls.Add(Me.TxtAmount1)
        Me.PnlCreate.Controls.Add(Me.TxtDesc)
        Me.PnlCreate.Controls.Add(Me.LblAmount1)
        Me.PnlCreate.Controls.Add(Me.Label3)
        Me.PnlCreate.Controls.Add(Me.Label4)
        Me.PnlCreate.Location = New System.Drawing.Point(8, 160)
        Me.PnlCreate.Name = "PnlCreate"
        Me.PnlCreate.Size = New System.Drawing.Size(472, 216)
        Me.PnlCreate.TabIndex = 10
        Me.PnlCreate.Visible = False
        '
        'DTPWhenCreated
        '
        Me.DTPWhenCreated.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTPWhenCreated.Location = New System.Drawing.Point(8, 184)
        Me.DTPWhenCreated.Name = "DTPWhenCreated"
        Me.DTPWhenCreated.Size = New System.Drawing.Size(128, 20)
        Me.DTPWhenCreated.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 168)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(248, 23)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Date of gifting"
        '
        'TxtAmount2
        '
        Me.TxtAmount2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAmount2.Location = New System.Drawing.Point(8, 136)
        Me.TxtAmount2.Name = "TxtAmount2"
        Me.TxtAmount2.Size = New System.Drawing.Size(104, 20)
        Me.TxtAmount2.TabIndex = 9
        '
        'LblAmount2
        '
        Me.LblAmount2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAmount2.Location = New System.Drawing.Point(8, 120)
        Me.LblAmount2.Name = "LblAmount2"
        Me.LblAmount2.Size = New System.Drawing.Size(248, 23)
        Me.LblAmount2.TabIndex = 10
        Me.LblAmount2.Text = "Amount for person 1"
        '
        'TxtAmount1
        '
        Me.TxtAmount1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAmount1.Location = New System.Drawing.Point(8, 88)
        Me.TxtAmount1.Name = "TxtAmount1"
        Me.TxtAmount1.Size = New System.Drawing.Size(104, 20)
        Me.TxtAmount1.TabIndex = 7
        '
        'LblAmount1
        '
        Me.LblAmount1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAmount1.Location = New System.Drawing.Point(8, 72)
        Me.LblAmount1.Name = "LblAmount1"
        Me.LblAmount1.Size = New System.Drawing.Size(248, 23)
        Me.LblAmount1.TabIndex = 8
        Me.LblAmount1.Text = "Amount for person 1"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 23)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Description"
        '
        'LblTrust
        '
        Me.LblTrust.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTrust.BackColor = System.Drawing.Color.Transparent
        Me.LblTrust.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LblTrust.ForeColor = System.Drawing.Color.DimGray
        Me.LblTrust.LabelStyle = Skin.LabelStyle.Styles.H2
        Me.LblTrust.Location = New System.Drawing.Point(16, 56)
        Me.LblTrust.Name = "LblTrust"
        Me.LblTrust.Size = New System.Drawing.Size(464, 24)
        Me.LblTrust.TabIndex = 11
        Me.LblTrust.Text = "[trust name]"
        Me.LblTrust.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblTrust.Underline = False
        '
        'BtnOkay
        '
        Me.BtnOkay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOkay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOkay.Location = New System.Drawing.Point(328, 384)
        Me.BtnOkay.Name = "BtnOkay"
        Me.BtnOkay.Size = New System.Drawing.Size(75, 23)
        Me.BtnOkay.TabIndex = 12
        Me.BtnOkay.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.LblTotalGifts)
        Me.GroupBox1.Controls.Add(Me.LblTotalAdvances)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(304, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 64)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Current Trust Status"
        '
        'LblTotalGifts
        '
        Me.LblTotalGifts.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotalGifts.Location = New System.Drawing.Point(80, 32)
        Me.LblTotalGifts.Name = "LblTotalGifts"
        Me.LblTotalGifts.Size = New System.Drawing.Size(88, 23)
        Me.LblTotalGifts.TabIndex = 12
        Me.LblTotalGifts.Text = "[gifts]"
        Me.LblTotalGifts.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblTotalAdvances
        '
        Me.LblTotalAdvances.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotalAdvances.Location = New System.Drawing.Point(80, 16)
        Me.LblTotalAdvances.Name = "LblTotalAdvances"
        Me.LblTotalAdvances.Size = New System.Drawing.Size(88, 23)
        Me.LblTotalAdvances.TabIndex = 11
        Me.LblTotalAdvances.Text = "[advances]"
        Me.LblTotalAdvances.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 23)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Gifts"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 23)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Advances"
        '
        'BaseLabel1
        '
        Me.BaseLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 16.0!)
        Me.BaseLabel1.ForeColor = System.Drawing.Color.DimGray
        Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.H1
        Me.BaseLabel1.Location = New System.Drawing.Point(8, 8)
        Me.BaseLabel1.Name = "BaseLabel1"
        Me.BaseLabel1.Size = New System.Drawing.Size(472, 32)
        Me.BaseLabel1.TabIndex = 14
        Me.BaseLabel1.Text = "Select Gifting"
        Me.BaseLabel1.Underline = True
        '
        'SelectGiftForm
        '
        Me.AcceptButton = Me.BtnOkay
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(488, 414)
        Me.Controls.Add(Me.BaseLabel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnOkay)
        Me.Controls.Add(Me.RadSelect)
        Me.Controls.Add(Me.RadCreate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.PnlCreate)
        Me.Controls.Add(Me.LblTrust)
        Me.Controls.Add(Me.PnlSelect)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SelectGiftForm"
        Me.Text = "Select Gifting"
        Me.PnlSelect.ResumeLayout(False)
        Me.PnlCreate.ResumeLayout(False)
        Me.PnlCreate.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
