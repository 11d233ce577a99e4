Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms
Imports Projet2
Imports Projet2Library
Imports Xunit

' The start (licence, login), the database choice and the main window's menus of 010, as the
' program runs them. The licence stand-in always refuses: past the licence window the tests start
' behind it, from the code that runs once the licence and the login are accepted.
<Collection("Program state")>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly dbFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2start-" & Guid.NewGuid().ToString("N") & ".sqlite")
    Private ReadOnly timers As New List(Of Timer)

    Public Sub New()
        MData.oDataSettings = New DataSettings(Projet2.My.MySettings.Default)
        MData.oCtrPrf = New MGen.CtrPrf(-1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each tm As Timer In timers
            tm.Dispose()
        Next
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.InvokeRequired AndAlso (TypeOf f Is frmProjet2 Or TypeOf f Is SplashScreen1 Or TypeOf f Is frmLogin Or TypeOf f Is DlgBdChoice) Then f.Dispose()
        Next
        Projet2.My.MySettings.Default.Reset()
        SQLiteConnection.ClearAllPools()
        If IO.File.Exists(dbFile) Then IO.File.Delete(dbFile)
    End Sub

    ' Runs act once on each form of type T that shows while the test waits, modal dialogs included.
    Private Sub OnOpen(Of T As Form)(ByVal act As Action(Of T))
        Dim seen As New HashSet(Of Form)
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    If TypeOf f Is T AndAlso Not f.InvokeRequired AndAlso f.Visible AndAlso seen.Add(f) Then act(CType(f, T))
                                Next
                            End Sub
        tm.Start()
        timers.Add(tm)
    End Sub

    Private Shared Sub WaitUntil(ByVal done As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(30)
        Do Until done() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(done())
    End Sub

    Private Shared Function Run(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    Private Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    ' The main window as Load leaves it once the licence and the login are accepted: its toolbars
    ' built, then shown, which opens the home screen.
    Private Function MainWindow() As frmProjet2
        Dim frm As New frmProjet2()
        Dim load As MethodInfo = GetType(frmProjet2).GetMethod("frmProjet2_Load", BindingFlags.Instance Or BindingFlags.NonPublic)
        GetType(Form).GetEvent("Load").RemoveEventHandler(frm, [Delegate].CreateDelegate(GetType(EventHandler), frm, load))
        frm.IsMdiContainer = True
        Run(frm, "IniTSMain1") : Run(frm, "IniTSMain2") : Run(frm, "IniTSMain3")
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Function Item(ByVal frm As frmProjet2, ByVal name As String) As ToolStripMenuItem
        Return CType(GetType(frmProjet2).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), ToolStripMenuItem)
    End Function

    ' The command-line start (My.Settings.runApp) skips the licence window: a refused licence
    ' ends it at once, before any of the program's work.
    <Fact>
    Public Sub CommandLineStartEndsWhenTheLicenceIsRefused()
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Projet2.exe")
        ' The tests' own display connection is opened first: Xvfb resets when its last client leaves,
        ' and a program starting then finds no display.
        Application.DoEvents()
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Projet2.My.MySettings.runApp) With {.UseShellExecute = False})
            Dim ended As Boolean = p.WaitForExit(30000)
            If Not ended Then p.Kill()
            Assert.True(ended)
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedLicenceShowsTheLicenceWindowThenEndsTheProgram()
        Dim licenceShown As Integer = 0
        Dim refusal As String = Nothing
        OnOpen(Of frmLic)(Sub(dlg)
                              licenceShown += 1
                              dlg.tbPwd.Text = "ABCD-1234"
                              dlg.btnOK.PerformClick()
                              refusal = dlg.lbResult.Text
                              dlg.btnCancel.PerformClick()
                          End Sub)
        Dim frm As New frmProjet2()
        frm.Show()
        WaitUntil(Function() frm.IsDisposed)
        Assert.Equal(1, licenceShown)
        Assert.Equal("La licence n'est pas enregistrée ou a pris fin.", refusal)
        ' The key typed was refused, and none was kept.
        Dim validator As LicenseValidator = CType(Field(frm, "lvmd3d"), LicenseValidator)
        Assert.False(validator.ValidateLicenseAtStartup("", False, ""))
        Assert.True(String.IsNullOrEmpty(validator.ActivationKey))
    End Sub

    <Fact>
    Public Sub TheConnectionStringOfADatabaseFileIsSQLites()
        DatabaseTests.NewDatabase(dbFile)
        Assert.Equal("Data Source=" & dbFile & ";Version=3", MSql.majConnectionString(dbFile, Nothing))
        Assert.Equal("Data Source=" & dbFile & ";Version=3", MSql.majConnectionString(dbFile, " "))
        Assert.Equal("Data Source=" & dbFile & ";Version=3;Password=k", MSql.majConnectionString(dbFile, "k"))
        Using cn As New SQLiteConnection(MSql.majConnectionString(dbFile, ""))
            cn.Open()
            Assert.Equal(0L, CLng(New SQLiteCommand("SELECT COUNT(*) FROM TDoc", cn).ExecuteScalar()))
        End Using
    End Sub

    ' The login's SQL in DataLogin is hidden: the chosen base opens, the login finds no user (-1)
    ' and refuses every password; the third refusal closes the login.
    <Fact>
    Public Sub LoginOnADatabaseFileReachesDataLoginWhichRefusesIt()
        DatabaseTests.NewDatabase(dbFile)
        Projet2.My.MySettings.Default.App_DataBase_Name = dbFile
        Projet2.My.MySettings.Default.frmLogin_User_Login = ""
        Dim refusals As Integer = 0
        OnOpen(Of DlgQuestion)(Sub(dlg)
                                   refusals += 1
                                   dlg.btnOk.PerformClick()
                               End Sub)
        Dim login As New frmLogin(False, False, New LicenseValidator())
        login.Show()
        Application.DoEvents()
        Assert.Equal(MSql.majConnectionString(dbFile, ""), Projet2.My.MySettings.Default.App_DataBase_Connection)
        Assert.Equal("", login.txtLogin.Text)
        For i As Integer = 1 To 3
            login.txtLogin.Text = "admin"
            login.txtPwd.Text = "secret"
            login.btnOK.PerformClick()
        Next
        WaitUntil(Function() login.IsDisposed)
        Assert.Equal(3, refusals)
        Assert.False(login.pwdValide)
    End Sub

    <Fact>
    Public Sub DatabaseChoiceKeepsOnlyExistingFilesInTheList()
        DatabaseTests.NewDatabase(dbFile)
        Dim missing As String = dbFile & ".gone"
        Projet2.My.MySettings.Default.App_DataBase_List = New Specialized.StringCollection From {dbFile, missing}
        Dim warnings As Integer = 0, warning As String = Nothing
        OnOpen(Of DlgQuestion)(Sub(dlg)
                                   warnings += 1
                                   warning = dlg.lbQuestion.Text
                                   dlg.btnOk.PerformClick()
                               End Sub)
        Dim dlgChoice As New DlgBdChoice()
        dlgChoice.Show()
        dlgChoice.lbChoix.SelectedIndex = 1
        dlgChoice.OK_Button.PerformClick()
        Assert.Equal(1, warnings)
        Assert.Equal("Le fichier de la base de données est introuvable.", warning)
        Assert.NotEqual(DialogResult.OK, dlgChoice.DialogResult)
        dlgChoice.btnRemove.PerformClick()
        dlgChoice.lbChoix.SelectedIndex = 0
        dlgChoice.OK_Button.PerformClick()
        Assert.Equal(DialogResult.OK, dlgChoice.DialogResult)
        Assert.Equal(dbFile, dlgChoice.lbChoice.Text)
        Assert.Equal({dbFile}, Projet2.My.MySettings.Default.App_DataBase_List.Cast(Of String).ToArray())
    End Sub

    ' The database choice's "show at start" box is saved whichever way it is clicked.
    <Fact>
    Public Sub DatabaseChoiceSavesItsShowAtStartBoxBothWays()
        DatabaseTests.NewDatabase(dbFile)
        Projet2.My.MySettings.Default.App_DataBase_List = New Specialized.StringCollection From {dbFile}
        Using dlgChoice As New DlgBdChoice()
            For Each shown As Boolean In {True, False}
                dlgChoice.chkDisplay.Checked = shown
                Run(dlgChoice, "chkDisplay_Click", dlgChoice.chkDisplay, EventArgs.Empty)
                Assert.Equal(shown, Projet2.My.MySettings.Default.frmLogin_BdChoice_Display)
            Next
        End Using
    End Sub

    ' Answers Mono's save dialog (a form of System.Windows.Forms) with the given path.
    Private Sub SaveAs(ByVal path As String)
        OnOpen(Of Form)(Sub(f)
                            If f.GetType().Name <> "DialogForm" Then Return
                            Dim ctrls As List(Of Control) = f.Controls.Cast(Of Control).ToList()
                            ctrls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                            ctrls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                        End Sub)
    End Sub

    ' The shipped template is offered, and OK copies it to the file named in the save dialog.
    <Fact>
    Public Sub NewDatabaseDialogCopiesTheShippedTemplateToTheChosenFile()
        Dim dlgNew As New DlgBdNew(True)
        Dim template As ListViewItem = dlgNew.lv1.Items.Cast(Of ListViewItem).Single()
        Assert.Equal("myDoc3D", template.Text)
        Assert.False(String.IsNullOrEmpty(template.ToolTipText))
        OnOpen(Of DlgQuestion)(Sub(dlg) dlg.btnOk.PerformClick())
        SaveAs(dbFile)
        dlgNew.Show()
        template.Selected = True
        dlgNew.OK_Button.PerformClick()
        Assert.Equal(DialogResult.OK, dlgNew.DialogResult)
        Assert.Equal(IO.File.ReadAllBytes(template.SubItems(1).Text), IO.File.ReadAllBytes(dbFile))
        dlgNew.Dispose()
    End Sub

    ' frmExport's Save tile copies the open database to the file named in the save dialog.
    <Fact>
    Public Sub SaveTileCopiesTheDatabaseToTheChosenFile()
        DatabaseTests.NewDatabase(dbFile)
        Projet2.My.MySettings.Default.App_DataBase_Name = dbFile
        Dim copy As String = dbFile & ".bak"
        OnOpen(Of DlgQuestion)(Sub(dlg) dlg.btnOk.PerformClick())
        SaveAs(copy)
        Using exp As New frmExport(False, New LicenseValidator())
            Run(exp, "pb11_Click", exp, EventArgs.Empty)
        End Using
        Try
            Assert.Equal(IO.File.ReadAllBytes(dbFile), IO.File.ReadAllBytes(copy))
        Finally
            IO.File.Delete(copy)
        End Try
    End Sub

    ' Compaction works on the file; SQLite here has no encryption, so a key is refused and not kept.
    <Fact>
    Public Sub DbAdminCompactsButCannotEncrypt()
        Dim cs As String = DatabaseTests.NewDatabase(dbFile)
        Using cn As New SQLiteConnection(cs)
            cn.Open()
            Call New SQLiteCommand("CREATE TABLE filler (b BLOB); INSERT INTO filler VALUES (zeroblob(500000)); DROP TABLE filler", cn).ExecuteNonQuery()
        End Using
        SQLiteConnection.ClearAllPools()
        Dim before As Long = New IO.FileInfo(dbFile).Length
        Dim admin As New DbAdmin(cs)
        admin.load()
        Assert.True(New IO.FileInfo(dbFile).Length < before)
        Assert.True(admin.checkCryptKey("k1"))
        Assert.False(admin.setCryptKey(MData.oDataSettings, "k1"))
        Assert.Empty(admin.getlp(MData.oDataSettings))
        admin.dispose()
    End Sub

    <Fact>
    Public Sub ZoomItemsStoreTheZoomAndKeepTheWindowOpen()
        Dim frm As frmProjet2 = MainWindow()
        Item(frm, "ToolStripMenuItem3").PerformClick()
        Assert.Equal(125, MData.zoomScreen)
        Assert.Equal(125, Projet2.My.MySettings.Default.App_Screen_Zoom)
        Item(frm, "ToolStripMenuItem2").PerformClick()
        Assert.Equal(100, Projet2.My.MySettings.Default.App_Screen_Zoom)
        Assert.False(frm.IsDisposed)
        Assert.True(CType(Field(frm, "fMain"), Form).Visible)
    End Sub

    <Fact>
    Public Sub ScreenPositionsAndAppearanceGoBackToTheirDefaults()
        Dim frm As frmProjet2 = MainWindow()
        Projet2.My.MySettings.Default.App_Screen_Location = New Drawing.Point(50, 60)
        Projet2.My.MySettings.Default.DlgDoc_Screen_Size = New Drawing.Size(10, 20)
        Item(frm, "PositionsDesÉcransToolStripMenuItem").PerformClick()
        Assert.Equal(New Drawing.Point(0, 0), Projet2.My.MySettings.Default.App_Screen_Location)
        Assert.Equal(New Drawing.Size(800, 540), Projet2.My.MySettings.Default.DlgDoc_Screen_Size)

        Dim prop As System.Configuration.SettingsProperty = MGen.ofrmSettings.Properties.Cast(Of System.Configuration.SettingsProperty).First(Function(p) p.PropertyType Is GetType(Drawing.Color) AndAlso p.DefaultValue IsNot Nothing)
        Dim initial As Object = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Drawing.Color)).ConvertFromInvariantString(CStr(prop.DefaultValue))
        MGen.ofrmSettings(prop.Name) = Drawing.Color.FromArgb(1, 2, 3)
        MData.updateSettingsfDoc = False
        Item(frm, "CouleursEtImageToolStripMenuItem").PerformClick()
        Assert.Equal(initial, MGen.ofrmSettings(prop.Name))
        Assert.True(MData.updateSettingsfDoc)
    End Sub

    <Fact>
    Public Sub DocumentScreenTypeIsStoredAndTicked()
        Dim frm As frmProjet2 = MainWindow()
        Item(frm, "TabletteToolStripMenuItem").PerformClick()
        Assert.Equal("1", Projet2.My.MySettings.Default.App_Screen_Type)
        Assert.True(Item(frm, "TabletteToolStripMenuItem").Checked)
        ' The document viewer then takes its touch mode.
        Using viewer As New DlgViewDoc(2, "", "", New LicenseValidator(), Nothing, 600, 400, "x.pdf")
            Assert.True(CBool(Field(viewer, "targetTouch")))
        End Using
        Item(frm, "StandardToolStripMenuItem").PerformClick()
        Assert.Equal("0", Projet2.My.MySettings.Default.App_Screen_Type)
        Assert.False(Item(frm, "TabletteToolStripMenuItem").Checked)
        ' The standard viewer of a multi-page PDF builds its thumbnails on a thread; closing it
        ' while a (long) page is being drawn waits for that thread to end.
        Dim text As String = String.Join(" ", Enumerable.Repeat("beta", 6000))
        Dim view As New DlgViewDoc(1, "", "", New LicenseValidator(), ScanTests.TextPdf(text, text), 600, 400, "x.pdf")
        view.Show()
        Dim th1 As Threading.Thread = CType(Field(view, "th1"), Threading.Thread)
        view.Close()
        Assert.False(th1.IsAlive)
    End Sub

    ' The menus that open a tool window: Outils (TSMain2), Compacter, Contrôler les versions, Indexer,
    ' À propos and Changer d'utilisateur; the logo then returns home from a screen.
    <Fact>
    Public Sub TheToolMenusOpenTheirWindowsAndTheLogoGoesHome()
        Dim cs As String = DatabaseTests.NewDatabase(dbFile)
        BuildDocChoiceCaches(cs)
        Projet2.My.MySettings.Default.App_DataBase_Name = dbFile
        Projet2.My.MySettings.Default.frmLogin_User_Login = ""
        Dim frm As frmProjet2 = MainWindow()
        Dim opened As New List(Of String)
        OnOpen(Of Form)(Sub(d)
                            If TypeOf d Is DlgTool OrElse TypeOf d Is DlgBdAdmin OrElse TypeOf d Is dlgMcBuild OrElse TypeOf d Is dlgAbout OrElse TypeOf d Is frmLogin Then
                                opened.Add(d.GetType().Name)
                                If TypeOf d Is frmLogin Then CType(d, frmLogin).btnCancel.PerformClick() Else d.Close()
                            End If
                        End Sub)
        Run(frm.TSMain2, "OnItemClicked", New ToolStripItemClickedEventArgs(frm.TSMain2.Items(1)))
        For Each name As String In {"CompacterMenuItem", "CtrlVersionsMenuItem", "IndexerMenuItem", "AProposDeMyDoc3DToolStripMenuItem", "ChangerDutilisateurToolStripMenuItem"}
            Item(frm, name).PerformClick()
        Next
        Assert.Equal({"DlgTool", "DlgBdAdmin", "DlgBdAdmin", "dlgMcBuild", "dlgAbout", "frmLogin"}, opened.ToArray())
        Run(frm.TSMain1, "OnItemClicked", New ToolStripItemClickedEventArgs(frm.TSMain1.Items(3)))
        Application.DoEvents()
        frm.TSLogoLabel1.PerformClick()
        Assert.False(frm.MdiChildren.Any(Function(c) c.Visible AndAlso Not TypeOf c Is frmMain))
        MData.oDataDocCount = Nothing
    End Sub

    ' The language chosen in the main window's menu is the one the next start takes.
    <Fact>
    Public Sub TheLanguageChosenIsTheOneTheNextStartTakes()
        Dim ui As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            MainWindow().CmsSettingsEng.PerformClick()
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("fr-FR")
            Using frm As New frmProjet2()
                Assert.Equal("en-US", Threading.Thread.CurrentThread.CurrentUICulture.Name)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = ui
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ' MData's caches that frmDocChoice reads, built on a test database, since the program builds
    ' them on settings whose names are lost.
    Friend Shared Sub BuildDocChoiceCaches(ByVal cs As String)
        MGen.ofrmSettings = New frmSettings
        MData.zoomScreen = 100
        MData.oDataDbGen = New DataDbGen(cs)
        MData.oDataDbGen.getDbGen()
        MData.oDocChoice = New DocChoice(New DataRsx(Projet2.My.Resources.ResourceManager.BaseName, "frmDocChoice", GetType(frmDocChoice).Assembly, New Globalization.CultureInfo("fr-FR")))
        MData.oDocChoice.init(True)
        MData.oDataDocCount = New DataDocCount(cs)
        MData.oDataDocCount.getDocCount("", "", "", "", "", "", Nothing)
        MData.lastReadDocCount = MData.oDataDbGen.getLastDateDatabase(MData.GSTR_CurrentUser)
    End Sub

    ' The toolbar buttons that reach their screens, on a test database.
    <Fact>
    Public Sub ToolbarButtonsSwitchBetweenTheirScreensAndFermerGoesHome()
        Dim cs As String = DatabaseTests.NewDatabase(dbFile)
        BuildDocChoiceCaches(cs)
        MData.oDataMc = New DataMc(1, cs)
        MData.oDataMc.dtMc.Rows.Add(1, "facture")
        MData.lastReadMC = MData.oDataDbGen.getLastDateDatabase(MData.GSTR_Version_User)
        Dim frm As frmProjet2 = MainWindow()
        Dim shown As Func(Of String) = Function() String.Join(",", frm.MdiChildren.Where(Function(c) c.Visible AndAlso Not TypeOf c Is frmMain).Select(Function(c) c.Name))
        ' A click raises the strip's ItemClicked (Mono's PerformClick raises only the item's Click).
        Dim click As Action(Of ToolStrip, Integer) = Sub(strip, i) Run(strip, "OnItemClicked", New ToolStripItemClickedEventArgs(strip.Items(i)))
        ' The button of the screen shown leaves it shown.
        For Each screen In {"frmDocChoice", "frmSearch", "frmExport", "frmSearch", "frmSearch"}
            click(frm.TSMain1, {"", "frmDocChoice", "frmSearch", "frmExport"}.ToList().IndexOf(screen))
            Application.DoEvents()
            Assert.Equal(screen, shown())
        Next
        ' frmExport as a dialog, with no MDI parent, shows without the error window.
        Dim errorWindow As Timer = DocumentDialogsTests.OnDialog(Of DlgErr)(Sub(d) d.Close())
        Using asDialog As New frmExport(True, New LicenseValidator())
            asDialog.Show()
        End Using
        Assert.True(errorWindow.Enabled)
        errorWindow.Dispose()
        click(frm.TSMain2, 0)
        Assert.Equal("", shown())
        ' Quitter disposes the screens' rounded panels (left to the finalizer, they ended the process).
        Dim docChoice As frmDocChoice = frm.MdiChildren.OfType(Of frmDocChoice).First()
        Item(frm, "QuitterToolStripMenuItem").PerformClick()
        WaitUntil(Function() frm.IsDisposed)
        Assert.True(docChoice.Panel1.IsDisposed And docChoice.Panel2.IsDisposed And docChoice.Panel3.IsDisposed)
        MData.oDataDocCount = Nothing : MData.oDataMc = Nothing
    End Sub

    ' After a drop whose import ended with an exit code of 0, the ids of the drop before are not added again.
    <Fact>
    Public Sub ADropWhoseImportFoundNothingAddsNoDocument()
        BuildDocChoiceCaches(DatabaseTests.NewDatabase(dbFile))
        Dim frm As frmProjet2 = MainWindow()
        MGen.alReturnIdTDoc = New ArrayList({"7"})
        ' It stops after the profile's update, at a hidden date name (DataDbGen.setLastDateDatabase).
        Try
            frm.majAftertDragDrop("")
        Catch ex As ArgumentException
        End Try
        Assert.Empty(MGen.alReturnIdTDoc)
        MData.oDataDocCount = Nothing
    End Sub

    <Fact>
    Public Sub ChangerDeBaseOpensTheLoginWithTheDatabaseChoiceAndQuitterCloses()
        DatabaseTests.NewDatabase(dbFile)
        Projet2.My.MySettings.Default.App_DataBase_Name = dbFile
        Projet2.My.MySettings.Default.frmLogin_User_Login = ""
        Dim frm As frmProjet2 = MainWindow()
        Dim bdChoice As Boolean = False
        OnOpen(Of frmLogin)(Sub(dlg)
                                bdChoice = CBool(Field(dlg, "m_BdChoice")) And Not CBool(Field(dlg, "m_NewLogin"))
                                dlg.btnCancel.PerformClick()
                            End Sub)
        Item(frm, "ChangerDeBaseToolStripMenuItem").PerformClick()
        Assert.True(bdChoice)
        Assert.False(frm.IsDisposed)
        Item(frm, "QuitterToolStripMenuItem").PerformClick()
        WaitUntil(Function() frm.IsDisposed)
    End Sub
End Class
