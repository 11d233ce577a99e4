' Stand-in for the IMAP client of Aspose.Email, which can't be had here (paid licence): only the
' members that 005 calls, handing on to MailKit 4.18.2. Messages come back as MailMessage.
Imports Aspose.Email.Mail
Imports MailKit
Imports MailKit.Search

Namespace Aspose.Email

    ''' <summary>A search over the messages of the selected folder.</summary>
    Public Class MailQuery
        Friend ReadOnly Query As SearchQuery
        Friend Sub New(ByVal query As SearchQuery)
            Me.Query = query
        End Sub
    End Class

End Namespace

Namespace Aspose.Email.Imap

    Public Enum ImapSslSecurityMode
        None
        Implicit
    End Enum

    Public Class ImapFolderInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property TotalMessageCount As Integer
        Friend Sub New(ByVal name As String, ByVal count As Integer)
            Me.Name = name
            TotalMessageCount = count
        End Sub
    End Class

    Public Class ImapFolderInfoCollection
        Inherits List(Of ImapFolderInfo)
    End Class

    Public Class ImapMessageInfo
        Public Property Subject As String
        Public Property From As MailAddress
        Public Property [To] As New MailAddressCollection()
        Public Property CC As New MailAddressCollection()
        Public Property [Date] As DateTime
        Public Property IsRead As Boolean
        Public Property UniqueId As String
        Public Property SequenceNumber As Integer
    End Class

    Public Class ImapMessageInfoCollection
        Inherits List(Of ImapMessageInfo)
    End Class

    Public Class DateComparisonField
        Friend Query As SearchQuery
        ''' <summary>Messages whose internal (arrival) date is that day.</summary>
        Public Sub [On](ByVal day As DateTime)
            Query = SearchQuery.DeliveredOn(day.Date)
        End Sub
    End Class

    Public Class ImapQueryBuilder
        Public ReadOnly Property InternalDate As New DateComparisonField()
        Public Function GetQuery() As MailQuery
            Return New MailQuery(If(InternalDate.Query, SearchQuery.All))
        End Function
    End Class

    Public Class ImapClient
        Implements IDisposable

        Private ReadOnly client As New MailKit.Net.Imap.ImapClient()
        Private folder As IMailFolder

        Public Property Host As String
        Public Property Port As Integer = 143
        Public Property Username As String
        Public Property Password As String
        Public Property EnableSsl As Boolean
        Public Property SecurityMode As ImapSslSecurityMode

        ''' <summary>Connects, and logs in when login is True.</summary>
        Public Sub Connect(ByVal login As Boolean)
            Dim options As MailKit.Security.SecureSocketOptions = MailKit.Security.SecureSocketOptions.StartTlsWhenAvailable
            If EnableSsl Then
                options = If(SecurityMode = ImapSslSecurityMode.Implicit, MailKit.Security.SecureSocketOptions.SslOnConnect, MailKit.Security.SecureSocketOptions.StartTls)
            End If
            client.Connect(Host, Port, options)
            If login Then client.Authenticate(Username, Password)
        End Sub

        Public Sub Logout()
            client.Disconnect(True)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            client.Dispose()
        End Sub

        ''' <summary>The folders at the top of the mailbox.</summary>
        Public Function ListFolders() As ImapFolderInfoCollection
            Return Infos(client.GetFolder(client.PersonalNamespaces(0)).GetSubfolders(False))
        End Function

        ''' <summary>The folders right under the one named.</summary>
        Public Function ListFolders(ByVal folderName As String) As ImapFolderInfoCollection
            Return Infos(client.GetFolder(folderName).GetSubfolders(False))
        End Function

        Private Shared Function Infos(ByVal folders As IEnumerable(Of IMailFolder)) As ImapFolderInfoCollection
            Dim list As New ImapFolderInfoCollection()
            list.AddRange(folders.Select(Function(f) New ImapFolderInfo(f.FullName, f.Count)))
            Return list
        End Function

        Public Function GetFolderInfo(ByVal folderName As String) As ImapFolderInfo
            Dim f As IMailFolder = client.GetFolder(folderName)
            f.Status(StatusItems.Count)
            Return New ImapFolderInfo(f.FullName, f.Count)
        End Function

        Public Sub SelectFolder(ByVal folderName As String, ByVal [readOnly] As Boolean)
            If folder IsNot Nothing AndAlso folder.IsOpen Then folder.Close()
            folder = client.GetFolder(folderName)
            folder.Open(If([readOnly], FolderAccess.ReadOnly, FolderAccess.ReadWrite))
        End Sub

        Public ReadOnly Property CurrentFolder As ImapFolderInfo
            Get
                Return New ImapFolderInfo(folder.FullName, folder.Count)
            End Get
        End Property

        Public Function ListMessages() As ImapMessageInfoCollection
            Return ListMessages(New MailQuery(SearchQuery.All))
        End Function

        Public Function ListMessages(ByVal query As MailQuery) As ImapMessageInfoCollection
            Dim list As New ImapMessageInfoCollection()
            Dim uids As IList(Of UniqueId) = folder.Search(query.Query)
            If uids.Count = 0 Then Return list
            For Each s As IMessageSummary In folder.Fetch(uids, MessageSummaryItems.UniqueId Or MessageSummaryItems.Envelope Or MessageSummaryItems.Flags Or MessageSummaryItems.InternalDate)
                Dim info As New ImapMessageInfo With {.Subject = s.Envelope.Subject, .UniqueId = s.UniqueId.Id.ToString(), .SequenceNumber = s.Index + 1,
                    .IsRead = s.Flags.HasValue AndAlso s.Flags.Value.HasFlag(MessageFlags.Seen),
                    .Date = If(s.Envelope.Date, s.InternalDate).GetValueOrDefault().UtcDateTime}
                Dim from As MimeKit.MailboxAddress = s.Envelope.From.Mailboxes.FirstOrDefault()
                info.From = If(from Is Nothing, New MailAddress(""), New MailAddress(from.Address, from.Name))
                info.To.AddRange(s.Envelope.To.Mailboxes.Select(Function(a) New MailAddress(a.Address, a.Name)))
                info.CC.AddRange(s.Envelope.Cc.Mailboxes.Select(Function(a) New MailAddress(a.Address, a.Name)))
                list.Add(info)
            Next
            Return list
        End Function

        ''' <summary>The message at that place (from 1) in the selected folder.</summary>
        Public Function FetchMessage(ByVal sequenceNumber As Integer, ByVal headersOnly As Boolean) As MailMessage
            ' headersOnly is ignored here and the whole message is fetched, whereas in
            ' Aspose.Email a True value fetches only the headers.
            Return MailMessage.FromMime(folder.GetMessage(sequenceNumber - 1))
        End Function

        Public Function FetchMessage(ByVal uniqueId As String) As MailMessage
            Return MailMessage.FromMime(folder.GetMessage(New UniqueId(CUInt(uniqueId))))
        End Function

        ''' <summary>Writes the message as it is on the server (.eml).</summary>
        Public Sub SaveMessage(ByVal uniqueId As String, ByVal fileName As String)
            folder.GetMessage(New UniqueId(CUInt(uniqueId))).WriteTo(fileName)
        End Sub
    End Class

End Namespace
