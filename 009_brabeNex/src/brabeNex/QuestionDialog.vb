Namespace brabeNex

    ''' <summary>
    ''' A message, or a question with OK and Cancel, shown with ShowDialog: New(title, question,
    ''' showCancel). 004 has the same dialog (Forms.QuestionDialog), but the helpers below are
    ''' 009's own, so 009 keeps its class.
    ''' </summary>
    Public Class QuestionDialog
        Inherits Form

        Friend QuestionLabel As Label
        Friend OkButton As Button
        Friend NoButton As Button

        ''' <summary>
        ''' When showCancel is False, the dialog becomes a plain message with a single OK button.
        ''' </summary>
        Public Sub New(ByVal title As String, ByVal question As String, ByVal showCancel As Boolean)
            QuestionLabel = New Label
            OkButton = New Button
            NoButton = New Button

            QuestionLabel.Location = New Point(12, 12)
            QuestionLabel.Size = New Size(356, 76)
            QuestionLabel.Text = question
            OkButton.Location = New Point(212, 98)
            OkButton.Size = New Size(75, 25)
            OkButton.Text = "OK"
            OkButton.DialogResult = DialogResult.OK
            NoButton.Location = New Point(293, 98)
            NoButton.Size = New Size(75, 25)
            NoButton.Text = "Annuler"
            NoButton.DialogResult = DialogResult.Cancel

            ' Without Cancel, OK takes its place.
            If Not showCancel Then
                ' OK takes Cancel's place at x 293, so the single button sits at the right edge.
                ' Cancel is only hidden, not removed.
                OkButton.Location = NoButton.Location
                NoButton.Visible = False
            End If

            Controls.Add(QuestionLabel)
            Controls.Add(OkButton)
            Controls.Add(NoButton)
            AcceptButton = OkButton
            ' Esc answers Cancel when Cancel is shown and OK otherwise. A caller that tests for OK
            ' therefore treats Esc on a plain message as an acknowledgement.
            CancelButton = If(showCancel, NoButton, OkButton)
            ClientSize = New Size(380, 135)
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            Text = title
        End Sub

        Friend Shared Function ConnectMail(ByVal mail As Projet2LibMAil.WebMail, ByVal server As String, ByVal port As Integer, ByVal user As String, ByVal password As String, ByVal timeout As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            ' The result is whatever WebMail.connect reports. The timeout is passed through
            ' unchanged.
            Return mail.connect(server, port, user, password, timeout)
        End Function

        Friend Shared Sub DeleteFile(ByVal path As String, ByVal key1 As Integer, ByVal key2 As Integer)
            ' Kill raises an error when no file matches path. Wildcards in path are read as a
            ' pattern, so one call can delete several files.
            Kill(path)
        End Sub

        Friend Shared Function GetRowValue(ByVal row As DataRow, ByVal columnName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Object
            ' The call throws when the row's table has no column with that name. An empty cell
            ' comes back as DBNull.Value, not Nothing.
            Return row(columnName)
        End Function

        Friend Shared Function CompareObjects(ByVal first As Object, ByVal second As Object, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            ' When key1 Xor key2 is 87, the test is first > second; any other value tests first <>
            ' second. For example, 80 and 7 give 87. With textCompare True, strings are compared
            ' as under Option Compare Text, ignoring case.
            If (key1 Xor key2) = 87 Then
                Return CompilerServices.Operators.ConditionalCompareObjectGreater(first, second, textCompare)
            Else
                Return CompilerServices.Operators.ConditionalCompareObjectNotEqual(first, second, textCompare)
            End If
        End Function

        Friend Shared Function ConcatenateObjects(ByVal first As Object, ByVal second As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
            ' This behaves like VB's & on two Objects: both values are turned into text and
            ' joined, and Nothing counts as an empty string.
            Return CompilerServices.Operators.ConcatenateObject(first, second)
        End Function

    End Class

End Namespace
