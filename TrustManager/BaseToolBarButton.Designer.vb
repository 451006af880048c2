Partial Class BaseToolBarButton
    Inherits System.Windows.Forms.Button

    'Control overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
            Try
                If Me.CurrentPen IsNot Nothing Then Me.CurrentPen.Dispose()
                If Me.OffPen IsNot Nothing Then Me.OffPen.Dispose()
                If Me.OnPen IsNot Nothing Then Me.OnPen.Dispose()
                If Me.CurrentBrush IsNot Nothing Then Me.CurrentBrush.Dispose()
                If Me.BGBrush IsNot Nothing Then Me.BGBrush.Dispose()
                If Me.BGBrushOver IsNot Nothing Then Me.BGBrushOver.Dispose()
                If Me.TextBrush IsNot Nothing Then Me.TextBrush.Dispose()
            Catch ex As Exception
            End Try
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
