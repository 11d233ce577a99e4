' Stand-in for the message classes of Aspose.Email, which can't be had here (paid licence): only the
' members that 005 and 006 call. A message is read from and written to .eml through MimeKit 4.18.2,
' read from .msg through MsgReader 6.1.2 and written to .msg through MsgKit 3.0.5. MHTML is a MIME
' message whose HTML body starts with the From, To, Cc, Subject and Date lines.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net

Namespace Aspose.Email

    ''' <summary>The licence call changes nothing here.</summary>
    Public Class License
        ''' <summary>
        ''' The body is empty, so the licence stream is never read or checked, unlike Aspose.Email,
        ''' whose SetLicense reads the stream and applies the licence.
        ''' </summary>
        Public Sub SetLicense(ByVal licenseStream As Stream)
        End Sub
    End Class

End Namespace

Namespace Aspose.Email.Mail

    Public NotInheritable Class MessageFormat
        Public Shared ReadOnly Eml As New MessageFormat()
        Public Shared ReadOnly Msg As New MessageFormat()
        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class MailMessageSaveType
        Public Shared ReadOnly EmlFormat As New MailMessageSaveType()
        Public Shared ReadOnly MHtmlFormat As New MailMessageSaveType()
        Public Shared ReadOnly OutlookMessageFormat As New MailMessageSaveType()
        Private Sub New()
        End Sub
    End Class

    Public Class MailAddress
        Public ReadOnly Property Address As String
        Public ReadOnly Property DisplayName As String

        Public Sub New(ByVal address As String)
            Me.New(address, "")
        End Sub

        Public Sub New(ByVal address As String, ByVal displayName As String)
            Me.Address = If(address, "")
            Me.DisplayName = If(displayName, "")
        End Sub

        Public Overrides Function ToString() As String
            If DisplayName = "" Then Return Address
            Return """" & DisplayName & """ <" & Address & ">"
        End Function
    End Class

    Public Class MailAddressCollection
        Inherits List(Of MailAddress)

        ''' <summary>"a@b.fr; Jean &lt;c@d.fr&gt;" gives two addresses.</summary>
        Public Shared Widening Operator CType(ByVal addresses As String) As MailAddressCollection
            Dim list As New MailAddressCollection()
            If String.IsNullOrWhiteSpace(addresses) Then Return list
            Dim parsed As MimeKit.InternetAddressList = Nothing
            If MimeKit.InternetAddressList.TryParse(addresses.Replace(";", ","), parsed) Then
                list.AddRange(parsed.Mailboxes.Select(Function(a) New MailAddress(a.Address, a.Name)))
            Else
                list.Add(New MailAddress(addresses.Trim()))
            End If
            Return list
        End Operator

        Public Overrides Function ToString() As String
            Return String.Join(", ", Me.Select(Function(a) a.ToString()))
        End Function
    End Class

    Public Class ContentType
        Public Property MediaType As String
        Public Property Name As String
    End Class

    Public Class Attachment
        Friend Data As Byte()
        Public Property Name As String
        Public ReadOnly Property ContentType As New ContentType()

        Public Sub New(ByVal contentStream As Stream, ByVal name As String)
            Dim ms As New MemoryStream()
            contentStream.CopyTo(ms)
            Data = ms.ToArray()
            Me.Name = name
            ContentType.Name = name
            ContentType.MediaType = MimeKit.MimeTypes.GetMimeType(If(name, ""))
        End Sub

        Public Sub Save(ByVal stream As Stream)
            stream.Write(Data, 0, Data.Length)
        End Sub

        Public Sub Save(ByVal fileName As String)
            File.WriteAllBytes(fileName, Data)
        End Sub
    End Class

    Public Class LinkedResource
        Friend Data As Byte()
        Public Property ContentId As String
        Public ReadOnly Property ContentType As New ContentType()

        Public Sub Save(ByVal fileName As String)
            File.WriteAllBytes(fileName, Data)
        End Sub
    End Class

    Public Class AlternateView
        Public ReadOnly Property LinkedResources As New List(Of LinkedResource)
    End Class

    Public Class HeaderCollection
        Inherits NameValueCollection
    End Class

    Public Class MailMessage
        Implements IDisposable

        Public Property Subject As String
        Public Property From As MailAddress
        Public Property [To] As New MailAddressCollection()
        Public Property CC As New MailAddressCollection()
        Public Property Body As String
        Public Property HtmlBody As String
        Public Property [Date] As DateTime
        Public ReadOnly Property Headers As New HeaderCollection()
        Public ReadOnly Property Attachments As New List(Of Attachment)
        Public ReadOnly Property LinkedResources As New List(Of LinkedResource)
        ''' <summary>Inline resources stay in LinkedResources here, so there is never an alternate view holding some.</summary>
        Public ReadOnly Property AlternateViews As New List(Of AlternateView)

        Public ReadOnly Property IsBodyHtml As Boolean
            Get
                Return Not String.IsNullOrEmpty(HtmlBody)
            End Get
        End Property

        Public ReadOnly Property TextBody As String
            Get
                Return Body
            End Get
        End Property

        Public ReadOnly Property BodyType As Outlook.BodyContentType
            Get
                Return If(IsBodyHtml, Outlook.BodyContentType.Html, Outlook.BodyContentType.PlainText)
            End Get
        End Property

        Public Shared Function Load(ByVal fileName As String, ByVal format As MessageFormat) As MailMessage
            Using fs As FileStream = File.OpenRead(fileName)
                Return Load(fs, format)
            End Using
        End Function

        Public Shared Function Load(ByVal stream As Stream, ByVal format As MessageFormat) As MailMessage
            If format Is MessageFormat.Msg Then Return Outlook.MapiMessage.FromStream(stream).Message
            Return FromMime(MimeKit.MimeMessage.Load(stream))
        End Function

        Friend Shared Function FromMime(ByVal mime As MimeKit.MimeMessage) As MailMessage
            Dim m As New MailMessage()
            m.Subject = mime.Subject
            Dim from As MimeKit.MailboxAddress = mime.From.Mailboxes.FirstOrDefault()
            If from IsNot Nothing Then m.From = New MailAddress(from.Address, from.Name)
            m.To.AddRange(mime.To.Mailboxes.Select(Function(a) New MailAddress(a.Address, a.Name)))
            m.CC.AddRange(mime.Cc.Mailboxes.Select(Function(a) New MailAddress(a.Address, a.Name)))
            m.Date = mime.Date.UtcDateTime
            For Each h As MimeKit.Header In mime.Headers
                m.Headers.Add(h.Field, h.Value)
            Next
            m.Body = mime.TextBody
            m.HtmlBody = mime.HtmlBody
            ' A part marked as attachment, or a file without a content id, is an attachment; a part
            ' with a content id is an inline resource of the HTML body; text parts are the body.
            For Each part As MimeKit.MimeEntity In mime.BodyParts
                Dim ms As New MemoryStream()
                If TypeOf part Is MimeKit.MessagePart Then
                    Dim inner As MimeKit.MimeMessage = DirectCast(part, MimeKit.MessagePart).Message
                    inner.WriteTo(ms)
                    Dim a As New Attachment(New MemoryStream(ms.ToArray()), If(part.ContentDisposition?.FileName, If(inner.Subject, "message") & ".eml"))
                    a.ContentType.MediaType = part.ContentType.MimeType
                    m.Attachments.Add(a)
                ElseIf TypeOf part Is MimeKit.MimePart Then
                    Dim mp As MimeKit.MimePart = DirectCast(part, MimeKit.MimePart)
                    If TypeOf mp Is MimeKit.TextPart AndAlso Not mp.IsAttachment Then Continue For
                    mp.Content.DecodeTo(ms)
                    If mp.IsAttachment OrElse String.IsNullOrEmpty(mp.ContentId) Then
                        Dim a As New Attachment(New MemoryStream(ms.ToArray()), mp.FileName)
                        a.ContentType.MediaType = mp.ContentType.MimeType
                        m.Attachments.Add(a)
                    Else
                        Dim r As New LinkedResource With {.Data = ms.ToArray(), .ContentId = mp.ContentId}
                        r.ContentType.MediaType = mp.ContentType.MimeType
                        r.ContentType.Name = mp.FileName
                        m.LinkedResources.Add(r)
                    End If
                End If
            Next
            Return m
        End Function

        Friend Function ToMime() As MimeKit.MimeMessage
            Dim mime As New MimeKit.MimeMessage()
            ' Headers of their own come first; the ones the message fills itself are left to MimeKit.
            Dim own As String() = {"from", "to", "cc", "subject", "date", "mime-version", "content-type", "content-transfer-encoding", "message-id"}
            For Each key As String In Headers.AllKeys
                If Not own.Contains(key.ToLowerInvariant()) Then
                    For Each v As String In Headers.GetValues(key)
                        mime.Headers.Add(key, v)
                    Next
                End If
            Next
            If From IsNot Nothing Then mime.From.Add(New MimeKit.MailboxAddress(From.DisplayName, From.Address))
            mime.To.AddRange([To].Select(Function(a) New MimeKit.MailboxAddress(a.DisplayName, a.Address)))
            mime.Cc.AddRange(CC.Select(Function(a) New MimeKit.MailboxAddress(a.DisplayName, a.Address)))
            mime.Subject = If(Subject, "")
            If [Date] <> DateTime.MinValue Then mime.Date = New DateTimeOffset(DateTime.SpecifyKind([Date], If([Date].Kind = DateTimeKind.Unspecified, DateTimeKind.Utc, [Date].Kind)))
            Dim bb As New MimeKit.BodyBuilder With {.TextBody = Body, .HtmlBody = HtmlBody}
            For Each r As LinkedResource In LinkedResources
                Dim e As MimeKit.MimeEntity = bb.LinkedResources.Add(If(r.ContentType.Name, r.ContentId), r.Data, MimeKit.ContentType.Parse(If(r.ContentType.MediaType, "application/octet-stream")))
                e.ContentId = r.ContentId
            Next
            For Each a As Attachment In Attachments
                bb.Attachments.Add(If(a.Name, "attachment"), a.Data, MimeKit.ContentType.Parse(If(a.ContentType.MediaType, "application/octet-stream")))
            Next
            mime.Body = bb.ToMessageBody()
            Return mime
        End Function

        Public Sub Save(ByVal fileName As String, ByVal format As MessageFormat)
            Using fs As FileStream = File.Create(fileName)
                Save(fs, If(format Is MessageFormat.Msg, MailMessageSaveType.OutlookMessageFormat, MailMessageSaveType.EmlFormat))
            End Using
        End Sub

        Public Sub Save(ByVal stream As Stream, ByVal saveType As MailMessageSaveType)
            If saveType Is MailMessageSaveType.OutlookMessageFormat Then
                Outlook.MapiMessage.FromMailMessage(Me).Save(stream)
            ElseIf saveType Is MailMessageSaveType.MHtmlFormat Then
                MHtml().WriteTo(stream)
            Else
                ToMime().WriteTo(stream)
            End If
        End Sub

        ''' <summary>A one-page HTML view: the header lines, then the body.</summary>
        Private Function MHtml() As MimeKit.MimeMessage
            Dim sb As New System.Text.StringBuilder("<html><body><p>")
            For Each line As String() In {New String() {"From", If(From Is Nothing, "", From.ToString())}, New String() {"To", [To].ToString()},
                                          New String() {"Cc", CC.ToString()}, New String() {"Subject", Subject}, New String() {"Date", [Date].ToLocalTime().ToString()}}
                sb.Append("<b>").Append(line(0)).Append(":</b> ").Append(WebUtility.HtmlEncode(If(line(1), ""))).Append("<br>")
            Next
            sb.Append("</p>")
            sb.Append(If(IsBodyHtml, HtmlBody, "<p>" & WebUtility.HtmlEncode(If(Body, "")).Replace(vbLf, "<br>") & "</p>"))
            sb.Append("</body></html>")
            Dim mime As New MimeKit.MimeMessage()
            mime.Subject = If(Subject, "")
            Dim bb As New MimeKit.BodyBuilder With {.HtmlBody = sb.ToString()}
            For Each r As LinkedResource In LinkedResources
                bb.LinkedResources.Add(If(r.ContentType.Name, r.ContentId), r.Data).ContentId = r.ContentId
            Next
            mime.Body = bb.ToMessageBody()
            Return mime
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Attachments.Clear()
            LinkedResources.Clear()
        End Sub
    End Class

End Namespace
