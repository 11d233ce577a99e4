Imports Projet2LibUtil
Imports QlmLicenseLib
Imports Xunit

''' <summary>
''' KeyStorePath is a Shared property that every test repoints. Keeping these tests in one named
''' xUnit collection stops them from running in parallel with each other.
''' </summary>
<Collection("Licence keys")>
Public Class CValQTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so each test gets its own empty key file in a
        ' fresh temporary folder. It never sees keys stored by another test or kept in the user's
        ' local application data.
        QlmLicense.KeyStorePath = IO.Path.Combine(IO.Path.GetTempPath(), "projet2-tests-" & Guid.NewGuid().ToString("N"), "keys.txt")
    End Sub

    <Fact>
    Public Sub StartupValidationWithNoStoredKeyIsRefused()
        Using val As New CValQ()
            Dim needsActivation As Boolean = True
            Dim message As String = Nothing
            Assert.False(val.vlasu(Environment.MachineName, needsActivation, message))
            ' needsActivation starts as True here, so this checks that vlasu itself sets it to
            ' False when no key is stored.
            Assert.False(needsActivation)
        End Using
    End Sub

    <Fact>
    Public Sub StartupValidationReadsTheStoredKeyAndRefusesIt()
        ' StoreKeys writes the file that vlasu reads back. ActivationKey then shows the stored
        ' key, though the stub's validation still refuses it.
        Call New QlmLicense().StoreKeys("stored-by-test", "")
        Using val As New CValQ()
            Dim needsActivation As Boolean
            Dim message As String = Nothing
            Assert.False(val.vlasu(Environment.MachineName, needsActivation, message))
            Assert.Equal("stored-by-test", val.ActivationKey)
            Assert.False(val.versake("another key"))
        End Using
    End Sub

    <Fact>
    Public Sub ActivationAndReleaseAreRefused()
        Using val As New CValQ()
            Dim errorMessage As String = Nothing
            ' The stub server refuses every activation and release, so each call gives -1. An
            ' empty key gives -1 too. The error message must not be empty.
            Assert.Equal(-1, val.ackewe("ANY-KEY-0000", errorMessage, False))
            Assert.False(String.IsNullOrEmpty(errorMessage))
            Assert.Equal(-1, val.unackewe("ANY-KEY-0000", False))
            Assert.Equal(-1, val.unackewe("", False))
            Assert.False(val.ife(0, 1))
        End Using
    End Sub
End Class
