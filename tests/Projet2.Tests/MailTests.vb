Imports System.IO
Imports System.Text
Imports Projet2LibMAil
Imports Xunit

''' <summary>
''' A Dovecot IMAP server (Debian's dovecot-imapd) of the tests' own, on a free loopback port, with
''' one user and the mail in a temporary folder.
''' </summary>
Public Class LocalImapServer
    Implements IDisposable

    ''' <summary>
    ''' The single account on the server. It is written to the users file and used by Deliver and by
    ''' the tests that log in.
    ''' </summary>
    Public Const User As String = "jean"
    Public Const Password As String = "secret"
    ''' <summary>
    ''' Chosen once in the constructor and written into the configuration, so the server and every
    ''' client use the same number.
    ''' </summary>
    Public ReadOnly Port As Integer
    ''' <summary>
    ''' A folder of its own for each server instance, holding runtime files, the users file, the
    ''' configuration, the log and the mail. Dispose deletes it whole.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "projet2-imap-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The steps run in order: pick a port, lay out the folder, write the users file and a
    ''' configuration that points into it, start the daemon, then wait until the port accepts
    ''' connections. A test therefore never connects before the server listens.
    ''' </summary>
    Public Sub New()
        ' Binding to port 0 makes the system pick a free loopback port. The listener is stopped at
        ' once so the daemon can bind the same number.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Directory.CreateDirectory(Path.Combine(dir, "run"))
        Directory.CreateDirectory(Path.Combine(dir, "mail"))
        ' The user database below runs mail as nobody, so the mail folder is opened to everyone
        ' for that account to create its maildir.
        Process.Start("chmod", "777 " & Path.Combine(dir, "mail")).WaitForExit()
        ' One line of the form user:{PLAIN}password, read by the passdb below with scheme=PLAIN.
        File.WriteAllText(Path.Combine(dir, "users"), User & ":{PLAIN}" & Password & vbLf)
        ' Every path points into dir, so the daemon needs no system folders. Plaintext login over
        ' an unencrypted connection is allowed, matching SecureSocketOptions.None on the client
        ' side, and the imap listener takes the port chosen above.
        File.WriteAllText(Path.Combine(dir, "dovecot.conf"), String.Join(vbLf,
            "base_dir = " & dir & "/run", "state_dir = " & dir & "/run", "log_path = " & dir & "/log",
            "protocols = imap", "listen = 127.0.0.1", "ssl = no", "disable_plaintext_auth = no", "first_valid_uid = 1",
            "mail_location = maildir:" & dir & "/mail/%u",
            "passdb {", "  driver = passwd-file", "  args = scheme=PLAIN username_format=%u " & dir & "/users", "}",
            "userdb {", "  driver = static", "  args = uid=nobody gid=nogroup home=" & dir & "/mail/%u", "}",
            "service imap-login {", "  inet_listener imap {", "    address = 127.0.0.1", "    port = " & Port, "  }",
            "  inet_listener imaps {", "    port = 0", "  }", "}") & vbLf)
        ' The launcher exits once the daemon runs in the background, so its exit says nothing
        ' about readiness. Dispose stops the daemon through the master.pid found in run.
        Dim p As Process = Process.Start("/usr/sbin/dovecot", "-c " & Path.Combine(dir, "dovecot.conf"))
        p.WaitForExit()
        ' Readiness is polled with a connection attempt every 100 ms for up to ten seconds. After
        ' that, the last socket error is reported.
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
        Do
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Exit Do
                End Using
            Catch ex As Net.Sockets.SocketException
                If DateTime.Now > until Then Throw New InvalidOperationException("Dovecot did not start: " & ex.Message)
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    ''' <summary>Puts a message in the INBOX with the given arrival date.</summary>
    Public Sub Deliver(ByVal message As MimeKit.MimeMessage, ByVal arrival As DateTimeOffset)
        ' Each delivery opens, authenticates and closes its own connection, so it can be called at
        ' any time after the constructor.
        Using client As New MailKit.Net.Imap.ImapClient()
            client.Connect("127.0.0.1", Port, MailKit.Security.SecureSocketOptions.None)
            client.Authenticate(User, Password)
            ' The arrival date becomes the message's date on the server, which the day filter of
            ' the web-mail test depends on. No flags leaves the message unread.
            client.Inbox.Append(New MailKit.AppendRequest(message, MailKit.MessageFlags.None, arrival))
            client.Disconnect(True)
        End Using
    End Sub

    ''' <summary>
    ''' Stops the daemon by the process id in its pid file, then deletes the folder. An IOException
    ''' on delete is ignored so teardown does not fail the run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim pidFile As String = Path.Combine(dir, "run", "master.pid")
        ' If startup failed before a pid file was written, there is nothing to stop and only the
        ' folder is removed.
        If File.Exists(pidFile) Then Process.Start("kill", File.ReadAllText(pidFile).Trim()).WaitForExit()
        Try
            Directory.Delete(dir, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

''' <summary>
''' xUnit builds one LocalImapServer for all tests of this class and disposes it after the last one.
''' Each test gets a new MailTests instance and so a new scratch folder.
''' </summary>
Public Class MailTests
    Implements IClassFixture(Of LocalImapServer)

    Private ReadOnly server As LocalImapServer
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "projet2-mail-" & Guid.NewGuid().ToString("N"))

    Public Sub New(ByVal server As LocalImapServer)
        Me.server = server
        Directory.CreateDirectory(dir)
    End Sub

    <Fact>
    Public Sub MailWrittenForOutlookReadsBackWithItsSubjectAndAttachment()
        ' convertMsgToEml later writes envoi.eml beside this file, and the second half of the test
        ' reads that file.
        Dim msgFile As String = Path.Combine(dir, "envoi.msg")
        ' Compared byte for byte after both round trips, so the attachment content must come back
        ' unchanged.
        Dim pdf As Byte() = Encoding.ASCII.GetBytes("%PDF-1.4 contrat")
        Dim mail As New SendMailOutlook(msgFile, "Jean Martin <jean@example.org>", Nothing)
        mail.setMsgTo("paul@example.org")
        mail.setMsgSubject("Contrat signé")
        mail.setMsgTextBody("Voici le contrat.")
        mail.addMsgAttachment(pdf, "contrat.pdf")
        Assert.True(mail.getMsg())

        Dim outlook As New MailOutlook()
        Dim bytes As Byte() = Nothing, name As String = Nothing, data As Byte() = Nothing
        Assert.True(outlook.readMail(msgFile, bytes))
        ' The attributes are read after readMail and before Subject and Sender are checked.
        Assert.True(outlook.getMailAttr(100, Nothing, Nothing))
        Assert.Equal("Contrat signé", outlook.Subject)
        ' The sender is expected as the display name alone. Compare the end of the test, where a
        ' sender without a display name gives the address.
        Assert.Equal("Jean Martin", outlook.Sender)
        Assert.Equal(1, outlook.getMailAttachNb())
        Assert.True(outlook.ReadMailAttach(0, name, data))
        Assert.Equal("contrat.pdf", name)
        Assert.Equal(pdf, data)

        ' The same mail as .eml, read by the Thunderbird reader.
        Assert.True(mail.convertMsgToEml())
        ' The reader takes a list of paths, and readMail picks one by index.
        Dim thunderbird As New MailThunderbird({Path.Combine(dir, "envoi.eml")})
        Assert.True(thunderbird.readMail(0, bytes))
        Assert.True(thunderbird.getMailAttr(100, Nothing, Nothing))
        Assert.Equal("Contrat signé", thunderbird.Subject)
        ' The offered file name is expected to be the subject followed by .eml.
        Assert.Equal("Contrat signé.eml", thunderbird.getMailName(0, False))
        Assert.Equal(1, thunderbird.getMailAttachNb())
        Assert.True(thunderbird.isRealAttach(0))
        Assert.True(thunderbird.ReadMailAttach(0, name, data))
        Assert.Equal("contrat.pdf", name)
        Assert.Equal(pdf, data)

        ' A sender with no display name is shown by its address.
        Dim plain As String = Path.Combine(dir, "simple.eml")
        File.WriteAllText(plain, "From: paul@example.org" & vbCrLf & "Subject: Devis" & vbCrLf & vbCrLf & "Bonjour" & vbCrLf)
        Dim bare As New MailThunderbird({plain})
        Assert.True(bare.readMail(0, bytes))
        Assert.True(bare.getMailAttr(100, Nothing, Nothing))
        Assert.Equal("paul@example.org", bare.Sender)
    End Sub

    <Fact>
    Public Sub ThunderbirdCommandLineListsTheAttachments()
        Dim exe As String = "C:\Mozilla\thunderbird.exe"
        ' With one attachment, the quoted name follows the program path and a colon.
        Assert.Equal(exe & ":""a.pdf""", New SendMailThunderbird(exe, {"a.pdf"}).getShellCommmand())
        ' With two, the quoted names are joined by commas, with a comma before the first and after
        ' the last.
        Assert.Equal(exe & ":,""a.pdf"",""b.pdf"",", New SendMailThunderbird(exe, {"a.pdf", "b.pdf"}).getShellCommmand())
        ' A program path other than the expected program gives Nothing.
        Assert.Null(New SendMailThunderbird("C:\outlook.exe", {"a.pdf"}).getShellCommmand())
    End Sub

    <Fact>
    Public Sub MailFileThatCannotBeParsedTakesTheErrorPath()
        Dim bad As String = Path.Combine(dir, "abime.msg")
        File.WriteAllBytes(bad, {&HD0, &HCF, &H11, &HE0, 1, 2, 3})
        ' Preset to a non-empty array so the check below shows that a failed readMail resets it to
        ' Nothing.
        Dim bytes As Byte() = {1}
        Assert.False(New MailOutlook().readMail(bad, bytes))
        Assert.Null(bytes)
        Dim empty As String = Path.Combine(dir, "vide.eml")
        File.WriteAllBytes(empty, New Byte() {})
        Dim thunderbird As New MailThunderbird({empty})
        Assert.False(thunderbird.readMail(0, bytes))
    End Sub

    ''' <summary>
    ''' Columns are named as given to WebMail, plus one extra. Add with a name alone makes String
    ''' columns, so cell values compare as text.
    ''' </summary>
    Private Shared Function MailTable() As DataTable
        Dim dt As New DataTable()
        For Each col As String In {"MsgFrom", "MsgTo", "MsgSubject", "MsgDate", "MsgIsRead", "MsgUniqueId", "MsgSeqNum", "MsgId", "[?1]"}
            dt.Columns.Add(col)
        Next
        Return dt
    End Function

    <Fact>
    Public Sub WebMailListsAndFetchesTheMessagesOfTheServer()
        Dim withFile As New MimeKit.BodyBuilder With {.TextBody = "Ci-joint la facture."}
        withFile.Attachments.Add("facture.txt", Encoding.UTF8.GetBytes("Total : 120 €"))
        Dim first As New MimeKit.MimeMessage()
        first.From.Add(New MimeKit.MailboxAddress("Paul", "paul@example.org"))
        first.To.Add(New MimeKit.MailboxAddress("Jean", "jean@example.org"))
        first.Subject = "Facture janvier"
        first.Body = withFile.ToMessageBody()
        ' The two arrival dates fall on different days, so filtering by one day keeps one message.
        server.Deliver(first, New DateTimeOffset(2026, 1, 10, 9, 0, 0, TimeSpan.Zero))
        Dim second As New MimeKit.MimeMessage()
        second.From.Add(New MimeKit.MailboxAddress("Anne", "anne@example.org"))
        ' The second message names its recipient only in Cc, with no To.
        second.Cc.Add(New MimeKit.MailboxAddress("Jean", "jean@example.org"))
        second.Subject = "Réunion"
        second.Body = New MimeKit.TextPart("plain") With {.Text = "À jeudi."}
        server.Deliver(second, New DateTimeOffset(2026, 2, 3, 9, 0, 0, TimeSpan.Zero))

        ' The constructor takes the eight column names, the folder for saved mails, the folder for
        ' attachment files and the label of the folder tree's root node.
        Dim web As New WebMail("MsgFrom", "MsgTo", "MsgSubject", "MsgDate", "MsgIsRead", "MsgUniqueId", "MsgSeqNum", "MsgId",
                               Path.Combine(dir, "mails"), Path.Combine(dir, "files"), "Boîte")
        Directory.CreateDirectory(Path.Combine(dir, "mails"))
        Directory.CreateDirectory(Path.Combine(dir, "files"))
        Assert.True(web.connect("127.0.0.1", server.Port, LocalImapServer.User, LocalImapServer.Password, 10))
        Dim tv As New TreeView()
        web.getFolders(tv)
        ' The root node carries the constructor's label, with the server's folders beneath it.
        Assert.Equal("Boîte", tv.Nodes(0).Text)
        Assert.Equal("INBOX", tv.Nodes(0).Nodes(0).Text)
        web.selectFolder("INBOX")
        Assert.Equal(2, web.getNbMessages())

        Dim dt As DataTable = MailTable()
        ' getListMessages returns 1 on success, not the message count. The rows it adds give the
        ' count.
        Assert.Equal(1, web.getListMessages("INBOX", dt, Nothing))
        Assert.Equal(2, dt.Rows.Count)
        Dim row As DataRow = dt.Select("MsgSubject = 'Facture janvier'")(0)
        Assert.Equal("paul@example.org", row("MsgFrom"))
        Assert.Equal("jean@example.org", row("MsgTo"))
        ' With no To header, MsgTo shows the Cc recipient.
        Assert.Equal("jean@example.org", dt.Select("MsgSubject = 'Réunion'")(0)("MsgTo"))

        ' With a day, only the messages that arrived that day, each once however often it is asked.
        Dim byDay As DataTable = MailTable()
        ' Listing the same day twice into one table still leaves one row, so known messages are
        ' not added again.
        Assert.Equal(1, web.getListMessages("INBOX", byDay, #2/3/2026#))
        Assert.Equal(1, web.getListMessages("INBOX", byDay, #2/3/2026#))
        Assert.Equal(1, byDay.Rows.Count)
        Assert.Equal("Réunion", byDay.Rows(0)("MsgSubject"))

        ' Messages are read by the UID kept in the listed row, as a string, together with their
        ' arrival day.
        Assert.True(web.readMessage(CStr(row("MsgUniqueId")), #1/10/2026#))
        Assert.Equal("Facture janvier", web.getMesSubject())
        ' Each recipient comes back followed by a semicolon.
        Assert.Equal("jean@example.org;", web.getMesTo())
        Assert.Equal("Ci-joint la facture.", web.getMesBody().Trim())
        Dim files As String() = Nothing
        ' Returns the number of attachments and fills files with paths that can be read from disk.
        Assert.Equal(1, web.getFilesAttach(files))
        Assert.Equal("Total : 120 €", File.ReadAllText(files(0)))
        ' Saves the message as <uid>.eml in the mails folder. The file is read back below to check
        ' that the attachment survives.
        Assert.True(web.saveMessage2(CStr(row("MsgUniqueId"))))
        Dim saved As New MailThunderbird({Path.Combine(dir, "mails", row("MsgUniqueId") & ".eml")})
        Assert.True(saved.readMail(0, Nothing))
        Assert.Equal(1, saved.getMailAttachNb())
        ' An unknown UID fails and clears the subject left by the previous read.
        Assert.False(web.readMessage("999", Now))
        Assert.Equal("", web.getMesSubject())
        web.disConnect()

        ' A wrong password makes connect return False instead of throwing.
        Assert.False(New WebMail("a", "b", "c", "d", "e", "f", "g", "h", dir, dir, "r").connect("127.0.0.1", server.Port, LocalImapServer.User, "wrong", 2))
    End Sub
End Class
