' Builds a Word document summarising one trust, identified by TrustID. Generate loads the trust
' row, its first client, an optional second client and an optional creator, then writes each
' section through the report's AddParagraph and AddTable helpers. It finishes by saving to
' DestinationFileName. Six protected flags choose which sections are written.
' TrustTransactionsSummary reuses the same Generate path by setting those flags before calling the
' base method.
Imports System.IO
Imports OleDb
Imports System.Data.SqlClient

Imports SydaRa
Imports SydaRa.Assert
Imports SydaRa.Conversion
Imports SydaRa.DB
Imports TrustsDB

Imports Microsoft.Office.Interop.Word

''' <summary>
''' Trust-wide summary report. It reads only TrustID and the Database passed to Generate, and every
''' section is on by default.
''' </summary>
Public Class TrustSummary
    Inherits BaseReport

    ''' <summary>
    ''' Section switches that Generate reads as it runs. All default to True, so a derived class
    ''' must set them before calling the base Generate for any change to take effect.
    ''' </summary>
    Protected PrintGeneralInfo As Boolean = True
    Protected PrintPeople As Boolean = True
    Protected PrintAccounting As Boolean = True
    Protected PrintDebtBack As Boolean = True
    Protected PrintNotifications As Boolean = True
    Protected PrintDocuments As Boolean = True

    Public Overrides ReadOnly Property RequiresGiftID() As Boolean
        Get
            ' Generate uses only TrustID and never reads a gift identifier.
            Return False
        End Get
    End Property

    Public Overrides Sub SetFollowUpTasks()
        ' This report schedules no follow-up work after it is generated.
        Exit Sub
    End Sub

    Protected Overrides ReadOnly Property AlertTypes() As String
        Get
            ' An empty string: this report declares no alert types of its own.
            Return ""
        End Get
    End Property

    Public Overrides Function Description() As String
        Return "Summarises all details for the given Trust"
    End Function

    Public Overrides Sub Generate(ByVal Database As SydaRa.DB.MSAccess)
        ' GetTrust and the first client's GetPeople call both take Rows(0) unguarded, so the trust
        ' and its ClientID1 person must exist or Generate throws before Word is started.
        Dim trstRow As DataRow = Nothing
        Dim fstRow As DataRow = Nothing
        Dim sndRow As DataRow = Nothing
        Dim fstName As String = ""
        Dim sndName As String = ""

        '+++ Get the trust + client details +++
        ' - trust
        trstRow = TrustDB.GetTrust(Database, Me.TrustID, True).Rows(0)

        ' - client 1
        fstRow = PersonDB.GetPeople(Database, ToInteger(trstRow("ClientID1")), False, True, True).Rows(0)

        ' - client 2
        If ToInteger(trstRow("ClientID2")) > 0 Then
            ' A ClientID2 of zero or less marks a single-client trust. sndRow then stays Nothing,
            ' which drops the second name and selects the three-column debt-back tables further
            ' down.
            sndRow = PersonDB.GetPeople(Database, ToInteger(trstRow("ClientID2")), False, True, True).Rows(0)
        End If

        '+++ Get latest payment gifting info +++
        Dim iLatest1 As Double = 0, cLatest1 As Double = 0
        Dim iLatest2 As Double = 0, cLatest2 As Double = 0
        Dim bHasLatest1 As Boolean = False, bHasLatest2 As Boolean = False
        TrustDB.LoadValuesForNextGifting(Database, Me.TrustID, Date.Now, iLatest1, iLatest2, cLatest1, cLatest2, bHasLatest1, bHasLatest2)

        '+++ Get client names +++
        fstName = ""
        sndName = ""

        ' These names are printed under Client(s) and also become the value-column headers of the
        ' two-client debt-back tables.
        If Not (fstRow Is Nothing) Then
            fstName = PersonDB.ParsePersonFullName(fstRow)
        End If

        If Not (sndRow Is Nothing) Then
            sndName = PersonDB.ParsePersonFullName(sndRow)
        End If

        '+++ Initialize report +++
        Me.WordApplication = New Microsoft.Office.Interop.Word.ApplicationClass()
        ' Word is started and a blank document added before any AddParagraph call, since every
        ' later step writes into Me.Document.
        Me.Document = Me.WordApplication.Documents.Add

        ' Making Word visible shows the report in a window while the paragraphs are being added.
        Me.WordApplication.Visible = True

        '+++ Get Trust details +++
        Dim createRow As DataRow = Nothing
        ' Any failure finding the creator is swallowed, for example no matching row or an
        ' unconvertible ID. createRow then stays Nothing and the "Created by" line is left out
        ' rather than the whole report failing.
        Try
            If ToInteger(trstRow("CreatedByPersonID")) > 0 Then
                createRow = PersonDB.GetPeople(Database, ToInteger(trstRow("CreatedByPersonID")), False, True, True).Rows(0)
            End If
        Catch ex As Exception

        End Try

        '+++ General info +++
        Me.AddParagraph("SUMMARY - " & TrustDB.ParseTrustName(trstRow, "Name").ToUpper, 1, WdParagraphAlignment.wdAlignParagraphCenter)

        ' An empty paragraph with style level 0 serves as a spacer. The same call separates every
        ' section below.
        Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

        If Me.PrintGeneralInfo Then
            Me.AddParagraph("GENERAL", 1, WdParagraphAlignment.wdAlignParagraphCenter)

            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            ' Dates use "d MMM yyyy": day without a leading zero, abbreviated month name and
            ' four-digit year.
            Me.AddParagraph("Created: " & ToDate(trstRow("WhenCreated")).ToString("d MMM yyyy"), 0, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph("Last edited: " & ToDate(trstRow("WhenLastEdited")).ToString("d MMM yyyy"), 0, WdParagraphAlignment.wdAlignParagraphLeft)

            If Not (createRow Is Nothing) Then
                Me.AddParagraph("Created by: " & PersonDB.ParsePersonName(createRow), 0, WdParagraphAlignment.wdAlignParagraphLeft)
            End If

            ' Active is the inverse of the Deleted column, so a deleted trust prints "Active:
            ' False".
            Me.AddParagraph("Active: " & (ToBoolean(trstRow("Deleted")) = False).ToString, 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("Precis:", 1, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph(ToText(trstRow("Precis")), 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph("Property / wishlist:", 1, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph(ToText(trstRow("Description")), 0, WdParagraphAlignment.wdAlignParagraphLeft)
        End If

        '+++ People +++
        If Me.PrintPeople Then
            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("Client(s):", 1, WdParagraphAlignment.wdAlignParagraphLeft)

            If Not (fstRow Is Nothing) Then
                Me.AddParagraph(fstName, 0, WdParagraphAlignment.wdAlignParagraphLeft)
            End If

            If Not (sndRow Is Nothing) Then
                Me.AddParagraph(sndName, 0, WdParagraphAlignment.wdAlignParagraphLeft)
            End If

            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("Trustee(s):", 1, WdParagraphAlignment.wdAlignParagraphLeft)

            Dim trustees As DataTable = PersonDB.GetPeopleInTrust(Database, Me.TrustID, PersonDB.PersonTypes.Trustee)

            ' An empty trustee table prints a placeholder sentence instead of leaving the heading
            ' with nothing under it.
            If trustees.Rows.Count > 0 Then
                For Each tRow As DataRow In trustees.Rows
                    Me.AddParagraph(PersonDB.ParsePersonFullName(tRow), 0, WdParagraphAlignment.wdAlignParagraphLeft)
                Next
            Else
                Me.AddParagraph("No trustees have been specified for this Trust", 0, WdParagraphAlignment.wdAlignParagraphLeft)
            End If

            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("Beneficiaries:", 1, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph(ToText(trstRow("Beneficiaries")), 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("Settlor(s):", 1, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph(ToText(trstRow("Settlors")), 0, WdParagraphAlignment.wdAlignParagraphLeft)
        End If

        '+++ General accounting info +++
        If Me.PrintAccounting Then
            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("ACCOUNTING INFORMATION", 1, WdParagraphAlignment.wdAlignParagraphCenter)

            Me.AddParagraph("Balance Date: " & ToDate(trstRow("WhenAccountBalance")).ToString("d MMM yyyy"), 0, WdParagraphAlignment.wdAlignParagraphLeft)
            ' Boolean.ToString prints "True" or "False" as is.
            Me.AddParagraph("GST Registered: " & ToBoolean(trstRow("IsGSTRegistered")).ToString, 0, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph("IRD Number: " & ToText(trstRow("IRDNumber")), 0, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph("Bank: " & ToText(trstRow("BankBranch")), 0, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph("Bank Account #: " & ToText(trstRow("BankAccount")), 0, WdParagraphAlignment.wdAlignParagraphLeft)
            ' The label, the accountant's name and the address go on three separate paragraphs.
            Me.AddParagraph("Accountant: ", 0, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph(ToText(trstRow("AccountantName")), 0, WdParagraphAlignment.wdAlignParagraphLeft)
            Me.AddParagraph(ToText(trstRow("AccountantAddress")), 0, WdParagraphAlignment.wdAlignParagraphLeft)
        End If

        If Me.PrintDebtBack Then
            '+++ Debt back items +++
            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("DEBT BACK - ITEMS", 1, WdParagraphAlignment.wdAlignParagraphCenter)

            Dim itmTbl As DataTable = Nothing
            TrustDB.LoadTrustItems(Database, Me.TrustID, itmTbl, Nothing)

            ' With one client, a single Value column shows ItemValueForPerson1. With two, each
            ' client's name heads their own value column. The header, field and alignment arrays
            ' must stay the same length, one entry per column.
            If sndRow Is Nothing Then
                ' "#,###.00" renders 1234.5 as "1,234.50" and 0.5 as ".50", because the leading #
                ' digits are optional.
                Me.AddTable(itmTbl, New String() {"Item", "Created", "Value"}, New String() {"ItemDescription", "WhenCreated", "ItemValueForPerson1"}, New WdParagraphAlignment() {WdParagraphAlignment.wdAlignParagraphLeft, WdParagraphAlignment.wdAlignParagraphRight, WdParagraphAlignment.wdAlignParagraphRight}, "#,###.00", "d MMM yyyy")
            Else
                Me.AddTable(itmTbl, New String() {"Item", "Created", fstName, sndName}, New String() {"ItemDescription", "WhenCreated", "ItemValueForPerson1", "ItemValueForPerson2"}, New WdParagraphAlignment() {WdParagraphAlignment.wdAlignParagraphLeft, WdParagraphAlignment.wdAlignParagraphRight, WdParagraphAlignment.wdAlignParagraphRight, WdParagraphAlignment.wdAlignParagraphRight}, "#,###.00", "d MMM yyyy")
            End If

            '+++ Debt back items, gifts +++
            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            ' Gifts use the same column layout and the same one- or two-client choice as the items
            ' table above.
            Me.AddParagraph("DEBT BACK - GIFTS", 1, WdParagraphAlignment.wdAlignParagraphCenter)

            Dim giftTbl As DataTable = Nothing
            TrustDB.LoadTrustGifts(Database, Me.TrustID, giftTbl, Nothing)

            If sndRow Is Nothing Then
                Me.AddTable(giftTbl, New String() {"Item", "Created", "Value"}, New String() {"ItemDescription", "WhenCreated", "ItemValueForPerson1"}, New WdParagraphAlignment() {WdParagraphAlignment.wdAlignParagraphLeft, WdParagraphAlignment.wdAlignParagraphRight, WdParagraphAlignment.wdAlignParagraphRight}, "#,###.00", "d MMM yyyy")
            Else
                Me.AddTable(giftTbl, New String() {"Item", "Created", fstName, sndName}, New String() {"ItemDescription", "WhenCreated", "ItemValueForPerson1", "ItemValueForPerson2"}, New WdParagraphAlignment() {WdParagraphAlignment.wdAlignParagraphLeft, WdParagraphAlignment.wdAlignParagraphRight, WdParagraphAlignment.wdAlignParagraphRight, WdParagraphAlignment.wdAlignParagraphRight}, "#,###.00", "d MMM yyyy")
            End If
        End If

        '+++ Notifications / Attention required +++
        If Me.PrintNotifications Then
            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("HISTORY", 1, WdParagraphAlignment.wdAlignParagraphCenter)

            ' The trust's alerts are listed under the HISTORY heading, with their occurrence and
            ' processing times as the two date columns.
            Dim alertTbl As DataTable = AlertDB.GetTrustAlerts(Database, Me.TrustID, True)

            ' The number format argument is passed the same way as for the money tables, although
            ' none of these four fields is a value column.
            Me.AddTable(alertTbl, New String() {"Item", "Notes", "Occurs", "Processed"}, New String() {"AlertName", "Notes", "WhenOccurs", "WhenProcessed"}, New WdParagraphAlignment() {WdParagraphAlignment.wdAlignParagraphLeft, WdParagraphAlignment.wdAlignParagraphRight, WdParagraphAlignment.wdAlignParagraphRight, WdParagraphAlignment.wdAlignParagraphRight}, "#,###.00", "d MMM yyyy")
        End If

        '+++ Documents / Information / Audits+++
        If Me.PrintDocuments Then
            Me.AddParagraph("", 0, WdParagraphAlignment.wdAlignParagraphLeft)

            Me.AddParagraph("DOCUMENTATION", 1, WdParagraphAlignment.wdAlignParagraphCenter)

            ' Documents are fetched by TrustID alone, with zero and empty-string arguments for the
            ' other filters.
            Dim docTbl As DataTable = DocumentDB.GetDocuments(Database, Me.TrustID, 0, "", 0, False)

            ' This is the last section written. The document is then saved to DestinationFileName,
            ' so any new section must be added above the save.
            Me.AddTable(docTbl, New String() {"File", "Created"}, New String() {"FileName", "WhenCreated"}, New WdParagraphAlignment() {WdParagraphAlignment.wdAlignParagraphLeft, WdParagraphAlignment.wdAlignParagraphRight}, "#,###.00", "d MMM yyyy")
        End If

        '+++ Save document +++
        Me.SaveCurrentDocument(DestinationFileName)

    End Sub

    Public Overrides ReadOnly Property SortOrder() As Integer
        Get
            ' The transactions subclass returns 100, so the two reports have distinct sort
            ' positions.
            Return 90
        End Get
    End Property

    Public Overrides ReadOnly Property LongName() As String
        Get
            Return "Trust Summary Report"
        End Get
    End Property

    ''' <summary>
    ''' The report takes no extra parameters, so nothing is set up here.
    ''' </summary>
    Public Overrides Sub SetParameters()

    End Sub

    Public Overrides Function ShortName() As String
        Return "Trust Summary"
    End Function

    ''' <summary>
    ''' The subclass returns the same group name, so both reports are listed together.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property DocumentGroupName() As String
        Get
            Return "Summary Reports"
        End Get
    End Property
End Class

''' <summary>
''' Advances and repayments report that prints only the two debt-back tables by reusing
''' TrustSummary.Generate.
''' </summary>
Public Class TrustTransactionsSummary
    Inherits TrustSummary

    Public Overrides Function Description() As String
        Return "Summarises all advances and repayments/giftings to the Trust"
    End Function

    Public Overrides ReadOnly Property SortOrder() As Integer
        Get
            Return 100
        End Get
    End Property

    Public Overrides ReadOnly Property LongName() As String
        Get
            Return "Trust Advances & Repayments Summary"
        End Get
    End Property

    Public Overrides Sub SetParameters()

    End Sub

    Public Overrides Function ShortName() As String
        Return "Trust Advances and Repayments"
    End Function

    Public Overrides Sub Generate(ByVal Database As SydaRa.DB.MSAccess)
        ' The flags are assigned on every call, before the base Generate reads them. As a result,
        ' only the DEBT BACK item and gift tables appear under the title.
        Me.PrintAccounting = False
        Me.PrintDebtBack = True
        Me.PrintDocuments = False
        Me.PrintGeneralInfo = False
        Me.PrintNotifications = False
        Me.PrintPeople = False

        ' The base method does all loading, Word setup and saving. It still reads the trust and
        ' client rows, so the same preconditions apply here.
        MyBase.Generate(Database)
    End Sub

    Public Overloads Overrides ReadOnly Property DocumentGroupName() As String
        Get
            Return "Summary Reports"
        End Get
    End Property
End Class
