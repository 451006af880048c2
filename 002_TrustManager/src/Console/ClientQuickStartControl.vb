''' <summary>The console's client list.</summary>
Public Class ClientQuickStartControl
    Inherits BaseControl

    Public Event EditTrust(ByVal TrustID As Integer, ByVal ClientID As Integer)
    Public Event EditPerson(ByVal PersonID As Integer)

    Public Sub BindSearchResults(ByVal SearchType As SearchClientControl.ClientSearchType, ByVal Args() As Object)
    End Sub

    Public Sub RefreshClient(ByVal PersonID As Integer)
    End Sub
End Class
