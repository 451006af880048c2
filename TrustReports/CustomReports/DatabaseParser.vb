Namespace CustomReports
  ''' <summary>
  ''' Exposes trust, client, gift and firm data as merge fields. Each public parameterless function
  ''' tagged with FieldDescription is one field, looked up by name through ReflectMember. Call
  ''' BindData before reading gift totals, trustees or the contact person; until then those fields
  ''' hold zero, False or an empty list.
  ''' </summary>
  Public Class DatabaseParser
    ''' <summary>
    ''' Custom format with a single section, so negative values get a leading minus: 1234.5 gives
    ''' "$1,234.50" and -2000 gives "-$2,000.00".
    ''' </summary>
    Private Const MONEY_FORMAT_STRING As String = "$#,##0.00"
    ''' <summary>
    ''' Source row for every Trust field. BindData reads its TrustID, ClientID1 and
    ''' CreatedByPersonID columns, and the trust field functions read the rest by column name. Each
    ''' reader first checks for Nothing and returns Nothing when the row is missing.
    ''' </summary>
    Private Trust As System.Data.DataRow
    ''' <summary>
    ''' Person row for the first client. Its PersonID is compared against the trust's ClientID1 in
    ''' BindData to decide which way the totals are mapped. The Client1 name and address fields read
    ''' it directly.
    ''' </summary>
    Private Client1 As System.Data.DataRow
    ''' <summary>
    ''' Nothing for a single-client trust. Every Client2 field checks this and returns Nothing. The
    ''' Client2 signature functions return empty builder output instead.
    ''' </summary>
    Private Client2 As System.Data.DataRow
    ''' <summary>
    ''' The selected gifting, if any. Most gift money fields test only this row. With a gift
    ''' supplied but BindData not yet called, they format the zero defaults and give "$0.00".
    ''' </summary>
    Private TrustGift As System.Data.DataRow
    ''' <summary>
    ''' Totals including the current gift, filled by BindData. The Client1/Client2 suffix follows
    ''' the Client1 row given to the constructor, not the trust's ClientID1 column.
    ''' </summary>
    Private TotalGiftValueForClient1 As Double
    ''' <summary>
    ''' Client2 counterpart of the total above. It is filled by the same loader call, with the
    ''' outputs swapped when Client1 is the trust's second client.
    ''' </summary>
    Private TotalGiftValueForClient2 As Double
    ''' <summary>
    ''' Set only by BindData, to the first row that GetPeople returns for the trust's
    ''' CreatedByPersonID. Until then it is Nothing, and both contact fields return Nothing.
    ''' </summary>
    Private ContactPerson As System.Data.DataRow
    ''' <summary>
    ''' These four flags stay False unless BindData runs with both a trust and a gift, so the
    ''' first/last gift fields then read "N".
    ''' </summary>
    Private FirstGiftForClient1 As Boolean
    Private LastGiftForClient1 As Boolean
    Private FirstGiftForClient2 As Boolean
    Private LastGiftForClient2 As Boolean
    ''' <summary>
    ''' Totals of items for each client, filled by LoadTotalItemValue in BindData. The AmountOwing
    ''' fields subtract the gift totals from these. For example, items of 10000 and gifts of 5000
    ''' give 5000 owing.
    ''' </summary>
    Private TotalItemValueForClient1 As Double
    Private TotalItemValueForClient2 As Double
    ''' <summary>
    ''' The current gift's share for each client. BindData copies it from the gift row's
    ''' ItemValueForPerson1/2 columns. It is subtracted from the including-current totals to get the
    ''' excluding-current figures.
    ''' </summary>
    Private CurrentGiftValueForClient1 As Double
    Private CurrentGiftValueForClient2 As Double
    ''' <summary>
    ''' Written by BindData and passed to both total loaders. The gifting date fields re-read
    ''' WhenCreated from the gift row instead of using this field.
    ''' </summary>
    Private GiftDate As Date

    Private DocumentDate As DateTime = Today
    Private CompanyAddress As String = ""
    Private CompanyName As String = ""
    ''' <summary>
    ''' Holds one full-name string per trustee, built by ParsePersonFullName. The trustee list and
    ''' signature fields read it. It stays empty until BindData runs with a trust.
    ''' </summary>
    Private Trustees As New ArrayList


    ''' <summary>
    ''' Client2 and TrustGift may be Nothing for single-client trusts or documents not tied to a
    ''' gift. The DocumentDate passed here always replaces the Today default.
    ''' </summary>
    Public Sub New(ByVal Trust As DataRow, ByVal Client1 As DataRow, _
      ByVal Client2 As System.Data.DataRow, ByVal TrustGift As DataRow, ByVal DocumentDate As DateTime, _
      ByVal CompanyName As String, ByVal CompanyAddress As String)

      ' Only stores the supplied row references and strings. No database access happens here, so
      ' every figure that needs a query waits for BindData.
      Me.Trust = Trust
      Me.Client1 = Client1
      Me.Client2 = Client2
      Me.TrustGift = TrustGift
      Me.DocumentDate = DocumentDate
      Me.CompanyName = CompanyName
      Me.CompanyAddress = CompanyAddress
    End Sub

    ''' <summary>
    ''' Loads the figures that cannot be read from the rows alone. Gift totals are only loaded when
    ''' both a gift and a trust are supplied. Trustees and the contact person are loaded whenever a
    ''' trust is supplied.
    ''' </summary>
    Public Sub BindData(ByVal Database As SydaRa.DB.OleDbDatabase)
      ' Both rows are needed: TrustID comes from the trust, and the reference date and gift ID
      ' come from the gift. When either is missing, the totals and flags keep their zero or False
      ' defaults.
      If Not TrustGift Is Nothing AndAlso Not Trust Is Nothing Then
        ' The gift's creation date is passed to both total loaders, so totals are taken relative
        ' to this gift rather than to the document date.
        GiftDate = SydaRa.Conversion.ToDate(TrustGift.Item("WhenCreated"))
        ' Used by every loader call in this branch. The trust block below converts it again
        ' separately.
        Dim TrustID As Integer = SydaRa.Conversion.ToInteger(Trust.Item("TrustID"))
        ' Client1 is read without a Nothing check, so it must be supplied whenever both Trust and
        ' TrustGift are. If Client1 is the trust's second client, the else branch swaps every pair
        ' so each total still lands on the field for the person in Client1.
        If SydaRa.Conversion.ToInteger(Trust.Item("ClientID1")) = SydaRa.Conversion.ToInteger(Client1.Item("PersonID")) Then

          ' The first output receives the trust's first client's item total, and the second output
          ' receives the second client's. In this branch Client1 is that first client, so the
          ' fields are passed in their natural order. The trailing 0 is passed unchanged.
          TrustsDB.TrustDB.LoadTotalItemValue(Database, TrustID, _
            Me.TotalItemValueForClient1, Me.TotalItemValueForClient2, GiftDate, 0)

          ' Same order as the item totals. These totals include the current gift, which is why the
          ' ExcludingCurrentGift properties subtract CurrentGiftValueForClient1/2 from them.
          TrustsDB.TrustDB.LoadTotalGiftValue(Database, TrustID, _
            Me.TotalGiftValueForClient1, Me.TotalGiftValueForClient2, GiftDate, 0)

          ' ItemValueForPerson1/2 follow the trust's own client order. They are mapped here onto
          ' this object's Client1/Client2, in reverse in the else branch.
          Me.CurrentGiftValueForClient1 = SydaRa.Conversion.ToDouble(Me.TrustGift.Item("ItemValueForPerson1"))
          ' The gift row's Person2 share goes to this object's Client2 in this branch. The else
          ' branch crosses the two columns over.
          Me.CurrentGiftValueForClient2 = SydaRa.Conversion.ToDouble(Me.TrustGift.Item("ItemValueForPerson2"))

          ' first/last gift
          TrustsDB.TrustDB.LoadFirstOrLastGifting(Database, TrustID, _
          SydaRa.Conversion.ToInteger(Me.TrustGift.Item("TrustGiftID")), _
          Me.FirstGiftForClient1, Me.LastGiftForClient1, _
          Me.FirstGiftForClient2, Me.LastGiftForClient2)
        Else

          ' Reached when Client1's PersonID differs from the trust's ClientID1, which is taken to
          ' mean Client1 is the trust's second client. The output fields are passed in reverse, so
          ' the first-client total lands in TotalItemValueForClient2.
          TrustsDB.TrustDB.LoadTotalItemValue(Database, TrustID, _
            Me.TotalItemValueForClient2, Me.TotalItemValueForClient1, GiftDate, 0)

          ' Same swap as the item totals. Without it, TotalGiftValueForClient1 would hold the
          ' other person's gifts, and the AmountOwing fields would mix two people's figures.
          TrustsDB.TrustDB.LoadTotalGiftValue(Database, TrustID, _
            Me.TotalGiftValueForClient2, Me.TotalGiftValueForClient1, GiftDate, 0)

          ' Crossed over to match the swapped totals. For example, with ItemValueForPerson1 = 300
          ' and ItemValueForPerson2 = 700, Client1 gets 700 and Client2 gets 300.
          Me.CurrentGiftValueForClient1 = SydaRa.Conversion.ToDouble(Me.TrustGift.Item("ItemValueForPerson2"))
          Me.CurrentGiftValueForClient2 = SydaRa.Conversion.ToDouble(Me.TrustGift.Item("ItemValueForPerson1"))

          ' The first/last flag pairs are swapped in the same way as the totals above.
          TrustsDB.TrustDB.LoadFirstOrLastGifting(Database, TrustID, _
          SydaRa.Conversion.ToInteger(Me.TrustGift.Item("TrustGiftID")), _
          Me.FirstGiftForClient2, Me.LastGiftForClient2, _
          Me.FirstGiftForClient1, Me.LastGiftForClient1)
        End If

      End If

      ' Runs whether or not a gift was supplied, so trust-only documents still get trustees and a
      ' contact person.
      If Not Me.Trust Is Nothing Then
        ' Converted again because the first block's TrustID is scoped to that If.
        Dim TrustID As Integer = SydaRa.Conversion.ToInteger(Trust.Item("TrustID"))
        Dim Rows As System.Data.DataTable

        ' trustees
        Rows = TrustsDB.PersonDB.GetPeopleInTrust(Database, TrustID, TrustsDB.PersonDB.PersonTypes.Trustee)
        ' Cleared first so a second BindData call replaces the trustee list instead of appending
        ' duplicates.
        Me.Trustees.Clear()
        ' An empty result simply leaves the list empty. The trustee list fields then produce empty
        ' builder output.
        For Each Row As DataRow In Rows.Rows
          ' Stored as the full-name text only. The signature fields later compare these strings
          ' against client signature text, so the name format must match ParsePersonFullName's
          ' client output.
          Me.Trustees.Add(TrustsDB.PersonDB.ParsePersonFullName(Row))
        Next

        ' contact person
        Try
          ' Any failure inside this Try is reported as the single message below, including a bad
          ' column conversion, a failed query, or an empty result where Rows(0) has no row.
          Dim PersonID As Integer = SydaRa.Conversion.ToInteger(Trust.Item("CreatedByPersonID"))
          ' An ID of zero or less skips the lookup without error. ContactPerson stays Nothing and
          ' the contact fields return Nothing.
          If PersonID > 0 Then
            ' Only the first returned row is kept. If GetPeople returns no rows, indexing Rows(0)
            ' throws and the Catch turns that into the contact-person message.
            Me.ContactPerson = TrustsDB.PersonDB.GetPeople(Database, PersonID, False, True, True).Rows(0)
          End If
        Catch ex As Exception
          ' The new exception carries only this message; the caught exception is not attached as
          ' its inner exception. Any trustees loaded above remain in place when this is thrown.
          Throw New Exception("No contact person has been specified for this Trust")
        End Try

      End If
    End Sub

    ''' <summary>
    ''' Derived as total including the current gift minus the current gift's share. For example,
    ''' 5000 total with 1200 current gives 3800.
    ''' </summary>
    Private ReadOnly Property TotalGiftValueForClient1ExcludingCurrentGift() As Double
      Get
        ' Before BindData both operands are 0, so this is 0. After BindData with a gift, it is the
        ' client's gifts up to the reference date, less this gift's share.
        Return TotalGiftValueForClient1 - CurrentGiftValueForClient1
      End Get
    End Property
    ''' <summary>
    ''' Same derivation for Client2. For example, a total of 900 with a current share of 900 gives
    ''' 0, meaning this gift is Client2's only one so far.
    ''' </summary>
    Private ReadOnly Property TotalGiftValueForClient2ExcludingCurrentGift() As Double
      Get
        Return TotalGiftValueForClient2 - CurrentGiftValueForClient2
      End Get
    End Property

    ''' <summary>
    ''' Resolves a merge field by method name. Type.GetMethod(String) matches public members only
    ''' and is case-sensitive, so private helpers cannot be reached. An unknown name returns "". The
    ''' method is invoked with no arguments, so only parameterless functions work; a public method
    ''' that takes parameters, such as BindData, is found but fails on invoke.
    ''' </summary>
    Public Function ReflectMember(ByVal MemberName As String) As String
      ' The lookup uses the runtime type, so public methods inherited from Object, such as
      ' ToString, also resolve. Invoking ToString returns the type name.
      Dim Member As Reflection.MethodInfo = Me.GetType.GetMethod(MemberName)
      Dim Result As String

      If Not Member Is Nothing Then
        ' Passing Nothing as the argument array means no arguments. An exception thrown inside the
        ' field function surfaces from Invoke wrapped in a TargetInvocationException, and this
        ' method does not catch it.
        Result = SydaRa.Conversion.ToText(Member.Invoke(Me, Nothing))
        Return Result
      Else
        ' An unknown or misspelled field name gives "" rather than an error, so a template typo
        ' shows up as a blank in the output.
        Return ""
      End If
    End Function

#Region " Attributes "
    ''' <summary>
    ''' Metadata shown to users when they pick fields for a template. RequiresTrustGiftID marks
    ''' fields that only have a value when a gift is supplied. RequiresAddress marks the address
    ''' fields.
    ''' </summary>
    Public Class FieldDescriptionAttribute
      Inherits System.Attribute

      ''' <summary>
      ''' A combination of BindingTypes bits. Lets the field picker group a field under every data
      ''' source it draws on.
      ''' </summary>
      Public BindingType As BindingTypes
      ''' <summary>
      ''' Label shown when picking a field. The reflection lookup uses the method name, not this
      ''' text.
      ''' </summary>
      Public ShortName As String = ""
      Public Description As String = ""
      ''' <summary>
      ''' Matches the fields guarded by TrustGift. Those return Nothing, or "$0.00"-style zeros
      ''' before BindData, when no gift is supplied.
      ''' </summary>
      Public RequiresTrustGiftID As Boolean = False
      ''' <summary>
      ''' Set True only on the three address fields in this class.
      ''' </summary>
      Public RequiresAddress As Boolean = False

      ''' <summary>
      ''' The trailing two arguments are Optional with False defaults. Every use in this class still
      ''' passes all five explicitly.
      ''' </summary>
      Public Sub New(ByVal BindingType As BindingTypes, ByVal ShortName As String, _
      ByVal Description As String, Optional ByVal RequiresTrustGiftID As Boolean = False, _
      Optional ByVal RequiresAddress As Boolean = False)

        Me.BindingType = BindingType
        Me.ShortName = ShortName
        Me.Description = Description
        Me.RequiresTrustGiftID = RequiresTrustGiftID
        Me.RequiresAddress = RequiresAddress
      End Sub
    End Class
    ''' <summary>
    ''' Each value is a distinct bit so attributes can combine them with Or, e.g. Trust Or General =
    ''' 40.
    ''' </summary>
    Public Enum BindingTypes
      ''' <summary>
      ''' None is 0, so it adds no bit when combined with Or.
      ''' </summary>
      None = 0
      ''' <summary>
      ''' A separate bit, 1. It is not the union Client1 Or Client2, which is 6, so a test for the
      ''' Client1 bit does not match an AllClients-only field.
      ''' </summary>
      AllClients = 1
      Client1 = 2
      Client2 = 4
      Trust = 8
      Gift = 16
      ''' <summary>
      ''' Every field in the General Data Fields group carries only this bit. The two contact fields
      ''' combine it with Trust, giving 40 as in the example above.
      ''' </summary>
      General = 32
    End Enum
#End Region


    '////////////////////////////////////////////////
    '// General Data Fields
    '//
    <FieldDescription(BindingTypes.General, "Document Date (short)", "The date that the document is generated", False, False)> _
    Public Function DocumentDateShort() As String
      ' In a custom format "/" is the current culture's date separator, so the output can differ
      ' from dd/MM/yyyy on machines with another separator.
      Return DocumentDate.ToString("dd/MM/yyyy")
    End Function
    ''' <summary>
    ''' Reads the constructor's DocumentDate, not Today, so a document regenerated later keeps the
    ''' date it was given.
    ''' </summary>
    <FieldDescription(BindingTypes.General, "Document Date (long)", "The date that the document is generated", False, False)> _
    Public Function DocumentDateLong() As String
      ' The month name comes from the current culture.
      Return DocumentDate.ToString("d MMMM yyyy")
    End Function
    ''' <summary>
    ''' Returns the constructor's value unchanged, with no guard. A Nothing passed in comes back as
    ''' Nothing.
    ''' </summary>
    <FieldDescription(BindingTypes.General, "Company Name", "Your company name", False, False)> _
    Public Function MyCompanyName() As String
      Return CompanyName
    End Function
    ''' <summary>
    ''' Returns the stored text as-is, so its line breaks are whatever was stored, CR+LF or lone LF.
    ''' </summary>
    <FieldDescription(BindingTypes.General, "Company Address (new-line seperated)", "Your company address with each field on a new line", False, False)> _
    Public Function MyCompanyAddressNewLineSeperated() As String
      Return CompanyAddress
    End Function
    <FieldDescription(BindingTypes.General, "Company Address (comma seperated)", "Your company address with each field seperated by a comma", False, False)> _
    Public Function MyCompanyAddressCommaSeperated() As String
      ' A line ends with CR+LF, or with a lone LF where it was typed under Mono. "1 High St" &
      ' vbCrLf & "Town" gives "1 High St, Town".
      Return CompanyAddress.Replace(vbCrLf, ", ").Replace(vbLf, ", ")
    End Function


    '////////////////////////////////////////////////
    '// Contact Person Data Fields
    '//
    <FieldDescription(BindingTypes.Trust Or BindingTypes.General, "Trust Contact Person", "The employee in your company who is associated with this Trust", False, False)> _
    Public Function TrustContactPersonName() As String
      ' Without a contact person, the function falls off the end and returns Nothing, as every
      ' guarded field in this class does when its row is missing.
      If Not Me.ContactPerson Is Nothing Then Return TrustsDB.PersonDB.ParsePersonName(Me.ContactPerson)
    End Function
    ''' <summary>
    ''' Both contact fields depend on BindData having found a CreatedByPersonID greater than zero;
    ''' otherwise they return Nothing.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust Or BindingTypes.General, "Trust Contact Phone", "The contact phone number of the employee in your company who is associated with this Trust", False, False)> _
    Public Function TrustContactPersonPhone() As String
      If Not Me.ContactPerson Is Nothing Then Return SydaRa.Conversion.ToText(Me.ContactPerson.Item("PhoneDay"))
    End Function

    '////////////////////////////////////////////////
    '// Trust Manipulation Data Fields
    '//
    <FieldDescription(BindingTypes.Client1 Or BindingTypes.Trust Or BindingTypes.Gift, "Loan Indebtedness After Current Gifting (Client 1)", "The amount that Client 1 owes to this Trust, after paying the selected gifting", True, False)> _
    Public Function Client1AmountOwing() As String
      ' Only the gift is checked here. With a gift but no trust, BindData skips the totals and
      ' this formats 0 as "$0.00". Items of 10000 and gifts including the current one of 6200 give
      ' "$3,800.00"; gifts above items give a leading minus.
      If Not Me.TrustGift Is Nothing Then
        Return SydaRa.Conversion.ToDouble((Me.TotalItemValueForClient1 - Me.TotalGiftValueForClient1)).ToString(MONEY_FORMAT_STRING)
      End If
    End Function
    ''' <summary>
    ''' Client2 uses the totals that BindData mapped to this object's Client2 row, which may be the
    ''' trust's first client when the swap branch ran.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2 Or BindingTypes.Trust Or BindingTypes.Gift, "Loan Indebtedness After Current Gifting (Client 2)", "The amount that Client 2 owes to this Trust, after paying the selected gifting", True, False)> _
    Public Function Client2AmountOwing() As String
      ' Same gift-only guard as Client1, so a single-client trust with a gift shows "$0.00" here
      ' rather than Nothing.
      If Not Me.TrustGift Is Nothing Then
        Return SydaRa.Conversion.ToDouble((Me.TotalItemValueForClient2 - Me.TotalGiftValueForClient2)).ToString(MONEY_FORMAT_STRING)
      End If
    End Function

    ''' <summary>
    ''' Adds this gift's share back onto the balance after gifting. Items 10000, gifts including
    ''' current 6200, current 1200 gives 10000 - (6200 - 1200) = "$5,000.00".
    ''' </summary>
    <FieldDescription(BindingTypes.Client1 Or BindingTypes.Gift, "Loan Indebtedness Before Current Gifting (Client 1)", "The amount that Client 1 owed to this Trust before making the selected gifting", True, False)> _
    Public Function Client1AmountOwingBeforeCurrentGifting() As String
      If Not Me.TrustGift Is Nothing Then
        Return SydaRa.Conversion.ToDouble((Me.TotalItemValueForClient1 - Me.TotalGiftValueForClient1ExcludingCurrentGift)).ToString(MONEY_FORMAT_STRING)
      End If
    End Function
    ''' <summary>
    ''' Client2 version. Items 4000, gifts including current 4000, current 500 gives 4000 - 3500 =
    ''' "$500.00".
    ''' </summary>
    <FieldDescription(BindingTypes.Client2 Or BindingTypes.Gift, "Loan Indebtedness Before Current Gifting (Client 2)", "The amount that Client 2 owed to this Trust before making the selected gifting", True, False)> _
    Public Function Client2AmountOwingBeforeCurrentGifting() As String
      If Not Me.TrustGift Is Nothing Then
        Return SydaRa.Conversion.ToDouble((Me.TotalItemValueForClient2 - Me.TotalGiftValueForClient2ExcludingCurrentGift)).ToString(MONEY_FORMAT_STRING)
      End If
    End Function

    ''' <summary>
    ''' Plain text from the gift row's ItemDescription column. It needs no BindData call.
    ''' </summary>
    <FieldDescription(BindingTypes.Gift, "Gift Description", "The description of the specified gifting (if applicable)", True, False)> _
    Public Function GiftingDescription() As String
      If Not Me.TrustGift Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.TrustGift.Item("ItemDescription"))
      End If
    End Function

    ''' <summary>
    ''' Formats the same WhenCreated value that BindData used as the reference date for the totals,
    ''' so the printed date and the totals agree.
    ''' </summary>
    <FieldDescription(BindingTypes.Gift, "Gifting Date (long)", "The date of the specified gifting (if applicable)", True, False)> _
    Public Function GiftingDateLong() As String
      If Not Me.TrustGift Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.TrustGift.Item("WhenCreated")).ToString("d MMMM yyyy")
      End If
    End Function
    ''' <summary>
    ''' Subject to the same culture-dependent "/" separator as DocumentDateShort.
    ''' </summary>
    <FieldDescription(BindingTypes.Gift, "Gifting Date (short)", "The date of the specified gifting (if applicable)", True, False)> _
    Public Function GiftingDateShort() As String
      If Not Me.TrustGift Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.TrustGift.Item("WhenCreated")).ToString("dd/MM/yyyy")
      End If
    End Function
    ''' <summary>
    ''' Not guarded by TrustGift, so it returns "N" rather than Nothing when no gift is supplied or
    ''' BindData has not run.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1 Or BindingTypes.Gift, "Last gift for client 1", "Indicates if the specified gifting will be the last for client 1", True, False)> _
    Public Function GiftLastClient1() As String
      Return SydaRa.Conversion.ToText(IIf(Me.LastGiftForClient1, "Y", "N"))
    End Function
    ''' <summary>
    ''' Reads the flag that LoadFirstOrLastGifting wrote for this object's Client2, after the swap
    ''' in BindData where that applied.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2 Or BindingTypes.Gift, "Last gift for client 2", "Indicates if the specified gifting will be the last for client 2", True, False)> _
    Public Function GiftLastClient2() As String
      Return SydaRa.Conversion.ToText(IIf(Me.LastGiftForClient2, "Y", "N"))
    End Function
    ''' <summary>
    ''' True only when BindData's LoadFirstOrLastGifting call set it for this gift's TrustGiftID.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1 Or BindingTypes.Gift, "First gift for client 1", "Indicates if the specified gifting is the first for client 1", True, False)> _
    Public Function GiftFirstClient1() As String
      Return SydaRa.Conversion.ToText(IIf(Me.FirstGiftForClient1, "Y", "N"))
    End Function
    <FieldDescription(BindingTypes.Client2 Or BindingTypes.Gift, "First gift for client 2", "Indicates if the specified gifting is the first for client 2", True, False)> _
    Public Function GiftFirstClient2() As String
      Return SydaRa.Conversion.ToText(IIf(Me.FirstGiftForClient2, "Y", "N"))
    End Function

    ''' <summary>
    ''' The share that BindData copied from the gift row. Before BindData it is 0 and gives "$0.00"
    ''' even though a gift is set.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1 Or BindingTypes.Gift, "Gifting Value, Client 1", "Client 1's contribution to the specified gifting (if applicable)", True, False)> _
    Public Function Client1GiftValue() As String
      If Not Me.TrustGift Is Nothing Then
        Return Me.CurrentGiftValueForClient1.ToString(MONEY_FORMAT_STRING)
      End If
    End Function
    ''' <summary>
    ''' For a single-client trust this is normally the gift row's other share column, whatever value
    ''' it holds.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2 Or BindingTypes.Gift, "Gifting Value, Client 2", "Client 2's contribution to the specified gifting (if applicable)", True, False)> _
    Public Function Client2GiftValue() As String
      If Not Me.TrustGift Is Nothing Then
        Return Me.CurrentGiftValueForClient2.ToString(MONEY_FORMAT_STRING)
      End If
    End Function

    ''' <summary>
    ''' Formats the item total exactly, with no subtraction. It is the minuend used by both
    ''' AmountOwing fields.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1 Or BindingTypes.Trust, "Total Advances (to date), Client 1", "The total advances client 1 has made to the Trust, up until the specified gifting (if applicable)", True, False)> _
    Public Function TotalAdvancesToDateClient1() As String
      If Not Me.TrustGift Is Nothing Then
        Return Me.TotalItemValueForClient1.ToString(MONEY_FORMAT_STRING)
      End If
    End Function
    ''' <summary>
    ''' Client2's item total, from the same loader call as Client1's.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2 Or BindingTypes.Gift, "Total Advances (to date), Client 2", "The total advances client 2 has made to the Trust, up until the specified gifting (if applicable)", True, False)> _
    Public Function TotalAdvancesToDateClient2() As String
      If Not Me.TrustGift Is Nothing Then
        Return Me.TotalItemValueForClient2.ToString(MONEY_FORMAT_STRING)
      End If
    End Function
    ''' <summary>
    ''' The raw loader total. Compare the ExcludingCurrent field, which subtracts this gift's share
    ''' from the same number.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1 Or BindingTypes.Gift, "Total Giftings (to date, including current), Client 1", "The total giftings client 1 has made to the Trust, up until and including the specified gifting (if applicable)", True, False)> _
    Public Function TotalGiftingsToDateClient1IncludingCurrent() As String
      If Not Me.TrustGift Is Nothing Then
        Return Me.TotalGiftValueForClient1.ToString(MONEY_FORMAT_STRING)
      End If
    End Function
    <FieldDescription(BindingTypes.Client2 Or BindingTypes.Gift, "Total Giftings (to date, including current), Client 2", "The total giftings client 2 has made to the Trust, up until and including the specified gifting (if applicable)", True, False)> _
    Public Function TotalGiftingsToDateClient2IncludingCurrent() As String
      If Not Me.TrustGift Is Nothing Then
        Return Me.TotalGiftValueForClient2.ToString(MONEY_FORMAT_STRING)
      End If
    End Function
    ''' <summary>
    ''' Uses the derived property. A total of 5000 with a current share of 1200 prints "$3,800.00".
    ''' </summary>
    <FieldDescription(BindingTypes.Client1 Or BindingTypes.Gift, "Total Giftings (to date, excluding current), Client 1", "The total giftings client 1 has made to the Trust, up until, but excluding the specified gifting (if applicable)", True, False)> _
    Public Function TotalGiftingsToDateClient1ExcludingCurrent() As String
      If Not Me.TrustGift Is Nothing Then
        Return Me.TotalGiftValueForClient1ExcludingCurrentGift.ToString(MONEY_FORMAT_STRING)
      End If
    End Function
    <FieldDescription(BindingTypes.Client2 Or BindingTypes.Gift, "Total Giftings (to date, excluding current), Client 2", "The total giftings client 2 has made to the Trust, up until, but excluding the specified gifting (if applicable)", True, False)> _
    Public Function TotalGiftingsToDateClient2ExcludingCurrent() As String
      If Not Me.TrustGift Is Nothing Then
        Return Me.TotalGiftValueForClient2ExcludingCurrentGift.ToString(MONEY_FORMAT_STRING)
      End If
    End Function

    '////////////////////////////////////////////////
    '// Trust Data Fields
    '//
    <FieldDescription(BindingTypes.Trust, "Trust Name", "The name of the Trust", False, False)> _
    Public Function TrustName() As String
      ' Returns Nothing rather than "" when no trust is supplied.
      If Not Me.Trust Is Nothing Then Return TrustsDB.TrustDB.ParseTrustName(Me.Trust, "Name")
    End Function

    ''' <summary>
    ''' Guarded on the trust row, but the content comes from the Trustees list that BindData fills.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trustee List (comma seperated)", "A comma-seperated list of trustees associated with this Trust", False, False)> _
    Public Function TrusteeListCommaSeperated() As String
      If Not Me.Trust Is Nothing Then
        ' Trustees come from BindData. Without that call the list is empty even when a trust is
        ' set.
        Dim B As New SydaRa.Text.StringBuilder(", ", 100, True)
        ' The list is untyped, so each element is cast to String as the loop reads it. Anything
        ' other than the strings added in BindData would fail that cast.
        Dim T As String
        For Each T In Me.Trustees
          B.Append(T)
        Next
        ' Two trustees, "Ann Lee" and "Bob Lee", give "Ann Lee, Bob Lee".
        Return B.ToString
      End If
    End Function
    ''' <summary>
    ''' Same list as the comma field, joined with CR+LF instead of ", ".
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trustee List (new-line seperated)", "A list of trustees associated with this Trust, each on a seperate line", False, False)> _
    Public Function TrusteeListNewLineSeperated() As String
      If Not Me.Trust Is Nothing Then
        ' The separator goes between entries, so no line break follows the last trustee.
        Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
        Dim T As String
        For Each T In Me.Trustees
          B.Append(T)
        Next
        Return B.ToString
      End If
    End Function

    ''' <summary>
    ''' CR+LF pairs are replaced first. Only then are the remaining lone LFs replaced, so a CR+LF
    ''' pair becomes one comma, not two.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Beneficiary List (comma seperated)", "A comma-seperated list of the beneficiaries associated with this Trust", False, False)> _
    Public Function BeneficiaryListCommaSeperated() As String
      If Not Me.Trust Is Nothing Then
        ' The stored text is CR+LF (or, typed under Mono, LF) separated; the new-line variant
        ' below returns it unchanged.
        Return SydaRa.Conversion.ToText(Me.Trust.Item("Beneficiaries")).Replace(vbCrLf, ", ").Replace(vbLf, ", ")
      End If
    End Function
    ''' <summary>
    ''' Unlike the comma version, no separator conversion is done, so the line breaks are whatever
    ''' was stored.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Beneficiary List (new-line seperated)", "A list of the beneficiaries associated with this Trust, each on a seperate line", False, False)> _
    Public Function BeneficiaryListNewLineSeperated() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("Beneficiaries"))
      End If
    End Function
    ''' <summary>
    ''' Same two-step separator replacement as the beneficiary field. "A Smith" &amp; vbCrLf &amp;
    ''' "B Smith" gives "A Smith, B Smith".
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Settlor List (comma seperated)", "A comma-seperated list of the settlors associated with this Trust", False, False)> _
    Public Function SettlorListCommaSeperated() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("Settlors")).Replace(vbCrLf, ", ").Replace(vbLf, ", ")
      End If
    End Function
    <FieldDescription(BindingTypes.Trust, "Settlor List (new-line seperated)", "A list of the settlors associated with this Trust, each on a seperate line", False, False)> _
    Public Function SettlorListNewLineSeperated() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("Settlors"))
      End If
    End Function

    ''' <summary>
    ''' Full month name and year, as the other trust dates use. Only the client birth dates use the
    ''' abbreviated month.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Create Date", "When this Trust was created", False, False)> _
    Public Function TrustWhenCreated() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.Trust.Item("WhenCreated")).ToString("d MMMM yyyy")
      End If
    End Function

    ''' <summary>
    ''' Plain text column read straight from the trust row.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Description", "The description for this Trust", False, False)> _
    Public Function TrustDescription() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("Description"))
      End If
    End Function

    <FieldDescription(BindingTypes.Trust, "Trust Active", "Whether or not this Trust remains active in Trust Manager", False, False)> _
    Public Function TrustActive() As String
      If Not Me.Trust Is Nothing Then
        ' Inverts the Deleted flag. CStr on a Boolean gives "True"/"False", not the "Y"/"N" used
        ' by the gift and client GST fields.
        Return CStr(Not SydaRa.Conversion.ToBoolean(Me.Trust.Item("Deleted")))
      End If
    End Function

    ''' <summary>
    ''' Accountant fields are read straight from the trust row with no reformatting. A stored
    ''' address keeps its own line breaks.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Accountant Name", "The accountant for this Trust", False, False)> _
    Public Function TrustAccountantName() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("AccountantName"))
      End If
    End Function
    <FieldDescription(BindingTypes.Trust, "Trust Accountant Address", "The address of the accountant for this Trust", False, False)> _
    Public Function TrustAccountantAddress() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("AccountantAddress"))
      End If
    End Function

    ''' <summary>
    ''' Its format differs from Client1GSTRegistered, which turns the same kind of column into "Y"
    ''' or "N".
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Is GST Registered", "Whether or not this Trust is registered for Goods and Services Tax", False, False)> _
    Public Function TrustIsGSTRegistered() As String
      If Not Me.Trust Is Nothing Then
        ' The Boolean is converted implicitly to String, so this field reads "True" or "False".
        Return SydaRa.Conversion.ToBoolean(Me.Trust.Item("IsGSTRegistered"))
      End If
    End Function

    ''' <summary>
    ''' Text from the trust row. The client IRD fields read the same column name from each person
    ''' row instead.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust IRD Number", "The Inland Revenue Department number for this Trust", False, False)> _
    Public Function TrustIRDNumber() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("IRDNumber"))
      End If
    End Function

    <FieldDescription(BindingTypes.Trust, "Trust Precis", "The precis for this Trust", False, False)> _
    Public Function TrustPrecis() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("Precis"))
      End If
    End Function

    ''' <summary>
    ''' Bank fields return the column text as stored, with no formatting applied.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Bank Account", "The bank account number for this Trust", False, False)> _
    Public Function TrustBankAccount() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("BankAccount"))
      End If
    End Function

    <FieldDescription(BindingTypes.Trust, "Trust Bank Branch", "The bank branch for this Trust", False, False)> _
    Public Function TrustBankBranch() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Trust.Item("BankBranch"))
      End If
    End Function
    <FieldDescription(BindingTypes.Trust, "Trust Account Balance date", "The account balance date for this Trust", False, False)> _
    Public Function TrustAccountBalance() As String
      If Not Me.Trust Is Nothing Then
        ' Only day and month are shown, e.g. "31 March", so the year of the stored date is
        ' dropped.
        Return SydaRa.Conversion.ToDate(Me.Trust.Item("WhenAccountBalance")).ToString("d MMMM")
      End If
    End Function

    ''' <summary>
    ''' Reads the trust-level WhenWillWishes column. The Client1 in the method name has no effect on
    ''' which client's data is read.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Will Wishes", "When the last will wishes for this Trust were", False, False)> _
    Public Function TrustLastWillWishesClient1() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.Trust.Item("WhenWillWishes")).ToString("d MMMM yyyy")
      End If
    End Function

    ''' <summary>
    ''' The trust row holds separate will and power-of-attorney dates per client in suffixed
    ''' columns. These follow the trust's own client order, not this object's Client1/Client2 rows.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Last Will (Client 1)", "When client 1's last will was", False, False)> _
    Public Function TrustLastWillClient1() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.Trust.Item("WhenLastWillClient1")).ToString("d MMMM yyyy")
      End If
    End Function

    ''' <summary>
    ''' Same format as the other long trust dates.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Will Power of Attorney (Client 1)", "When client 1's last power of attorney was", False, False)> _
    Public Function TrustLastPOAClient1() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.Trust.Item("WhenWillPowerOfAttorneyClient1")).ToString("d MMMM yyyy")
      End If
    End Function

    ''' <summary>
    ''' Guarded only by the trust row, so it returns a formatted date even when no Client2 row was
    ''' supplied.
    ''' </summary>
    <FieldDescription(BindingTypes.Trust, "Trust Last Will (Client 2)", "When client 2's last will was", False, False)> _
    Public Function TrustLastWillClient2() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.Trust.Item("WhenLastWillClient2")).ToString("d MMMM yyyy")
      End If
    End Function

    <FieldDescription(BindingTypes.Trust, "Trust Will Power of Attorney (Client 2)", "When client 2's last power of attorney was", False, False)> _
    Public Function TrustLastPOAClient2() As String
      If Not Me.Trust Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.Trust.Item("WhenWillPowerOfAttorneyClient2")).ToString("d MMMM yyyy")
      End If
    End Function

    ''' <summary>
    ''' Clients are written first, then each trustee whose name does not already appear in the
    ''' client text. A trustee who is also a client therefore signs once. Before BindData the
    ''' trustee list is empty, so only the clients appear.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Client & Trustee Signatures (simple)", "A list of all clients and trustees with room above each for a signature", False, False)> _
    Public Function ClientsAndTrusteesSignatureSpaceSimple() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      Dim Clients As String
      Clients = ClientSignatureSpaceSimple()
      B.Append(Clients)
      ' Lowered after appending, so the output keeps its case while the comparison ignores it. For
      ' example, trustee "ANN LEE" matches client text containing "SIGNED by Ann Lee".
      Clients = Clients.ToLower
      For Each T As String In Me.Trustees
        ' Names are trimmed and blanks skipped so an empty trustee row produces no signature
        ' block.
        T = Trim(T)
        If T <> "" Then
          ' The match is by substring, not whole name. It relies on the client text holding the
          ' same full-name form that ParsePersonFullName produced for the trustee.
          If Clients.IndexOf(T.ToLower) = -1 Then
            B.Append(CreateSignatureSpace(T, False))
          End If
        End If
      Next
      Return B.ToString
    End Function


    ''' <summary>
    ''' Same de-duplication as the simple version, but it compares against the witness-form client
    ''' text and appends witness blocks for the remaining trustees.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Client & Trustee Signatures (with witness)", "A client and trustee signature list, with room for witnesses", False, False)> _
    Public Function ClientsAndTrusteesSignatureSpaceWitness() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      Dim Clients As String
      Clients = ClientSignatureSpaceWitness()
      B.Append(Clients)
      Clients = Clients.ToLower
      For Each T As String In Me.Trustees
        T = Trim(T)
        If T <> "" Then
          If Clients.IndexOf(T.ToLower) = -1 Then
            B.Append(CreateSignatureSpace(T, True))
          End If
        End If
      Next
      Return B.ToString
    End Function

    ''' <summary>
    ''' Lists every non-blank trustee with no check against clients, so a trustee who is also a
    ''' client appears here even if the client field is used elsewhere.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Trustee Signatures (simple)", "A list of all trustees, with room above each for a signature", False, False)> _
    Public Function TrusteeSignatureSpaceSimple() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      For Each T As String In Me.Trustees
        T = Trim(T)
        If T <> "" Then
          B.Append(CreateSignatureSpace(T, False))
        End If
      Next
      Return B.ToString
    End Function

    ''' <summary>
    ''' Witness form of the trustee-only list. Blank entries are skipped in the same way.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Trustee Signatures (with witness)", "A list of all trustees with room for trustee and witness signatures", False, False)> _
    Public Function TrusteeSignatureSpaceWitness() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      For Each T As String In Me.Trustees
        T = Trim(T)
        If T <> "" Then
          B.Append(CreateSignatureSpace(T, True))
        End If
      Next
      Return B.ToString
    End Function

    ''' <summary>
    ''' Each client block gets an extra CR+LF on top of the builder's separator, which the witness
    ''' variant below does not add. The two layouts therefore space their blocks differently.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Client Signatures (simple)", "A list of all clients, with room above each for a signature", False, False)> _
    Public Function ClientSignatureSpaceSimple() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      B.Append(Client1SignatureSpaceSimple() & vbCrLf)
      B.Append(Client2SignatureSpaceSimple() & vbCrLf)
      Return B.ToString
    End Function

    ''' <summary>
    ''' Appends both client blocks directly. With Client2 Nothing, the second part is empty builder
    ''' output.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Client Signatures (with witness)", "A list of all clients, with room for client and witness signatures", False, False)> _
    Public Function ClientSignatureSpaceWitness() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      B.Append(Client1SignatureSpaceWitness())
      B.Append(Client2SignatureSpaceWitness())
      Return B.ToString
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Signature (simple)", "Client 1's name, with room above for a signature", False, False)> _
    Public Function Client1SignatureSpaceSimple() As String
      ' Returns empty builder output when Client1 is Nothing, rather than Nothing, so the combined
      ' client list can still append it.
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      Dim Name As String
      If Not Me.Client1 Is Nothing Then
        Name = TrustsDB.PersonDB.ParsePersonFullName(Client1)
        B.Append(CreateSignatureSpace(Name, False))
      End If
      Return B.ToString
    End Function

    ''' <summary>
    ''' Same guard as the simple form, passing True so the witness lines are added under the signing
    ''' line.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 Signature (with witness)", "Client 1's name, with room for client and witness signatures", False, False)> _
    Public Function Client1SignatureSpaceWitness() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      Dim Name As String
      If Not Me.Client1 Is Nothing Then
        Name = TrustsDB.PersonDB.ParsePersonFullName(Client1)
        B.Append(CreateSignatureSpace(Name, True))
      End If
      Return B.ToString
    End Function

    ''' <summary>
    ''' Empty output for a single-client trust, so the combined client fields then hold just
    ''' Client1's block.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Client 2 Signature (simple)", "Client 2's name, with room above for a signature", False, False)> _
    Public Function Client2SignatureSpaceSimple() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      Dim Name As String
      If Not Me.Client2 Is Nothing Then
        Name = TrustsDB.PersonDB.ParsePersonFullName(Client2)
        B.Append(CreateSignatureSpace(Name, False))
      End If
      Return B.ToString
    End Function

    ''' <summary>
    ''' Witness form for Client2. It produces empty output when the row is Nothing.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Client 2 Signature (with witness)", "Client 2's name, with room for client and witness signatures", False, False)> _
    Public Function Client2SignatureSpaceWitness() As String
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)
      Dim Name As String
      If Not Me.Client2 Is Nothing Then
        Name = TrustsDB.PersonDB.ParsePersonFullName(Client2)
        B.Append(CreateSignatureSpace(Name, True))
      End If
      Return B.ToString
    End Function

    ''' <summary>
    ''' Passes both client rows, which may include a Nothing Client2, and returns only the address
    ''' text. The names, salutation and greeting outputs of the same call are not used by this
    ''' field.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Address (letter formatted)", "The address of the client(s), formatted for a letter", False, True)> _
    Public Function Address() As String
      Dim AddressText As String = ""
      Dim Names As String = ""
      Dim Salutation As String = ""
      Dim Greeting As String = ""
      CreateAddress(Me.Client1, Me.Client2, AddressText, Names, Salutation, Greeting)
      Return AddressText
    End Function
    ''' <summary>
    ''' Unlike the company address, a lone LF is not converted here.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Address Client 1 (comma seperated)", "The address of client 1", False, True)> _
    Public Function AddressClient1CommaSeperated() As String
      If Not Me.Client1 Is Nothing Then
        ' Only CR+LF pairs from the parsed address become commas.
        Return TrustsDB.PersonDB.ParseAddress(Me.Client1).Replace(vbCrLf, ", ")
      End If
    End Function
    ''' <summary>
    ''' Returns Nothing, not "", when no Client2 row was supplied.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Address Client 2 (comma seperated)", "The address of client 2", False, True)> _
    Public Function AddressClient2CommaSeperated() As String
      If Not Me.Client2 Is Nothing Then
        Return TrustsDB.PersonDB.ParseAddress(Me.Client2).Replace(vbCrLf, ", ")
      End If
    End Function

    <FieldDescription(BindingTypes.AllClients, "Client List (comma seperated)", "A comma-seperated list of clients associated with this Trust", False, False)> _
    Public Function ClientListCommaSeperated() As String
      ' Client2's name is Nothing for a single-client trust. The result then depends on how the
      ' builder treats a Nothing part.
      Return GetClientList(", ", Me.Client1NameFullName, Me.Client2NameFullName)
    End Function
    ''' <summary>
    ''' For two clients this gives "Ann Lee and Bob Lee". The single-client result depends on the
    ''' builder's handling of Nothing, as noted for the comma list.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Client List ('and' seperated)", "A list of clients associated with this Trust, seperated by the word 'and'", False, False)> _
    Public Function ClientListAndSeperated() As String
      Return GetClientList(" and ", Me.Client1NameFullName, Me.Client2NameFullName)
    End Function
    ''' <summary>
    ''' CR+LF between the two full names.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Client List (new-line seperated)", "A list of clients associated with this Trust, each on a seperate line", False, False)> _
    Public Function ClientListNewLineSeperated() As String
      Return GetClientList(vbCrLf, Me.Client1NameFullName, Me.Client2NameFullName)
    End Function
    ''' <summary>
    ''' Uses the raw FirstName columns, with no fallback.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Client List (first names only, 'and' seperated)", "A list of clients associated with this Trust, seperated by the word 'and'", False, False)> _
    Public Function ClientListAndSeperatedFirstNames() As String
      Return GetClientList(" and ", Me.Client1NameFirst, Me.Client2NameFirst)
    End Function
    ''' <summary>
    ''' Each name has already fallen back from PreferredName to FirstName inside the per-client
    ''' functions before joining.
    ''' </summary>
    <FieldDescription(BindingTypes.AllClients, "Client List (preferred/first names, 'and' seperated)", "A list of clients associated with this Trust, seperated by the word 'and'. Their preferred names are shown if available, otherwise their first names", False, False)> _
    Public Function ClientListAndSeperatedPreferredNames() As String
      Return GetClientList(" and ", Me.Client1PreferredName, Me.Client2PreferredName)
    End Function
    ''' <summary>
    ''' The separator goes between names, so " and " gives "Ann Lee and Bob Lee" for two clients.
    ''' </summary>
    Private Function GetClientList(ByVal Seperator As String, ByVal Name1 As String, ByVal Name2 As String) As String
      ' Exactly two parts are appended, so at most one separator appears between them.
      Dim B As New SydaRa.Text.StringBuilder(Seperator, 100, True)
      B.Append(Name1)
      B.Append(Name2)
      Return B.ToString
    End Function

    ''' <summary>
    ''' Country fields read each person row's Country column, returning Nothing for a missing row.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 Country", "The country where client 1 resides", False, False)> _
    Public Function Client1Country() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("Country"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Country", "The country where client 2 resides", False, False)> _
    Public Function Client2Country() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("Country"))
      End If
    End Function

    ''' <summary>
    ''' The same ParsePersonFullName form as the trustee strings, which lets the signature fields
    ''' detect a trustee who is also a client.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 Full Name", "The first, middle, and last name of the first client in this Trust", False, False)> _
    Public Function Client1NameFullName() As String
      If Not Me.Client1 Is Nothing Then
        Return TrustsDB.PersonDB.ParsePersonFullName(Me.Client1)
      End If
    End Function

    ''' <summary>
    ''' Nothing for a single-client trust. The client list fields pass that straight into
    ''' GetClientList.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Client 2 Full Name", "The first, middle, and last name of the second client in this Trust (if available)", False, False)> _
    Public Function Client2NameFullName() As String
      If Not Me.Client2 Is Nothing Then
        Return TrustsDB.PersonDB.ParsePersonFullName(Me.Client2)
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Preferred Name", "The preferred name of the first client (if specified), otherwise their first name", False, False)> _
    Public Function Client1PreferredName() As String
      If Not Me.Client1 Is Nothing Then
        ' An empty preferred name falls back to the first name, so this only returns "" when both
        ' are empty.
        Dim Name As String = SydaRa.Conversion.ToText(Client1.Item("PreferredName"))
        If Name = "" Then Name = SydaRa.Conversion.ToText(Client1.Item("FirstName"))
        Return Name
      End If
    End Function

    ''' <summary>
    ''' Same PreferredName-then-FirstName fallback as Client1.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Client 2 Preferred Name", "The preferred name of the second client (if specified), otherwise their first name", False, False)> _
    Public Function Client2PreferredName() As String
      If Not Me.Client2 Is Nothing Then
        Dim Name As String = SydaRa.Conversion.ToText(Client2.Item("PreferredName"))
        If Name = "" Then Name = SydaRa.Conversion.ToText(Client2.Item("FirstName"))
        Return Name
      End If
    End Function

    ''' <summary>
    ''' Read straight from the person row. The letter-address field gets its salutation from
    ''' CreateAddress instead and does not use it.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 Salutation", "The salutation of the first client in this Trust", False, False)> _
    Public Function Client1Salutation() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("Salutation"))
      End If
    End Function

    ''' <summary>
    ''' Contact columns such as Email, PhoneDay, Fax, Mobile and PhoneNight are returned as stored
    ''' text with no formatting.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 Email", "The email address of the first client in this Trust", False, False)> _
    Public Function Client1Email() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("Email"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Phone (day)", "The daytime phone number of the first client in this Trust", False, False)> _
    Public Function Client1PhoneDay() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("PhoneDay"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Fax", "The fax number of the first client in this Trust", False, False)> _
    Public Function Client1Fax() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("Fax"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Phone (mobile)", "The mobile phone number of the first client in this Trust", False, False)> _
    Public Function Client1Mobile() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("Mobile"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Phone (night)", "The night time of the first client in this Trust", False, False)> _
    Public Function Client1PhoneNight() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("PhoneNight"))
      End If
    End Function

    ''' <summary>
    ''' FileRef text straight from the person row.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 File Ref", "Your file reference for the first client in this Trust", False, False)> _
    Public Function Client1FileRef() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("FileRef"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 GST Registered", "Whether or not the first client in this Trust is registered for Goods and Services Tax", False, False)> _
    Public Function Client1GSTRegistered() As String
      If Not Me.Client1 Is Nothing Then
        ' IIf evaluates both branches and returns Object, hence the ToText conversion to get "Y"
        ' or "N".
        Return SydaRa.Conversion.ToText(IIf(SydaRa.Conversion.ToBoolean(Me.Client1.Item("IsGSTRegistered")), "Y", "N"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Birth Date", "The birth date of the first client in this Trust", False, False)> _
    Public Function Client1BirthDate() As String
      If Not Me.Client1 Is Nothing Then
        ' "MMM" gives the abbreviated month name, unlike the full "MMMM" used for the trust dates.
        Return SydaRa.Conversion.ToDate(Me.Client1.Item("BirthDate")).ToString("d MMM yyyy")
      End If
    End Function

    ''' <summary>
    ''' Single address columns are returned unjoined. ParseAddress is used only by the
    ''' comma-separated address fields.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 Street", "The street of the first client in this Trust", False, False)> _
    Public Function Client1Street() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("Street"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Town", "The town of the first client in this Trust", False, False)> _
    Public Function Client1Town() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("Town"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 City", "The city of the first client in this Trust", False, False)> _
    Public Function Client1City() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("City"))
      End If
    End Function

    ''' <summary>
    ''' The Client2 contact and address fields mirror the Client1 set column for column, each
    ''' guarded on the Client2 row.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Client 2 Salutation", "The salutation of the second client in this Trust", False, False)> _
    Public Function Client2Salutation() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("Salutation"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Email", "The email address of the second client in this Trust", False, False)> _
    Public Function Client2Email() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("Email"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Phone (day)", "The daytime phone number of the second client in this Trust", False, False)> _
    Public Function Client2PhoneDay() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("PhoneDay"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Fax", "The fax number of the second client in this Trust", False, False)> _
    Public Function Client2Fax() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("Fax"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Phone (mobile)", "The mobile phone number of the second client in this Trust", False, False)> _
    Public Function Client2Mobile() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("Mobile"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Phone (night)", "The night time of the second client in this Trust", False, False)> _
    Public Function Client2PhoneNight() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("PhoneNight"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 File Ref", "Your file reference for the second client in this Trust", False, False)> _
    Public Function Client2FileRef() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("FileRef"))
      End If
    End Function

    ''' <summary>
    ''' Same "Y"/"N" conversion as the Client1 version.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Client 2 GST Registered", "Whether or not the second client in this Trust is registered for Goods and Services Tax", False, False)> _
    Public Function Client2GSTRegistered() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(IIf(SydaRa.Conversion.ToBoolean(Me.Client2.Item("IsGSTRegistered")), "Y", "N"))
      End If
    End Function

    ''' <summary>
    ''' Abbreviated month, so a birth date prints like "3 Mar 1960"; the month name comes from the
    ''' current culture.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Client 2 Birth Date", "The birth date of the second client in this Trust", False, False)> _
    Public Function Client2BirthDate() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToDate(Me.Client2.Item("BirthDate")).ToString("d MMM yyyy")
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Street", "The street of the second client in this Trust", False, False)> _
    Public Function Client2Street() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("Street"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Town", "The town of the second client in this Trust", False, False)> _
    Public Function Client2Town() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("Town"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 City", "The city of the second client in this Trust", False, False)> _
    Public Function Client2City() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("City"))
      End If
    End Function

    ''' <summary>
    ''' Person-level IRD number, separate from the trust's own IRDNumber column.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 IRD Number", "The IRD number of the first client in this Trust", False, False)> _
    Public Function Client1IRDNumber() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("IRDNumber"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 IRD Number", "The IRD number of the second client in this Trust", False, False)> _
    Public Function Client2IRDNumber() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("IRDNumber"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Occupation", "The occupation of the first client in this Trust", False, False)> _
    Public Function Client1Occupation() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("Occupation"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Occupation", "The occupation of the second client in this Trust", False, False)> _
    Public Function Client2Occupation() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("Occupation"))
      End If
    End Function

    ''' <summary>
    ''' First, middle and last name fields return the raw columns. The full and short name fields
    ''' build their text through the PersonDB parse helpers instead.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 First Name", "The first name of the first client in this Trust", False, False)> _
    Public Function Client1NameFirst() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("FirstName"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 First Name", "The first name of the second client in this Trust (if available)", False, False)> _
    Public Function Client2NameFirst() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("FirstName"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Middle Name", "The middle name of the first client in this Trust", False, False)> _
    Public Function Client1NameMiddle() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("MiddleName"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Middle Name", "The middle name of the second client in this Trust (if available)", False, False)> _
    Public Function Client2NameMiddle() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("MiddleName"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Last Name", "The last name of the first client in this Trust", False, False)> _
    Public Function Client1NameLast() As String
      If Not Me.Client1 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client1.Item("LastName"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Last Name", "The last name of the second client in this Trust (if available)", False, False)> _
    Public Function Client2NameLast() As String
      If Not Me.Client2 Is Nothing Then
        Return SydaRa.Conversion.ToText(Me.Client2.Item("LastName"))
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Short Name (with initials)", "The initials and last name of the second client in this Trust (if available)", False, False)> _
    Public Function Client2NameInitials() As String
      If Not Me.Client2 Is Nothing Then
        ' The True argument is passed through unchanged to ParsePersonInitials.
        Return TrustsDB.PersonDB.ParsePersonInitials(Me.Client2, True)
      End If
    End Function

    ''' <summary>
    ''' Same call as the Client2 version, with the same True argument.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 Short Name (with initials)", "The initials and last name of the first client in this Trust", False, False)> _
    Public Function Client1NameInitials() As String
      If Not Me.Client1 Is Nothing Then
        Return TrustsDB.PersonDB.ParsePersonInitials(Me.Client1, True)
      End If
    End Function

    ''' <summary>
    ''' ParsePersonName is also used for the trust contact person's name field.
    ''' </summary>
    <FieldDescription(BindingTypes.Client1, "Client 1 Short Name", "The first and last name of the first client in this Trust", False, False)> _
    Public Function Client1NameShortName() As String
      If Not Me.Client1 Is Nothing Then
        Return TrustsDB.PersonDB.ParsePersonName(Me.Client1)
      End If
    End Function

    <FieldDescription(BindingTypes.Client2, "Client 2 Short Name", "The first and last name of the second client in this Trust", False, False)> _
    Public Function Client2NameShortName() As String
      If Not Me.Client2 Is Nothing Then
        Return TrustsDB.PersonDB.ParsePersonName(Me.Client2)
      End If
    End Function

    ''' <summary>
    ''' The reversed form comes from ParsePersonNameReversed. This class does no reordering of its
    ''' own.
    ''' </summary>
    <FieldDescription(BindingTypes.Client2, "Client 2 Short Name (reversed)", "The first and last name of the second client, in reverse order", False, False)> _
    Public Function Client2NameShortNameReversed() As String
      If Not Me.Client2 Is Nothing Then
        Return TrustsDB.PersonDB.ParsePersonNameReversed(Me.Client2)
      End If
    End Function

    <FieldDescription(BindingTypes.Client1, "Client 1 Short Name (reversed)", "The first and last name of the first client, in reverse order", False, False)> _
    Public Function Client1NameShortNameReversed() As String
      If Not Me.Client1 Is Nothing Then
        Return TrustsDB.PersonDB.ParsePersonNameReversed(Me.Client1)
      End If
    End Function

#Region " Build Signature Space "
    ''' <summary>
    ''' Builds one signature block: the name line with a signing rule after a tab, optional witness
    ''' lines, and a final single-space part. Every caller passes a trimmed, non-empty name or a
    ''' parsed full name.
    ''' </summary>
    Private Function CreateSignatureSpace(ByVal PersonName As String, ByVal IncludeWitnessSpace As Boolean) As String
      ' Each Append below becomes its own line, because the builder puts CR+LF between parts and
      ' none after the last one.
      Dim B As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)

      ' The tab separates the name from the signing rule, so the X line starts at the document's
      ' next tab stop.
      B.Append("SIGNED by " & PersonName & vbTab & "X_____________________________________")

      ' The witness lines follow the signing line so each witness block stays directly under the
      ' person it witnesses.
      If IncludeWitnessSpace Then
        ' Four witness lines, each on its own line, sit between the signing line and the trailing
        ' part.
        B.Append("in the presence of")
        B.Append("Witness: ......................................")
        B.Append("Occupation: ......................................")
        B.Append("Address: ......................................")
      End If

      ' The single-space part ends the block on a line of its own. When blocks are joined by an
      ' outer CR+LF builder, a spacer line then separates one signature from the next.
      B.Append(" ")

      ' Callers append this whole string as a single part, so its internal CR+LF breaks are kept
      ' inside the combined lists.
      Return B.ToString
    End Function
#End Region

  End Class
End Namespace
