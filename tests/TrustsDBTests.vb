Imports SydaRa.DB
Imports TrustsDB

''' <summary>TrustsDB's jobs on a copy of the database template.</summary>
Public Class TrustsDBTests
    Implements IDisposable

    ''' <summary>
    ''' Each test works on a fresh database, which Dispose deletes.
    ''' </summary>
    Private ReadOnly Db As MSAccess = NewDatabase()

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteDatabase(Db)
    End Sub

    ''' <summary>
    ''' A person ID of zero makes SavePerson insert and return the new ID. Most fields are left
    ''' empty.
    ''' </summary>
    Private Function AddPerson(ByVal FirstName As String, ByVal LastName As String, Optional ByVal Street As String = "") As Integer
        Return PersonDB.SavePerson(Db, 0, FirstName, LastName, "", "", "", Date.MinValue, "", "", "", "", "", "", "", False, False, "", Street, "", "", "", False, "")
    End Function

    ''' <summary>
    ''' A trust ID of zero inserts, and the contact person is zero. ClientID2 defaults to zero for a
    ''' one-client trust.
    ''' </summary>
    Private Function AddTrust(ByVal Name As String, ByVal ClientID1 As Integer, Optional ByVal ClientID2 As Integer = 0) As Integer
        Return TrustDB.SaveTrust(Db, 0, 0, Name, "", False, "", "", "", "", "", "", Date.MinValue, ClientID1, ClientID2, False, "", "", _
            Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.Today)
    End Function

    <Fact>
    Public Sub PersonIsSavedAndReadBack()
        Dim AnnID As Integer = AddPerson("Ann", "Lee", "1 High St")
        ' Passing the existing ID updates that person instead of adding a new one.
        PersonDB.SavePerson(Db, AnnID, "Ann", "Lee-Smith", "", "", "", New Date(1950, 2, 3), "", "", "", "", "", "", "", False, False, "", "2 Low Rd", "", "", "", False, "")
        Dim Ann As DataRow = PersonDB.GetPeople(Db, AnnID).Rows(0)
        ' Here DisplayName is the first name followed by the surname.
        Assert.Equal("Ann Lee-Smith", Ann("DisplayName"))
        Assert.Equal("2 Low Rd", Ann("Street"))
        Assert.Equal(New Date(1950, 2, 3), Ann("BirthDate"))
        ' The search ignores case, word order, a comma and a full stop, and returns the matching
        ' ID as a string.
        Assert.Equal(CStr(AnnID), PersonDB.SearchPersonStr(Db, "ann lee", False))
        Assert.Equal(CStr(AnnID), PersonDB.SearchPersonStr(Db, "Lee, Ann.", False))
        ' The new person has no trust yet, so it is the only client listed without one.
        Assert.Single(PersonDB.GetClientsWithNoTrusts(Db).Rows)
    End Sub

    <Fact>
    Public Sub TrustNameIsStoredEncryptedAndFoundBySearch()
        Dim AnnID As Integer = AddPerson("Ann", "Lee")
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AnnID)
        AddTrust("Other Trust", AddPerson("Bob", "Ng"))

        Dim Stored As DataRow = TrustDB.GetTrust(Db, TrustID).Rows(0)
        ' The stored name is not the plain text, and ParseTrustName turns the row's Name back into
        ' it.
        Assert.NotEqual("Lee Family Trust", Stored("Name"))
        Assert.Equal("Lee Family Trust", TrustDB.ParseTrustName(Stored))

        ' Matches are counted through DefaultView, where the lower-case fragment finds only the
        ' one trust.
        Dim Found As DataTable = TrustDB.SearchTrusts(Db, False, "lee", "")
        Assert.Equal(1, Found.DefaultView.Count)
        Assert.Equal(TrustID, Found.DefaultView(0)("TrustID"))
        ' A client ID passed as a string finds that client's trusts.
        Assert.Single(TrustDB.SearchTrusts(Db, False, "", CStr(AnnID)).Rows)
        Assert.Equal("Client", PersonDB.GetPersonTrusts(Db, AnnID).Rows(0)("Relationship"))
        ' Once a trust exists, the client is no longer listed as having none.
        Assert.Empty(PersonDB.GetClientsWithNoTrusts(Db).Rows)

        TrustDB.AddPerson(Db, TrustID, AddPerson("Tom", "Trustee"), PersonDB.PersonTypes.Trustee)
        ' Here DisplayName puts the surname first, unlike the one from GetPeople.
        Assert.Equal("Trustee Tom", PersonDB.GetPeopleInTrust(Db, TrustID, PersonDB.PersonTypes.Trustee).Rows(0)("DisplayName"))

        ' Clients share a surname only when it is the whole of the second's.
        Dim Clients As New TrustDB.TrustInfo With {.Client1FirstName = "Ann", .Client1LastName = "Lee", .Client2FirstName = "Bob", .Client2LastName = "Leeson"}
        ' Leeson begins with Lee, yet both names are written out in full.
        Assert.Equal("Lee Ann, Leeson Bob", Clients.ClientDescription)
    End Sub

    <Fact>
    Public Sub ItemsAndGiftsGridsSaveThroughTheirAdapters()
        Dim AnnID As Integer = AddPerson("Ann", "Lee")
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AnnID)
        Dim Items As DataTable = Nothing, Gifts As DataTable = Nothing
        Dim ItemsAdapter As OleDb.OleDbDataAdapter = Nothing, GiftsAdapter As OleDb.OleDbDataAdapter = Nothing

        ' The table and adapter are filled through the by-reference arguments. Rows.Add takes, in
        ' column order, the creation date, trust ID, description and the two clients' values.
        TrustDB.LoadTrustItems(Db, TrustID, Items, ItemsAdapter)
        Items.Rows.Add(New Date(2024, 1, 5), TrustID, "House", "300000", "0")
        Items.Rows.Add(New Date(2024, 1, 6), TrustID, "Car", "20000", "0")
        ' The adapter's Update writes the new rows to the database.
        ItemsAdapter.Update(Items)
        ' The table is reloaded before editing, so the edit and the delete act on saved rows.
        TrustDB.LoadTrustItems(Db, TrustID, Items, ItemsAdapter)
        Items.Select("ItemDescription='Car'")(0)("ItemValueForPerson1") = "25000"
        Items.Select("ItemDescription='House'")(0).Delete()
        ' Client 1's items now total 25,000: the car at its new value, with the house deleted.
        ItemsAdapter.Update(Items)

        TrustDB.LoadTrustGifts(Db, TrustID, Gifts, GiftsAdapter)
        Gifts.Rows.Add(New Date(2024, 2, 1), TrustID, "First gift", "10000", "0")
        GiftsAdapter.Update(Gifts)
        ' Gifts now total 10,000 from the grid plus 5,000 from AddGift, which is 15,000.
        TrustDB.AddGift(Db, TrustID, "Second gift", Date.Today, 5000, 0)

        Dim Person1, Person2 As Double
        ' Date.MinValue as the cutoff counts every item.
        TrustDB.LoadTotalItemValue(Db, TrustID, Person1, Person2, Date.MinValue, 0)
        Assert.Equal({25000.0, 0.0}, {Person1, Person2})
        TrustDB.LoadTotalGiftValue(Db, TrustID, Person1, Person2, Date.MinValue, 0)
        Assert.Equal({15000.0, 0.0}, {Person1, Person2})
        ' A cutoff falling between the two gifts counts only the first one, 10,000.
        TrustDB.LoadTotalGiftValue(Db, TrustID, Person1, Person2, New Date(2024, 3, 1), 0)
        Assert.Equal(10000.0, Person1)
        ' The gifting year counts from midnight of its first day.
        Assert.Equal(10000.0, TrustDB.GetTotalGiftsMadeByPersonThisYear(Db, AnnID, New Date(2025, 1, 31)))

        Dim Recent As DataRow = TrustDB.GetRecentTrusts(Db).Rows(0)
        ' The recent trusts list carries the same totals.
        Assert.Equal({25000.0, 15000.0}, {Recent("TotalItemValue"), Recent("TotalGiftValue")})

        TrustsDB.Global.Settings.SetSetting(TrustsDB.Global.SettingType.DefaultGiftAmount, "27000")
        Dim Debt1, Gift1, Debt2, Gift2 As Double
        Dim IsFirst, IsLast As Boolean
        ' Debt1 is items less gifts: 25,000 - 15,000 = 10,000. The next gift is the default 27,000
        ' capped at that debt, which gives 10,000. Client 2 owes nothing, so Gift2 is 0.
        TrustDB.LoadValuesForNextGifting(Db, TrustID, Date.Today, Debt1, Gift1, Debt2, Gift2, IsFirst, IsLast)
        Assert.Equal({10000.0, 10000.0, 0.0}, {Debt1, Gift1, Gift2})
        ' Gifts have already been made, so this one is not the first; it clears the debt, so it is
        ' the last.
        Assert.False(IsFirst)
        Assert.True(IsLast)
    End Sub

    <Fact>
    Public Sub Client2ValuesAreSplitMovedAndCleared()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"), AddPerson("Bob", "Lee"))
        TrustDB.AddGift(Db, TrustID, "Gift", Date.Today, 1000, 0)
        Db.RunSQL("insert into TrustItem (TrustID, ItemValueForPerson1, ItemValueForPerson2) values (" & TrustID & ", 3000, 0)")
        Dim Person1, Person2 As Double

        ' Splitting halves client 1's amounts into both columns: the gift of 1,000/0 becomes
        ' 500/500, and the item of 3,000/0 becomes 1,500/1,500.
        TrustDB.SplitGiftAndItemValues(Db, TrustID)
        TrustDB.LoadTotalGiftValue(Db, TrustID, Person1, Person2, Date.MinValue, 0)
        Assert.Equal({500.0, 500.0}, {Person1, Person2})

        ' Moving client 2's values adds them to client 1, so the item returns to 3,000/0.
        TrustDB.AssignClient2ItemAndGiftValuesToClient1(Db, TrustID)
        TrustDB.LoadTotalItemValue(Db, TrustID, Person1, Person2, Date.MinValue, 0)
        Assert.Equal({3000.0, 0.0}, {Person1, Person2})

        ' A gift with nothing for client 2 keeps client 1's amount when client 2's values move to client 1.
        TrustDB.AddGift(Db, TrustID, "Gift for client 1", Date.Today, 700, 0)
        TrustDB.AssignClient2ItemAndGiftValuesToClient1(Db, TrustID)
        TrustDB.LoadTotalGiftValue(Db, TrustID, Person1, Person2, Date.MinValue, 0)
        Assert.Equal({1700.0, 0.0}, {Person1, Person2})

        TrustDB.SplitGiftAndItemValues(Db, TrustID)
        TrustDB.ClearClient2ItemsAndGifts(Db, TrustID)
        TrustDB.LoadTotalGiftValue(Db, TrustID, Person1, Person2, Date.MinValue, 0)
        ' Splitting 1,700/0 gives 850/850, and clearing client 2 then leaves 850/0.
        Assert.Equal({850.0, 0.0}, {Person1, Person2})
    End Sub

    <Fact>
    Public Sub CalendarItemsAreMovedProcessedMarkedAndDeleted()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        CalendarDB.AddItem(Db, TrustID, AlertDB.AlertTypes.ToAction.ToString, 0, "First Meeting", Date.Today.AddDays(-1), False)
        CalendarDB.AddItem(Db, TrustID, AlertDB.AlertTypes.Interview.ToString, 0, "", Date.Today.AddDays(-2), False)

        ' Pending alerts come oldest first: the interview from two days ago, then the task from
        ' yesterday. AlertName holds the display name, not the stored reference.
        Dim Pending As DataTable = AlertDB.GetTrustAlerts(Db, TrustID, False)
        Assert.Equal({"Interview", "To action"}, {Pending.Rows(0)("AlertName"), Pending.Rows(1)("AlertName")})
        Dim Interview As Integer = CInt(Pending.Rows(0)("CalendarID"))
        Dim Meeting As Integer = CInt(Pending.Rows(1)("CalendarID"))
        ' The recent trusts list shows the earliest pending task.
        Assert.Equal("Interview", TrustDB.GetRecentTrusts(Db).Rows(0)("TaskDesc"))

        Dim Due As DataTable = CalendarDB.GetItemsBeforeDate(Db, Date.Now)
        Assert.Equal(2, Due.Rows.Count)
        ' Due rows carry the trust's stored name in a TrustName column, which is decoded by naming
        ' that column.
        Assert.Equal("Lee Family Trust", TrustDB.ParseTrustName(Due.Rows(0), "TrustName"))

        ' This overload only moves the date, a week ahead, which takes the item out of the due
        ' list.
        CalendarDB.UpdateItem(Db, Interview, Date.Today.AddDays(7))
        Assert.Single(CalendarDB.GetItemsBeforeDate(Db, Date.Now).Rows)
        CalendarDB.MarkDocumentationAsGenerated(Db, Meeting, True)
        ' An ID with no row is accepted without an error.
        CalendarDB.MarkDocumentationAsGenerated(Db, 0, True)
        Assert.True(CBool(CalendarDB.GetItem(Db, Meeting).Rows(0)("HasGeneratedDocumentation")))
        ' Processing the meeting takes it off the due list.
        CalendarDB.ProcessItem(Db, Meeting)
        Assert.Empty(CalendarDB.GetItemsBeforeDate(Db, Date.Now).Rows)

        ' The full overload rewrites the item's trust, type, notes, date and flag.
        CalendarDB.UpdateItem(Db, Interview, TrustID, AlertDB.AlertTypes.PatientCall.ToString, "Call Ann", Date.Today, False)
        Dim Item As DataRow = CalendarDB.GetItem(Db, Interview).Rows(0)
        Assert.Equal({"PatientCall", "Call Ann"}, {Item("AlertItemRef"), Item("Notes")})
        CalendarDB.DeleteItem(Db, Interview)
        ' The deleted item leaves the pending list but stays in the history, where only the
        ' processed meeting has WhenProcessed set.
        Assert.Empty(AlertDB.GetTrustAlerts(Db, TrustID, False).Rows)
        Dim History As DataTable = AlertDB.GetTrustAlerts(Db, TrustID, True)
        Assert.Equal(2, History.Rows.Count)
        Assert.Equal(1, History.Select("WhenProcessed is not null").Length)
    End Sub

    <Fact>
    Public Sub AlertTypesAreStoredUnderTheEnumNames()
        Dim Types As DataTable = AlertDB.GetAlertTypes(Db)
        Dim Refs As New List(Of String)
        For Each Row As DataRow In Types.Rows
            ' The stored references and the enum names are both sorted and compared, so each enum
            ' member has exactly one row and there are no others.
            Refs.Add(CStr(Row("AlertItemRef")))
        Next
        Refs.Sort()
        Dim Names As New List(Of String)([Enum].GetNames(GetType(AlertDB.AlertTypes)))
        Names.Sort()
        Assert.Equal(Names, Refs)

        ' The last argument sets RequiresDocumentation.
        AlertDB.UpdateAlertItem(Db, "Interview", "Meeting", "Meet the clients", False)
        AlertDB.UpdateAlertItem(Db, "ToAction", "To action", "", True)
        Dim Interview As DataRow = AlertDB.GetAlertTypes(Db).Select("AlertItemRef='Interview'")(0)
        Assert.Equal({"Meeting", "Meet the clients", False}, {Interview("AlertName"), Interview("AlertDescription"), Interview("RequiresDocumentation")})
        Db.RunSQL("delete from Alert where AlertItemRef='BreachOfTrust'")
        ' With its row deleted, UpdateAlertItem adds the type again, bringing the count back to
        ' one row per enum member.
        AlertDB.UpdateAlertItem(Db, "BreachOfTrust", "Breach of trust", "", False)
        Assert.Equal(Names.Count, AlertDB.GetAlertTypes(Db).Rows.Count)
    End Sub

    <Fact>
    Public Sub DocumentsAreSavedListedAndDeleted()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        ' A document ID of zero inserts and returns the new ID.
        Dim DocumentID As Integer = DocumentDB.UpdateDocument(Db, 0, "Letter.doc", 0, "Letter", "Gift letter", TrustID, 0, "/tmp/Letter.doc", "HOST")
        Dim Docs As DataTable = DocumentDB.GetDocuments(Db, TrustID, 0, "", 0)
        Assert.Equal(DocumentID, Docs.Rows(0)("DocumentID"))
        Assert.False(CBool(Docs.Rows(0)("Deleted")))
        DocumentDB.UpdateDocument(Db, DocumentID, "Letter 2.doc", 0, "Letter", "Gift letter", TrustID, 0, "/tmp/Letter.doc", "HOST")
        ' A document can be found by name and ID, with zero given for the trust.
        Assert.Equal("Letter 2.doc", DocumentDB.GetDocuments(Db, 0, 0, "Letter", DocumentID).Rows(0)("FileName"))
        DocumentDB.DeleteDocument(Db, DocumentID)
        ' A deleted document is no longer listed for its trust.
        Assert.Empty(DocumentDB.GetDocuments(Db, TrustID, 0, "", 0).Rows)
    End Sub

    <Fact>
    Public Sub DatabaseVersionIsTheApplicationsMajorMinor()
        ' The template database already holds version 1.0, so the given fallback is not what comes
        ' back.
        Assert.Equal("1.0", SettingsDB.GetDBSetting(Db, SettingsDB.SettingNames.ApplicationVersion, "#error#"))
        SettingsDB.UpdateSetting(Db, SettingsDB.SettingNames.ApplicationVersion, "1.1")
        ' Read without a fallback, the updated value comes back.
        Assert.Equal("1.1", SettingsDB.GetDBSetting(Db, SettingsDB.SettingNames.ApplicationVersion))
    End Sub

End Class
