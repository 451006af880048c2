''' <summary>The console's client search panel.</summary>
Public Class SearchClientControl
    Inherits BaseControl

    Public Enum ClientSearchType
        AllClients
    End Enum

    Public Event EditPerson(ByVal PersonID As Integer)
    Public Event DisplayClients(ByVal SearchType As ClientSearchType, ByVal Args() As Object)
    Public BtnNewClient As New BaseLinkLabel
End Class
