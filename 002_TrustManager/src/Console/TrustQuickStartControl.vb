''' <summary>The console's trust list: search results, with each trust's totals and next task.</summary>
Public Class TrustQuickStartControl
    Inherits BaseControl

    Public Event TrustClicked(ByVal TrustID As Integer)
    Public Event RequestDocuments(ByVal TrustID As Integer)
    Public Event DeleteNotification(ByVal TrustID As Integer, ByVal CalendarID As Integer)
    Public Event PrintTrust(ByVal TrustID As Integer)
    Public Event RunDocumentWizard(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer)
    Public Event TaskMoved(ByVal TrustID As Integer)
    Public Event ProcessCalendarItem(ByVal TrustID As Integer, ByVal CalendarID As Integer)

    Public Sub BindSearchResults(ByVal SearchType As SearchTrustAdvancedControl.TrustSearchType, ByVal Args() As Object)
    End Sub

    Public Sub RefreshTrust(ByVal TrustID As Integer)
    End Sub

    Public Sub RefreshSearchResults()
    End Sub
End Class
