Partial Class ViewTrustReportsControl
    Inherits BaseControl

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

    Friend WithEvents BtnNew As BaseLinkLabel
    Friend WithEvents BaseLabel5 As BaseLabel
    Friend WithEvents LstReports As BaseListView
    Friend WithEvents PnlSummary As System.Windows.Forms.Panel
    Friend WithEvents LblSelectionDate As System.Windows.Forms.Label
    Friend WithEvents LblSelectionDetail As System.Windows.Forms.Label
    Friend WithEvents DrpDocType As BaseComboBox
    Friend WithEvents LblSelectionHeading As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BtnDelete As BaseLinkLabel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents BaseLabel3 As BaseLabel
    Friend WithEvents BaseLabel4 As BaseLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PnlFilter As System.Windows.Forms.Panel
    Friend WithEvents BaseLabel2 As BaseLabel
    Friend WithEvents BtnWizard As BaseLinkLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BtnNew = New BaseLinkLabel
        Me.BaseLabel5 = New BaseLabel
        Me.LstReports = New BaseListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.PnlSummary = New System.Windows.Forms.Panel
        Me.LblSelectionDetail = New System.Windows.Forms.Label
        Me.LblSelectionDate = New System.Windows.Forms.Label
        Me.LblSelectionHeading = New System.Windows.Forms.Label
        Me.BaseLabel3 = New BaseLabel
        Me.BtnDelete = New BaseLinkLabel
        Me.DrpDocType = New BaseComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlFilter = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.BaseLabel4 = New BaseLabel
        Me.BaseLabel2 = New BaseLabel
        Me.BtnWizard = New BaseLinkLabel
        Me.PnlSummary.SuspendLayout()
        Me.PnlFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnNew
        '
        Me.BtnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNew.BackColor = System.Drawing.Color.Transparent
        Me.BtnNew.Location = New System.Drawing.Point(456, 312)
        Me.BtnNew.Name = "BtnNew"
        Me.BtnNew.Size = New System.Drawing.Size(104, 23)
        Me.BtnNew.TabIndex = 4
        Me.BtnNew.TabStop = True
        Me.BtnNew.Text = "Import Document"
        '
        'BaseLabel5
        '
        Me.BaseLabel5.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel5.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel5.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel5.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel5.Location = New System.Drawing.Point(0, 8)
        Me.BaseLabel5.Name = "BaseLabel5"
        Me.BaseLabel5.Size = New System.Drawing.Size(616, 32)
        Me.BaseLabel5.TabIndex = 6
        Me.BaseLabel5.Text = "Please browse your documents below"
        Me.BaseLabel5.Underline = False
        '
        'LstReports
        '
        Me.LstReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstReports.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstReports.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LstReports.FullRowSelect = True
        Me.LstReports.Location = New System.Drawing.Point(240, 64)
        Me.LstReports.MultiSelect = False
        Me.LstReports.Name = "LstReports"
        Me.LstReports.Size = New System.Drawing.Size(368, 240)
        Me.LstReports.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.LstReports, "Click on a document for more details, or double click to edit")
        Me.LstReports.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Item"
        Me.ColumnHeader1.Width = 250
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Created"
        Me.ColumnHeader2.Width = 100
        '
        'PnlSummary
        '
        Me.PnlSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PnlSummary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlSummary.Controls.Add(Me.LblSelectionDetail)
        Me.PnlSummary.Controls.Add(Me.LblSelectionDate)
        Me.PnlSummary.Controls.Add(Me.LblSelectionHeading)
        Me.PnlSummary.Location = New System.Drawing.Point(8, 160)
        Me.PnlSummary.Name = "PnlSummary"
        Me.PnlSummary.Size = New System.Drawing.Size(224, 144)
        Me.PnlSummary.TabIndex = 8
        '
        'LblSelectionDetail
        '
        Me.LblSelectionDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblSelectionDetail.BackColor = System.Drawing.Color.Transparent
        Me.LblSelectionDetail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSelectionDetail.ForeColor = System.Drawing.Color.Black
        Me.LblSelectionDetail.Location = New System.Drawing.Point(8, 40)
        Me.LblSelectionDetail.Name = "LblSelectionDetail"
        Me.LblSelectionDetail.Size = New System.Drawing.Size(206, 94)
        Me.LblSelectionDetail.TabIndex = 2
        Me.LblSelectionDetail.Text = "[selection details]"
        '
        'LblSelectionDate
        '
        Me.LblSelectionDate.BackColor = System.Drawing.Color.Transparent
        Me.LblSelectionDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSelectionDate.ForeColor = System.Drawing.Color.Gray
        Me.LblSelectionDate.Location = New System.Drawing.Point(8, 24)
        Me.LblSelectionDate.Name = "LblSelectionDate"
        Me.LblSelectionDate.Size = New System.Drawing.Size(208, 23)
        Me.LblSelectionDate.TabIndex = 1
        Me.LblSelectionDate.Text = "[selection date]"
        '
        'LblSelectionHeading
        '
        Me.LblSelectionHeading.BackColor = System.Drawing.Color.Transparent
        Me.LblSelectionHeading.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSelectionHeading.ForeColor = System.Drawing.Color.DimGray
        Me.LblSelectionHeading.Location = New System.Drawing.Point(8, 8)
        Me.LblSelectionHeading.Name = "LblSelectionHeading"
        Me.LblSelectionHeading.Size = New System.Drawing.Size(208, 23)
        Me.LblSelectionHeading.TabIndex = 0
        Me.LblSelectionHeading.Text = "[selection heading]"
        '
        'BaseLabel3
        '
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel3.Location = New System.Drawing.Point(8, 136)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(212, 24)
        Me.BaseLabel3.TabIndex = 13
        Me.BaseLabel3.Text = "Summary"
        Me.BaseLabel3.Underline = False
        '
        'BtnDelete
        '
        Me.BtnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDelete.BackColor = System.Drawing.Color.Transparent
        Me.BtnDelete.Location = New System.Drawing.Point(552, 312)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(56, 23)
        Me.BtnDelete.TabIndex = 9
        Me.BtnDelete.TabStop = True
        Me.BtnDelete.Text = "Delete"
        Me.BtnDelete.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DrpDocType
        '
        Me.DrpDocType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DrpDocType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DrpDocType.Location = New System.Drawing.Point(8, 24)
        Me.DrpDocType.Name = "DrpDocType"
        Me.DrpDocType.Size = New System.Drawing.Size(206, 21)
        Me.DrpDocType.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.DrpDocType, "Filter the list below by the type of document")
        '
        'PnlFilter
        '
        Me.PnlFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlFilter.Controls.Add(Me.DrpDocType)
        Me.PnlFilter.Controls.Add(Me.Label1)
        Me.PnlFilter.Location = New System.Drawing.Point(8, 64)
        Me.PnlFilter.Name = "PnlFilter"
        Me.PnlFilter.Size = New System.Drawing.Size(224, 64)
        Me.PnlFilter.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 23)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Document Type"
        '
        'BaseLabel4
        '
        Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel4.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel4.Location = New System.Drawing.Point(8, 40)
        Me.BaseLabel4.Name = "BaseLabel4"
        Me.BaseLabel4.Size = New System.Drawing.Size(212, 24)
        Me.BaseLabel4.TabIndex = 14
        Me.BaseLabel4.Text = "Filter"
        Me.BaseLabel4.Underline = False
        '
        'BaseLabel2
        '
        Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BaseLabel2.ForeColor = System.Drawing.Color.Gray
        Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.H3
        Me.BaseLabel2.Location = New System.Drawing.Point(240, 40)
        Me.BaseLabel2.Name = "BaseLabel2"
        Me.BaseLabel2.Size = New System.Drawing.Size(304, 24)
        Me.BaseLabel2.TabIndex = 15
        Me.BaseLabel2.Text = "Documents"
        Me.BaseLabel2.Underline = False
        '
        'BtnWizard
        '
        Me.BtnWizard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnWizard.BackColor = System.Drawing.Color.Transparent
        Me.BtnWizard.Location = New System.Drawing.Point(336, 312)
        Me.BtnWizard.Name = "BtnWizard"
        Me.BtnWizard.Size = New System.Drawing.Size(104, 23)
        Me.BtnWizard.TabIndex = 16
        Me.BtnWizard.TabStop = True
        Me.BtnWizard.Text = "Document Wizard"
        '
        'ViewTrustReportsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.BtnWizard)
        Me.Controls.Add(Me.PnlFilter)
        Me.Controls.Add(Me.BtnDelete)
        Me.Controls.Add(Me.PnlSummary)
        Me.Controls.Add(Me.LstReports)
        Me.Controls.Add(Me.BaseLabel5)
        Me.Controls.Add(Me.BtnNew)
        Me.Controls.Add(Me.BaseLabel2)
        Me.Controls.Add(Me.BaseLabel4)
        Me.Controls.Add(Me.BaseLabel3)
        Me.Name = "ViewTrustReportsControl"
        Me.Size = New System.Drawing.Size(616, 336)
        Me.PnlSummary.ResumeLayout(False)
        Me.PnlFilter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
