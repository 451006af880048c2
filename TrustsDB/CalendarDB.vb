Imports SydaRa.DB

''' <summary>
''' The calendar: tasks and reminders of trusts. Deleting marks an item Deleted; processing stamps
''' WhenProcessed. The caller opens and closes the connection.
''' </summary>
Public Class CalendarDB

    Public Shared Sub AddItem(ByVal Database As MSAccess, ByVal TrustID As Integer, ByVal AlertItemRef As String, ByVal PersonID As Integer, ByVal Notes As String, ByVal WhenOccurs As Date, ByVal Deleted As Boolean)
        Dim Person As Object = DBNull.Value
        If PersonID <> 0 Then Person = PersonID
        NewCommand(Database, "insert into Calendar (TrustID, AlertItemRef, PersonID, Notes, WhenOccurs, Deleted) values (?,?,?,?,?,?)", _
            TrustID, AlertItemRef, Person, Notes, WhenOccurs, Deleted).ExecuteNonQuery()
    End Sub

    ''' <summary>Moves an item to another date.</summary>
    Public Shared Sub UpdateItem(ByVal Database As MSAccess, ByVal CalendarID As Integer, ByVal WhenOccurs As Date)
        NewCommand(Database, "update Calendar set WhenOccurs=? where CalendarID=?", WhenOccurs, CalendarID).ExecuteNonQuery()
    End Sub

    Public Shared Sub UpdateItem(ByVal Database As MSAccess, ByVal CalendarID As Integer, ByVal TrustID As Integer, ByVal AlertItemRef As String, ByVal Notes As String, ByVal WhenOccurs As Date, ByVal Deleted As Boolean)
        NewCommand(Database, "update Calendar set TrustID=?, AlertItemRef=?, Notes=?, WhenOccurs=?, Deleted=? where CalendarID=?", _
            TrustID, AlertItemRef, Notes, WhenOccurs, Deleted, CalendarID).ExecuteNonQuery()
    End Sub

    Public Shared Sub DeleteItem(ByVal Database As MSAccess, ByVal CalendarID As Integer)
        NewCommand(Database, "update Calendar set Deleted=True where CalendarID=?", CalendarID).ExecuteNonQuery()
    End Sub

    Public Shared Function GetItem(ByVal Database As MSAccess, ByVal CalendarID As Integer) As DataTable
        Return FillTable(NewCommand(Database, "select * from Calendar where CalendarID=?", CalendarID))
    End Function

    ''' <summary>
    ''' Items still to do (neither deleted nor processed) of trusts not deleted, due by D, earliest
    ''' first. TrustName is the trust's stored (encrypted) name.
    ''' </summary>
    Public Shared Function GetItemsBeforeDate(ByVal Database As MSAccess, ByVal D As Date) As DataTable
        Return FillTable(NewCommand(Database, "select Calendar.*, Trust.Name as TrustName from Calendar inner join Trust on Calendar.TrustID=Trust.TrustID " & _
            "where Calendar.Deleted=False and Calendar.WhenProcessed is null and Trust.Deleted=False and Calendar.WhenOccurs<=? order by Calendar.WhenOccurs", D))
    End Function

    ''' <summary>Does nothing for CalendarID 0, which stands for no calendar item.</summary>
    Public Shared Sub MarkDocumentationAsGenerated(ByVal Database As MSAccess, ByVal CalendarID As Integer, ByVal Generated As Boolean)
        If CalendarID = 0 Then Exit Sub
        NewCommand(Database, "update Calendar set HasGeneratedDocumentation=? where CalendarID=?", Generated, CalendarID).ExecuteNonQuery()
    End Sub

    Public Shared Sub ProcessItem(ByVal Database As MSAccess, ByVal CalendarID As Integer)
        NewCommand(Database, "update Calendar set WhenProcessed=? where CalendarID=?", Date.Now, CalendarID).ExecuteNonQuery()
    End Sub

End Class
