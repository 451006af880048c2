' Stores and queries trusts in an Access database through the MSAccess wrapper: trust rows, the
' PersonTrust links to people, and the TrustItem and TrustGift tables, which hold a value for each
' of the trust's two clients. SaveTrust encrypts trust names and ParseTrustName/ParseTrustNames
' decrypt them after reading, so SearchTrusts sorts and filters names in memory rather than in
' SQL. The gifting logic rests on LoadTotalItemValue and LoadTotalGiftValue: each client's
' outstanding debt is their item total minus their gift total. LoadValuesForNextGifting caps that
' debt by a yearly limit from GetTotalGiftsMadeByPersonThisYear, and LoadFirstOrLastGifting uses
' it to classify a recorded gift. Every TrustDB method is Shared and takes the database object
' first, so the only state shared between calls is the Crypt instance.
Imports SydaRa.Conversion
Public Class TrustDB

#Region " CODE USED TO ENCRYPT OR DECRYPT "

    ''' <summary>
    ''' One shared instance does both the Encrypt in SaveTrust and the Decrypt in ParseTrustName, so
    ''' stored names are read back through the same object that wrote them.
    ''' </summary>
    Private Shared Crypt As New SydaRa.Encryption.ASCII

    ''' <summary>
    ''' Reads the column as text and decrypts it. If Decrypt throws for any reason, the raw stored
    ''' text is returned instead, so a caller never sees an exception from a bad value. ColumnName
    ''' lets joined queries that alias the name column reuse this.
    ''' </summary>
    Public Shared Function ParseTrustName(ByVal DR As DataRow, Optional ByVal ColumnName As String = "Name") As String
        Try
            Return Crypt.Decrypt(ToText(DR(ColumnName)))
        Catch ex As Exception
            Return ToText(DR(ColumnName))
        End Try
    End Function

    ''' <summary>
    ''' Decrypts in place. A value that fails to decrypt keeps its stored text, as in
    ''' ParseTrustName.
    ''' </summary>
    Public Shared Sub ParseTrustNames(ByRef DT As DataTable)
        For Each DR As DataRow In DT.Rows
            ' Only the "Name" column is rewritten. SearchTrusts depends on this happening before
            ' it sets its view sort and filter, because those then work on the decrypted text.
            DR("Name") = ParseTrustName(DR)
        Next
    End Sub

#End Region

#Region " GET TRUST "

    ''' <summary>
    ''' A TrustID of 0 drops the ID condition and returns every trust. For example, GetTrust(db, 5)
    ''' yields "select Trust.* from Trust where TrustID=5 and Deleted=False", and GetTrust(db, 0,
    ''' True) has no where clause at all. Names come back still encrypted; run them through
    ''' ParseTrustName to read them.
    ''' </summary>
    Public Shared Function GetTrust(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, Optional ByVal IncludeDeleted As Boolean = False) As DataTable
        Dim SQL As String
        ' The builder is given " and " as its separator, and each condition is appended bare, so
        ' it is relied on to put the joiner between conditions. Its Length is tested below to
        ' decide whether a where clause is needed.
        Dim AndClause As New SydaRa.Text.StringBuilder(" and ", 100, True)
        SQL = "select Trust.* from Trust "
        If TrustID <> 0 Then
            AndClause.Append("TrustID=" + CStr(TrustID))
        End If
        If Not IncludeDeleted Then
            AndClause.Append("Deleted=False")
        End If
        If AndClause.Length > 0 Then
            SQL += "where " + AndClause.ToString
        End If
        Return Database.GetDT(SQL, False)
    End Function

#End Region

#Region " ADD/REMOVE PERSON "

    ''' <summary>
    ''' Adds the specified person to the list of persons
    ''' associated with this trust
    ''' </summary>
    Public Shared Sub AddPerson(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, ByVal PersonID As Integer, ByVal PersonType As PersonDB.PersonTypes)
        Dim DU As SydaRa.DB.DBUpdater
        Dim DT As DataTable
        Dim SQL As String
        ' Looks for an existing link with the same trust, person and relationship. The same person
        ' may still be linked to the trust under a different PersonType.
        SQL = "select * from PersonTrust where TrustID=" + CStr(TrustID) + " and PersonID=" + CStr(PersonID) + " and Relationship='" + PersonType.ToString + "'"
        DT = Database.GetDT(SQL, False)
        ' If that exact link already exists, the method returns before the insert and also before
        ' the Person timestamp update, so nothing is written.
        If DT.Rows.Count > 0 Then Exit Sub
        DU = New SydaRa.DB.DBUpdater("PersonTrust", "", "#", False)
        DU.AddField("PersonID", PersonID, True)
        DU.AddField("TrustID", TrustID, True)
        DU.AddField("Relationship", PersonType.ToString)
        Database.RunSQL(DU)

        ' After linking, the person's WhenLastEdited is stamped with the current date and time so
        ' the person counts as edited.
        DU = New SydaRa.DB.DBUpdater("Person", "", "#", False)
        DU.AddField("WhenLastEdited", Date.Now, "yyyy MM d HH:mm:ss")
        DU.WhereClause = "PersonID=" + CStr(PersonID)
        Database.RunSQL(DU)
    End Sub

    ''' <summary>
    ''' Removes the specified person from the list of persons
    ''' associated with this trust
    ''' </summary>
    Public Shared Sub RemovePerson(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, ByVal PersonID As Integer, ByVal PersonType As PersonDB.PersonTypes)
        Dim SQL As String
        Dim DU As SydaRa.DB.DBUpdater

        ' Without the PersonID condition this deletes every link of that relationship for the
        ' trust. That happens when PersonID is 0: for example, RemovePerson(db, 5, 0, t) clears
        ' all type-t people from trust 5.
        SQL = "delete from PersonTrust where TrustID=" + CStr(TrustID) + " and Relationship='" + PersonType.ToString + "'"
        If PersonID <> 0 Then SQL += " and PersonID=" + CStr(PersonID)
        Database.RunSQL(SQL)

        ' The Person stamp always uses the PersonID as passed, including 0.
        DU = New SydaRa.DB.DBUpdater("Person", "", "#", False)
        DU.AddField("WhenLastEdited", Date.Now, "yyyy MM d HH:mm:ss")
        DU.WhereClause = "PersonID=" + CStr(PersonID)
        Database.RunSQL(DU)
    End Sub

#End Region

#Region " SEARCH FOR TRUST "

    ''' <summary>
    ''' Holds one trust search or alert row in memory. Its only logic is ClientDescription. The four
    ''' client name fields start as "" so the empty-string tests in ClientDescription work when they
    ''' are never set; the other strings start as Nothing.
    ''' </summary>
    Public Class TrustInfo
        Public WhenOccurs As Date
        Public TrustID As Integer
        Public CalendarID As Integer
        Public Notes As String
        Public TrustName As String
        Public Summary As String
        Public Client1FirstName As String = ""
        Public Client2FirstName As String = ""
        Public Client1LastName As String = ""
        Public Client2LastName As String = ""

        ''' <summary>
        ''' Builds a display label for the one or two clients from the reversed names that
        ''' PersonDB.ParsePersonNameReversed produces.
        ''' </summary>
        Public ReadOnly Property ClientDescription() As String
            Get
                Dim Client1 As String
                ' These flags are only true when a last name is missing. Without a last name the
                ' shared-surname merge below can't apply, so the two names are joined plainly.
                Dim Client1And2 As Boolean = (Client1LastName = "")
                Dim Client2 As String
                Dim Client2And1 As Boolean = (Client2LastName = "")
                Client1 = PersonDB.ParsePersonNameReversed(Client1FirstName, Client1LastName)
                Client2 = PersonDB.ParsePersonNameReversed(Client2FirstName, Client2LastName)
                ' A trust with only one client (Client2 reversed to "") shows just Client1, with
                ' no trailing comma.
                If Client2 = "" Then
                    Return Client1
                ElseIf (Client1And2) Or (Client2And1) Then
                    Return Client1 + ", " + Client2
                End If

                'Otherwise, try and find a shared surname
                Dim Pos As Integer = Client1.IndexOf(" ")
                If Pos <> -1 Then
                    Dim Surname As String = Client1.Substring(0, Pos)  'Assume that surname is the text up until the first space
                    ' The trailing space in the test keeps a surname from matching a longer word.
                    ' For example, "Grey" does not match "Greyson Tom".
                    If Client2.ToLower.StartsWith(Surname.ToLower + " ") Then
                        Return Surname + ", " + Client1.Replace(Surname, "").Trim + " & " + Client2.Replace(Surname, "").Trim
                    End If
                End If

                Return Client1 + ", " + Client2
            End Get
        End Property


    End Class

    Public Shared Function SearchTrusts( _
    ByVal Database As SydaRa.DB.MSAccess, _
    Optional ByVal IncludeDeletedTrusts As Boolean = False, _
    Optional ByVal TrustContent As String = "", _
    Optional ByVal ClientIDs As String = "") As DataTable

        Dim DT As DataTable

        Dim AndClause As New SydaRa.Text.StringBuilder(" and ", 100, True)
        Dim SQL As String
        ' The two left joins keep trusts that have no client, or only one; the missing client's
        ' columns come back as DBNull.
        SQL = "select distinct Trust.TrustID, Trust.Name, Person1.PersonID, Person1.FirstName as FirstName1, Person1.LastName as LastName1,Person2.PersonID, Person2.FirstName as FirstName2, Person2.LastName as LastName2 "
        SQL += "from (Trust "
        SQL += "left join Person Person1 on Trust.ClientID1=Person1.PersonID) "
        SQL += "left join Person Person2 on Trust.ClientID2=Person2.PersonID "

        ' ClientIDs is pasted into the IN lists as given, so it must be a comma-separated list of
        ' numeric IDs such as "3,7". An empty string adds no client condition.
        If ClientIDs <> "" Then AndClause.Append("(Trust.ClientID1 in (" + ClientIDs + ") or Trust.ClientID2 in (" + ClientIDs + "))")
        If Not IncludeDeletedTrusts Then AndClause.Append("Trust.Deleted=False")
        If AndClause.Length > 0 Then SQL += " where " + AndClause.ToString

        ' Stored names are encrypted, so this SQL ordering follows the stored text. The real
        ' alphabetical order comes from the DefaultView sort applied after decryption.
        SQL += " order by Name"
        DT = Database.GetDT(SQL, False)

        'Unencrypt all the names
        ParseTrustNames(DT)
        ' Callers must read DT.DefaultView to get the sorted and filtered result, because DT.Rows
        ' still holds every row in database order.
        DT.DefaultView.Sort = "Name"

        'Apply any content filters
        If TrustContent <> "" Then DT.DefaultView.RowFilter = "Name like '" + TrustContent.Replace("'", "''") + "%'"
        Return DT
    End Function

    ''' <summary>
    ''' Joins the IDs of the trusts visible in SearchTrusts' DefaultView, in name order, into a
    ''' string such as "3,7,12". It returns "" when no trust matches. The output has the same shape
    ''' that SearchTrusts accepts for ClientIDs.
    ''' </summary>
    Public Shared Function SearchTrustsStr( _
    ByVal Database As SydaRa.DB.MSAccess, _
    Optional ByVal IncludeDeletedTrusts As Boolean = False, _
    Optional ByVal TrustContent As String = "") As String
        Dim Trusts As DataTable = SearchTrusts(Database, IncludeDeletedTrusts, TrustContent, "")
        Dim Str As String = ""
        For Each DRV As DataRowView In Trusts.DefaultView
            Str += ToText(DRV("TrustID")) + ","
        Next
        ' Each ID is written with a trailing comma, and this removes the final one.
        Return Str.TrimEnd(","c)
    End Function

    ''' <summary>
    ''' Returns every trust, including deleted ones, with the newest WhenWillWishes first. Names are
    ''' not decrypted here.
    ''' </summary>
    Public Shared Function GetTrustsByWill(ByVal Database As SydaRa.DB.MSAccess) As DataTable
        Dim SQL As String
        SQL = "select * from Trust order by WhenWillWishes desc"
        Return Database.GetDT(SQL, False)

    End Function

    ''' <summary>
    ''' Returns the non-deleted trusts, most recently edited first, and adds computed columns to
    ''' each row. Those columns are item and gift totals summed across both clients, plus the first
    ''' alert from AlertDB.GetTrustAlerts as the next task. Each trust costs three further queries.
    ''' </summary>
    Public Shared Function GetRecentTrusts(ByVal Database As SydaRa.DB.MSAccess) As DataTable
        Dim SQL As String
        Dim DT, DTAlerts As DataTable
        Dim DR As DataRow
        Dim Total1, Total2 As Double
        Dim ItemTotal1, ItemTotal2 As Double
        Dim TrustID As Integer
        Dim TaskDesc As String
        Dim Notes As String

        SQL = "select Trust.* from Trust"
        SQL += " where Deleted=False order by WhenLastEdited desc"

        'Get the list of all trusts that are not deleted, most recently edited first
        DT = Database.GetDT(SQL, False)

        ' These columns exist only in the returned DataTable, not in the Trust table. Rows without
        ' alerts keep DBNull in the three task columns.
        DT.Columns.Add("TotalItemValue", GetType(Double))
        DT.Columns.Add("TotalGiftValue", GetType(Double))
        DT.Columns.Add("NextTask", GetType(DateTime))
        DT.Columns.Add("TaskDesc", GetType(String))
        DT.Columns.Add("CalendarID", GetType(Integer))

        For Each DR In DT.Rows
            TrustID = ToInteger(DR("TrustID"))

            ' The total variables are reused across loop iterations. The Load methods only assign
            ' them when their reader returns a row, and no cut-off date or excluded ID is used
            ' here.
            LoadTotalItemValue(Database, TrustID, ItemTotal1, ItemTotal2, Date.MinValue, 0)
            LoadTotalGiftValue(Database, TrustID, Total1, Total2, Date.MinValue, 0)

            DR("TotalItemValue") = ItemTotal1 + ItemTotal2
            DR("TotalGiftValue") = Total1 + Total2


            DTAlerts = AlertDB.GetTrustAlerts(Database, TrustID, False)
            ' Row 0 of whatever GetTrustAlerts returns is taken as the next task. Its Notes are
            ' shown when non-empty; otherwise its AlertName is used. For example, Notes "" with
            ' AlertName "Review" gives TaskDesc "Review".
            If DTAlerts.Rows.Count > 0 Then
                DR("NextTask") = ToDate(DTAlerts.Rows(0).Item("WhenOccurs"))
                DR("CalendarID") = ToInteger(DTAlerts.Rows(0).Item("CalendarID"))
                TaskDesc = ToText(DTAlerts.Rows(0).Item("AlertName"))
                Notes = ToText(DTAlerts.Rows(0).Item("Notes"))
                If Notes <> "" Then
                    DR("TaskDesc") = Notes
                Else
                    DR("TaskDesc") = TaskDesc
                End If
            End If
        Next

        Return DT

    End Function

    ''' <summary>
    ''' Returns at most one row: the non-deleted Calendar entry with the earliest WhenOccurs,
    ''' whether past or future. The table is empty when no such entry exists.
    ''' </summary>
    Public Shared Function GetNextNotification(ByVal Database As SydaRa.DB.MSAccess) As DataTable
        Dim SQL As String
        SQL = "select top 1 * from Calendar "
        SQL += "where Deleted=False "
        SQL += "order by WhenOccurs asc "
        Return Database.GetDT(SQL, False)

    End Function

    ''' <summary>
    ''' Only TrustID's row is changed. To link two trusts both ways, call this once for each side.
    ''' </summary>
    Public Shared Sub UpdatePartnerTrust(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, ByVal PartnerTrustID As Integer)
        Dim DU As New SydaRa.DB.DBUpdater("Trust", "TrustID", "#", False)
        DU.AddField("PartnerTrustID", PartnerTrustID, True)
        DU.WhereClause = "TrustID=" + CStr(TrustID)
        Database.RunSQL(DU)
    End Sub

#End Region

#Region " SAVE/DELETE TRUST "

    ''' <summary>
    ''' Inserts a trust when TrustID is 0, otherwise updates that row. It returns the trust's ID and
    ''' then stamps every person linked to it as edited. Every column is written on each call, so
    ''' callers must pass all current values, not just changed ones.
    ''' </summary>
    Public Shared Function SaveTrust(ByVal Database As SydaRa.DB.MSAccess, _
                              ByVal TrustID As Integer, _
                    ByVal CreatedByPersonID As Integer, _
                    ByVal Name As String, _
                ByVal Description As String, _
                ByVal IsGSTRegistered As Boolean, _
                    ByVal IRDNumber As String, _
                    ByVal AccountantName As String, _
                    ByVal AccountantAddress As String, _
                    ByVal Precis As String, _
                    ByVal BankAccount As String, _
                    ByVal BankBranch As String, _
                    ByVal WhenAccountBalance As Date, _
                    ByVal ClientID1 As Integer, _
                    ByVal ClientID2 As Integer, _
                    ByVal Deleted As Boolean, _
                    ByVal Beneficiaries As String, _
                    ByVal Settlors As String, _
                    ByVal WhenLastWillClient1 As Date, _
                    ByVal WillPowerOfAttorneyClient1 As Date, _
                    ByVal WhenLastWillClient2 As Date, _
                    ByVal WillPowerOfAttorneyClient2 As Date, _
                    ByVal WhenWillWishes As Date, _
                    ByVal WhenCreated As Date) As Integer
        Dim DU As New SydaRa.DB.DBUpdater("Trust", "TrustID", "#", False)
        Dim EncName As String
        ' The name is stored encrypted. ParseTrustName reverses this on read, so any other code
        ' that reads Trust.Name directly sees the encrypted text.
        EncName = Crypt.Encrypt(Name)

        DU.AddField("Name", EncName)
        DU.AddField("Description", Description)
        DU.AddField("CreatedByPersonID", CreatedByPersonID, True)
        DU.AddField("IsGSTRegistered", IsGSTRegistered)

        DU.AddField("AccountantName", AccountantName)
        DU.AddField("AccountantAddress", AccountantAddress)

        DU.AddField("IRDNumber", IRDNumber)
        DU.AddField("WhenLastEdited", Date.Now, "yyyy MM d HH:mm:ss")
        DU.AddField("Precis", Precis)
        DU.AddField("BankAccount", BankAccount)
        DU.AddField("BankBranch", BankBranch)
        DU.AddField("WhenAccountBalance", WhenAccountBalance, "yyyy MM d HH:mm:ss")
        DU.AddField("ClientID1", ClientID1, True)
        DU.AddField("ClientID2", ClientID2, True)
        DU.AddField("Deleted", Deleted)
        DU.AddField("Beneficiaries", Beneficiaries)
        DU.AddField("Settlors", Settlors)

        DU.AddField("WhenLastWillClient1", WhenLastWillClient1, "yyyy MM d HH:mm:ss")
        DU.AddField("WhenWillPowerOfAttorneyClient1", WillPowerOfAttorneyClient1, "yyyy MM d HH:mm:ss")
        DU.AddField("WhenLastWillClient2", WhenLastWillClient2, "yyyy MM d HH:mm:ss")

        DU.AddField("WhenWillPowerOfAttorneyClient2", WillPowerOfAttorneyClient2, "yyyy MM d HH:mm:ss")
        DU.AddField("WhenWillWishes", WhenWillWishes, "yyyy MM d HH:mm:ss")

        DU.AddField("WhenCreated", WhenCreated, "yyyy MM d HH:mm:ss")

        Dim Result As Integer
        If TrustID = 0 Then
            ' For a new trust, the value RunSQL returns is taken as the new TrustID, and the
            ' person update below depends on it.
            Result = Database.RunSQL(DU)
        Else
            DU.WhereClause = "TrustID=" + CStr(TrustID)
            Database.RunSQL(DU)
            Result = TrustID
        End If

        Dim SQL As String
        ' Unlike the other WhenLastEdited stamps, this literal has only the date part, so the
        ' stored time for these persons is midnight.
        SQL = "update Person set WhenLastEdited=#" + Date.Now.ToString("d MMM yyyy") + "# "
        ' The subquery reaches persons through PersonTrust links only. ClientID1 and ClientID2 are
        ' not stamped unless they are also linked there.
        SQL += "where Person.PersonID in (select PersonID from PersonTrust where TrustID=" + CStr(Result) + ")"
        Database.RunSQL(SQL)
        Return Result
    End Function

    ''' <summary>
    ''' Soft delete: Delete=True hides the trust and False restores it. Delete.ToString gives "True"
    ''' or "False", which the SQL uses as boolean literals. The same flag is copied to every
    ''' Document row of the trust, so restoring also restores all of that trust's documents.
    ''' </summary>
    Public Shared Sub DeleteTrust(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, ByVal Delete As Boolean)
        Dim SQL As String
        SQL = "update Trust set Deleted=" + Delete.ToString + " where TrustID=" + CStr(TrustID)
        Database.RunSQL(SQL)

        SQL = "update Document set Deleted=" + Delete.ToString + " where TrustID=" + CStr(TrustID)
        Database.RunSQL(SQL)
    End Sub

#End Region

#Region " UPDATE ITEMS "

    ''' <summary>
    ''' Hands back a filled DataTable and an adapter wired with insert, update and delete commands,
    ''' so the caller can later send grid edits back with DA.Update(DT). The values are selected
    ''' through Str(), so they arrive as text columns and are converted to Decimal by the
    ''' parameters.
    ''' </summary>
    Public Shared Sub LoadTrustItems(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, ByRef DT As DataTable, ByRef DA As OleDb.OleDbDataAdapter)

        Dim SQL As String

        SQL = "select WhenCreated, TrustID, ItemDescription, Str(ItemValueForPerson1) as ItemValueForPerson1, Str(ItemValueForPerson2) as ItemValueForPerson2, TrustItemID from TrustItem where TrustID=" + CStr(TrustID) + " "
        SQL += "order by WhenCreated"
        DA = New OleDb.OleDbDataAdapter(New OleDb.OleDbCommand(SQL, Database.DBConn))

        ' OleDb parameters are positional, so the order of the Parameters.Add calls must match the
        ' order of the ? marks. Here that order is description, value 1, value 2, date, ID.
        DA.UpdateCommand = _
        New OleDb.OleDbCommand("update TrustItem set ItemDescription=?, ItemValueForPerson1=?, ItemValueForPerson2=?, WhenCreated=? where TrustItemID=?", Database.DBConn)

        DA.UpdateCommand.Parameters.Add("@ItemDescription", OleDb.OleDbType.VarChar, 255, "ItemDescription")
        DA.UpdateCommand.Parameters.Add("@ItemValueForPerson1", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson1")
        DA.UpdateCommand.Parameters.Add("@ItemValueForPerson2", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson2")
        DA.UpdateCommand.Parameters.Add("@WhenCreated", OleDb.OleDbType.Date, 8, "WhenCreated")
        DA.UpdateCommand.Parameters.Add("@TrustItemID", OleDb.OleDbType.Integer, 4, "TrustItemID")

        ' The insert order (TrustID, description, date, value 1, value 2) differs from the
        ' update's, and its Parameters.Add calls follow it. Rows added in the grid need TrustID
        ' filled in before Update.
        DA.InsertCommand = _
        New OleDb.OleDbCommand("insert into TrustItem (TrustID,ItemDescription, WhenCreated,ItemValueForPerson1,ItemValueForPerson2) values (?,?,?,?,?)", Database.DBConn)

        DA.InsertCommand.Parameters.Add("@TrustID", OleDb.OleDbType.Integer, 4, "TrustID")
        DA.InsertCommand.Parameters.Add("@Description", OleDb.OleDbType.VarChar, 255, "ItemDescription")
        DA.InsertCommand.Parameters.Add("@WhenCreated", OleDb.OleDbType.Date, 8, "WhenCreated")
        DA.InsertCommand.Parameters.Add("@ItemValueForPerson1", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson1")
        DA.InsertCommand.Parameters.Add("@ItemValueForPerson2", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson2")


        DA.DeleteCommand = _
        New OleDb.OleDbCommand("delete from TrustItem where TrustItemID=?", Database.DBConn)
        DA.DeleteCommand.Parameters.Add("@TrustItemID", OleDb.OleDbType.Integer, 4, "TrustItemID")

        DT = New DataTable
        ' The table keeps the select's column names, which the parameter source columns refer to.
        ' Renaming a column in the select breaks the matching parameter.
        DA.Fill(DT)
    End Sub

    ''' <summary>
    ''' Assigns half the value of all gifts and item values for this trust
    ''' taking half of what is currently assigned to Client 1 and assigning
    ''' it to Client 2
    ''' </summary>
    Public Shared Sub SplitGiftAndItemValues(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer)
        Dim SQL As String

        ' Person2 is assigned before Person1 is halved, so the result is the same whether the
        ' engine reads old or already-updated values. For example, 1000/300 becomes 500/500. Any
        ' prior Person2 amount is replaced, not added.
        SQL = "update TrustGift set ItemValueForPerson2=(ItemValueForPerson1 / 2), "
        SQL += "ItemValueForPerson1=(ItemValueForPerson1 / 2) where TrustID=" + CStr(TrustID)
        Database.RunSQL(SQL)

        'Repeat the above, replacing "TrustGift" with "TrustItem"
        SQL = SQL.Replace("TrustGift", "TrustItem")
        Database.RunSQL(SQL)
    End Sub

    ''' <summary>
    ''' Whereby all gifts and items were previously split, assigns
    ''' all of the totals to client 1 and sets client 2 totals to zero
    ''' </summary>
    Public Shared Sub AssignClient2ItemAndGiftValuesToClient1(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer)
        Dim SQL As String

        ' Person1 absorbs Person2 before Person2 is zeroed, so 500/500 becomes 1000/0 and the
        ' total per row is unchanged.
        SQL = "update TrustGift set ItemValueForPerson1=(ItemValueForPerson1 + ItemValueForPerson2), "
        SQL += "ItemValueForPerson2=0 where TrustID=" + CStr(TrustID)
        Database.RunSQL(SQL)

        'Repeat the above, replacing "TrustGift" with "TrustItem"
        SQL = SQL.Replace("TrustGift", "TrustItem")
        Database.RunSQL(SQL)
    End Sub

    ''' <summary>
    ''' Zeroes only the Person2 share in both tables and leaves Person1 alone, so row totals drop.
    ''' For example, 500/500 becomes 500/0.
    ''' </summary>
    Public Shared Sub ClearClient2ItemsAndGifts(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer)
        Dim SQL As String

        SQL = "update TrustGift set "
        SQL += "ItemValueForPerson2=0 where TrustID=" + CStr(TrustID)
        Database.RunSQL(SQL)

        'Repeat the above, replacing "TrustGift" with "TrustItem"
        SQL = SQL.Replace("TrustGift", "TrustItem")
        Database.RunSQL(SQL)
    End Sub


#End Region

#Region " GET VALUES "

    ''' <summary>
    ''' Calculates the amount this person has gifted for this year
    ''' </summary>
    ''' <param name="WhenYearEnd">When the current year ends. Gifts made after that day are not included in the calculations</param>
    Public Shared Function GetTotalGiftsMadeByPersonThisYear(ByVal Database As SydaRa.DB.MSAccess, _
                                                             ByVal PersonID As Integer, _
                                                             ByVal WhenYearEnd As Date) As Double
        Dim Result As Double = 0.0
        Dim SQL As String = ""
        Dim WhenYearStart As Date

        'Get the start of this year (the day after the end of the previous year)
        WhenYearStart = WhenYearEnd.Date.AddYears(-1).AddDays(1)

        'Get the last second of the final day of this year
        WhenYearEnd = WhenYearEnd.Date.AddDays(1).AddSeconds(-1)

        ' The window runs from WhenYearEnd less one year plus one day through the last second
        ' of WhenYearEnd. Both bounds are inclusive. Person1 shares
        ' are summed where the person is ClientID1 and Person2 shares where they are
        ' ClientID2, across all non-deleted trusts.
        SQL = "select sum(ItemValueForPerson1) from TrustGift inner join Trust on TrustGift.TrustID=Trust.TrustID "
        SQL += "where Trust.ClientID1=" + CStr(PersonID) + " and Trust.Deleted=False "
        SQL += "and TrustGift.WhenCreated <=#" + WhenYearEnd.ToString("d MMM yyyy H:mm:ss") + "# "
        SQL += "and TrustGift.WhenCreated >=#" + WhenYearStart.ToString("d MMM yyyy H:mm:ss") + "#"
        ' The two sums are added together. If the person is ClientID1 on one trust and ClientID2
        ' on another, both shares count toward the yearly total.
        Result += ToDouble(Database.GetScalar(SQL))

        SQL = "select sum(ItemValueForPerson2) from TrustGift inner join Trust on TrustGift.TrustID=Trust.TrustID "
        SQL += "where Trust.ClientID2=" + CStr(PersonID) + " and Trust.Deleted=False "
        SQL += "and TrustGift.WhenCreated <=#" + WhenYearEnd.ToString("d MMM yyyy H:mm:ss") + "# "
        SQL += "and TrustGift.WhenCreated >=#" + WhenYearStart.ToString("d MMM yyyy H:mm:ss") + "#"
        Result += ToDouble(Database.GetScalar(SQL))

        Return Result

    End Function


    ''' <summary>
    ''' Sums each client's gift values for one trust into the ByRef totals. CreatedBefore =
    ''' Date.MinValue means no date cut-off, and ExcludeItemID &lt;= 0 excludes nothing. When no row
    ''' is read the totals are left as the caller passed them, so callers should initialise them.
    ''' </summary>
    Public Shared Sub LoadTotalGiftValue(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, ByRef Person1Total As Double, ByRef Person2Total As Double, _
    ByVal CreatedBefore As Date, _
    ByVal ExcludeItemID As Integer)

        Dim DR As OleDb.OleDbDataReader = Nothing
        Dim SQL As String
        Dim AndClause As New SydaRa.Text.StringBuilder(" and ", 100, True)

        SQL = "SELECT  Sum(TrustGift.ItemValueForPerson1) as TotalPerson1, Sum(TrustGift.ItemValueForPerson2) AS TotalPerson2 FROM TrustGift"

        AndClause.Append("TrustID = " + CStr(TrustID))
        ' The bound is CreatedBefore plus one second, inclusive. A gift stamped at the same second
        ' as CreatedBefore, or one second later, is still counted. LoadFirstOrLastGifting relies
        ' on this to include the gift it is examining.
        If CreatedBefore <> Date.MinValue Then AndClause.Append("WhenCreated <=#" + (CreatedBefore.AddSeconds(1).ToString("d MMM yyyy H:mm:ss")) + "#")
        ' Used to total the other gifts while one gift is being edited, so that gift's old value
        ' isn't counted.
        If ExcludeItemID > 0 Then AndClause.Append("TrustGiftID <> " + CStr(ExcludeItemID))
        If AndClause.Length > 0 Then SQL += " where " + AndClause.ToString

        Try
            DR = Database.GetDR(SQL)
            If DR.Read Then
                Person1Total = ToDouble(DR("TotalPerson1"))
                Person2Total = ToDouble(DR("TotalPerson2"))
            End If
        Finally
            ' The reader is closed even when GetDR or Read throws, so the connection isn't left
            ' with an open reader.
            If Not DR Is Nothing Then DR.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as LoadTotalGiftValue, applied to TrustItem. The cut-off is CreatedBefore plus
    ''' one second inclusive, and ExcludeItemID applies to TrustItemID.
    ''' </summary>
    Public Shared Sub LoadTotalItemValue(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, ByRef Person1Total As Double, ByRef Person2Total As Double, _
    ByVal CreatedBefore As Date, _
    ByVal ExcludeItemID As Integer)
        Dim DR As OleDb.OleDbDataReader = Nothing
        Dim SQL As String
        Dim AndClause As New SydaRa.Text.StringBuilder(" and ", 100, True)

        SQL = "select Sum(TrustItem.ItemValueForPerson1) as TotalPerson1, Sum(TrustItem.ItemValueForPerson2) as TotalPerson2 from TrustItem"

        AndClause.Append("TrustID = " + CStr(TrustID))
        If CreatedBefore <> Date.MinValue Then AndClause.Append("WhenCreated <=#" + (CreatedBefore.AddSeconds(1).ToString("d MMM yyyy H:mm:ss") + "#"))
        If ExcludeItemID > 0 Then AndClause.Append("TrustItemID <> " + CStr(ExcludeItemID))
        If AndClause.Length > 0 Then SQL += " where " + AndClause.ToString

        Try
            DR = Database.GetDR(SQL)
            If DR.Read Then
                Person1Total = ToDouble(DR("TotalPerson1"))
                Person2Total = ToDouble(DR("TotalPerson2"))
            End If
        Finally
            If Not DR Is Nothing Then DR.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Counts the trust's item rows. CInt converts the scalar, so an out-of-range count would
    ''' throw.
    ''' </summary>
    Public Shared Function GetTotalItems(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer) As Integer
        Dim SQL As String

        SQL = "select count(TrustItemID) from TrustItem where TrustID=" + CStr(TrustID)
        Return CInt(Database.GetScalar(SQL))

    End Function

    ''' <summary>
    ''' Get the persons associated with this trust who are not deleted
    ''' </summary>
    Public Shared Function GetSettlors(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer) As DataTable
        ' Despite the method name, this returns every non-deleted person linked through
        ' PersonTrust, whatever the Relationship. A person linked under two relationships appears
        ' once per link.
        Dim SQL As String
        SQL = "select Person.* from Person inner join PersonTrust on Person.PersonID=PersonTrust.PersonID where PersonTrust.TrustID=" + CStr(TrustID)
        SQL += " and Person.Deleted=False"
        Return Database.GetDT(SQL, False)
    End Function

    ''' <summary>
    ''' Works out the proposed next gift for each client and returns the debts and flags through
    ''' ByRef outputs. Each gift is bounded by the client's debt, by the default gift amount, and by
    ''' what the client may still give this year. The trust must exist (deleted or not), otherwise
    ''' Rows(0) throws.
    ''' </summary>
    Public Shared Sub LoadValuesForNextGifting(ByVal Database As SydaRa.DB.MSAccess, _
            ByVal TrustID As Integer, _
            ByVal GiftingDate As Date, _
            ByRef CurrentDebt1 As Double, _
            ByRef GiftValue1 As Double, _
            ByRef CurrentDebt2 As Double, _
            ByRef GiftValue2 As Double, _
            ByRef IsFirstGifting As Boolean, _
            ByRef IsLastGifting As Boolean)

        Dim GiftLimit1, GiftLimit2 As Double
        Dim Client1Given, Client2Given As Double
        Dim TotalGiftValue1, TotalGiftValue2, TotalItemValue1, TotalItemValue2 As Double
        Dim TotalDebt As Double
        Dim GiftAmount As Integer
        Dim Client1ID, Client2ID As Integer
        Dim DR As DataRow

        GiftLimit1 = 0.0
        GiftLimit2 = 0.0
        Client1Given = 0.0
        Client2Given = 0.0
        TotalGiftValue1 = 0.0
        TotalGiftValue2 = 0.0
        TotalItemValue1 = 0.0
        TotalItemValue2 = 0.0
        TotalDebt = 0.0

        'CALCULATE THE TOTAL AMOUNT TO BE GIVEN OUT PER PERSON

        LoadTotalItemValue(Database, TrustID, TotalItemValue1, TotalItemValue2, Date.MinValue, 0)
        LoadTotalGiftValue(Database, TrustID, TotalGiftValue1, TotalGiftValue2, Date.MinValue, 0)

        'CurrentDebt is how much of the items value has not yet been paid for
        CurrentDebt1 = TotalItemValue1 - TotalGiftValue1
        CurrentDebt2 = TotalItemValue2 - TotalGiftValue2
        TotalDebt = CurrentDebt1 + CurrentDebt2

        'Get the default gift amount from settings
        GiftAmount = ToInteger(Settings.GetSetting(SettingType.DefaultGiftAmount, ""))

        'Get the two clients
        DR = GetTrust(Database, TrustID, True).Rows(0)
        Client1ID = ToInteger(DR("ClientID1"))
        Client2ID = ToInteger(DR("ClientID2"))

        ' A client ID of 0 skips the lookup, so that client's limit stays 0 and their gift ends up
        ' 0 after the Min below.
        If Client1ID > 0 Then
            Client1Given = GetTotalGiftsMadeByPersonThisYear(Database, Client1ID, GiftingDate)
            GiftLimit1 = GiftAmount - Client1Given
        End If

        If Client2ID > 0 Then
            Client2Given = GetTotalGiftsMadeByPersonThisYear(Database, Client2ID, GiftingDate)
            GiftLimit2 = GiftAmount - Client2Given
        End If


        ' With a second client, each gift is bounded by that client's own debt. Example:
        ' GiftAmount 27000, debts 40000 and 10000, client 1 has given 5000 this year. Gift 1 =
        ' min(27000, 40000) = 27000, then min(22000, 27000) = 22000. Gift 2 = min(27000, 10000) =
        ' 10000. IsLastGifting is 50000 - 32000 > 0, so it is False.
        If Client2ID > 0 Then

            'THE COUPLE HAS DIFFERENT WILLS

            'Costs are calculated per trust, so figure out how much each spouse has been given
            'and spouses should be treated as equals
            GiftValue1 = Math.Min(GiftAmount, CurrentDebt1)
            GiftValue2 = Math.Min(GiftAmount, CurrentDebt2)

        Else

            'THE COUPLE HAS ALL USED THE SAME WILL
            '  Gift values are not calculated per trust, but for the couple as a whole

            '*** PROBLEM: Total gift value is per trust and in a single will estate
            ' where TWO trusts are given, gift amounts are a combination of both trusts' values
            'THE LESSON HERE IS TO USE ONE TEMPLATE PER COUPLE!!! DO NOT SPLIT UP THE DOCUMENT!!!

            'IF the default value is greater than the total debt then the default MUST BE reduced to be equal to the total debt.  
            '   Our aim is to assign them all the total debt in the first instance.  If the gift amounts are greater than the debt value, the client
            '   will have to change them anyway.  If their debts are forgiven then they can be gifted the full $27,000 (or whatever) because they are not on the
            '   estate.

            If GiftAmount > TotalDebt Then GiftAmount = CInt(TotalDebt)
            GiftValue1 = GiftAmount
            GiftValue2 = 0

        End If

        ' The yearly limit is applied after the branch, so even the single-client amount can be
        ' cut. A limit already used up goes negative here.
        GiftValue1 = Math.Min(GiftLimit1, GiftValue1)
        GiftValue2 = Math.Min(GiftLimit2, GiftValue2)

        ' Brings negative limits or negative debts back to 0, so no gift is ever proposed as
        ' negative.
        GiftValue1 = Math.Max(GiftValue1, 0)
        GiftValue2 = Math.Max(GiftValue2, 0)

        IsLastGifting = (CurrentDebt1 + CurrentDebt2) - (GiftValue1 + GiftValue2) <= 0
        ' True only when the trust has no recorded gift value yet, counting both clients.
        IsFirstGifting = (TotalGiftValue1 + TotalGiftValue2 <= 0)
    End Sub

    ''' <summary>
    ''' Classifies an existing gift per client using totals up to that gift's WhenCreated (plus one
    ''' second). Those totals include the gift itself and any earlier ones, but not items or gifts
    ''' added later. GetGift throws if GiftID doesn't exist. TrustID is used as given and is not
    ''' checked against the gift's own TrustID.
    ''' </summary>
    Public Shared Sub LoadFirstOrLastGifting(ByVal Database As SydaRa.DB.MSAccess, _
    ByVal TrustID As Integer, _
    ByVal GiftID As Integer, _
    ByRef IsFirstGiftingForClient1 As Boolean, _
    ByRef IsLastGiftingForClient1 As Boolean, _
    ByRef IsFirstGiftingForClient2 As Boolean, _
    ByRef IsLastGiftingForClient2 As Boolean)

        Dim PreviousTotalGiftValue1 As Double
        Dim PreviousTotalGiftValue2 As Double
        Dim PreviousTotalItemValue1 As Double
        Dim PreviousTotalItemValue2 As Double
        Dim GiftValue1 As Double
        Dim GiftValue2 As Double
        Dim WhenCreated As Date
        Dim DR As DataRow

        DR = GetGift(Database, GiftID)
        WhenCreated = ToDate(DR("WhenCreated"))
        GiftValue1 = ToDouble(DR("ItemValueForPerson1"))
        GiftValue2 = ToDouble(DR("ItemValueForPerson2"))

        'Get the current outstanding debt
        LoadTotalItemValue(Database, TrustID, PreviousTotalItemValue1, PreviousTotalItemValue2, WhenCreated, 0)
        LoadTotalGiftValue(Database, TrustID, PreviousTotalGiftValue1, PreviousTotalGiftValue2, WhenCreated, 0)

        ' Last means the client's items up to that moment are fully covered by gifts up to and
        ' including this one. For example, items 20000 and gifts 20000 give 0, which is True.
        IsLastGiftingForClient1 = ((PreviousTotalItemValue1 - PreviousTotalGiftValue1) <= 0)
        IsLastGiftingForClient2 = ((PreviousTotalItemValue2 - PreviousTotalGiftValue2) <= 0)
        ' First means the cumulative total equals this gift's own share, so no earlier gift gave
        ' this client anything. A zero share is never first. For example, earlier gifts 0 and this
        ' gift 10000 give a total of 10000, which is True.
        IsFirstGiftingForClient1 = (PreviousTotalGiftValue1 = GiftValue1) And GiftValue1 > 0
        IsFirstGiftingForClient2 = (PreviousTotalGiftValue2 = GiftValue2) And GiftValue2 > 0

    End Sub
#End Region

#Region " GIFTS "

    ''' <summary>
    ''' Inserts one gift, stamps the trust as edited, and returns an ID for the new row.
    ''' </summary>
    Public Shared Function AddGift(ByVal Database As SydaRa.DB.MSAccess, _
    ByVal TrustID As Integer, _
    ByVal Description As String, _
    ByVal WhenCreated As Date, _
    ByVal ItemValueForPerson1 As Double, _
    ByVal ItemValueForPerson2 As Double) As Integer

        Dim DU As SydaRa.DB.DBUpdater
        DU = New SydaRa.DB.DBUpdater("TrustGift", "TrustGiftID", "#", False)
        DU.AddField("TrustID", TrustID, True)
        DU.AddField("ItemDescription", Description)
        DU.AddField("WhenCreated", WhenCreated, "yyyy MM d HH:mm:ss")
        DU.AddField("ItemValueForPerson1", ItemValueForPerson1, False)
        DU.AddField("ItemValueForPerson2", ItemValueForPerson2, False)
        ' DU.InsertSQL is passed rather than DU itself, so this always runs as an insert.
        Database.RunSQL(DU.InsertSQL)

        'Update the trust last edited date
        DU = New SydaRa.DB.DBUpdater("Trust", "", "#", False)
        DU.AddField("WhenLastEdited", Date.Now, "yyyy MM d HH:mm:ss")
        DU.WhereClause = "TrustID=" + CStr(TrustID)
        Database.RunSQL(DU)


        ' The new ID is read as the largest TrustGiftID in the whole table, taken to be the row
        ' just inserted.
        Return ToInteger(Database.GetScalar("select max(TrustGiftID) from TrustGift"))

    End Function

    Public Shared Function GetGift(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustGiftID As Integer) As DataRow
        Dim SQL As String


        Dim DT As DataTable
        SQL = "select * from TrustGift where TrustGiftID=" + CStr(TrustGiftID)
        DT = Database.GetDT(SQL, False)
        ' A missing gift raises an exception rather than returning Nothing, so callers such as
        ' LoadFirstOrLastGifting need not check for null.
        If DT.Rows.Count = 0 Then Throw New Exception("The specified gifting (" + CStr(TrustGiftID) + ") could not be found")
        Return DT.Rows.Item(0)
    End Function

    ''' <summary>
    ''' Mirror of LoadTrustItems for TrustGift. It returns a filled table plus an adapter whose
    ''' positional insert, update and delete commands write edits back keyed on TrustGiftID, with
    ''' the values selected as text through Str().
    ''' </summary>
    Public Shared Sub LoadTrustGifts(ByVal Database As SydaRa.DB.MSAccess, ByVal TrustID As Integer, ByRef DT As DataTable, ByRef DA As OleDb.OleDbDataAdapter)

        Dim SQL As String

        SQL = "select WhenCreated, TrustID, ItemDescription, Str(ItemValueForPerson1) as ItemValueForPerson1, Str(ItemValueForPerson2) as ItemValueForPerson2, TrustGiftID from TrustGift where TrustID=" + CStr(TrustID) + " "
        SQL += "order by WhenCreated"
        DA = New OleDb.OleDbDataAdapter(New OleDb.OleDbCommand(SQL, Database.DBConn))

        DA.UpdateCommand = _
        New OleDb.OleDbCommand("update TrustGift set ItemDescription=?, ItemValueForPerson1=?, ItemValueForPerson2=?, WhenCreated=? where TrustGiftID=?", Database.DBConn)

        DA.UpdateCommand.Parameters.Add("@ItemDescription", OleDb.OleDbType.VarChar, 255, "ItemDescription")
        DA.UpdateCommand.Parameters.Add("@ItemValueForPerson1", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson1")
        DA.UpdateCommand.Parameters.Add("@ItemValueForPerson2", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson2")
        DA.UpdateCommand.Parameters.Add("@WhenCreated", OleDb.OleDbType.Date, 8, "WhenCreated")
        DA.UpdateCommand.Parameters.Add("@TrustGiftID", OleDb.OleDbType.Integer, 4, "TrustGiftID")

        DA.InsertCommand = _
        New OleDb.OleDbCommand("insert into TrustGift (TrustID,ItemDescription, WhenCreated,ItemValueForPerson1,ItemValueForPerson2) values (?,?,?,?,?)", Database.DBConn)

        DA.InsertCommand.Parameters.Add("@TrustID", OleDb.OleDbType.Integer, 4, "TrustID")
        DA.InsertCommand.Parameters.Add("@Description", OleDb.OleDbType.VarChar, 255, "ItemDescription")
        DA.InsertCommand.Parameters.Add("@WhenCreated", OleDb.OleDbType.Date, 8, "WhenCreated")
        DA.InsertCommand.Parameters.Add("@ItemValueForPerson1", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson1")
        DA.InsertCommand.Parameters.Add("@ItemValueForPerson2", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson2")


        DA.DeleteCommand = _
        New OleDb.OleDbCommand("delete from TrustGift where TrustGiftID=?", Database.DBConn)
        DA.DeleteCommand.Parameters.Add("@TrustGiftID", OleDb.OleDbType.Integer, 4, "TrustGiftID")

        DT = New DataTable
        DA.Fill(DT)
    End Sub

#End Region

End Class
