Namespace brabeNex

    ''' <summary>
    ''' Shows one message of the mail grid: New(mail, id, date), where mail is the form's WebMail or
    ''' ExchangeOwa and id the message's key in the mail table. The attachments are saved in the
    ''' mail client's attachment folder and listed by name.
    ''' </summary>
    Public Class DlgMail
        Inherits Form

        ''' <summary>
        ''' The constructor builds and places these controls in code. The header box holds the From,
        ''' To, Cc and Date lines.
        ''' </summary>
        Friend HeaderBox As TextBox
        Friend BodyBox As TextBox
        Friend AttachList As ListBox
        Friend OkButton As Button

        ''' <summary>
        ''' mail is typed Object, so readMessage and the getters are bound at run time. An object
        ''' that lacks one of them fails with MissingMemberException when that call is reached.
        ''' </summary>
        Public Sub New(ByVal mail As Object, ByVal id As String, ByVal msgDate As Date)
            ' files stays Nothing unless getFilesAttach fills it. It is only looped over when that
            ' call reports a count above zero.
            Dim files() As String = Nothing

            HeaderBox = New TextBox
            BodyBox = New TextBox
            AttachList = New ListBox
            OkButton = New Button

            HeaderBox.Multiline = True
            HeaderBox.ReadOnly = True
            HeaderBox.Location = New Point(8, 8)
            HeaderBox.Size = New Size(584, 80)
            HeaderBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            BodyBox.Multiline = True
            BodyBox.ReadOnly = True
            BodyBox.ScrollBars = ScrollBars.Both
            BodyBox.Location = New Point(8, 94)
            BodyBox.Size = New Size(584, 300)
            ' The body is anchored on all four sides, so it takes any extra height when the dialog
            ' is resized. The header stays at the top, and the list and the OK button stay at the
            ' bottom.
            BodyBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            AttachList.Location = New Point(8, 400)
            AttachList.Size = New Size(490, 56)
            AttachList.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            OkButton.Location = New Point(517, 431)
            OkButton.Size = New Size(75, 25)
            OkButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            OkButton.Text = "OK"
            OkButton.DialogResult = DialogResult.OK

            Controls.Add(HeaderBox)
            Controls.Add(BodyBox)
            Controls.Add(AttachList)
            Controls.Add(OkButton)
            AcceptButton = OkButton
            ' OK is both the Accept and the Cancel button, so Enter and Esc both close the dialog
            ' with DialogResult.OK.
            CancelButton = OkButton
            ClientSize = New Size(600, 464)
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False

            ' readMessage must run before the getters, because they return parts of the message it
            ' loaded. id and msgDate choose that message.
            mail.readMessage(id, msgDate)
            Text = mail.getMesSubject()
            HeaderBox.Text = "De : " & mail.getMesFrom() & vbCrLf & "À : " & mail.getMesTo() & vbCrLf & "Cc : " & mail.getMesCc() & vbCrLf & "Date : " & mail.getMesDate()
            ' An HTML body is shown as its text.
            If mail.getMesBodyType() = 2 Then
                ' The pattern removes each run from < to the next >, so '<p>Hi</p>' becomes 'Hi'.
                ' Entities such as &amp; are left as they are.
                BodyBox.Text = Global.System.Text.RegularExpressions.Regex.Replace(mail.getMesBody(), "<[^>]*>", "")
            Else
                BodyBox.Text = mail.getMesBody()
            End If
            If mail.getFilesAttach(files) > 0 Then
                For Each file As String In files
                    ' Only the file name goes into the list; the folder part of each path is
                    ' dropped.
                    AttachList.Items.Add(IO.Path.GetFileName(file))
                Next
            End If
        End Sub

        Friend Shared Function GetTextLength(ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            ' Len returns 0 for Nothing, where text.Length would throw.
            Return Len(text)
        End Function

        Friend Shared Function GetSelectionBackColor(ByVal style As DataGridViewCellStyle, ByVal key1 As Integer, ByVal key2 As Integer) As Color
            Return style.SelectionBackColor
        End Function

    End Class

End Namespace
