''' <summary>The console's trust search panel.</summary>
Public Class SearchTrustAdvancedControl
    Inherits BaseControl

    Public Enum TrustSearchType
        AllTrusts
    End Enum

    Public Event EditTrust(ByVal TrustID As Integer)
    Public Event DisplayTrusts(ByVal SearchType As TrustSearchType, ByVal Args() As Object)
    Public BtnNewTrust As New BaseLinkLabel
End Class
