' Stand-in for the licence library (QlmLicenseLib) and its licence server, which can't be had
' here. It always refuses: no key validates, activation and release fail, no feature is
' enabled. Only the members that 001, 010 and 011 call. Keys stored through StoreKeys (which the
' program calls only after a validation succeeds, so in practice only a test's own call) are
' kept in one file, read back by ReadKeys and removed by DeleteKeys.
Imports System.IO

Namespace QlmLicenseLib

    <Flags>
    Public Enum ELicenseStatus
        EKeyInvalid = 1
        EKeyProductInvalid = 2
        EKeyVersionInvalid = 4
        EKeyMachineInvalid = 8
        EKeyExpired = 16
        EKeyTampered = 32
        EKeyDemo = 64
        EKeyPermanent = 128
    End Enum

    Public Enum ELicenseType
        Evaluation = 0
        Activation = 1
    End Enum

    Public Class LicenseInfo
        Public Property ComputerKey As String
    End Class

    Public Class QlmLicense
        Implements IDisposable

        Private Const Refused As String = "refused: no licence server"
        Private m_status As Integer = ELicenseStatus.EKeyInvalid

        ''' <summary>The file that holds the stored keys (activation key, then computer key).</summary>
        Public Shared Property KeyStorePath As String = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "QlmLicenseLib", "keys.txt")

        Public Property PublicKey As String
        Public Property CommunicationEncryptionKey As String

        Public ReadOnly Property DaysLeft As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property LicenseType As ELicenseType
            Get
                Return ELicenseType.Evaluation
            End Get
        End Property

        Public Sub DefineProduct(ByVal productId As Integer, ByVal productName As String, ByVal majorVersion As Integer,
                                 ByVal minorVersion As Integer, ByVal encryptionKey As String, ByVal productGuid As String)
        End Sub

        Public Function ValidateLicenseEx(ByVal licenseKey As String, ByVal computerId As String) As String
            m_status = ELicenseStatus.EKeyInvalid
            Return "invalid key"
        End Function

        Public Function GetStatus() As Integer
            Return m_status
        End Function

        Public Sub ActivateLicense(ByVal url As String, ByVal licenseKey As String, ByVal computerId As String,
                                   ByVal computerName As String, ByVal version As String, ByVal userData As String,
                                   ByRef response As String)
            response = Refused
        End Sub

        Public Sub ReleaseLicense(ByVal url As String, ByVal licenseKey As String, ByVal computerName As String,
                                  ByRef response As String)
            response = Refused
        End Sub

        Public Function ParseResults(ByVal response As String, ByRef info As LicenseInfo, ByRef message As String) As Boolean
            message = response
            Return False
        End Function

        Public Function IsFeatureEnabledEx(ByVal featureSet As Integer, ByVal featureId As Integer) As Boolean
            Return False
        End Function

        Public Function IsFeatureEnabled(ByVal featureSet As Integer, ByVal featureId As Integer) As Boolean
            Return False
        End Function

        Public Sub StoreKeys(ByVal activationKey As String, ByVal computerKey As String)
            Directory.CreateDirectory(Path.GetDirectoryName(KeyStorePath))
            File.WriteAllLines(KeyStorePath, {activationKey, computerKey})
        End Sub

        Public Sub ReadKeys(ByRef activationKey As String, ByRef computerKey As String)
            activationKey = String.Empty
            computerKey = String.Empty
            If File.Exists(KeyStorePath) Then
                Dim lines As String() = File.ReadAllLines(KeyStorePath)
                If lines.Length > 0 Then activationKey = lines(0)
                If lines.Length > 1 Then computerKey = lines(1)
            End If
        End Sub

        Public Sub DeleteKeys()
            If File.Exists(KeyStorePath) Then File.Delete(KeyStorePath)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
