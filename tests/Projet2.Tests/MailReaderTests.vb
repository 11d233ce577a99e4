Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Data.SQLite
Imports brabeNex
Imports ColumnVisibility
Imports Projet2Library
Imports Projet2LibMAil
Imports Xunit

''' <summary>
''' 009, the mail reader that 010 starts: its windows on the tests' Dovecot server (LocalImapServer,
''' in MailTests.vb) and a mail table in a temporary SQLite file. AppBootstrap, where the program
''' keeps its settings, is Friend: the tests reach it, and the window fields that the missing start of
''' frmWebMail would set, by reflection.
''' </summary>
Public Class MailReaderTests
    Implements IClassFixture(Of LocalImapServer), IDisposable

    Private Shared ReadOnly Boot As Type = GetType(frmWebMail).Assembly.GetType("ColumnVisibility.AppBootstrap")
    Private ReadOnly server As LocalImapServer
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "projet2-reader-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly cs As String

    Public Sub New(ByVal server As LocalImapServer)
        Me.server = server
        Directory.CreateDirectory(dir)
        cs = "Data Source=" & Path.Combine(dir, "mails.sqlite") & ";Version=3;"
        ' WebMail writes the folder into the column "[?1]", a hidden name (see the README).
        Using cn As New SQLiteConnection(cs), cmd As New SQLiteCommand("CREATE TABLE mail (MsgFrom TEXT, MsgTo TEXT, MsgSubject TEXT, MsgDate TEXT, MsgIsRead INTEGER, MsgUniqueId TEXT PRIMARY KEY, MsgSeqNum INTEGER, MsgId TEXT, MsgFolder TEXT, ""[?1]"" TEXT)", cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
        Boot.GetMethod("Initialize").Invoke(Nothing, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SQLiteConnection.ClearAllPools()
        Try
            Directory.Delete(dir, True)
        Catch ex As IOException
        End Try
    End Sub

    Private Shared Function Settings() As DataSettings
        Return CType(Boot.GetField("Settings").GetValue(Nothing), DataSettings)
    End Function

    ''' <summary>What 010's MGen.eswr does to the mail password it passes (its key and IV are zero).</summary>
    Private Shared Function Encrypt(ByVal plain As String) As String
        Using alg As New RijndaelManaged(), ms As New MemoryStream()
            Using enc As New CryptoStream(ms, alg.CreateEncryptor(New Byte(31) {}, New Byte(15) {}), CryptoStreamMode.Write)
                Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(plain)
                enc.Write(bytes, 0, bytes.Length)
            End Using
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Shows the window modally and closes the first QuestionDialog it opens; returns that dialog's text.
    ''' A window still open 30 seconds on is closed here, so that the run goes on, and the test fails.
    ''' </summary>
    Private Shared Function ShowAndAnswer(ByVal frm As Form) As String
        Dim message As String = Nothing
        Dim limit As Date = Now.AddSeconds(30)
        Dim leftOpen As Boolean = False
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim dlg As QuestionDialog = Application.OpenForms.OfType(Of QuestionDialog)().FirstOrDefault()
                                       If dlg IsNot Nothing AndAlso message Is Nothing Then
                                           message = dlg.Controls.OfType(Of Label)().First().Text
                                           dlg.Close()
                                       End If
                                       ' Once a test has touched 010's My.Application, its error window takes the
                                       ' exceptions of every window's events, modally: the mail windows' closing
                                       ' trips over their hidden settings (their column parameters load no table).
                                       For Each err As Projet2.DlgErr In Application.OpenForms.OfType(Of Projet2.DlgErr)().ToList()
                                           err.Close()
                                       Next
                                       If Now > limit AndAlso frm.Visible Then
                                           leftOpen = True
                                           frm.Close()
                                       End If
                                   End Sub
            timer.Start()
            frm.ShowDialog()
        End Using
        Assert.False(leftOpen, "the window did not close by itself")
        Return message
    End Function

    <Fact>
    Public Sub SelectingAFolderListsItsMessagesFromTheMailbox()
        For Each subject As String In {"Facture janvier", "Réunion"}
            Dim msg As New MimeKit.MimeMessage()
            msg.From.Add(New MimeKit.MailboxAddress("Paul", "paul@example.org"))
            msg.To.Add(New MimeKit.MailboxAddress("Jean", "jean@example.org"))
            msg.Subject = subject
            msg.Body = New MimeKit.TextPart("plain") With {.Text = "Bonjour."}
            server.Deliver(msg, DateTimeOffset.Now)
        Next
        ' Loads the (empty) mail table as frmExchOwa's Load does; the name frmWebMail's Load uses is hidden.
        Dim mails As New DataMail(cs)
        mails.getMails("init")
        Dim web As New WebMail(mails.getColMsgFrom(), mails.getColMsgTo(), mails.getColMsgSubject(), mails.getColMsgDate(), mails.getColMsgIsRead(),
                               mails.getColMsgUniqueId(), mails.getColMsgSeqNum(), mails.getColMsgId(), dir, dir, "Boîte")
        Assert.True(web.connect("127.0.0.1", server.Port, LocalImapServer.User, LocalImapServer.Password, 10))

        Using frm As New frmWebMail()
            ' What frmWebMail's Load sets once connected; its own settings keys are hidden.
            For Each field As KeyValuePair(Of String, Object) In {New KeyValuePair(Of String, Object)("iMail", web), New KeyValuePair(Of String, Object)("iMails", mails), New KeyValuePair(Of String, Object)("bIsReadyForFilter", True)}
                GetType(frmWebMail).GetField(field.Key, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, field.Value)
            Next
            Dim tree As TreeView = CType(frm.Controls.Find("tv1", True)(0), TreeView)
            web.getFolders(tree)
            Dim handle As IntPtr = tree.Handle
            tree.SelectedNode = tree.Nodes(0).Nodes("INBOX")

            Assert.Equal({"Facture janvier", "Réunion"}, mails.dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("MsgSubject"))).OrderBy(Function(s) s).ToArray())
            Assert.All(mails.dt.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal("INBOX", r("[?1]")))
            Assert.Equal("MsgDate", mails.dt.DefaultView.Sort)
        End Using
        web.disConnect()
    End Sub

    <Fact>
    Public Sub AFailedLoginShowsTheErrorAndClosesTheMailWindow()
        ' The window's server, account and time-out settings are hidden, so its login fails
        ' whatever the password 010 passes.
        Boot.GetField("ExchangeUrl").SetValue(Nothing, Encrypt("wrong"))
        Using frm As New frmWebMail()
            Assert.NotNull(ShowAndAnswer(frm))
            Assert.False(frm.Visible)
            Assert.Empty(frm.Controls.Find("SplitContainer1", True)(0).Controls.OfType(Of SplitterPanel)().Last().Controls.OfType(Of MailGridView)())
        End Using
    End Sub

    <Fact>
    Public Sub ThePasswordThat010EncryptsIsReadBackAndADamagedOneGivesNothing()
        Dim decrypt As MethodInfo = Boot.GetMethod("DecryptSetting")
        Assert.Equal("secret", decrypt.Invoke(Nothing, {Encrypt("secret")}))
        Assert.Equal("", decrypt.Invoke(Nothing, {""}))
        Assert.Equal("", decrypt.Invoke(Nothing, {"pas du base64"}))
    End Sub

    <Fact>
    Public Sub TheExchangeWindowReportsTheFailedConnectionAndLeavesTheEndMarkerFor010()
        ' The Exchange stand-in never connects. The window still reads its plain settings: the mail
        ' database, and the folder and file name of the marker that 010 waits for after a drop.
        Settings().setDataSettings("App", "DataBase", "Connection", cs)
        Settings().setDataSettings("App", "Doc", "TempDirMail", dir)
        Settings().setDataSettings("App", "DragDrop", "FileEvtEnd", "SYB")
        Using frm As New frmExchOwa()
            Assert.Equal("La connexion au serveur Exchange a échoué.", ShowAndAnswer(frm))
        End Using
        Assert.True(File.Exists(Path.Combine(dir, "SYB")))
    End Sub

    Private Class DragGrid
        Inherits MailGridView

        Public Sub New(ByVal table As DataTable)
            MyBase.New("frmTest", "mail", table, Nothing, Nothing, Nothing)
        End Sub

        Public Sub Press(ByVal x As Integer, ByVal y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub

        Public Sub Drag(ByVal x As Integer, ByVal y As Integer)
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, x, y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub ADragOfRowsStartsOnlyOnceThePointerLeavesTheBoxAroundThePress()
        Dim table As New DataTable()
        table.Columns.Add("MsgSubject")
        table.Rows.Add("Facture")
        table.Rows.Add("Réunion")
        Using frm As New Form(), grid As New DragGrid(table)
            grid.Dock = DockStyle.Fill
            frm.Controls.Add(grid)
            frm.Show()
            grid.ConfigureGrid()
            grid.PopulateRows(-1, 1)
            Application.DoEvents()
            Dim cell As Rectangle = grid.GetCellDisplayRectangle(0, 1, False)
            Dim x As Integer = cell.X + 5, y As Integer = cell.Y + cell.Height \ 2
            grid.Press(x, y)
            grid.Drag(x + 1, y)
            Assert.False(grid.IsRowSelected)
            grid.Drag(x + 60, y + 40)
            Assert.True(grid.IsRowSelected)
            Assert.True(grid.Rows(1).Selected)
        End Using
    End Sub

End Class
