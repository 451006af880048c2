''' <summary>The splash shown while the program starts, with a line saying what it is doing.</summary>
Public Class StartUpForm
    Inherits BaseForm

    Public Message As String = ""

    Public Sub BindData()
    End Sub
End Class
