Namespace CustomReports
Partial Class BindingsList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LstBindings As BaseListView
    Friend WithEvents ColShortName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColExample As System.Windows.Forms.ColumnHeader

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LstBindings = New TrustManager.BaseListView
        Me.ColShortName = New System.Windows.Forms.ColumnHeader
        Me.ColDescription = New System.Windows.Forms.ColumnHeader
        Me.ColExample = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'LstBindings
        '
        Me.LstBindings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstBindings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColShortName, Me.ColDescription, Me.ColExample})
        Me.LstBindings.FullRowSelect = True
        Me.LstBindings.HideSelection = False
        Me.LstBindings.Location = New System.Drawing.Point(4, 4)
        Me.LstBindings.MultiSelect = False
        Me.LstBindings.Name = "LstBindings"
        Me.LstBindings.Size = New System.Drawing.Size(316, 288)
        Me.LstBindings.TabIndex = 3
        Me.LstBindings.View = System.Windows.Forms.View.Details
        '
        'ColShortName
        '
        Me.ColShortName.Text = "Binding"
        Me.ColShortName.Width = 190
        '
        'ColDescription
        '
        Me.ColDescription.Text = "Description"
        Me.ColDescription.Width = 322
        '
        'ColExample
        '
        Me.ColExample.Text = "Example"
        Me.ColExample.Width = 200
        '
        'BindingsList
        '
        Me.Controls.Add(Me.LstBindings)
        Me.Name = "BindingsList"
        Me.Size = New System.Drawing.Size(324, 296)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
