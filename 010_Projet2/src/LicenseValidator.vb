''' <summary>The licence helper 010 names LicenseValidator: CValQ (011), with the two members under the names 010 calls.</summary>
Public Class LicenseValidator
    Inherits Projet2LibUtil.CValQ

    Public ReadOnly Property QlmLicense() As QlmLicenseLib.QlmLicense
        Get
            Return QlmL
        End Get
    End Property

    Public Function ValidateLicenseAtStartup(ByVal computerID As String, ByRef needsActivation As Boolean, ByRef message As String) As Boolean
        Return vlasu(computerID, needsActivation, message)
    End Function

    ' Proxy (key1 Xor key2 = 28): the cells of a grid row.
    Friend Shared Function Ⴓ(ByVal row As DataGridViewRow, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewCellCollection
        Return row.Cells
    End Function
End Class
