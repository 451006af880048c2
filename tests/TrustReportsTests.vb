Imports SydaRa.DB
Imports TrustsDB
Imports TrustReports
Imports TrustReports.CustomReports

''' <summary>Documents made from the database through Word's stand-in.</summary>
Public Class TrustReportsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own database and a uniquely named temp folder, and Dispose removes both.
    ''' </summary>
    Private ReadOnly Db As MSAccess = NewDatabase()
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' These are set once by the constructor and shared by the tests. GiftID is the second gift,
    ''' the one the letters are made for.
    ''' </summary>
    Private ReadOnly AnnID, BobID, TrustID, GiftID As Integer

    ''' <summary>Ann and Bob Lee's trust: a trustee, a contact person, items, gifts and a task.</summary>
    Public Sub New()
        ' Company name and address are global settings. They are set here because the letterhead
        ' and contact fields the tests read come from them.
        Directory.CreateDirectory(Folder)
        TrustsDB.[Global].Settings.SetSetting(TrustsDB.[Global].SettingType.CompanyName, "Lee & Co Trustees")
        TrustsDB.[Global].Settings.SetSetting(TrustsDB.[Global].SettingType.CompanyAddress, "1 Queen St" & vbCrLf & "Auckland")
        AnnID = AddPerson("Ann", "Lee", "5 High St")
        BobID = AddPerson("Bob", "Lee", "9 Low Rd")
        Dim StaffID As Integer = AddPerson("Sue", "Staff", "")
        ' Zero as the trust ID makes SaveTrust insert and return the new ID. The positional
        ' arguments make the staff member the contact person, the first two people clients 1 and
        ' 2, and give a beneficiaries line.
        TrustID = TrustDB.SaveTrust(Db, 0, StaffID, "Lee Family Trust", "", False, "", "", "", "The Lee family home", "", "", Date.MinValue, AnnID, BobID, False, "Their children", "", _
            Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, New Date(2023, 6, 1))
        TrustDB.AddPerson(Db, TrustID, AddPerson("Tom", "Trustee", ""), PersonDB.PersonTypes.Trustee)
        Db.RunSQL("insert into TrustItem (TrustID, ItemDescription, ItemValueForPerson1, ItemValueForPerson2, WhenCreated) values (" & TrustID & ", 'House', 150000, 150000, #5 Jan 2024#)")
        ' This item's description is only digits, and the summary must still print it as written
        ' at the start of its row.
        Db.RunSQL("insert into TrustItem (TrustID, ItemDescription, ItemValueForPerson1, ItemValueForPerson2, WhenCreated) values (" & TrustID & ", '2019', 0, 0, #6 Jan 2024#)")
        TrustDB.AddGift(Db, TrustID, "First gift", New Date(2024, 2, 1), 27000, 27000)
        ' Each gift has one amount per client: the first gives 27,000 and 27,000, the second
        ' 20,000 and 10,000. Against items of 150,000 each, client 1 has given 47,000 and is owed
        ' 103,000, while client 2 has given 37,000 and is owed 113,000.
        GiftID = TrustDB.AddGift(Db, TrustID, "Second gift", New Date(2025, 2, 1), 20000, 10000)
        CalendarDB.AddItem(Db, TrustID, AlertDB.AlertTypes.ToAction.ToString, 0, "First Meeting", New Date(2023, 6, 2), False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteDatabase(Db)
        Directory.Delete(Folder, True)
    End Sub

    Private Function AddPerson(ByVal FirstName As String, ByVal LastName As String, ByVal Street As String) As Integer
        Return PersonDB.SavePerson(Db, 0, FirstName, LastName, "", "", "", Date.MinValue, "", "", "", "", "", "", "", False, False, "", Street, "", "Auckland", "", False, "")
    End Function

    ''' <summary>A saved document's text, its lines ending in vbLf.</summary>
    Private Shared Function ReadDocument(ByVal FileName As String) As String
        ' Removing carriage returns lets the assertions write every line break as vbLf, whatever
        ' the saved document used.
        Return File.ReadAllText(FileName).Replace(vbCr, "")
    End Function

    Private Function Person(ByVal PersonID As Integer) As DataRow
        Return PersonDB.GetPeople(Db, PersonID).Rows(0)
    End Function

    <Fact>
    Public Sub TrustSummaryHoldsTheTrustsNamesItemsAndGifts()
        Dim Report As New TrustSummary With {.TrustID = TrustID, .DestinationFileName = Path.Combine(Folder, "Summary.doc")}
        Report.Generate(Db)
        Dim Text As String = ReadDocument(Report.DestinationFileName)
        Assert.Contains("SUMMARY - LEE FAMILY TRUST", Text)
        Assert.Contains("Created by: Sue Staff", Text)
        ' The clients appear one per line, client 1 first.
        Assert.Contains("Ann Lee" & vbLf & "Bob Lee", Text)
        Assert.Contains("Tom Trustee", Text)
        Assert.Contains("Item" & vbTab & "Created" & vbTab & "Ann Lee" & vbTab & "Bob Lee", Text)
        ' Amounts print with thousands separators and two decimals, separated by tabs under the
        ' header's columns.
        Assert.Contains("House" & vbTab & "5 Jan 2024" & vbTab & "150,000.00" & vbTab & "150,000.00", Text)
        Assert.Contains(vbLf & "2019" & vbTab & "6 Jan 2024" & vbTab, Text)
        Assert.Contains("Second gift" & vbTab & "1 Feb 2025" & vbTab & "20,000.00" & vbTab & "10,000.00", Text)
        Assert.Contains("To action" & vbTab & "First Meeting" & vbTab & "2 Jun 2023", Text)

        Dim Transactions As New TrustTransactionsSummary With {.TrustID = TrustID, .DestinationFileName = Path.Combine(Folder, "Transactions.doc")}
        Transactions.Generate(Db)
        Text = ReadDocument(Transactions.DestinationFileName)
        Assert.Contains("First gift" & vbTab & "1 Feb 2024" & vbTab & "27,000.00" & vbTab & "27,000.00", Text)
        ' The transactions summary lists the gifts but leaves out the general and history
        ' sections.
        Assert.DoesNotContain("GENERAL", Text)
        Assert.DoesNotContain("HISTORY", Text)
    End Sub

    ''' <summary>The default template, installed where WordDocument looks for templates.</summary>
    Private Function LoadGiftLetter() As WordDocument
        ' The database path is pointed into the temp folder before the templates are installed.
        ' The copy overwrites any same-named template already there.
        TrustsDB.[Global].LocalSettings.SetSetting(TrustsDB.[Global].LocalSettingType.DatabasePath, Path.Combine(Folder, "TrustManager.bbd"))
        For Each Template As String In Directory.GetFiles(Path.Combine(InstallFolder(), "_DocTemplates"))
            File.Copy(Template, Path.Combine(WordDocument.TemplateDirectory.FullName, Path.GetFileName(Template)), True)
        Next
        ' The letter is read from the installed copy, and its trust, gift and destination must be
        ' set before Generate.
        Dim Letter As WordDocument = WordDocument.Create(Path.Combine(WordDocument.TemplateDirectory.FullName, "Gift Letter.tmt"))
        Letter.TrustID = TrustID
        Letter.TrustGiftID = GiftID
        Letter.DestinationFileName = Path.Combine(Folder, "Gift Letter.doc")
        Return Letter
    End Function

    <Fact>
    Public Sub TemplateBookmarksHoldTheirBindingsValues()
        Dim Letter As WordDocument = LoadGiftLetter()
        ' The gift letter needs a gift ID, and its client-1 document carries a GiftValue bookmark.
        Assert.True(Letter.RequiresGiftID)
        Assert.Contains("GiftValue", Letter.Client1Document.Bookmarks.ToArray())

        ' Two clients at different addresses: one letter each, from the multiple-clients document.
        Letter.Generate(Db)
        ' SavedFiles lists each document written. With two clients at different addresses there is
        ' one per client, named after that client.
        Assert.Equal(2, Letter.SavedFiles.Count)
        Dim ToAnn As String = ReadDocument(Path.Combine(Folder, "Gift Letter Ann Lee.doc"))
        Assert.Contains("Lee & Co Trustees" & vbLf & "1 Queen St" & vbLf & "Auckland", ToAnn)
        ' The addressee is written as initial and surname, above the client's street.
        Assert.Contains("A. Lee" & vbLf & "5 High St", ToAnn)
        ' Each client's line pairs the current gift with what is still owed after all gifts. That
        ' is 150,000 - 27,000 - 20,000 = 103,000 for client 1 and 150,000 - 27,000 - 10,000 =
        ' 113,000 for client 2.
        Assert.Contains("Ann Lee: $20,000.00 forgiven, $103,000.00 still owed to you.", ToAnn)
        Assert.Contains("Bob Lee: $10,000.00 forgiven, $113,000.00 still owed to you.", ToAnn)
        Assert.Contains("Tom Trustee", ToAnn)
        Assert.Contains("Sue Staff", ToAnn)
        ' No bookmark marker in double brackets is left unfilled.
        Assert.DoesNotContain("[[", ToAnn)
        Dim ToBob As String = ReadDocument(Path.Combine(Folder, "Gift Letter Bob Lee.doc"))
        ' The second client's letter holds the same line for that client, read from where the line
        ' starts.
        Assert.StartsWith("Bob Lee: $10,000.00 forgiven, $113,000.00 still owed to you.", ToBob.Substring(ToBob.IndexOf("Bob Lee:")))

        ' One client: the single-client document.
        TrustDB.ClearClient2ItemsAndGifts(Db, TrustID)
        ' Clearing client 2's values and then the client itself leaves a single-client trust. The
        ' letter is loaded again so it sees the change.
        Db.RunSQL("update Trust set ClientID2=NULL where TrustID=" & TrustID)
        Letter = LoadGiftLetter()
        Letter.Generate(Db)
        Dim ToAnnAlone As String = ReadDocument(CStr(Assert.Single(Letter.SavedFiles)))
        Assert.Contains("Dear Ann", ToAnnAlone)
        Assert.Contains("the trustees forgave $20,000.00 of the amount", ToAnnAlone)
        ' Client 1's figures are unchanged: 27,000 + 20,000 = 47,000 given, and 103,000 still
        ' owed.
        Assert.Contains("Your giftings to date total $47,000.00, and the trust now owes you $103,000.00.", ToAnnAlone)
    End Sub

    <Fact>
    Public Sub TemplatesApplyToTheirAlertTypesWhateverTheCase()
        ' Alert types are held as a semicolon-delimited list with a semicolon at each end. A match
        ' ignores case, and an empty type matches nothing.
        Dim Letter As New WordDocument With {._AlertTypes = ";Interview;ToAction;"}
        Assert.True(Letter.AppliesToAlertType("ToAction"))
        Assert.True(Letter.AppliesToAlertType("toaction"))
        Assert.False(Letter.AppliesToAlertType("PatientCall"))
        Assert.False(Letter.AppliesToAlertType(""))
    End Sub

    <Fact>
    Public Sub ParserTotalsFollowTheClientItIsGiven()
        Dim Trust As DataRow = TrustDB.GetTrust(Db, TrustID).Rows(0)
        Dim Gift As DataRow = TrustDB.GetGift(Db, GiftID)

        ' The parser takes the trust, client 1, client 2, the gift, the letter date, the company
        ' name and the company address. BindData then fills the figures from the database.
        Dim ForAnn As New DatabaseParser(Trust, Person(AnnID), Person(BobID), Gift, New Date(2025, 3, 1), "Lee & Co", "")
        ForAnn.BindData(Db)
        ' The expected client-1 values are the current gift of 20,000, giftings to date of 47,000
        ' with it and 27,000 without, and 150,000 - 47,000 = 103,000 owed.
        Assert.Equal({"$20,000.00", "$47,000.00", "$27,000.00", "$103,000.00"}, {ForAnn.Client1GiftValue, ForAnn.TotalGiftingsToDateClient1IncludingCurrent, ForAnn.TotalGiftingsToDateClient1ExcludingCurrent, ForAnn.Client1AmountOwing})
        Assert.Equal("$113,000.00", ForAnn.Client2AmountOwing)
        ' Both flags are N: client 1 already made an earlier gift, and 103,000 remains owed after
        ' this one.
        Assert.Equal({"N", "N"}, {ForAnn.GiftFirstClient1, ForAnn.GiftLastClient1})
        Assert.Equal("Tom Trustee", ForAnn.TrusteeListCommaSeperated)
        Assert.Equal("Sue Staff", ForAnn.TrustContactPersonName)
        Assert.Equal("Lee Family Trust", ForAnn.ReflectMember("TrustName"))
        ' ReflectMember reads a member by its name and gives an empty string for a name the parser
        ' lacks.
        Assert.Equal("", ForAnn.ReflectMember("NoSuchField"))

        ' Bob given as client 1 of his own letter: his share of the trust's figures.
        Dim ForBob As New DatabaseParser(Trust, Person(BobID), Person(AnnID), Gift, New Date(2025, 3, 1), "Lee & Co", "")
        ForBob.BindData(Db)
        ' Swapping the clients swaps the figures: client 1 is now the second client, with the
        ' 10,000 gift and 113,000 owed.
        Assert.Equal({"$10,000.00", "$113,000.00", "$103,000.00"}, {ForBob.Client1GiftValue, ForBob.Client1AmountOwing, ForBob.Client2AmountOwing})
        ' Bob's first gift, Ann giving nothing: the first-gift flags follow him too.
        Dim BobsFirst As New DatabaseParser(Trust, Person(BobID), Person(AnnID), TrustDB.GetGift(Db, TrustDB.AddGift(Db, TrustID, "Bob's gift", New Date(2024, 1, 10), 0, 1000)), New Date(2024, 1, 10), "Lee & Co", "")
        BobsFirst.BindData(Db)
        ' The second client, passed as client 1, has no earlier gift, so its flag is Y. The first
        ' client gives nothing in this gift, so its flag is N.
        Assert.Equal({"Y", "N"}, {BobsFirst.GiftFirstClient1, BobsFirst.GiftFirstClient2})

        ' Without a gift, the gift fields are empty and the rest still bind.
        Dim NoGift As New DatabaseParser(Trust, Person(AnnID), Nothing, Nothing, Date.Today, "Lee & Co", "")
        NoGift.BindData(Db)
        Assert.Equal("", NoGift.ReflectMember("Client1GiftValue"))
        ' With one client, the and-separated list is just that client's name.
        Assert.Equal("Ann Lee", NoGift.ClientListAndSeperated)
    End Sub

    <Fact>
    Public Sub LinesTypedUnderMonoAreJoinedWithCommas()
        Dim Trust As DataRow = TrustDB.GetTrust(Db, TrustID).Rows(0)
        ' These changes stay in the in-memory row; nothing is saved.
        Trust("Beneficiaries") = "Their children" & vbLf & "Their grandchildren"
        Trust("Settlors") = "Ann Lee" & vbCrLf & "Bob Lee"
        ' No BindData call is needed, because these lists come straight from the row and the
        ' address passed in.
        Dim Parser As New DatabaseParser(Trust, Person(AnnID), Nothing, Nothing, Date.Today, "Lee & Co", "1 Queen St" & vbLf & "Auckland")
        ' Breaks written as vbLf and as vbCrLf both become a comma and a space.
        Assert.Equal({"1 Queen St, Auckland", "Their children, Their grandchildren", "Ann Lee, Bob Lee"}, {Parser.MyCompanyAddressCommaSeperated, Parser.BeneficiaryListCommaSeperated, Parser.SettlorListCommaSeperated})
    End Sub

End Class
