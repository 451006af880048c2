' Key messages go straight to ProcessKeyEventArgs, so the parent's ProcessKeyPreview never sees
' them first.
Imports System.Windows.Forms

Public Class CustomDateTimePicker
    Inherits DateTimePicker

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function ProcessKeyMessage(ByRef m As System.Windows.Forms.Message) As Boolean
        Return Me.ProcessKeyEventArgs(m)
    End Function

End Class
