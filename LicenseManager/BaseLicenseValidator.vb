''' <summary>
''' Checks a product's licence key. A blank key gives the trial; any other key is decoded from the
''' layout Generate writes (throwing when it does not decode), then ValidateKeyDetails decides.
''' After a key that does not decode, the next one is checked only after a short wait, counted
''' out through the Tick event.
''' </summary>
Public MustInherit Class BaseLicenseValidator

    ''' <summary>
    ''' Raised by WaitUntilValidationAllowed once a second while a wait runs, with the seconds
    ''' passed and the wait's total, then once more with both equal to the total, so a call with no
    ''' wait raises it once with (0, 0). Handlers run on the thread that called Validate, and that
    ''' thread is blocked in the wait.
    ''' </summary>
    Public Event Tick(ByVal CurrentElapsed As Integer, ByVal TotalCount As Integer)

    Private Const SecondsAfterFailedValidation As Integer = 5
    ''' <summary>
    ''' Starts at Date.MinValue so the first key is never delayed; Validate sets it only when
    ''' decoding a key throws.
    ''' </summary>
    Private NextValidationAllowed As Date = Date.MinValue

    Private _IsValid As Boolean = False
    Private _NumberOfLicensesAllowed As Integer = 0
    Private _CurrentlyUsedLicenses As Integer = 0
    Private _ExpiryDate As Date = Date.MinValue
    Private _LicensedTo As String = ""
    Protected _ValidationMessage As String = ""
    Public ExpectedLicensedTo As String = ""

    Public MustOverride ReadOnly Property RegistryKey() As String
    Public MustOverride ReadOnly Property ProductName() As String
    Protected MustOverride Sub ValidateKeyDetails()
    Public MustOverride Function Generate(ByVal LicensedTo As String, ByVal NumberOfLicenses As Integer, ByVal ExpiryDate As Date) As String

    Public Overridable ReadOnly Property IsTrialVersion() As Boolean
        Get
            ' A blank key sets the allowance to NumberOfLicensesInTrialVersion and leaves IsValid
            ' False unless ValidateKeyDetails sets it, so this reads True for the trial; a
            ' decoded, invalid key allowing exactly that many licences also reads True.
            Return Not IsValid AndAlso NumberOfLicensesAllowed = NumberOfLicensesInTrialVersion
        End Get
    End Property

    Public Overridable ReadOnly Property NumberOfLicensesInTrialVersion() As Integer
        Get
            Return 3
        End Get
    End Property

    Public Property IsValid() As Boolean
        Get
            Return _IsValid
        End Get
        Protected Set(ByVal Value As Boolean)
            _IsValid = Value
        End Set
    End Property

    Public Property NumberOfLicensesAllowed() As Integer
        Get
            Return _NumberOfLicensesAllowed
        End Get
        Protected Set(ByVal Value As Integer)
            _NumberOfLicensesAllowed = Value
        End Set
    End Property

    Public ReadOnly Property ValidationMessage() As String
        Get
            Return _ValidationMessage
        End Get
    End Property

    Public ReadOnly Property CurrentlyUsedLicenses() As Integer
        Get
            Return _CurrentlyUsedLicenses
        End Get
    End Property

    Public ReadOnly Property RemainingLicensesAvailable() As Integer
        Get
            ' Goes negative when more are used than allowed: 3 allowed and 5 used gives -2.
            Return NumberOfLicensesAllowed - CurrentlyUsedLicenses
        End Get
    End Property

    Public ReadOnly Property ExpiryDate() As Date
        Get
            Return _ExpiryDate
        End Get
    End Property

    Public ReadOnly Property LicensedTo() As String
        Get
            Return _LicensedTo
        End Get
    End Property

    Public ReadOnly Property SecondsBeforeNextValidationAllowed() As Integer
        Get
            If NextValidationAllowed <= Date.Now Then Return 0
            ' Rounds up, so a part second counts as a whole one: 2.1 seconds left gives 3.
            Return CInt(Math.Ceiling((NextValidationAllowed - Date.Now).TotalSeconds))
        End Get
    End Property

    Public Function Validate(ByVal Key As String, ByVal CurrentlyUsedLicenses As Integer) As Boolean
        ' Every result is reset before anything can throw, so after an exception the object
        ' reports no licensee, no licences and not valid.
        _CurrentlyUsedLicenses = CurrentlyUsedLicenses
        IsValid = False
        _ValidationMessage = ""
        _LicensedTo = ""
        _ExpiryDate = Date.MinValue
        NumberOfLicensesAllowed = 0

        ' A blank or all-space key gets the trial allowance without decoding and without waiting
        ' out an earlier failure.
        If Key Is Nothing OrElse Key.Trim() = "" Then
            NumberOfLicensesAllowed = NumberOfLicensesInTrialVersion
        Else
            ' Blocks the caller for up to SecondsAfterFailedValidation seconds if the last decode
            ' failed.
            WaitUntilValidationAllowed()
            Try
                _DeGenerate(Key)
            Catch
                ' Any exception from _DeGenerate starts the delay and is rethrown unchanged, so
                ' ValidateKeyDetails is not called for that key.
                NextValidationAllowed = Date.Now.AddSeconds(SecondsAfterFailedValidation)
                Throw
            End Try
        End If

        ' Runs for trial and decoded keys alike; IsValid stays False unless the subclass sets it,
        ' and the subclass may set _ValidationMessage.
        ValidateKeyDetails()
        Return IsValid
    End Function

    Private Sub WaitUntilValidationAllowed()
        Dim Total As Integer = SecondsBeforeNextValidationAllowed
        For Elapsed As Integer = 1 To Total
            System.Threading.Thread.Sleep(1000)
            RaiseEvent Tick(Elapsed, Total)
        Next
        RaiseEvent Tick(Total, Total)
    End Sub

    ''' <summary>
    ''' Reads a key laid out by Generate: the product name and the first three letters of the
    ''' licensee as 3-digit codes, the number of licences plus 5 (5 digits), the expiry date
    ''' (yyyyMMdd), the licensee's letters as 3-digit codes and a 3-digit checksum of all digits
    ''' before it; digits 1/3, 2/4 and 7/9 swapped, and dashes between groups.
    ''' </summary>
    Protected Sub _DeGenerate(ByVal Key As String)
        Dim Digits As New System.Text.StringBuilder
        ' Dashes are removed and the ends trimmed; every other character, inner spaces included,
        ' must be an ASCII digit and is mapped through the substitution table.
        For Each C As Char In Key.Replace("-", "").Trim()
            Dim i As Integer = "0123456789".IndexOf(C)
            If i = -1 Then Throw New FormatException("The key holds characters other than digits")
            Digits.Append("0341256987"(i))
        Next
        Dim D As String = Digits.ToString()

        Dim Prefix As New System.Text.StringBuilder
        For Each C As Char In ProductName
            ' Each product-name character becomes its 3-digit character code, so a 4-character
            ' name gives a 12-digit prefix.
            Prefix.Append(Asc(C).ToString("000"))
        Next
        Dim P As Integer = Prefix.Length
        ' What is left after the prefix, the first three licensee letters (9), the count (5), the
        ' date (8) and the checksum (3) is the full name: with P = 12 and a 3-letter licensee, a
        ' 46-digit key gives 46 - 12 - 25 = 9.
        Dim NameLength As Integer = D.Length - P - 9 - 5 - 8 - 3
        ' At least 9 digits means a licensee of three or more characters, and a multiple of 3
        ' keeps whole codes.
        If NameLength < 9 OrElse NameLength Mod 3 <> 0 OrElse Not D.StartsWith(Prefix.ToString()) Then
            Throw New FormatException("The key is not for this product")
        End If

        Dim Sum As Integer = 0
        For Each C As Char In D.Substring(0, D.Length - 3)
            Sum += AscW(C) - AscW("0"c)
        Next
        ' The checksum is the plain sum of the digits before it, read as a number: leading digits
        ' 1 and 2 need "003".
        If Sum <> CInt(D.Substring(D.Length - 3)) Then Throw New FormatException("The key's checksum does not match")

        Dim Name As New System.Text.StringBuilder
        For i As Integer = 0 To NameLength - 1 Step 3
            ' The full name starts after the prefix, the three letters, the count and the date: P
            ' + 9 + 5 + 8 = P + 22.
            Name.Append(Chr(CInt(D.Substring(P + 22 + i, 3))))
        Next
        ' The three letters stored after the prefix must equal the start of the full name.
        If D.Substring(P, 9) <> D.Substring(P + 22, 9) Then Throw New FormatException("The key's licensee does not match")

        Dim Expiry As Date
        ' Exact yyyyMMdd in the invariant culture, so a day that does not exist in its month
        ' fails.
        If Not Date.TryParseExact(D.Substring(P + 14, 8), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Expiry) Then
            Throw New FormatException("The key's expiry date is not a date")
        End If

        ' Results are set only after every check passes; a throw leaves the values Validate reset.
        ' The count is stored plus 5, so "00008" gives 3 licences.
        _LicensedTo = Name.ToString()
        NumberOfLicensesAllowed = CInt(D.Substring(P + 9, 5)) - 5
        _ExpiryDate = Expiry
    End Sub

End Class
