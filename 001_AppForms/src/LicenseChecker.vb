' Configures a licensing object from character sequences built in memory, then checks a stored
' license against it. The constructor builds the product identifier, name and public key as secure
' strings, reads them back through BSTR pointers and defines the product on the shared license
' field. ValidateLicense builds a second key and an address the same way, reads the stored keys,
' passes them through the license object and turns the parsed response into a status code.
' AppendBytes is the one route by which byte tables become characters.
Imports System.Runtime.InteropServices

Public Class LicenseChecker
    ''' <summary>
    ''' Created and defined in the constructor, and ValidateLicense relies on that product
    ''' definition and public key already being set.
    ''' </summary>
    Private license As QlmLicenseLib.QlmLicense
    Sub New()
        ' Set Copy Protection Options
        Dim guidPart1 As Byte() = {48, 48, 48, 48, 48, 48, 48, 48}
        Dim productNameBytes As Byte() = {109, 121, 68, 111, 99, 51, 68}
        Dim guidPart2 As Byte() = {45, 48, 48, 48, 48}
        Dim publicKeyBytes As Byte() = {80, 85, 66, 76, 73, 67, 95, 75, 69, 89}
        Dim guidPart3 As Byte() = {45, 48, 48, 48, 48}
        Dim guidPart5 As Byte() = {45, 48, 48, 48, 48, 48, 48, 48, 48, 48, 48, 48, 48}
        Dim guidPart4 As Byte() = {45, 48, 48, 48, 48}
        Dim productGuid As New Security.SecureString
        Dim productName As New Security.SecureString
        Dim publicKey As New Security.SecureString

        ' The order of these calls, not the order of declaration, sets the content, so the parts
        ' go in as 1, 2, 3, 4, 5.
        AppendBytes(productGuid, guidPart1)
        AppendBytes(productGuid, guidPart2)
        AppendBytes(productGuid, guidPart3)
        AppendBytes(productGuid, guidPart4)
        AppendBytes(productGuid, guidPart5)
        AppendBytes(productName, productNameBytes)
        AppendBytes(publicKey, publicKeyBytes)

        ' Each secure string is copied to an unmanaged BSTR so that its text can be read back as
        ' an ordinary string below.
        Dim guidPtr As IntPtr = Marshal.SecureStringToBSTR(productGuid)
        Dim namePtr As IntPtr = Marshal.SecureStringToBSTR(productName)
        Dim keyPtr As IntPtr = Marshal.SecureStringToBSTR(publicKey)

        Me.license = New QlmLicenseLib.QlmLicense
        ' The identifier is wrapped between two decoded values, the same pair used around the
        ' encryption key in ValidateLicense.
        Me.license.DefineProduct(1, My.MyComputer.PointerToString(namePtr, 568, 585), 2, 0, MainForm.DecodeString(2137491491), MainForm.DecodeString(2137491500) & Marshal.PtrToStringUni(guidPtr) & MainForm.DecodeString(2137491501))
        ' Set after DefineProduct, once the product is defined on the object.
        Me.license.PublicKey = Marshal.PtrToStringUni(keyPtr)
    End Sub
    ''' <summary>
    ''' Returns 1 when the response parses, -1 when no activation key is found or parsing fails, and
    ''' -2 when any step throws.
    ''' </summary>
    Function ValidateLicense(ByVal applyConfiguration As Boolean) As Integer
        Dim keyPart3 As Byte() = {48, 48, 48, 48}
        Dim keyPart5 As Byte() = {48, 48, 48, 48, 48, 48, 48, 48, 48, 48, 48, 48}
        Dim keyPart4 As Byte() = {48, 48, 48, 48}
        Dim servicePath As Byte() = {47, 101, 120, 97, 109, 112, 108, 101, 118, 101, 110, 100, 111, 114, 47, 113, 108, 109, 47, 113, 108, 109, 115, 101, 114, 118, 105, 99, 101, 46, 97, 115, 109, 120}
        Dim serviceHost As Byte() = {104, 116, 116, 112, 58, 47, 47, 113, 117, 105, 99, 107, 108, 105, 99, 101, 110, 115, 101, 109, 97, 110, 97, 103, 101, 114, 46, 99, 111, 109}
        Dim keyPart2 As Byte() = {48, 48, 48, 48}
        Dim keyPart1 As Byte() = {48, 48, 48, 48, 48, 48, 48, 48}
        Dim separator As Byte() = {45}

        Dim encryptionKey As New Security.SecureString
        Dim serviceUrl As New Security.SecureString

        ' Five parts with a separator between each neighbour, so four separators in all.
        AppendBytes(encryptionKey, keyPart1)
        AppendBytes(encryptionKey, separator)
        AppendBytes(encryptionKey, keyPart2)
        AppendBytes(encryptionKey, separator)
        AppendBytes(encryptionKey, keyPart3)
        AppendBytes(encryptionKey, separator)
        AppendBytes(encryptionKey, keyPart4)
        AppendBytes(encryptionKey, separator)
        AppendBytes(encryptionKey, keyPart5)
        AppendBytes(serviceUrl, serviceHost)
        AppendBytes(serviceUrl, servicePath)

        Dim keyPtr As IntPtr = Marshal.SecureStringToBSTR(encryptionKey)
        Dim urlPtr As IntPtr = Marshal.SecureStringToBSTR(serviceUrl)

        Dim result As Integer
        Dim computerName As String
        Dim response As String
        Dim licenseInfo As QlmLicenseLib.LicenseInfo

        Try
            Dim activationKey As String = String.Empty
            Dim computerKey As String = String.Empty
            My.MyComputer.ReadLicenseKeys(Me.license, activationKey, computerKey, 139, 134)
            ' An empty activation key ends the check here, so nothing is sent and no keys are
            ' deleted.
            If My.MyComputer.IsEmptyString(activationKey, 158, 157) Then
                result = -1
            Else
                computerName = My.MyComputer.GetMachineName(397, 465)
                response = Nothing
                My.MyApplication.SetEncryptionKey(Me.license, My.MyApplication.ConcatenateStrings(MainForm.DecodeString(2137491500), My.MyComputer.PointerToString(keyPtr, 1022, 911), MainForm.DecodeString(2137491501), 198, 135), 720, 655)
                ' The optional configuration step runs between setting the encryption key and the
                ' license call.
                If applyConfiguration Then
                    MainForm.ConfigureApplication(False, 978, 979)
                End If
                ' The response starts as Nothing and is passed here before ParseResults reads it.
                My.MyApplication.ReleaseLicense(Me.license, My.MyComputer.PointerToString(urlPtr, 850, 803), activationKey, computerName, response, 819, 847)
                licenseInfo = New QlmLicenseLib.LicenseInfo
                Dim errorMessage As String = Nothing
                If Me.license.ParseResults(response, licenseInfo, errorMessage) Then
                    result = 1
                Else
                    result = -1
                End If

                ' Runs after either parse outcome, but is skipped when an earlier step throws.
                Me.license.DeleteKeys()
            End If
        Catch ex As Exception
            ' Any exception, from reading the keys through parsing, becomes -2.
            result = -2
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Appends one character per byte, so a three-byte array adds three characters. When
    ''' IsNothingValue reports the array or the array is empty, target is left unchanged.
    ''' </summary>
    Private Sub AppendBytes(ByRef target As Security.SecureString, ByVal bytes As Byte())
        If Not My.MyApplication.IsNothingValue(bytes, 599, 612) Then
            If bytes.Length > 0 Then
                For i As Integer = 0 To bytes.Length - 1
                    target.AppendChar(My.MyComputer.ToChar(CInt(My.MyApplication.RoundValue(Bootstrap.v(CObj(bytes(i)), 672, 680), 784, 789)), 2, 49))
                Next
            End If
        End If
    End Sub
End Class
