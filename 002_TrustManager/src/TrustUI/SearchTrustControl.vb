Namespace TrustUI
    ''' <summary>Finds a trust by its name or its clients' names.</summary>
    Public Class SearchTrustControl
        Inherits BaseControl

        Public Event EditTrust(ByVal TrustID As Integer)
        Public AllowNew As Boolean = True
        Public LblHeading As New BaseLabel
        Public TxtTrustee As New BaseTextBox

        Public Sub SearchTrusts()
        End Sub
    End Class
End Namespace
