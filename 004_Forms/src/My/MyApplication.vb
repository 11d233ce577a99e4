Namespace My

    ' Proxies the forms call on My.Application and My.Computer (key1 Xor key2 in each comment).
    Partial Friend Class MyApplication

        ' 16: Black (the buttons' text), 17: the bar's default colour, 18: Transparent (the buttons'
        ' background), as 010's twin DlgListeValues gives them.
        Friend Shared Function ChooseColor(ByVal key1 As Integer, ByVal key2 As Integer) As Color
            Select Case key1 Xor key2
                Case 16
                    Return Color.Black
                Case 17
                    Return SystemColors.Highlight
                Case Else
                    Return Color.Transparent
            End Select
        End Function

        ' 31
        Friend Shared Sub SetFormStartPosition(ByVal frm As Form, ByVal position As FormStartPosition, ByVal key1 As Integer, ByVal key2 As Integer)
            frm.StartPosition = position
        End Sub

        ' 126
        Friend Shared Sub SetFormText(ByVal frm As Form, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
            frm.Text = text
        End Sub

        ' 76
        Friend Shared Sub SetLabelText(ByVal lbl As Label, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
            lbl.Text = text
        End Sub

    End Class

    Partial Friend Class MyComputer

        ' 51: the pending files of this login and run.
        Friend Shared Function LoadDocFiles(ByVal docFileTemp As Projet2Library.DataDocFileTemp, ByVal idTLogin As Integer, ByVal changeUsed As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return docFileTemp.getDocFilesMain(idTLogin, changeUsed)
        End Function

    End Class

End Namespace
