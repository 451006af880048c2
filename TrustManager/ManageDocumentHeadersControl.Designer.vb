Imports SydaRa.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageDocumentHeadersControl
    Inherits BaseControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LstDocHeaders As System.Windows.Forms.ListBox
    Friend WithEvents BtnDeleteHeaderImage As BaseLinkLabel
    Friend WithEvents BtnAddHeaderImage As BaseLinkLabel
    Friend WithEvents BaseLabel23 As BaseLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LstDocHeaders = New System.Windows.Forms.ListBox
        Me.BtnDeleteHeaderImage = New BaseLinkLabel
        Me.BtnAddHeaderImage = New BaseLinkLabel
        Me.BaseLabel23 = New BaseLabel
        Me.SuspendLayout()
        '
        'LstDocHeaders
        '
        Me.LstDocHeaders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LstDocHeaders.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstDocHeaders.Location = New System.Drawing.Point(4, 44)
        Me.LstDocHeaders.Name = "LstDocHeaders"
        Me.LstDocHeaders.Size = New System.Drawing.Size(316, 119)
        Me.LstDocHeaders.TabIndex = 28
        '
        'BtnDeleteHeaderImage
        '
        Me.BtnDeleteHeaderImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDeleteHeaderImage.BackColor = System.Drawing.Color.Transparent
        Me.BtnDeleteHeaderImage.Enabled = False
        Me.BtnDeleteHeaderImage.Location = New System.Drawing.Point(324, 72)
        Me.BtnDeleteHeaderImage.Name = "BtnDeleteHeaderImage"
        Me.BtnDeleteHeaderImage.Size = New System.Drawing.Size(132, 23)
        Me.BtnDeleteHeaderImage.TabIndex = 29
        Me.BtnDeleteHeaderImage.TabStop = True
        Me.BtnDeleteHeaderImage.Text = "Delete Selected Image"
        Me.BtnDeleteHeaderImage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BtnAddHeaderImage
        '
        Me.BtnAddHeaderImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAddHeaderImage.BackColor = System.Drawing.Color.Transparent
        Me.BtnAddHeaderImage.Location = New System.Drawing.Point(332, 48)
        Me.BtnAddHeaderImage.Name = "BtnAddHeaderImage"
        Me.BtnAddHeaderImage.Size = New System.Drawing.Size(124, 23)
        Me.BtnAddHeaderImage.TabIndex = 30
        Me.BtnAddHeaderImage.TabStop = True
        Me.BtnAddHeaderImage.Text = "Add Image..."
        Me.BtnAddHeaderImage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BaseLabel23
        '
        Me.BaseLabel23.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaseLabel23.BackColor = System.Drawing.Color.Transparent
        Me.BaseLabel23.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.BaseLabel23.ForeColor = System.Drawing.Color.Black
        Me.BaseLabel23.LabelStyle = Skin.LabelStyle.Styles.BODY
        Me.BaseLabel23.Location = New System.Drawing.Point(4, 0)
        Me.BaseLabel23.Name = "BaseLabel23"
        Me.BaseLabel23.Size = New System.Drawing.Size(456, 44)
        Me.BaseLabel23.TabIndex = 27
        Me.BaseLabel23.Text = "To assist with branding, Trust Manager can include an image as the letter head of" & _
            " your generated documents. Please add available images to the list below"
        Me.BaseLabel23.Underline = False
        '
        'ManageDocumentHeadersControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.BtnDeleteHeaderImage)
        Me.Controls.Add(Me.LstDocHeaders)
        Me.Controls.Add(Me.BaseLabel23)
        Me.Controls.Add(Me.BtnAddHeaderImage)
        Me.Name = "ManageDocumentHeadersControl"
        Me.Size = New System.Drawing.Size(468, 172)
        Me.ResumeLayout(False)

    End Sub

End Class
