Imports SydaRa.Forms

Partial Class UploadDocForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            Try
                If Browsefile IsNot Nothing Then
                    Browsefile.Dispose()
                End If
            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
            End Try
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents BaseLabel1 As BaseLabel
    Friend WithEvents TxtFile As BaseTextBox
    Friend WithEvents BaseLabel3 As BaseLabel
    Friend WithEvents BtnBrowse As BaseButton
    Friend WithEvents BaseLabel4 As BaseLabel
    Friend WithEvents DrpType As BaseComboBox
    Friend WithEvents BtnSave As BaseButton
    Friend WithEvents BtnCancel As BaseButton
    Friend WithEvents LblTrust As BaseLabel
    Friend WithEvents BaseLabel2 As BaseLabel
    Friend WithEvents TxtNotes As BaseTextBox
    Friend WithEvents BaseLabel5 As BaseLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(UploadDocForm))
        Me.BaseLabel1 = New BaseLabel
        Me.LblTrust = New BaseLabel
        Me.TxtFile = New BaseTextBox
        Me.BaseLabel3 = New BaseLabel
        Me.BtnBrowse = New BaseButton
        Me.BaseLabel4 = New BaseLabel
        Me.DrpType = New BaseComboBox
        Me.BtnSave = New BaseButton
        Me.BtnCancel = New BaseButton
        Me.BaseLabel2 = New BaseLabel
        Me.TxtNotes = New BaseTextBox
        Me.BaseLabel5 = New BaseLabel
        Me.SuspendLayout()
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
        Me.BaseLabel1.Size = New System.Drawing.Size(368, 32)
        Me.BaseLabel1.TabIndex = 0
        Me.BaseLabel1.Text = "Import Existing Document"
        Me.BaseLabel1.Underline = True
        '
        'LblTrust
        '
        Me.LblTrust.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTrust.BackColor = System.Drawing.Color.Transparent
        Me.LblTrust.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LblTrust.ForeColor = System.Drawing.Color.DimGray
        Me.LblTrust.LabelStyle = Skin.LabelStyle.Styles.H2
        Me.LblTrust.Location = New System.Drawing.Point(8, 40)
        Me.LblTrust.Name = "LblTrust"
        Me.LblTrust.Size = New System.Drawing.Size(368, 23)
        Me.LblTrust.TabIndex = 1
        Me.LblTrust.Text = "BaseLabel2"
        Me.LblTrust.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblTrust.Underline = False
        '
        'TxtFile
        '
        Me.TxtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtFile.Location = New System.Drawing.Point(88, 104)
        Me.TxtFile.Name = "TxtFile"
        Me.TxtFile.Size = New System.Drawing.Size(216, 22)
        Me.TxtFile.TabIndex = 0
        Me.TxtFile.Text = ""
        '
        'BaseLabel3
        '
        Me.BaseLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel3.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel3.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel3.Location = New System.Drawing.Point(8, 104)
        Me.BaseLabel3.Name = "BaseLabel3"
        Me.BaseLabel3.Size = New System.Drawing.Size(72, 23)
        Me.BaseLabel3.TabIndex = 3
        Me.BaseLabel3.Text = "Document"
        Me.BaseLabel3.Underline = False
        '
        'BtnBrowse
        '
        Me.BtnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowse.Location = New System.Drawing.Point(312, 104)
        Me.BtnBrowse.Name = "BtnBrowse"
        Me.BtnBrowse.Size = New System.Drawing.Size(64, 20)
        Me.BtnBrowse.TabIndex = 1
        Me.BtnBrowse.Text = "Browse"
        '
        'BaseLabel4
        '
        Me.BaseLabel4.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel4.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel4.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel4.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel4.Location = New System.Drawing.Point(8, 136)
        Me.BaseLabel4.Name = "BaseLabel4"
        Me.BaseLabel4.Size = New System.Drawing.Size(72, 23)
        Me.BaseLabel4.TabIndex = 5
        Me.BaseLabel4.Text = "Type"
        Me.BaseLabel4.Underline = False
        '
        'DrpType
        '
        Me.DrpType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DrpType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DrpType.Location = New System.Drawing.Point(88, 136)
        Me.DrpType.Name = "DrpType"
        Me.DrpType.Size = New System.Drawing.Size(288, 21)
        Me.DrpType.TabIndex = 2
        '
        'BtnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSave.Location = New System.Drawing.Point(216, 336)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(72, 24)
        Me.BtnSave.TabIndex = 4
        Me.BtnSave.Text = "Upload"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.Location = New System.Drawing.Point(296, 336)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(72, 24)
        Me.BtnCancel.TabIndex = 5
        Me.BtnCancel.Text = "Cancel"
        '
        'BaseLabel2
        '
        Me.BaseLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel2.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel2.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel2.Location = New System.Drawing.Point(8, 168)
        Me.BaseLabel2.Name = "BaseLabel2"
        Me.BaseLabel2.Size = New System.Drawing.Size(72, 23)
        Me.BaseLabel2.TabIndex = 10
        Me.BaseLabel2.Text = "Notes"
        Me.BaseLabel2.Underline = False
        '
        'TxtNotes
        '
        Me.TxtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtNotes.Location = New System.Drawing.Point(88, 168)
        Me.TxtNotes.Multiline = True
        Me.TxtNotes.Name = "TxtNotes"
        Me.TxtNotes.Size = New System.Drawing.Size(288, 160)
        Me.TxtNotes.TabIndex = 3
        Me.TxtNotes.Text = ""
        '
        'BaseLabel5
        '
        Me.BaseLabel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel5.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel5.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel5.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel5.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel5.Location = New System.Drawing.Point(8, 64)
        Me.BaseLabel5.Name = "BaseLabel5"
        Me.BaseLabel5.Size = New System.Drawing.Size(368, 40)
        Me.BaseLabel5.TabIndex = 11
        Me.BaseLabel5.Text = "Trust Manager is able to reference documents which have been created in other soft" & _
            "ware programs"
        Me.BaseLabel5.Underline = False
        '
        'UploadDocForm
        '
        Me.AcceptButton = Me.BtnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(384, 365)
        Me.Controls.Add(Me.BaseLabel5)
        Me.Controls.Add(Me.BaseLabel2)
        Me.Controls.Add(Me.TxtNotes)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.DrpType)
        Me.Controls.Add(Me.BaseLabel4)
        Me.Controls.Add(Me.BtnBrowse)
        Me.Controls.Add(Me.BaseLabel3)
        Me.Controls.Add(Me.TxtFile)
        Me.Controls.Add(Me.LblTrust)
        Me.Controls.Add(Me.BaseLabel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "UploadDocForm"
        Me.Text = "Import Document"
        Me.ResumeLayout(False)

    End Sub

End Class
