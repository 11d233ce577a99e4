' Stand-in for the Outlook (.msg) classes of Aspose.Email, which can't be had here (paid licence):
' only the members that 005 and 006 call. A .msg is read through MsgReader 6.1.2 and written
' through MsgKit 3.0.5; the message itself is held as a MailMessage.
Imports System.IO
Imports Aspose.Email.Mail

Namespace Aspose.Email.Outlook

    Public Enum BodyContentType
        PlainText
        Html
        Rtf
    End Enum

    <Flags>
    Public Enum MapiMessageFlags
        MSGFLAG_UNSENT = &H8
        MSGFLAG_FROMME = &H20
    End Enum

    Public NotInheritable Class MapiPropertyTag
        Public Const PR_CLIENT_SUBMIT_TIME As Long = &H390040
        Public Const PR_MESSAGE_DELIVERY_TIME As Long = &HE060040
        Public Const PR_MESSAGE_DOWNLOAD_TIME As Long = &HE180040
    End Class

    Public Class MapiProperty
        Private ReadOnly value As DateTime
        Friend Sub New(ByVal value As DateTime)
            Me.value = value
        End Sub
        Public Function GetDateTime() As DateTime
            Return value
        End Function
    End Class

    ''' <summary>The date properties that a message holds; Nothing for one it lacks.</summary>
    Public Class MapiPropertyCollection
        Private ReadOnly submitTime, deliveryTime As DateTime?
        Friend Sub New(ByVal submitTime As DateTime?, ByVal deliveryTime As DateTime?)
            Me.submitTime = submitTime
            Me.deliveryTime = deliveryTime
        End Sub

        Default Public ReadOnly Property Item(ByVal tag As Long) As MapiProperty
            Get
                Dim d As DateTime? = Nothing
                ' Any tag other than these two, PR_MESSAGE_DOWNLOAD_TIME included, gives Nothing
                ' in this stub even when the file holds that property, whereas Aspose returns each
                ' property the message has.
                If tag = MapiPropertyTag.PR_CLIENT_SUBMIT_TIME Then d = submitTime
                If tag = MapiPropertyTag.PR_MESSAGE_DELIVERY_TIME Then d = deliveryTime
                Return If(d.HasValue, New MapiProperty(d.Value), Nothing)
            End Get
        End Property
    End Class

    Public Class MapiAttachment
        Public ReadOnly Property LongFileName As String
        Friend Sub New(ByVal name As String)
            LongFileName = name
        End Sub
    End Class

    Public Class MapiMessage
        Implements IDisposable

        Friend ReadOnly Message As MailMessage
        Private ReadOnly submitTime As DateTime?
        Private ReadOnly deliveryTime As DateTime?
        Private rtf As String
        Private flags As MapiMessageFlags

        Private Sub New(ByVal message As MailMessage, ByVal submitTime As DateTime?, ByVal deliveryTime As DateTime?)
            Me.Message = message
            Me.submitTime = submitTime
            Me.deliveryTime = deliveryTime
        End Sub

        Public Shared Function FromMailMessage(ByVal message As MailMessage) As MapiMessage
            Return New MapiMessage(message, If(message.Date = DateTime.MinValue, CType(Nothing, DateTime?), message.Date), Nothing)
        End Function

        Public Shared Function FromStream(ByVal stream As Stream) As MapiMessage
            Dim ms As New MemoryStream()
            stream.CopyTo(ms)
            Using msg As New MsgReader.Outlook.Storage.Message(New MemoryStream(ms.ToArray()), FileAccess.Read, False)
                Dim m As New MailMessage()
                m.Subject = msg.Subject
                If msg.Sender IsNot Nothing Then m.From = New MailAddress(msg.Sender.Email, msg.Sender.DisplayName)
                For Each r As MsgReader.Outlook.Storage.Recipient In msg.Recipients
                    Dim a As New MailAddress(r.Email, r.DisplayName)
                    ' Recipients other than To and Cc, such as Bcc ones, are dropped here, whereas
                    ' Aspose keeps every recipient of the message.
                    If r.Type = MsgReader.Outlook.RecipientType.Cc Then m.CC.Add(a) Else If r.Type = MsgReader.Outlook.RecipientType.To Then m.To.Add(a)
                Next
                If msg.SentOn.HasValue Then m.Date = msg.SentOn.Value.UtcDateTime
                m.Body = msg.BodyText
                m.HtmlBody = msg.BodyHtml
                For Each o As Object In msg.Attachments
                    ' A mail attached to the mail is a Message, kept as its own .msg file.
                    Dim attachedMail As MsgReader.Outlook.Storage.Message = TryCast(o, MsgReader.Outlook.Storage.Message)
                    If attachedMail IsNot Nothing Then
                        Dim mailBytes As New MemoryStream()
                        attachedMail.Save(mailBytes)
                        m.Attachments.Add(New Attachment(New MemoryStream(mailBytes.ToArray()), attachedMail.FileName))
                        Continue For
                    End If
                    Dim att As MsgReader.Outlook.Storage.Attachment = TryCast(o, MsgReader.Outlook.Storage.Attachment)
                    If att Is Nothing Then Continue For
                    If att.IsInline AndAlso Not String.IsNullOrEmpty(att.ContentId) Then
                        Dim r As New LinkedResource With {.Data = att.Data, .ContentId = att.ContentId}
                        r.ContentType.MediaType = att.MimeType
                        r.ContentType.Name = att.FileName
                        m.LinkedResources.Add(r)
                    Else
                        Dim a As New Attachment(New MemoryStream(If(att.Data, New Byte() {})), att.FileName)
                        If Not String.IsNullOrEmpty(att.MimeType) Then a.ContentType.MediaType = att.MimeType
                        m.Attachments.Add(a)
                    End If
                Next
                Dim sent As DateTime? = If(msg.SentOn.HasValue, msg.SentOn.Value.UtcDateTime, CType(Nothing, DateTime?))
                Dim received As DateTime? = If(msg.ReceivedOn.HasValue, msg.ReceivedOn.Value.UtcDateTime, CType(Nothing, DateTime?))
                Return New MapiMessage(m, sent, received) With {.rtf = msg.BodyRtf}
            End Using
        End Function

        Public ReadOnly Property Properties As MapiPropertyCollection
            Get
                Return New MapiPropertyCollection(submitTime, deliveryTime)
            End Get
        End Property

        Public ReadOnly Property SenderName As String
            Get
                If Message.From Is Nothing Then Return ""
                Return If(Message.From.DisplayName = "", Message.From.Address, Message.From.DisplayName)
            End Get
        End Property

        Private Shared Function Names(ByVal list As MailAddressCollection) As String
            Return String.Join("; ", list.Select(Function(a) If(a.DisplayName = "", a.Address, a.DisplayName)))
        End Function

        Public ReadOnly Property DisplayTo As String
            Get
                Return Names(Message.To)
            End Get
        End Property

        Public ReadOnly Property DisplayCc As String
            Get
                Return Names(Message.CC)
            End Get
        End Property

        Public ReadOnly Property Subject As String
            Get
                Return Message.Subject
            End Get
        End Property

        Public ReadOnly Property BodyContentType As BodyContentType
            Get
                If Message.IsBodyHtml Then Return BodyContentType.Html
                Return If(String.IsNullOrEmpty(Message.Body) AndAlso Not String.IsNullOrEmpty(rtf), BodyContentType.Rtf, BodyContentType.PlainText)
            End Get
        End Property

        Public ReadOnly Property BodyHtml As String
            Get
                Return Message.HtmlBody
            End Get
        End Property

        ''' <summary>The RTF body of the file, else the plain text body as RTF.</summary>
        Public ReadOnly Property BodyRtf As String
            Get
                If Not String.IsNullOrEmpty(rtf) Then Return rtf
                Dim esc As String = If(Message.Body, "").Replace("\", "\\").Replace("{", "\{").Replace("}", "\}").Replace(vbCrLf, vbLf).Replace(vbLf, "\par ")
                Return "{\rtf1\ansi " & String.Concat(esc.Select(Function(c) If(AscW(c) > 127, "\u" & AscW(c) & "?", c.ToString()))) & "}"
            End Get
        End Property

        Public ReadOnly Property Attachments As List(Of MapiAttachment)
            Get
                ' A new list of names is built on each read, so changes to it never reach the
                ' message, unlike Aspose's attachment collection, and inline pictures kept as
                ' linked resources are not listed.
                Return Message.Attachments.Select(Function(a) New MapiAttachment(a.Name)).ToList()
            End Get
        End Property

        ''' <summary>
        ''' Only MSGFLAG_UNSENT has an effect in this stub, making Save write a draft; Aspose stores
        ''' the whole flag set in the message.
        ''' </summary>
        Public Sub SetMessageFlags(ByVal flags As MapiMessageFlags)
            Me.flags = flags
        End Sub

        Public Sub Save(ByVal fileName As String)
            Using fs As FileStream = File.Create(fileName)
                Save(fs)
            End Using
        End Sub

        ''' <summary>Written by MsgKit; a message flagged unsent is written as a draft.</summary>
        Public Sub Save(ByVal stream As Stream)
            Dim from As MailAddress = If(Message.From, New MailAddress("", ""))
            Dim draft As Boolean = (flags And MapiMessageFlags.MSGFLAG_UNSENT) <> 0
            Using em As New MsgKit.Email(New MsgKit.Sender(from.Address, from.DisplayName), If(Message.Subject, ""), draft)
                For Each a As MailAddress In Message.To
                    em.Recipients.AddTo(a.Address, a.DisplayName)
                Next
                For Each a As MailAddress In Message.CC
                    em.Recipients.AddCc(a.Address, a.DisplayName)
                Next
                ' The RTF body read from a file is not written back here, while Aspose saves the
                ' message with its RTF body.
                em.BodyText = Message.Body
                If Message.IsBodyHtml Then em.BodyHtml = Message.HtmlBody
                If Not draft AndAlso Message.Date <> DateTime.MinValue Then em.SentOn = Message.Date
                For Each a As Attachment In Message.Attachments
                    em.Attachments.Add(New MemoryStream(a.Data), If(a.Name, "attachment"))
                Next
                For Each r As LinkedResource In Message.LinkedResources
                    em.Attachments.Add(New MemoryStream(r.Data), If(r.ContentType.Name, r.ContentId), -1, True, r.ContentId)
                Next
                em.Save(stream)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
