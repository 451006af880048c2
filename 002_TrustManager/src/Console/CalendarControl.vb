''' <summary>The console's calendar of tasks.</summary>
Public Class CalendarControl
    Inherits BaseControl

    Public Event RunDocumentWizard(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer)

    Public Sub LoadDates(ByVal StartDate As Date, ByVal EndDate As Date)
    End Sub

    Public Const DEFAULT_TEXT As String = ""

    Public Sub RefreshDays(ByVal Days As ArrayList)
    End Sub

    Public Sub RefreshDay(ByVal Day As Date, ByVal Focus As Boolean)
    End Sub
End Class
