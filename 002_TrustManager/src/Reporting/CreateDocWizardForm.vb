Namespace Reporting
    ''' <summary>The document wizard: choose reports for a trust, a gift and a header, print them, add follow-up tasks.</summary>
    Public Class CreateDocWizardForm
        Inherits BaseForm

        Public Success As Boolean = False

        Public Sub New(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer)
        End Sub

        Public Sub PrintReport(ByVal ReportType As Type, ByVal ReportName As String)
        End Sub
    End Class
End Namespace
