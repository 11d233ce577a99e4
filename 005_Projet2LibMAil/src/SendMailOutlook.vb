Imports Aspose.Email.Mail
Imports Aspose.Email.Outlook

Public Class SendMailOutlook
    Dim msg As MailMessage
    Dim tFileName As String
    Dim sender As String
    Dim tModelMsg As String
    'mailFileName = message rempli par la requete linq envoyé
    'mailSender = recuperer à partir de la colonne Origine de la base de sauvegarde des messages
    'mailModel = recuperer à partir de la colonne Modele de la table de sauvegarde des messages
    Sub New(ByVal mailFileName As String, ByVal mailSender As String, ByVal mailModel As String)
        tFileName = mailFileName
        sender = mailSender
        tModelMsg = mailModel
        'Crer un object Mail
        If (Me.tModelMsg IsNot Nothing) Then
            msg = Projet2LibMAil.MailThunderbird.SetMessage(Me.tModelMsg, "MSG")
        Else
            msg = New MailMessage
        End If

    End Sub

    Public Sub setMsgFrom(ByVal msgFrom As String)
        sender = msgFrom
        msg.From = Projet2LibMAil.RecMailOutlook.GetSndName(msgFrom)
    End Sub

    Public Sub setMsgTo(ByVal msgTo As String)

        msg.To = msgTo
    End Sub

    Public Sub setMsgSubject(ByVal msgSubject As String)

        msg.Subject = msgSubject
    End Sub

    Public Sub setMsgTextBody(ByVal msgTextBody As String)

        msg.Body = msgTextBody
    End Sub

    Public Sub addMsgAttachment(ByVal bFile As Byte(), ByVal fileName As String)

        Dim tStream As New System.IO.MemoryStream(bFile)
        msg.Attachments.Add(New Attachment(tStream, fileName))
    End Sub


    Public Function getMsg() As Boolean
        Try
            ' Sets From from the current sender, which setMsgFrom also updates.
            Me.msg.From = RecMailOutlook.GetSndName(sender)
            Dim mapiMsg As MapiMessage = MapiMessage.FromMailMessage(msg)
            ' Flags the file as unsent and from the user, so it is saved as a draft.
            RecMailThunderbird.setFlag(mapiMsg, MapiMessageFlags.MSGFLAG_UNSENT Or MapiMessageFlags.MSGFLAG_FROMME)
            mapiMsg.Save(Me.tFileName)
            Return True
        Catch ex As Exception
            ' Any failure in building or saving is reported only as False.
            Return False
        End Try
    End Function

    Public Function convertMsgToEml() As Boolean
        ' C:\mail\a.msg gives C:\mail\a.eml; a name with no dot makes Substring throw.
        Dim eml As String = tFileName.Substring(0, tFileName.LastIndexOf(".")) + ".eml"

        Dim message As MailMessage = MailMessage.Load(Me.tFileName, MessageFormat.Msg)
        message.Save(eml, MessageFormat.Eml)

        Return True
    End Function

End Class
