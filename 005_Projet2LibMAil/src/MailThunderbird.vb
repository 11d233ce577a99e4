Imports Aspose.Email
Imports Aspose.Email.Mail
Imports Aspose.Email.Outlook
Imports System.IO

''' <summary>
''' classe permettant la lecture et la saisie des fichiers mail Thunderbird
''' </summary>
Public Class MailThunderbird

    Public Subject As String
    Public Sender As String
    Public Recipient As String
    Public Body As String
    Public RecDate As DateTime

    Private listFileName_ As String()
    Protected w As MailMessage

    Public Sub New(ByVal listFileName As String())
        listFileName_ = listFileName
    End Sub

    ''' <summary>teste si la liste des fichiers mails existe</summary>
    ''' <returns>le nombre total de mail</returns>
    Public Function getMailNb() As Integer
        ' A list that was never supplied counts as zero mails.
        If IsNothing(listFileName_) Then Return 0

        Return listFileName_.Length
    End Function
    ''' <summary>lecture du nom du fichier mail</summary>
    ''' <param name="indmail">indice du fichier mail dans le tableau</param>
    ''' <param name="isWebMail">indique si le fichier doit etre ouvert via webmail</param>
    ''' <returns>chaine de caracteres</returns>
    Public Function getMailName(ByVal indmail As Integer, ByVal isWebMail As Boolean) As String
        Dim mailName As String, subjectLength As Integer, fileName As String

        ' An index past the end of the list returns an empty string.
        If indmail < listFileName_.Length Then
            mailName = w.Subject
            subjectLength = Len(mailName)
            mailName = Trim(mailName)
            If isWebMail Then
                If mailName = "" Then mailName = RecMailDefaultName
                Return mailName & RecMailExt
            End If

            fileName = Path.GetExtension(listFileName_(indmail))
            If Not IsNothing(mailName) Then
                ' The result is replaced only when the file's extension is at least as long as the
                ' whole subject.
                If subjectLength > 0 And Len(fileName) >= subjectLength Then mailName = Left(fileName, subjectLength)
            End If
            Return mailName & RecMailExt
        End If

        Return ""
    End Function


    ''' <summary>ouvre le fichier mail et verifie qu'il correspond a un mail</summary>
    ''' <param name="indmail">indice du fichier mail dans le tableau</param>
    ''' <param name="bMail">En retour contient le stream du mail a lire par la class</param>
    ''' <returns>vrai si la lecture est ok</returns>
    Public Function readMail(ByVal indmail As Integer, ByRef bMail As Byte()) As Boolean
        Dim f As FileStream = Nothing
        Try
            'on ouvre le fichier
            f = New FileStream(listFileName_(indmail), FileMode.Open, FileAccess.Read)
            ' The upper bound is Length - 1, so the array holds exactly Length bytes; an empty
            ' file gives an empty array and the method returns False.
            ReDim bMail(CInt(f.Length - 1))
            f.Read(bMail, 0, CInt(f.Length))
            ' Read left the stream at its end, so it is rewound before Load, which reads the
            ' message from the current position.
            f.Position = 0

            'Cree le message email
            w = MailMessage.Load(f, MessageFormat.Eml)
            f.Close()
            f.Close()
            f = Nothing
            If bMail.Length > 0 Then Return True
            Return False
        Catch ex As Exception
            If Not IsNothing(f) Then f.Close()
            bMail = Nothing
            Return False
        End Try
    End Function


    ''' <summary>renseigne les informations concernant le mail</summary>
    ''' <param name="mailMaxLength">longueur max des cchaines nom et resume</param>
    ''' <param name="testSender">nom de l'envoyeur testé</param>
    ''' <param name="testRecipient">nom du destinataire testé</param>
    ''' <returns>retourne vrai si pas de problemes durant la recherche sur le mail</returns>
    Public Function getMailAttr(ByVal mailMaxLength As Integer, ByVal testSender As String, ByVal testRecipient As String) As Boolean
        If IsNothing(w) Then Return False

        Me.Subject = w.Subject
        ' A value passed in by the caller takes priority over the one read from the message.
        If Not IsNothing(testSender) Then
            Me.Sender = testSender
        ElseIf Not IsNothing(w.From) Then
            Me.Sender = w.From.DisplayName
            If Me.Sender = "" Then Me.Sender = w.From.Address
        Else
            Me.Sender = ""
        End If
        ' Example: with mailMaxLength 10, a 15-character sender keeps its first 7 characters plus
        ' "...", giving 10. mailMaxLength must be at least 3 when truncation occurs, or Substring
        ' throws.
        If Len(Me.Sender) > mailMaxLength Then Me.Sender = Me.Sender.Substring(0, mailMaxLength - 3) & "..."

        If Not IsNothing(testRecipient) Then
            Me.Recipient = testRecipient
        ElseIf Not IsNothing(w.To) Then
            Me.Recipient = w.To.ToString()
        Else
            Me.Recipient = ""
        End If
        If Len(Me.Recipient) > mailMaxLength Then Me.Recipient = Me.Recipient.Substring(0, mailMaxLength - 3) & "..."

        If Not IsNothing(w.Subject) Then Me.Body = w.Body Else Me.Body = ""

        ' The date comes from the RecDateMail header, then RecDateMailSend, then the message date.
        ' A header is used only if IsDate accepts it.
        If Not IsNothing(w.Headers.Get(RecDateMail)) AndAlso IsDate(w.Headers.Get(RecDateMail)) Then
            Me.RecDate = CDate(w.Headers.Get(RecDateMail))
        ElseIf Not IsNothing(w.Headers.Get(RecDateMailSend)) AndAlso IsDate(w.Headers.Get(RecDateMailSend)) Then
            Me.RecDate = CDate(w.Headers.Get(RecDateMailSend))
        Else
            Me.RecDate = w.Date
        End If

        Return True
    End Function
    ''' <summary>recupere le nb de fichier attaché au mail</summary>
    ''' <returns>Retourne le nombre d'attachement</returns>
    Public Function getMailAttachNb() As Integer
        If IsNothing(w) Then Return 0
        Return w.Attachments.Count
    End Function
    ''' <summary>lecture d'un attachement. Le charge via un stream et en retourne le nom et les données</summary>
    ''' <param name="idAttachment">id du fichier a lire</param>
    ''' <param name="attFilename">En retour, contient le nom du fichier attaché. A vide si erreur</param>
    ''' <param name="attbMes">En retour, contient les données a stocker</param>
    ''' <returns>retourne vrai si le stockage et la lecture ont été OK</returns>
    Public Function ReadMailAttach(ByVal idAttachment As Integer, ByRef attFilename As String, ByRef attbMes As Byte()) As Boolean
        Dim attf As BinaryReader = Nothing
        Dim Stm As MemoryStream = Nothing
        Dim msg As MapiMessage

        Try
            ' An index past the last attachment returns True and leaves attFilename and attbMes
            ' unchanged.
            If idAttachment < w.Attachments.Count Then
                'recupere le nom du fichier de l'attachement
                attFilename = Trim(w.Attachments(idAttachment).Name)
                'rupere le fichier attache
                Stm = New MemoryStream
                w.Attachments(idAttachment).Save(Stm)
                ReDim attbMes(CInt(Stm.Length - 1))

                attf = New BinaryReader(Stm)
                ' Save left the memory stream positioned after the written data, so it is rewound
                ' before reading it back.
                attf.BaseStream.Position = 0
                attbMes = attf.ReadBytes(CInt(Stm.Length))

                'sans nom, le nom est recherche dans le message Mapi
                If attFilename = "" Then
                    ' Only attachments of media type RecAttachMsgType get a name from the MAPI
                    ' conversion, looked up at the same index.
                    If w.Attachments(idAttachment).ContentType.MediaType = RecAttachMsgType Then
                        msg = MapiMessage.FromMailMessage(w)
                        attFilename = Trim(msg.Attachments(idAttachment).LongFileName)
                        msg.Dispose()
                        msg = Nothing
                    End If
                End If

                attf.Close()
                attf = Nothing
                Stm.Close()
                Stm = Nothing

            End If
            Return True
        Catch ex As Exception
            attFilename = Nothing
            attbMes = Nothing
            Return False
        End Try
    End Function

    ''' <summary>indique si l'attachement est un vrai fichier joint et non une image integree au mail</summary>
    ''' <param name="idAttachment">id du fichier attaché</param>
    ''' <returns>vrai si c'est un vrai fichier joint</returns>
    Public Function isRealAttach(ByVal idAttachment As Integer) As Boolean
        Dim nom As String, ext As String, temp As String = Nothing

        nom = w.Attachments(idAttachment).Name
        If IsNothing(nom) Then
            Return False
        End If

        temp = Path.GetExtension(nom)
        If IsNothing(temp) Then
            Return False
        ElseIf InStr(temp, RaMailBody, CompareMethod.Text) > 0 Then
            Return False
        Else
            ext = Path.GetExtension(nom)
            ' Returns False only when the name starts with "jpg" (case-sensitive) and the
            ' extension is one of the three constants.
            Return Not (InStr(nom, "jpg", CompareMethod.Binary) = 1 And (ext = ReSendMailOutlookPicture Or ext = ReSendMailOutlookMsg Or ext = Re_rec))
        End If

    End Function


End Class
