' Formats person names and addresses from Person rows, and reads and writes the Person table of an
' Access database through the MSAccess wrapper. The DataRow overloads pull FirstName, MiddleName
' and LastName through ToText and pass them to string overloads. Those overloads join only the
' non-empty parts with single spaces, so a missing part never leaves a double or trailing space.
' The query methods build SQL text and return DataTables from GetDT, and most add a "First Last"
' DisplayName column. Links to trusts come from Trust.ClientID1/ClientID2 and from PersonTrust
' rows whose Relationship holds a PersonTypes name.
Imports SydaRa.Conversion
Imports SydaRa.DB
Imports SydaRa.Text

Public Class PersonDB

    ''' <summary>
    ''' Returns "" for a null row; otherwise gives "First Last", dropping either part when it is
    ''' empty.
    ''' </summary>
    Public Shared Function ParsePersonName(ByVal DR As DataRow) As String
        If DR Is Nothing Then
            Return ""
        End If
        Dim FirstName As String = ToText(DR("FirstName"))
        Dim LastName As String = ToText(DR("LastName"))
        Return ParsePersonName(FirstName, LastName)
    End Function

    ''' <summary>
    ''' Same as ParsePersonName but in the order "Last First", e.g. "Smith Ann".
    ''' </summary>
    Public Shared Function ParsePersonNameReversed(ByVal DR As DataRow) As String
        If DR Is Nothing Then
            Return ""
        End If
        Dim FirstName As String = ToText(DR("FirstName"))
        Dim LastName As String = ToText(DR("LastName"))
        Return ParsePersonNameReversed(FirstName, LastName)
    End Function

    Public Shared Function ParseAddress(ByVal DR As DataRow) As String
        If DR Is Nothing Then
            Return ""
        End If

        ' Empty Street, Town, City and Country values are skipped, and the rest are appended in
        ' that order. The builder is created with CR LF as its first argument, and no separator is
        ' appended between the parts here.
        Dim SB As New StringBuilder(Chr(13) & Chr(10), 100, True)
        If ToText(DR("Street")) <> "" Then
            SB.Append(ToText(DR("Street")))
        End If
        If ToText(DR("Town")) <> "" Then
            SB.Append(ToText(DR("Town")))
        End If
        If ToText(DR("City")) <> "" Then
            SB.Append(ToText(DR("City")))
        End If
        If ToText(DR("Country")) <> "" Then
            SB.Append(ToText(DR("Country")))
        End If
        Return SB.ToString
    End Function

    ''' <summary>
    ''' Builds initials from the first and middle names, then optionally adds the last name. For
    ''' Ann, Marie, Smith the result grows as "A", then "A. M", then "A. M.", then "A. M. Smith".
    ''' With IncludeLastName False it stops at "A. M.".
    ''' </summary>
    Public Shared Function ParsePersonInitials(ByVal DR As DataRow, Optional ByVal IncludeLastName As Boolean = True) As String
        If DR Is Nothing Then
            Return ""
        End If
        Dim FirstName As String = ToText(DR("FirstName"))
        Dim LastName As String = ToText(DR("LastName"))
        Dim MiddleName As String = ToText(DR("MiddleName"))
        Dim InitialsStr As String = ""

        ' With no first or middle name there are no initials, so the last name comes back alone
        ' even when IncludeLastName is False. If all three names are empty the result is "".
        If MiddleName = "" And FirstName = "" Then
            Return LastName
        End If

        If FirstName <> "" Then InitialsStr &= FirstName.Substring(0, 1)
        If MiddleName <> "" Then
            If InitialsStr <> "" Then InitialsStr &= ". "
            InitialsStr &= MiddleName.Substring(0, 1)
        End If
        If InitialsStr <> "" Then InitialsStr &= "."
        If IncludeLastName Then
            If LastName <> "" Then
                If InitialsStr <> "" Then InitialsStr &= " "
                InitialsStr &= LastName
            End If
        End If
        Return InitialsStr
    End Function

    ''' <summary>
    ''' Starts from FirstName and adds a space only when both parts are non-empty, so ("", "Smith")
    ''' gives "Smith" and ("Ann", "") gives "Ann".
    ''' </summary>
    Public Shared Function ParsePersonName(ByVal FirstName As String, ByVal LastName As String) As String
        Dim sFullName As String = FirstName
        If LastName <> "" Then
            If sFullName <> "" Then sFullName &= " "
            sFullName &= LastName
        End If
        Return sFullName
    End Function

    Public Shared Function ParsePersonNameReversed(ByVal FirstName As String, ByVal LastName As String) As String
        Dim sFullName As String = LastName
        If FirstName <> "" Then
            If sFullName <> "" Then sFullName &= " "
            sFullName &= FirstName
        End If
        Return sFullName
    End Function

    Public Shared Function ParsePersonFullName(ByVal DR As DataRow) As String
        If DR Is Nothing Then
            Return ""
        End If
        Dim FirstName As String = ToText(DR("FirstName"))
        Dim LastName As String = ToText(DR("LastName"))
        Dim MiddleName As String = ToText(DR("MiddleName"))
        Return ParsePersonFullName(FirstName, MiddleName, LastName)
    End Function

    ''' <summary>
    ''' Three-part variant with the same spacing rule: ("Ann", "", "Smith") gives "Ann Smith" with
    ''' one space.
    ''' </summary>
    Public Shared Function ParsePersonFullName(ByVal FirstName As String, ByVal MiddleName As String, ByVal LastName As String) As String
        Dim sFullName As String = FirstName
        If MiddleName <> "" Then
            If sFullName <> "" Then sFullName &= " "
            sFullName &= MiddleName
        End If
        If LastName <> "" Then
            If sFullName <> "" Then sFullName &= " "
            sFullName &= LastName
        End If
        Return sFullName
    End Function

    ''' <summary>
    ''' Lists every Person row flagged IsEmployee, with no Deleted filter, ordered by first then
    ''' last name.
    ''' </summary>
    Public Shared Function GetEmployees(ByVal Database As MSAccess) As DataTable
        Dim SQL As String = "select FirstName + ' ' + LastName as DisplayName, Person.* from Person "
        SQL &= "where IsEmployee=True "
        SQL &= "order by FirstName, LastName"
        Return Database.GetDT(SQL, False)
    End Function

    Public Shared Function GetPersonTrusts(ByVal Database As MSAccess, ByVal PersonID As Integer) As DataTable
        Dim SQL As String = ""
        ' The first half of the UNION takes trusts where the person fills either client slot,
        ' labelled 'Client'. The second half takes trusts linked through PersonTrust as Trustee.
        ' UNION drops rows that are identical in all three columns.
        SQL = "select Trust.Name, Trust.TrustID, 'Client' as Relationship from Trust "
        SQL &= "where (ClientID1=" & PersonID & " or ClientID2=" & PersonID & ") "
        SQL &= "union "
        SQL &= "select Trust.Name, Trust.TrustID, 'Trustee' as Relationship from Trust "
        ' PersonTypes.Trustee.ToString yields the text "Trustee", which must match the text stored
        ' in PersonTrust.Relationship.
        SQL &= "where Trust.TrustID in (select TrustID from PersonTrust where Relationship='" & PersonTypes.Trustee.ToString & "' and PersonID=" & PersonID & ")"

        Return Database.GetDT(SQL, False)
    End Function

    Public Shared Function GetClientsWithNoTrusts(ByVal Database As MSAccess) As DataTable
        Dim SQL As String = "select FirstName + ' ' + LastName as DisplayName, Person.* from Person "
        SQL &= "where IsEmployee=False "
        SQL &= "and Deleted=False "
        ' The "not ... is null" filters are needed because in SQL, NOT IN against a subquery that
        ' contains a NULL matches no rows, which would empty the result.
        SQL &= "and not PersonID in (select ClientID1 from Trust where Deleted=False and not ClientID1 is null) "
        SQL &= "and not PersonID in (select ClientID2 from Trust where Deleted=False and not ClientID2 is null) "
        SQL &= "order by FirstName, LastName"
        Return Database.GetDT(SQL, False)
    End Function

    ''' <summary>
    ''' Fills DT with employees and hands back, through ByRef, an adapter wired for write-back.
    ''' Edits to DT reach the database only when the caller runs DA.Update(DT).
    ''' </summary>
    Public Shared Sub LoadEmployees(ByVal Database As MSAccess, ByRef DT As DataTable, ByRef DA As OleDb.OleDbDataAdapter)
        Dim SQL As String = "select FirstName + ' ' + LastName as DisplayName, Person.* from Person "
        SQL &= "where IsEmployee=True "
        SQL &= "order by FirstName, LastName"
        DA = New OleDb.OleDbDataAdapter(New OleDb.OleDbCommand(SQL, Database.DBConn))

        ' OleDb binds these parameters by position to the ? marks, so the Add calls must stay in
        ' the column order of the SQL, with PersonID last for the where clause. The fourth
        ' argument names the DataTable column that supplies each value.
        DA.UpdateCommand = New OleDb.OleDbCommand("update Person set FirstName=?, MiddleName=?, LastName=?, PhoneDay=? where PersonID=?", Database.DBConn)
        DA.UpdateCommand.Parameters.Add("@FirstName", OleDb.OleDbType.VarChar, 255, "FirstName")
        DA.UpdateCommand.Parameters.Add("@MiddleName", OleDb.OleDbType.VarChar, 255, "MiddleName")
        DA.UpdateCommand.Parameters.Add("@LastName", OleDb.OleDbType.VarChar, 255, "LastName")
        DA.UpdateCommand.Parameters.Add("@PhoneDay", OleDb.OleDbType.VarChar, 255, "PhoneDay")
        DA.UpdateCommand.Parameters.Add("@PersonID", OleDb.OleDbType.Integer, 4, "PersonID")

        ' Rows inserted through this adapter are always stored with IsEmployee=True. DisplayName
        ' is computed by the select and is never written back.
        DA.InsertCommand = New OleDb.OleDbCommand("insert into Person (FirstName, MiddleName, LastName, PhoneDay, IsEmployee) values (?,?,?,?,True)", Database.DBConn)
        DA.InsertCommand.Parameters.Add("@FirstName", OleDb.OleDbType.VarChar, 255, "FirstName")
        DA.InsertCommand.Parameters.Add("@MiddleName", OleDb.OleDbType.VarChar, 255, "MiddleName")
        DA.InsertCommand.Parameters.Add("@LastName", OleDb.OleDbType.VarChar, 255, "LastName")
        DA.InsertCommand.Parameters.Add("@PhoneDay", OleDb.OleDbType.VarChar, 255, "PhoneDay")

        DA.DeleteCommand = New OleDb.OleDbCommand("delete from Person where PersonID=?", Database.DBConn)
        DA.DeleteCommand.Parameters.Add("@PersonID", OleDb.OleDbType.Integer, 4, "PersonID")

        DT = New DataTable
        DA.Fill(DT)
    End Sub

    ''' <summary>
    ''' A PersonID of 0 means a new record: the row is inserted and RunSQL's return value is taken
    ''' as the new ID. Any other value updates that row. Either way a second statement then stamps
    ''' WhenLastEdited with the current time, and the ID is returned.
    ''' </summary>
    Public Shared Function SavePerson(ByVal Database As MSAccess, ByVal PersonID As Integer, ByVal FirstName As String, ByVal LastName As String, ByVal ShortName As String, ByVal Salutation As String, ByVal Occupation As String, ByVal BirthDate As Date, ByVal Email As String, ByVal PhoneDay As String, ByVal PhoneNight As String, ByVal Fax As String, ByVal Mobile As String, ByVal IRDNumber As String, ByVal FileRef As String, ByVal IsGSTRegistered As Boolean, ByVal IsEmployee As Boolean, ByVal MiddleName As String, ByVal Street As String, ByVal Town As String, ByVal City As String, ByVal Country As String, ByVal Deleted As Boolean, ByVal PreferredName As String) As Integer
        Dim UpdateDB As New DBUpdater("Person", "PersonID", "#", False)

        UpdateDB.AddField("PreferredName", PreferredName)
        UpdateDB.AddField("FirstName", FirstName)
        UpdateDB.AddField("LastName", LastName)
        UpdateDB.AddField("ShortName", ShortName)
        UpdateDB.AddField("Salutation", Salutation)
        UpdateDB.AddField("BirthDate", BirthDate, "yyyy MM d HH:mm:ss")
        UpdateDB.AddField("Email", Email)
        UpdateDB.AddField("PhoneDay", PhoneDay)
        UpdateDB.AddField("PhoneNight", PhoneNight)
        UpdateDB.AddField("Fax", Fax)
        UpdateDB.AddField("Mobile", Mobile)
        UpdateDB.AddField("Street", Street)
        UpdateDB.AddField("Town", Town)
        UpdateDB.AddField("City", City)
        UpdateDB.AddField("Country", Country)
        UpdateDB.AddField("IRDNumber", IRDNumber)
        UpdateDB.AddField("Occupation", Occupation)
        UpdateDB.AddField("FileRef", FileRef)
        UpdateDB.AddField("IsGSTRegistered", IsGSTRegistered)
        UpdateDB.AddField("IsEmployee", IsEmployee)
        UpdateDB.AddField("MiddleName", MiddleName)
        UpdateDB.AddField("Deleted", Deleted)
        If PersonID = 0 Then
            PersonID = Database.RunSQL(UpdateDB)
        Else
            UpdateDB.WhereClause = "PersonID=" & PersonID
            Database.RunSQL(UpdateDB)
        End If

        ' A fresh updater writes only WhenLastEdited, and it runs after PersonID is known, so new
        ' rows get the stamp too.
        UpdateDB = New DBUpdater("Person", "", "#", False)
        UpdateDB.AddField("WhenLastEdited", Now, "yyyy MM d HH:mm:ss")
        UpdateDB.WhereClause = "PersonID=" & PersonID
        Database.RunSQL(UpdateDB)
        Return PersonID
    End Function

    ''' <summary>
    ''' Returns every non-deleted non-employee ordered by first name, with no limit on count or age.
    ''' </summary>
    Public Shared Function GetRecentPeople(ByVal Database As MSAccess) As DataTable
        Dim SQL As String = "select * from Person "
        SQL &= "where Deleted=False and IsEmployee=False "
        SQL &= "order by FirstName "
        Return Database.GetDT(SQL, False)
    End Function

    ''' <summary>
    ''' For "smith, ann" the comma becomes a space, giving the parts "smith" and "ann". A row
    ''' matches if FirstName starts with smith and LastName with ann, or the other way round. Any
    ''' other number of parts makes the whole lowercased string a single term, matched as a prefix
    ''' of either name.
    ''' </summary>
    Public Shared Function SearchPersonDT(ByVal Database As MSAccess, ByVal SearchString As String, ByVal IncludeDeleted As Boolean, Optional ByVal SearchStaff As Boolean = False) As DataTable
        Dim FirstName As String = ""
        Dim LastName As String = ""
        SearchString = Trim(SearchString)
        ' Runs of spaces collapse to one and the ends are trimmed again, so "a   b" splits into
        ' two parts.
        SearchString = SearchString.Replace(",", " ").Replace(".", " ")
        Do While SearchString.Contains("  ")
            SearchString = SearchString.Replace("  ", " ")
        Loop
        SearchString = Trim(SearchString)

        Dim SplitChar() As Char = New Char() {" "c}
        Dim SearchParts() As String = SearchString.Split(SplitChar)

        SearchParts = SearchString.Split(SplitChar)
        ' An empty search splits into one empty part, so the patterns become '%' and match every
        ' person the Deleted and IsEmployee filters let through.
        If SearchParts.Length = 2 Then
            FirstName = LCase(SearchParts(0))
            LastName = LCase(SearchParts(1))
        Else
            FirstName = LCase(SearchString)
        End If

        Dim SQL As String = "select * from Person "
        If LastName <> "" Then
            ' Single quotes are doubled so a name such as O'Brien stays inside the SQL literal.
            SQL &= "where (((FirstName like '" & FirstName.Replace("'", "''") & "%' and LastName like '" & LastName.Replace("'", "''") & "%') "
            SQL &= "or (LastName like '" & FirstName.Replace("'", "''") & "%' and FirstName like '" & LastName.Replace("'", "''") & "%')) "
        Else
            SQL &= "where ((FirstName like '" & FirstName.Replace("'", "''") & "%' "
            SQL &= "or LastName like '" & FirstName.Replace("'", "''") & "%') "
        End If
        ' Also matches the whole cleaned string as a prefix of either name. It closes the
        ' parenthesis left open above, so the filters that follow apply to the entire OR group.
        SQL &= " or FirstName like '" & SearchString.Replace("'", "''") & "%' or LastName like '" & SearchString.Replace("'", "''") & "%') "
        If IncludeDeleted = False Then
            SQL &= "and Deleted=False "
        End If
        If SearchStaff = False Then
            SQL &= "and IsEmployee=False"
        End If
        Return Database.GetDT(SQL, False)
    End Function

    ''' <summary>
    ''' Returns the matching PersonIDs as a comma-separated list, e.g. "12,40", or "" when nothing
    ''' matches.
    ''' </summary>
    Public Shared Function SearchPersonStr(ByVal Database As MSAccess, ByVal SearchString As String, ByVal IncludeDeleted As Boolean, Optional ByVal SearchStaff As Boolean = False) As String
        Dim DT As DataTable = SearchPersonDT(Database, SearchString, IncludeDeleted, SearchStaff)
        Dim DR As DataRow
        Dim Str As String = ""
        For Each DR In DT.Rows
            If Str <> "" Then Str &= ","
            Str &= ToText(DR("PersonID"))
        Next

        Return Str
    End Function

    Public Shared Function GetPeopleInTrust(ByVal Database As MSAccess, ByVal TrustID As Integer, ByVal PersonType As PersonTypes) As DataTable
        Dim DT As DataTable
        ' Joins only this trust's PersonTrust links with the given relationship, and the rows are
        ' ordered by PersonTrustID. DisplayName is "Last First", and FullName joins all three
        ' names with spaces.
        Dim SQL As String = "select distinct PersonTrust.PersonTrustID, Person.LastName + ' ' + Person.FirstName as DisplayName, Person.FirstName + ' ' + Person.MiddleName + ' ' + Person.LastName as FullName, Person.* from Person "
        SQL &= "inner join PersonTrust on (Person.PersonID=PersonTrust.PersonID and PersonTrust.TrustID=" & TrustID
        SQL &= " and PersonTrust.Relationship='" & PersonType.ToString & "')"
        SQL &= " where Person.Deleted=False"
        SQL &= " order by PersonTrust.PersonTrustID"
        DT = Database.GetDT(SQL, False)
        Return DT
    End Function

    Public Shared Function GetPeople(ByVal Database As MSAccess, Optional ByVal PersonID As Integer = 0, Optional ByVal OnlyPeopleWithTrust As Boolean = False, Optional ByVal IncludeDeleted As Boolean = False, Optional ByVal IncludeEmployees As Boolean = True) As DataTable
        Dim SQL As String
        ' Conditions go into a builder created with " and " as its first argument, and the where
        ' keyword is added only when the builder holds something. With PersonID 0 and the three
        ' flags False, True, True, no filter is appended and every person is returned.
        Dim SB As New StringBuilder(" and ", 100, True)
        SQL = "select Person.FirstName + ' ' + Person.LastName as DisplayName, Person.* from Person "
        If PersonID > 0 Then
            SB.Append("PersonID = " & PersonID)
        End If
        If OnlyPeopleWithTrust = True Then
            ' Keeps only people linked through PersonTrust to a non-deleted trust; the client
            ' slots on Trust are not checked here.
            SB.Append("PersonID in (select PersonID from PersonTrust inner join Trust on PersonTrust.TrustID=Trust.TrustID where Trust.Deleted=False)")
        End If
        If IncludeDeleted = False Then
            SB.Append("Person.Deleted=False")
        End If
        If IncludeEmployees = False Then
            SB.Append("Person.IsEmployee=False")
        End If
        If SB.Length > 0 Then
            SQL &= "where " & SB.ToString
        End If
        SQL &= " order by FirstName, LastName"
        Return Database.GetDT(SQL, False)
    End Function

    ''' <summary>
    ''' Uses the same filters as GetPeople but sorts by last name, and builds DisplayName in code
    ''' after loading.
    ''' </summary>
    Public Shared Function GetPeopleByLastName(ByVal Database As MSAccess, Optional ByVal PersonID As Integer = 0, Optional ByVal OnlyPeopleWithTrust As Boolean = False, Optional ByVal IncludeDeleted As Boolean = False, Optional ByVal IncludeEmployees As Boolean = True) As DataTable
        Dim SQL As String
        Dim SB As New StringBuilder(" and ", 100, True)
        SQL = "select Person.* from Person "
        If PersonID > 0 Then
            SB.Append("PersonID = " & PersonID)
        End If
        If OnlyPeopleWithTrust = True Then
            SB.Append("PersonID in (select PersonID from PersonTrust inner join Trust on PersonTrust.TrustID=Trust.TrustID where Trust.Deleted=False)")
        End If
        If IncludeDeleted = False Then
            SB.Append("Person.Deleted=False")
        End If
        If IncludeEmployees = False Then
            SB.Append("Person.IsEmployee=False")
        End If
        If SB.Length > 0 Then
            SQL &= "where " & SB.ToString
        End If
        SQL &= " order by LastName, FirstName"
        Dim DT As DataTable = Database.GetDT(SQL, False)
        DT.Columns.Add("DisplayName", GetType(String))
        Dim DR As DataRow
        Dim LastName As String, FirstName As String
        For Each DR In DT.Rows
            LastName = ToText(DR("LastName"))
            FirstName = ToText(DR("FirstName"))
            ' Gives "Smith, Ann" when both names exist; otherwise it gives just the one present,
            ' with no stray comma.
            If LastName <> "" And FirstName <> "" Then
                DR("DisplayName") = LastName & ", " & FirstName
            Else
                DR("DisplayName") = LastName & FirstName
            End If
        Next
        Return DT
    End Function


    ''' <summary>
    ''' Queries compare the member names, not their numbers, with PersonTrust.Relationship, so
    ''' renaming a member changes the text that is matched.
    ''' </summary>
    Public Enum PersonTypes
        Beneficiary = 0
        Settlor = 1
        Trustee = 2
        Client = 3
    End Enum

End Class
