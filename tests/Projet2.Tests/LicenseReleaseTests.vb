Imports AppForms
Imports QlmLicenseLib
Imports Xunit

''' <summary>
''' Calls ValidateLicense(False) on keys written by QlmLicense.StoreKeys and expects -1 in both
''' cases, but the key file is deleted only when an activation key was stored. The constructor
''' points the shared KeyStorePath at a new temporary folder, so each test starts with no earlier
''' keys.
''' </summary>
<Collection("Licence keys")>
Public Class LicenseReleaseTests
    Public Sub New()
        QlmLicense.KeyStorePath = IO.Path.Combine(IO.Path.GetTempPath(), "projet2-tests-" & Guid.NewGuid().ToString("N"), "keys.txt")
    End Sub

    <Fact>
    Public Sub WithNoStoredActivationKeyNothingIsReleasedOrDeleted()
        Call New QlmLicense().StoreKeys("", "computer-key-stored-by-test")
        Assert.Equal(-1, New LicenseChecker().ValidateLicense(False))
        Assert.True(IO.File.Exists(QlmLicense.KeyStorePath))
    End Sub

    <Fact>
    Public Sub ARefusedReleaseReturnsMinusOneAndDeletesTheKeys()
        Call New QlmLicense().StoreKeys("stored-by-test", "computer-key-stored-by-test")
        Assert.Equal(-1, New LicenseChecker().ValidateLicense(False))
        Assert.False(IO.File.Exists(QlmLicense.KeyStorePath))
    End Sub
End Class
