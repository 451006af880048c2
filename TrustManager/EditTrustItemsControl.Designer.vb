Partial Class EditTrustItemsControl
    Inherits BaseControl

    ' UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents LblGiftMsg As BaseLabel
    Friend WithEvents BaseLabel2 As BaseLabel
    Friend WithEvents DGItems As BaseDataGrid
    Friend WithEvents BaseLabel3 As BaseLabel
    Friend WithEvents BaseLabel7 As BaseLabel
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents ColGiftDesc As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents ColItemDesc As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DGGifts As BaseDataGrid
    Friend WithEvents ColItemValue1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents ColItemValue2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents ColGiftValue1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents ColGiftValue2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents LblTotalItems2 As BaseLabel
    Friend WithEvents LblTotalGifts2 As BaseLabel
    Friend WithEvents LblTotalOutstanding2 As BaseLabel
    Friend WithEvents LblTotalItems1 As BaseLabel
    Friend WithEvents LblTotalGifts1 As BaseLabel
    Friend WithEvents LblTotalOutstanding1 As BaseLabel
    Friend WithEvents ColItemWhenCreated As TrustManager.DataGridTimePickerColumn
    Friend WithEvents ColGiftWhenCreated As TrustManager.DataGridTimePickerColumn
    Friend WithEvents BtnPrintTransactions As BaseButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.BaseLabel2 = New BaseLabel()
        Me.DGItems = New BaseDataGrid()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.ColItemWhenCreated = New TrustManager.DataGridTimePickerColumn()
        Me.ColItemDesc = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.ColItemValue1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.ColItemValue2 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.BaseLabel3 = New BaseLabel()
        Me.DGGifts = New BaseDataGrid()
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle()
        Me.ColGiftWhenCreated = New TrustManager.DataGridTimePickerColumn()
        Me.ColGiftDesc = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.ColGiftValue1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.ColGiftValue2 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.LblTotalItems2 = New BaseLabel()
        Me.LblTotalGifts2 = New BaseLabel()
        Me.LblTotalOutstanding2 = New BaseLabel()
        Me.BaseLabel7 = New BaseLabel()
        Me.LblTotalItems1 = New BaseLabel()
        Me.LblTotalGifts1 = New BaseLabel()
        Me.LblTotalOutstanding1 = New BaseLabel()
        Me.BtnPrintTransactions = New BaseButton()
        Me.LblGiftMsg = New BaseLabel()
        CType(Me.DGItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGGifts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BaseLabel2
        '
        Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel2.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel2.Location = New System.Drawing.Point(-3, 40)
        Me.BaseLabel2.Name = "BaseLabel2"
        Me.BaseLabel2.Size = New System.Drawing.Size(328, 32)
        Me.BaseLabel2.TabIndex = 3
        Me.BaseLabel2.Text = "Advances to Trust"
        Me.BaseLabel2.Underline = False
        '
        'DGItems
        '
        Me.DGItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DGItems.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DGItems.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGItems.CaptionText = "Items in this Trust"
        Me.DGItems.CaptionVisible = False
        Me.DGItems.DataMember = ""
        Me.DGItems.HeaderBackColor = System.Drawing.Color.Gainsboro
        Me.DGItems.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGItems.Location = New System.Drawing.Point(0, 61)
        Me.DGItems.Name = "DGItems"
        Me.DGItems.Size = New System.Drawing.Size(370, 202)
        Me.DGItems.TabIndex = 0
        Me.DGItems.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.DGItems
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.ColItemWhenCreated, Me.ColItemDesc, Me.ColItemValue1, Me.ColItemValue2})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        '
        'ColItemWhenCreated
        '
        Me.ColItemWhenCreated.MappingName = "WhenCreated"
        Me.ColItemWhenCreated.Width = 75
        '
        'ColItemDesc
        '
        Me.ColItemDesc.Format = ""
        Me.ColItemDesc.FormatInfo = Nothing
        Me.ColItemDesc.HeaderText = "Description"
        Me.ColItemDesc.MappingName = "ItemDescription"
        Me.ColItemDesc.NullText = ""
        Me.ColItemDesc.Width = 125
        '
        'ColItemValue1
        '
        Me.ColItemValue1.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColItemValue1.Format = "$0.00"
        Me.ColItemValue1.FormatInfo = Nothing
        Me.ColItemValue1.HeaderText = "Value1"
        Me.ColItemValue1.MappingName = "ItemValueForPerson1"
        Me.ColItemValue1.NullText = "0"
        Me.ColItemValue1.Width = 65
        '
        'ColItemValue2
        '
        Me.ColItemValue2.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColItemValue2.Format = "$0.00"
        Me.ColItemValue2.FormatInfo = Nothing
        Me.ColItemValue2.HeaderText = "Value2"
        Me.ColItemValue2.MappingName = "ItemValueForPerson2"
        Me.ColItemValue2.NullText = "0"
        Me.ColItemValue2.Width = 65
        '
        'BaseLabel3
        '
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel3.Location = New System.Drawing.Point(373, 40)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(280, 32)
        Me.BaseLabel3.TabIndex = 18
        Me.BaseLabel3.Text = "Gifts and Repayments"
        Me.BaseLabel3.Underline = False
        '
        'DGGifts
        '
        Me.DGGifts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DGGifts.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DGGifts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGGifts.CaptionText = "Items in this Trust"
        Me.DGGifts.CaptionVisible = False
        Me.DGGifts.DataMember = ""
        Me.DGGifts.HeaderBackColor = System.Drawing.Color.Gainsboro
        Me.DGGifts.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGGifts.Location = New System.Drawing.Point(376, 61)
        Me.DGGifts.Name = "DGGifts"
        Me.DGGifts.Size = New System.Drawing.Size(370, 202)
        Me.DGGifts.TabIndex = 1
        Me.DGGifts.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle2})
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.DGGifts
        Me.DataGridTableStyle2.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.ColGiftWhenCreated, Me.ColGiftDesc, Me.ColGiftValue1, Me.ColGiftValue2})
        Me.DataGridTableStyle2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        '
        'ColGiftWhenCreated
        '
        Me.ColGiftWhenCreated.MappingName = "WhenCreated"
        Me.ColGiftWhenCreated.Width = 75
        '
        'ColGiftDesc
        '
        Me.ColGiftDesc.Format = ""
        Me.ColGiftDesc.FormatInfo = Nothing
        Me.ColGiftDesc.HeaderText = "Description"
        Me.ColGiftDesc.MappingName = "ItemDescription"
        Me.ColGiftDesc.NullText = ""
        Me.ColGiftDesc.Width = 125
        '
        'ColGiftValue1
        '
        Me.ColGiftValue1.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColGiftValue1.Format = "$0.00"
        Me.ColGiftValue1.FormatInfo = Nothing
        Me.ColGiftValue1.HeaderText = "Value1"
        Me.ColGiftValue1.MappingName = "ItemValueForPerson1"
        Me.ColGiftValue1.NullText = "0"
        Me.ColGiftValue1.Width = 65
        '
        'ColGiftValue2
        '
        Me.ColGiftValue2.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColGiftValue2.Format = "$0.00"
        Me.ColGiftValue2.FormatInfo = Nothing
        Me.ColGiftValue2.HeaderText = "Value2"
        Me.ColGiftValue2.MappingName = "ItemValueForPerson2"
        Me.ColGiftValue2.NullText = "0"
        Me.ColGiftValue2.Width = 65
        '
        'LblTotalItems2
        '
        Me.LblTotalItems2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTotalItems2.BackColor = System.Drawing.Color.Transparent
        Me.LblTotalItems2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblTotalItems2.ForeColor = System.Drawing.Color.Black
        Me.LblTotalItems2.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblTotalItems2.Location = New System.Drawing.Point(296, 279)
        Me.LblTotalItems2.Name = "LblTotalItems2"
        Me.LblTotalItems2.Size = New System.Drawing.Size(75, 23)
        Me.LblTotalItems2.TabIndex = 22
        Me.LblTotalItems2.Text = "0"
        Me.LblTotalItems2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblTotalItems2.Underline = False
        '
        'LblTotalGifts2
        '
        Me.LblTotalGifts2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTotalGifts2.BackColor = System.Drawing.Color.Transparent
        Me.LblTotalGifts2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblTotalGifts2.ForeColor = System.Drawing.Color.Black
        Me.LblTotalGifts2.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblTotalGifts2.Location = New System.Drawing.Point(672, 279)
        Me.LblTotalGifts2.Name = "LblTotalGifts2"
        Me.LblTotalGifts2.Size = New System.Drawing.Size(75, 23)
        Me.LblTotalGifts2.TabIndex = 23
        Me.LblTotalGifts2.Text = "0"
        Me.LblTotalGifts2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblTotalGifts2.Underline = False
        '
        'LblTotalOutstanding2
        '
        Me.LblTotalOutstanding2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTotalOutstanding2.BackColor = System.Drawing.Color.Transparent
        Me.LblTotalOutstanding2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblTotalOutstanding2.ForeColor = System.Drawing.Color.Black
        Me.LblTotalOutstanding2.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblTotalOutstanding2.Location = New System.Drawing.Point(672, 303)
        Me.LblTotalOutstanding2.Name = "LblTotalOutstanding2"
        Me.LblTotalOutstanding2.Size = New System.Drawing.Size(75, 23)
        Me.LblTotalOutstanding2.TabIndex = 25
        Me.LblTotalOutstanding2.Text = "0"
        Me.LblTotalOutstanding2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblTotalOutstanding2.Underline = False
        '
        'BaseLabel7
        '
        Me.BaseLabel7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel7.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel7.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel7.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel7.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel7.Location = New System.Drawing.Point(472, 303)
        Me.BaseLabel7.Name = "BaseLabel7"
        Me.BaseLabel7.Size = New System.Drawing.Size(112, 23)
        Me.BaseLabel7.TabIndex = 24
        Me.BaseLabel7.Text = "Outstanding"
        Me.BaseLabel7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.BaseLabel7.Underline = False
        '
        'LblTotalItems1
        '
        Me.LblTotalItems1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTotalItems1.BackColor = System.Drawing.Color.Transparent
        Me.LblTotalItems1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblTotalItems1.ForeColor = System.Drawing.Color.Black
        Me.LblTotalItems1.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblTotalItems1.Location = New System.Drawing.Point(216, 279)
        Me.LblTotalItems1.Name = "LblTotalItems1"
        Me.LblTotalItems1.Size = New System.Drawing.Size(75, 23)
        Me.LblTotalItems1.TabIndex = 26
        Me.LblTotalItems1.Text = "0"
        Me.LblTotalItems1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblTotalItems1.Underline = False
        '
        'LblTotalGifts1
        '
        Me.LblTotalGifts1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTotalGifts1.BackColor = System.Drawing.Color.Transparent
        Me.LblTotalGifts1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblTotalGifts1.ForeColor = System.Drawing.Color.Black
        Me.LblTotalGifts1.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblTotalGifts1.Location = New System.Drawing.Point(592, 279)
        Me.LblTotalGifts1.Name = "LblTotalGifts1"
        Me.LblTotalGifts1.Size = New System.Drawing.Size(75, 23)
        Me.LblTotalGifts1.TabIndex = 27
        Me.LblTotalGifts1.Text = "0"
        Me.LblTotalGifts1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblTotalGifts1.Underline = False
        '
        'LblTotalOutstanding1
        '
        Me.LblTotalOutstanding1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTotalOutstanding1.BackColor = System.Drawing.Color.Transparent
        Me.LblTotalOutstanding1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblTotalOutstanding1.ForeColor = System.Drawing.Color.Black
        Me.LblTotalOutstanding1.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblTotalOutstanding1.Location = New System.Drawing.Point(592, 303)
        Me.LblTotalOutstanding1.Name = "LblTotalOutstanding1"
        Me.LblTotalOutstanding1.Size = New System.Drawing.Size(75, 23)
        Me.LblTotalOutstanding1.TabIndex = 28
        Me.LblTotalOutstanding1.Text = "0"
        Me.LblTotalOutstanding1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblTotalOutstanding1.Underline = False
        '
        'BtnPrintTransactions
        '
        Me.BtnPrintTransactions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnPrintTransactions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrintTransactions.Location = New System.Drawing.Point(0, 271)
        Me.BtnPrintTransactions.Name = "BtnPrintTransactions"
        Me.BtnPrintTransactions.Size = New System.Drawing.Size(75, 23)
        Me.BtnPrintTransactions.TabIndex = 37
        Me.BtnPrintTransactions.Text = "Print"
        '
        'LblGiftMsg
        '
        Me.LblGiftMsg.AutoSize = True
        Me.LblGiftMsg.BackColor = System.Drawing.Color.Transparent
        Me.LblGiftMsg.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblGiftMsg.ForeColor = System.Drawing.Color.Black
        Me.LblGiftMsg.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.LblGiftMsg.Location = New System.Drawing.Point(-3, 6)
        Me.LblGiftMsg.Name = "LblGiftMsg"
        Me.LblGiftMsg.Size = New System.Drawing.Size(208, 14)
        Me.LblGiftMsg.TabIndex = 38
        Me.LblGiftMsg.Text = "Your clients have xyz left this gifting year"
        Me.LblGiftMsg.Underline = False
        '
        'EditTrustItemsControl
        '
        Me.Controls.Add(Me.LblGiftMsg)
        Me.Controls.Add(Me.BtnPrintTransactions)
        Me.Controls.Add(Me.LblTotalOutstanding1)
        Me.Controls.Add(Me.LblTotalGifts1)
        Me.Controls.Add(Me.LblTotalItems1)
        Me.Controls.Add(Me.LblTotalOutstanding2)
        Me.Controls.Add(Me.BaseLabel7)
        Me.Controls.Add(Me.LblTotalGifts2)
        Me.Controls.Add(Me.LblTotalItems2)
        Me.Controls.Add(Me.DGGifts)
        Me.Controls.Add(Me.BaseLabel3)
        Me.Controls.Add(Me.DGItems)
        Me.Controls.Add(Me.BaseLabel2)
        Me.Name = "EditTrustItemsControl"
        Me.Size = New System.Drawing.Size(752, 327)
        CType(Me.DGItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGGifts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
