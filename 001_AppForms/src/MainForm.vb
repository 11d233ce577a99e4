Public Class MainForm

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim result As Integer
        Dim checker As LicenseChecker
        Try
            checker = New LicenseChecker()

            If checker.ValidateLicense(False) = -2 Then
                result = checker.ValidateLicense(True)
            End If
            If result = -2 Then
                MsgBox("An error occurred.", MsgBoxStyle.Critical, "Error")
            End If
        Catch ex As Exception
            MsgBox("An error occurred.", MsgBoxStyle.Critical, "Error")
        End Try
        Me.Close()

    End Sub

    ' Hidden string: its text is not in the repository and is not decoded.
    Friend Shared Function DecodeString(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Sets whether web requests wait for the server's 100-Continue before sending their body;
    ' the retry after a failed release turns it off.
    Friend Shared Sub ConfigureApplication(ByVal expect100Continue As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Net.ServicePointManager.Expect100Continue = expect100Continue
    End Sub


End Class
