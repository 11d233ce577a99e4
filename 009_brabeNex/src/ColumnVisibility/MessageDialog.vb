Namespace ColumnVisibility

    ''' <summary>
    ''' An information message with OK: New(message, title).
    ''' </summary>
    Public Class MessageDialog
        Inherits Form

        Friend MessageLabel As Label
        Friend OkButton As Button

        Public Sub New(ByVal message As String, ByVal title As String)
            MessageLabel = New Label
            OkButton = New Button

            MessageLabel.Location = New Point(12, 12)
            MessageLabel.Size = New Size(356, 60)
            MessageLabel.Text = message
            OkButton.Location = New Point(293, 80)
            OkButton.Size = New Size(75, 25)
            OkButton.Text = "OK"
            OkButton.DialogResult = DialogResult.OK

            Controls.Add(MessageLabel)
            Controls.Add(OkButton)
            AcceptButton = OkButton
            CancelButton = OkButton
            ClientSize = New Size(380, 117)
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            Text = title
        End Sub

        Friend Shared Function GetDataRow(ByVal rows As DataRowCollection, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As DataRow
            Return rows(index)
        End Function

        Friend Shared Function RemoveAllMails(ByVal mails As Projet2Library.DataMail, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return mails.remAllMails()
        End Function

        Friend Shared Function ToNumber(ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As Double
            Return Val(text)
        End Function

    End Class

End Namespace
