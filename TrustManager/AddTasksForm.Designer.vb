Imports SydaRa.Forms
Imports SydaRa.Forms.Controls
Partial Class AddTasksForm
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ColDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents BaseLabel1 As BaseLabel
    Friend WithEvents LstTasks As BaseListView
    Friend WithEvents BtnOkay As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AddTasksForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LstTasks = New BaseListView()
        Me.ColDate = New System.Windows.Forms.ColumnHeader()
        Me.ColDesc = New System.Windows.Forms.ColumnHeader()
        Me.BaseLabel1 = New BaseLabel()
        Me.BtnOkay = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 32)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Task Detection"
        '
        'LstTasks
        '
        Me.LstTasks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LstTasks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstTasks.CheckBoxes = True
        Me.LstTasks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColDate, Me.ColDesc})
        Me.LstTasks.FullRowSelect = True
        Me.LstTasks.Location = New System.Drawing.Point(8, 112)
        Me.LstTasks.Name = "LstTasks"
        Me.LstTasks.Size = New System.Drawing.Size(672, 282)
        Me.LstTasks.TabIndex = 4
        Me.LstTasks.View = System.Windows.Forms.View.Details
        '
        'ColDate
        '
        Me.ColDate.Text = "Date"
        Me.ColDate.Width = 125
        '
        'ColDesc
        '
        Me.ColDesc.Text = "New Task"
        Me.ColDesc.Width = 525
        '
        'BaseLabel1
        '
        Me.BaseLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel1.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel1.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel1.Location = New System.Drawing.Point(8, 48)
        Me.BaseLabel1.Name = "BaseLabel1"
        Me.BaseLabel1.Size = New System.Drawing.Size(656, 56)
        Me.BaseLabel1.TabIndex = 5
        Me.BaseLabel1.Text = "Based on your generated items, Trust Manager suggests the following tasks to assis" & _
            "t you in following up this trust.  Please select the items you wish to add. If an" & _
            " item below is not checked automatically, it already exists in your database"
        Me.BaseLabel1.Underline = False
        '
        'BtnOkay
        '
        Me.BtnOkay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOkay.BackColor = System.Drawing.Color.LightGray
        Me.BtnOkay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOkay.Location = New System.Drawing.Point(512, 402)
        Me.BtnOkay.Name = "BtnOkay"
        Me.BtnOkay.TabIndex = 14
        Me.BtnOkay.Text = "OK"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.BackColor = System.Drawing.Color.LightGray
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.Location = New System.Drawing.Point(592, 402)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.TabIndex = 13
        Me.BtnCancel.Text = "Cancel"
        '
        'AddTasksForm
        '
        Me.AcceptButton = Me.BtnOkay
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(688, 432)
        Me.Controls.Add(Me.BtnOkay)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BaseLabel1)
        Me.Controls.Add(Me.LstTasks)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AddTasksForm"
        Me.Text = "Task Detection"
        Me.ResumeLayout(False)

    End Sub
End Class
