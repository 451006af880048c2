Imports TrustManagerLicense

Public Class LicenceTests

    <Fact>
    Public Sub BlankKeyGivesTheThreeTrustTrial()
        Dim Licence As New TrustManagerLicenseValidator
        ' A blank key fails validation yet leaves the trial active: the trial allows 3 trusts, and
        ' with 2 in use 3 − 2 = 1 remains.
        Assert.False(Licence.Validate("", 2))
        Assert.True(Licence.IsTrialVersion)
        Assert.Equal(3, Licence.NumberOfLicensesAllowed)
        Assert.Equal(1, Licence.RemainingLicensesAvailable)
        Assert.StartsWith("The trial version is activated", Licence.ValidationMessage)
    End Sub

    <Fact>
    Public Sub FourTrustsAreOverTheTrial()
        Dim Licence As New TrustManagerLicenseValidator
        ' A key of Nothing with 4 trusts goes past the trial's 3, so the count in use exceeds the
        ' allowance and the message reports it.
        Assert.False(Licence.Validate(Nothing, 4))
        Assert.True(Licence.IsTrialVersion)
        Assert.True(Licence.NumberOfLicensesAllowed < Licence.CurrentlyUsedLicenses)
        Assert.StartsWith("Sorry, you have 4 trusts", Licence.ValidationMessage)
    End Sub

End Class
