Imports SydaRa

Public Class TrustManagerLicenseValidator
	Inherits LicenseManager.BaseLicenseValidator


#Region " Properties that need to be overided "

	Public Overrides ReadOnly Property RegistryKey() As String
		Get
			Return "u8_iuea4"
		End Get
	End Property

	Public Overrides ReadOnly Property ProductName() As String
		Get
			Return "TrustManager"
		End Get
	End Property

	Public Overrides ReadOnly Property IsTrialVersion() As Boolean
		Get
			' A valid licence is never reported as a trial; otherwise it counts as a trial when
			' the allowed count equals the trial count, which ValidateKeyDetails forces when the
			' name does not match or the licence has expired.
			If IsValid Then Return False
			Return (NumberOfLicensesAllowed = NumberOfLicensesInTrialVersion)
		End Get
	End Property

	Public Overrides ReadOnly Property NumberOfLicensesInTrialVersion() As Integer
		Get
			Return 3
		End Get
	End Property

#End Region

#Region " Validating the Key Details "

	''' <summary>
	''' Resets the result, then tests the decoded fields in order so the first matching branch sets
	''' the message and IsValid.
	''' </summary>
	Protected Overrides Sub ValidateKeyDetails()
           IsValid = False
           _ValidationMessage = ""

           Dim numberTrustsAllowed As String
           If NumberOfLicensesAllowed = 0 Then
               numberTrustsAllowed = "no trusts"
           ElseIf NumberOfLicensesAllowed = 1 Then
               numberTrustsAllowed = "one trust"
           Else
               numberTrustsAllowed = NumberOfLicensesAllowed & " trusts"
           End If

           ' A full licence needs usage within the limit, an expiry date not yet passed, and a
           ' case-insensitive name match.
           If CurrentlyUsedLicenses <= NumberOfLicensesAllowed AndAlso _
               Now <= ExpiryDate AndAlso LicensedTo.ToLower = ExpectedLicensedTo.ToLower Then

               _ValidationMessage = "Thankyou. You licence now enables you to create " & numberTrustsAllowed & ", and will expire on " & ExpiryDate.ToString("d MMM yyyy")
               IsValid = True
               Return
           ElseIf CurrentlyUsedLicenses <= NumberOfLicensesAllowed AndAlso _
               NumberOfLicensesAllowed <= NumberOfLicensesInTrialVersion Then
               ' Reached when a full-licence condition fails but the allowed count is at most the
               ' trial count; for example, 3 allowed, 2 used and expired gives this trial message
               ' instead of the expiry message.
               _ValidationMessage = "The trial version is activated and you are entitled to create three Trusts. Thank you for evaluating Trust Manager"
               IsValid = False
               Return
           ElseIf CurrentlyUsedLicenses > NumberOfLicensesAllowed Then
               Dim numberTrustInSystem As String
               If CurrentlyUsedLicenses = 0 Then
                   numberTrustInSystem = "no trusts"
               ElseIf CurrentlyUsedLicenses = 1 Then
                   numberTrustInSystem = "one trust"
               Else
                   numberTrustInSystem = CurrentlyUsedLicenses & " trusts"
               End If


               _ValidationMessage = "Sorry, you have " & numberTrustInSystem & " in the system, but your licence only allows you " & numberTrustsAllowed & _
                ". Please contact SydaRa Software to upgrade your licence"
           ElseIf ExpectedLicensedTo.ToLower <> LicensedTo.ToLower Then
               _ValidationMessage = "This licence key has not been generated for your company"
               ' Falling back to the trial count makes IsTrialVersion return True afterwards.
               NumberOfLicensesAllowed = NumberOfLicensesInTrialVersion
           Else
               _ValidationMessage = "This licence expired on " & ExpiryDate.ToString("d MMM yyyy") & ". Please contact SydaRa Software to upgrade your licence"
               NumberOfLicensesAllowed = NumberOfLicensesInTrialVersion
           End If

           IsValid = False
	End Sub

#End Region

#Region " Generating the Key "
	''' <summary>
	''' Builds a digit string from three-digit character codes of the product name, the first three
	''' name letters, the licence count plus five, the date as yyyyMMdd, the full name and a
	''' checksum, then swaps digits and inserts dashes.
	''' </summary>
	Public Overrides Function Generate(ByVal LicensedTo As String, ByVal NumberOfLicenses As Integer, ByVal ExpiryDate As Date) As String
		Dim Key, temp1, c As String
		Dim i, si As Integer

		' Uppercasing and dropping the time let the round-trip comparison at the end match
		' exactly.
		LicensedTo = LicensedTo.ToUpper
		ExpiryDate = ExpiryDate.Date

		' Required because the next steps read characters 0, 1 and 2 of the name.
		If LicensedTo.Length < 3 Then Throw New Exception("The company name must be at least three letters")

		' registration key starts off with the program name
		For Each c In ProductName.ToCharArray
			Key = Key & Asc(c).ToString("000")
		Next

		' chuck the first three letters of the company name on
		' should make it harder to find the 'algorithm' on the web
		temp1 = Asc(LicensedTo.Substring(0, 1)).ToString("000")
		temp1 = temp1 & Asc(LicensedTo.Substring(1, 1)).ToString("000")
		temp1 = temp1 & Asc(LicensedTo.Substring(2, 1)).ToString("000")
		Key = Key & temp1

		' stick a number of license 
		Key = Key & ToInteger(NumberOfLicenses + 5).ToString("00000")

		' put the expiry date in
		Key = Key & ExpiryDate.ToString("yyyyMMdd")

		For Each c In LicensedTo.ToCharArray
			Key = Key & Asc(c).ToString("000")
		Next

		' the checksum
		si = 0
		' The checksum sums ToInteger of every character built so far.
		For Each c In Key.ToCharArray
			i = CInt(ToInteger(c))
			si = CInt(si + i)
		Next
		' Only three digits are reserved for the checksum, so longer names that push the sum past
		' 999 are rejected.
		If si > 999 Then Throw New Exception("The checksum must be less than 1000. Try a shorter company name")
		Key = Key & si.ToString("000")

		' swap the numbers around
		temp1 = ""
		For Each c In Key.ToCharArray
			' Digits swap in pairs (4 and 2, 9 and 7, 3 and 1), so the mapping undoes itself; 0,
			' 5, 6 and 8 stay. For example, 1943 becomes 3721.
			If c = "4" Or c = "9" Or c = "3" Then
				temp1 = temp1 & (ToInteger(c) - 2)
			ElseIf c = "2" Or c = "7" Or c = "1" Then
				temp1 = temp1 & (ToInteger(c) + 2)
			Else
				temp1 = temp1 & c
			End If
		Next

		Key = temp1
		' Each insertion shifts later characters by one, so stepping by five leaves groups of four
		' digits between dashes.
		i = 4
		While i < Key.Length - 5
			Key = Key.Insert(i, "-")
			i += 5
		End While

		'the key is generated, lets just test it
		Me._DeGenerate(Key)
		If Me.LicensedTo = LicensedTo AndAlso Me.ExpiryDate = ExpiryDate AndAlso Me.NumberOfLicensesAllowed = NumberOfLicenses Then
			Return Key
		Else
			Throw New Exception("The created key could not decrypted")
		End If
	End Function
#End Region

End Class
