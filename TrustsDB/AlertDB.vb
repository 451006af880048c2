Imports SydaRa.DB

''' <summary>
''' The alert (task) types, kept in the Alert table under the names of AlertTypes, and the
''' calendar items of a trust.
''' </summary>
Public Class AlertDB

    ''' <summary>Every AlertItemRef in the Alert table is one of these names.</summary>
    Public Enum AlertTypes
        ToAction
        Interview
        PatientCall
        InvestigateTrust
        ForwardMental
        BreachOfTrust
    End Enum

    Public Shared Function GetAlertTypes(ByVal Database As MSAccess) As DataTable
        Return FillTable(NewCommand(Database, "select * from Alert order by AlertName"))
    End Function

    ''' <summary>
    ''' A trust's calendar items with their alert names, earliest first. Unless
    ''' IncludeDeletedOrProcessed, only items still to do are listed.
    ''' </summary>
    Public Shared Function GetTrustAlerts(ByVal Database As MSAccess, ByVal TrustID As Integer, ByVal IncludeDeletedOrProcessed As Boolean) As DataTable
        Dim SQL As String = "select Calendar.*, Alert.AlertName from Calendar left join Alert on Calendar.AlertItemRef=Alert.AlertItemRef where Calendar.TrustID=?"
        If Not IncludeDeletedOrProcessed Then SQL &= " and Calendar.Deleted=False and Calendar.WhenProcessed is null"
        Return FillTable(NewCommand(Database, SQL & " order by Calendar.WhenOccurs", TrustID))
    End Function

    ''' <summary>Adds the alert type, or updates it when it exists.</summary>
    Public Shared Sub UpdateAlertItem(ByVal Database As MSAccess, ByVal AlertItemRef As String, ByVal AlertName As String, ByVal AlertDescription As String, ByVal RequiresDocumentation As Boolean)
        If NewCommand(Database, "update Alert set AlertName=?, AlertDescription=?, RequiresDocumentation=? where AlertItemRef=?", _
                AlertName, AlertDescription, RequiresDocumentation, AlertItemRef).ExecuteNonQuery() = 0 Then
            NewCommand(Database, "insert into Alert (AlertName, AlertDescription, RequiresDocumentation, AlertItemRef) values (?,?,?,?)", _
                AlertName, AlertDescription, RequiresDocumentation, AlertItemRef).ExecuteNonQuery()
        End If
    End Sub

End Class
