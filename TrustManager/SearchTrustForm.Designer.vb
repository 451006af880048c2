Partial Class SearchTrustForm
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
    Friend WithEvents CtlSearch As TrustManager.TrustUI.SearchTrustControl
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SearchTrustForm))
        Me.CtlSearch = New TrustManager.TrustUI.SearchTrustControl
        Me.SuspendLayout()
        '
        'CtlSearch
        '
        Me.CtlSearch.AllowNew = True
        Me.CtlSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlSearch.BackColor = System.Drawing.Color.Transparent
        Me.CtlSearch.Location = New System.Drawing.Point(0, 0)
        Me.CtlSearch.Name = "CtlSearch"
        Me.CtlSearch.Size = New System.Drawing.Size(264, 421)
        Me.CtlSearch.TabIndex = 0
        '
        'SearchTrustForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(264, 418)
        Me.Controls.Add(Me.CtlSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchTrustForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search Trust"
        Me.ResumeLayout(False)

    End Sub
End Class
