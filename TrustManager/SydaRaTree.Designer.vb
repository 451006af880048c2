Imports SydaRa.Forms

Partial Class SydaRaTree
    Inherits BaseControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            Try
                For Each Item As TreeItem In Controls
                    If Not Item Is Nothing Then Item.Dispose()
                Next
            Catch Ex As Exception
                Trace.WriteLine("Error disposing SydaRaTree: " & Ex.ToString)
            End Try
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        '
        'SydaRaTree
        '
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Name = "SydaRaTree"

    End Sub

End Class
