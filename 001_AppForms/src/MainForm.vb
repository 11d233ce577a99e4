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


End Class
