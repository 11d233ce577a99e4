Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Projet2
Imports Projet2Library
Imports Xunit

' The document dialogs (versions, export), the look settings and the users screen of 010, on a
' new database made through the schema 010 ships. They start behind the licence: the licence
' validator is the stand-in, which enables no feature.
<Collection("Program state")>
Public Class DocumentDialogsTests
    Implements IDisposable

    Private ReadOnly dbFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2dd-" & Guid.NewGuid().ToString("N") & ".sqlite")
    Private ReadOnly exportDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2dd-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly cs As String
    Private ReadOnly settings As Global.Projet2.My.MySettings = Global.Projet2.My.MySettings.Default
    ' The compression library's key and password that DocFile reads from the settings.
    Private ReadOnly zipKey As String = Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("key-for-tests"))

    Public Sub New()
        cs = DatabaseTests.NewDatabase(dbFile)
        IO.Directory.CreateDirectory(exportDir)
        settings.App_DataBase_Connection = cs
        settings.App_Doc_ExportDir = exportDir
        settings.App_Doc_LiZipFile = zipKey
        settings.App_Doc_PwdZipFile = "12345678"
        MData.oDataSettings = New DataSettings(settings)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        settings.Reload()
        MData.oDataSettings = Nothing
        SQLiteConnection.ClearAllPools()
        If IO.File.Exists(dbFile) Then IO.File.Delete(dbFile)
        IO.Directory.Delete(exportDir, True)
    End Sub

    ''' <summary>
    ''' Runs act on the first open form of type T once the message loop of a modal dialog is
    ''' running (the code under test opens it with ShowDialog).
    ''' </summary>
    Friend Shared Function OnDialog(Of T As Form)(ByVal act As Action(Of T)) As Timer
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If TypeOf f Is T Then
                                        tm.Stop()
                                        act(CType(f, T))
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    ''' <summary>
    ''' A document's file stored as the program stores a new version's file (MDoc.majDoc): the
    ''' original compressed by DocFile, then a TDocFile row and its content through DataDocFile.
    ''' </summary>
    Private Function StoreFile(ByVal idTDoc As Integer, ByVal name As String, ByVal content As Byte()) As Integer
        Dim odocfile As New DocFile(cs, "", "", zipKey, exportDir, "12345678", "fr-FR", "")
        Dim zip() As Byte = Nothing
        Assert.True(odocfile.convertUnZipBytesToZipBytes(content, zip))
        odocfile.fileName = name
        Dim type As Integer = odocfile.getFileType()
        odocfile.dispose()
        Dim oFile As New DataDocFile(cs)
        Dim id As Integer = oFile.insertDocFile(idTDoc, name, Now, Now, type, 0, zip, Nothing)
        oFile.dispose()
        Assert.True(id > 0)
        Return id
    End Function

    <Fact>
    Public Sub VersionsAddsTheFirstVersionOfADocumentAndListsIt()
        ' With no version yet, DlgVersions opens DlgNotesVersion on Load to create the first one.
        Dim tm As Timer = OnDialog(Of DlgNotesVersion)(Sub(d)
                                                           d.tbLabelVersion.Text = "V1"
                                                           d.tbVerAuteur.Text = "Anne"
                                                           d.OK_Button.PerformClick()
                                                       End Sub)
        Using f As New DlgVersions(New LicenseValidator(), 7, New Date(2024, 3, 1), "rapport.txt")
            f.Show()
            tm.Dispose()
            Assert.Equal("V1", f.lastVersionUpdated)
            Dim rows = f.dgr1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).ToList()
            Assert.Equal(1, rows.Count)
            Assert.Equal("V1", CStr(rows(0).Cells("LabelVersion").Value))
            Assert.Equal(7, CInt(rows(0).Cells("IdTDoc").Value))
            Assert.False(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub VersionsClosesWhenTheFirstVersionIsCancelled()
        Dim tm As Timer = OnDialog(Of DlgNotesVersion)(Sub(d) d.Cancel_Button.PerformClick())
        Dim f As New DlgVersions(New LicenseValidator(), 8, Date.Today, "plan.dwg")
        f.Show()
        tm.Dispose()
        Assert.Equal(DialogResult.Cancel, f.DialogResult)
        Assert.True(f.IsDisposed OrElse Not f.Visible)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub EditingAVersionChangesThatVersionOnly()
        ' Two versions chained as an import files them (frmImport.SaveImport: DataDocVer.insert).
        Dim ver As New DataDocVer(cs)
        Assert.True(ver.insert(-1, Date.MinValue, 20, "V1", New Date(2024, 1, 5), "Anne", "premier"))
        Assert.True(ver.insert(20, New Date(2024, 1, 5), 21, "V2", New Date(2024, 2, 5), "Paul", "second"))
        ver.dispose()
        Dim shown As String = Nothing
        Dim tm As Timer = OnDialog(Of DlgNotesVersion)(Sub(d)
                                                           shown = d.tbVerAuteur.Text & " " & d.tbVerDesc.Text & " " & d.dtpVerDate.Value.ToString("yyyy-MM-dd")
                                                           d.tbLabelVersion.Text = "V2b"
                                                           d.tbVerAuteur.Text = "Marie"
                                                           d.OK_Button.PerformClick()
                                                       End Sub)
        Using f As New DlgVersions(New LicenseValidator(), 21, Date.Today, "rapport.txt")
            f.Show()
            ' The two versions, and no blank new row under them.
            Assert.Equal(2, f.dgr1.Rows.Count)
            Dim newest As DataGridViewRow = f.dgr1.Rows(0)
            Assert.Equal(21, CInt(newest.Cells("IdTDoc").Value))
            f.dgr1.CurrentCell = newest.Cells("LabelVersion")
            f.cms2Item1.PerformClick()
            tm.Dispose()
            Assert.Equal("Paul second 2024-02-05", shown)
            Assert.Equal("V2b", f.lastVersionUpdated)
            ' A right-click on the older version makes the menu's edit act on it, not on the
            ' current row.
            f.dgr1.CurrentCell = f.dgr1.Rows(0).Cells("LabelVersion")
            tm = OnDialog(Of DlgNotesVersion)(Sub(d)
                                                  shown = d.tbVerAuteur.Text & " " & d.tbVerDesc.Text
                                                  d.Cancel_Button.PerformClick()
                                              End Sub)
            GetType(DlgVersions).GetMethod("dgr1_CellMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.dgr1, New DataGridViewCellMouseEventArgs(1, 1, 1, 1, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))})
            f.cms2.Close()
            f.cms2Item1.PerformClick()
            tm.Dispose()
            Assert.Equal("Anne premier", shown)
        End Using
        ver = New DataDocVer(cs)
        ver.getDocVer(21)
        Dim rows = ver.dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("LabelVersion")) & " " & CStr(r("VerAuteur"))).ToArray()
        ' A document with no version, deleted next through the same instance (DataDoc.UpdateDelete),
        ' deletes none of document 21's versions.
        Dim del As New ArrayList()
        Assert.False(ver.addSqlDeleteCommand(30, del))
        Assert.Empty(del)
        ver.dispose()
        Assert.Equal({"V2b Marie", "V1 Anne"}, rows)
    End Sub

    ' Viewing a version shows that version's file as a PDF, with its own label as notes; the
    ' viewer opens again at the size and zoom it was closed with.
    <Fact>
    Public Sub ViewingAVersionShowsItsOwnFileAndLabel()
        Dim ver As New DataDocVer(cs)
        Assert.True(ver.insert(-1, Date.MinValue, 20, "V1", New Date(2024, 1, 5), "Anne", ""))
        Assert.True(ver.insert(20, New Date(2024, 1, 5), 21, "V2", New Date(2024, 2, 5), "Paul", ""))
        ver.dispose()
        StoreFile(20, "rapport.txt", Text.Encoding.UTF8.GetBytes("texte un"))
        StoreFile(21, "rapport.txt", Text.Encoding.UTF8.GetBytes("texte deux"))
        MGen.thInit = New Threading.Thread(Sub() Return)
        MGen.thInit.Start()
        MGen.ofrmSettings = New frmSettings
        MData.oCtrPrf = New MGen.CtrPrf(-1)
        MData.zoomScreen = 100
        Using f As New DlgVersions(New LicenseValidator(), 21, Date.Today, "rapport.txt")
            f.Show()
            f.dgr1.CurrentCell = f.dgr1.Rows(0).Cells("LabelVersion")
            f.dgr1.Rows(0).Selected = True
            ' A double-click on the row (the context menu's items are enabled by a right-click).
            Dim open As Func(Of DlgViewDoc) = Function()
                                                  GetType(DlgVersions).GetMethod("dgr1_CellMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.dgr1, New DataGridViewCellMouseEventArgs(0, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0))})
                                                  Return Application.OpenForms.OfType(Of DlgViewDoc)().Single()
                                              End Function
            Dim viewer As Func(Of DlgViewDoc, Projet2LibScan.ViewDoc) = Function(v) CType(GetType(DlgViewDoc).GetField("_oViewDoc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(v), Projet2LibScan.ViewDoc)
            Dim view As DlgViewDoc = open()
            Dim pdf = CType(GetType(DlgViewDoc).GetField("m_fileBytes", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(view), Byte())
            view.Size = New Drawing.Size(520, 410)
            viewer(view).zoomType = 3
            view.Close()
            view = open()
            Assert.Equal(New Drawing.Size(520, 410), view.Size)
            Assert.Equal(3, viewer(view).zoomType)
            view.Close()
            Dim text As String = New Projet2LibPdf.PdfFile().getAscii(pdf)
            Assert.Contains("texte deux", text)
            Assert.Contains("V2", text)
            Assert.DoesNotContain("V1", text)
        End Using
    End Sub

    ' The temporary folder's PDFs are cleared before a version's original is written there
    ' (DlgVersions), and nothing else: not a file beside the folder, nor one in the working folder
    ' when a screen finds no folder setting (the search result's close).
    <Fact>
    Public Sub PurgeClearsTheTempFolderOnly()
        Dim temp As String = IO.Path.Combine(exportDir, "Temp")
        IO.Directory.CreateDirectory(temp)
        Dim files As String() = {IO.Path.Combine(temp, "old.pdf"), IO.Path.Combine(exportDir, "Temp-rapport.pdf"), IO.Path.GetFullPath("p2purge-" & Guid.NewGuid().ToString("N") & ".pdf")}
        For Each f As String In files
            IO.File.WriteAllText(f, "x")
        Next
        MDoc.purgeTempFiles(temp)
        MDoc.purgeTempFiles(Nothing)
        Assert.Equal({False, True, True}, files.Select(Function(f) IO.File.Exists(f)).ToArray())
        IO.File.Delete(files(2))
    End Sub

    ' The mail read from a document's text is the address after the label.
    <Fact>
    Public Sub MailFromTextIsTheAddressAfterTheLabel()
        Assert.Equal("jean@exemple.fr", MDoc.getMailFromText("Société X  e-mail:  jean@exemple.fr  tél 01"))
    End Sub

    <Fact>
    Public Sub ExportWritesTheDocumentsOriginalFileToTheExportFolder()
        Dim content As Byte() = Text.Encoding.UTF8.GetBytes("Facture 2024-117, montant 120 EUR")
        StoreFile(12, "facture.txt", content)
        Using f As New DlgFileExport(12, 0, New LicenseValidator(), False, False, Nothing)
            f.Show()
            f.rbOriginFormat.Checked = True
            Dim target As String = IO.Path.Combine(exportDir, "facture.txt")
            Assert.Equal(target, f.LbExportPathValue.Text.Replace("\", IO.Path.DirectorySeparatorChar))
            f.OK_Button.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(content, IO.File.ReadAllBytes(target))
        End Using
        ' Opened with the original format set, as the menus do when the choice is automatic.
        Dim tm As Timer = OnDialog(Of DlgErr)(Sub(d) d.Close())
        Using f As New DlgFileExport(12, 0, New LicenseValidator(), True, False, Nothing)
            f.Show()
            tm.Dispose()
            Assert.Equal(IO.Path.Combine(exportDir, "facture.txt"), f.LbExportPathValue.Text.Replace("\", IO.Path.DirectorySeparatorChar))
        End Using
    End Sub

    <Fact>
    Public Sub PdfExportConvertsATextFileAndKeepsAPdfAsItIs()
        StoreFile(14, "releve.txt", Text.Encoding.UTF8.GetBytes("Relevé de compte 2024"))
        Dim pdf As Byte() = ExportAsPdf(14, "releve.pdf")
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(pdf, 0, 4))
        StoreFile(15, "copie.pdf", pdf)
        Assert.Equal(pdf, ExportAsPdf(15, "copie.pdf"))
    End Sub

    <Fact>
    Public Sub BrowseOffersTheOriginalFilesType()
        StoreFile(16, "lettre.docx", {1, 2, 3})
        ' Closes the save dialog that Browse opens (Mono's common dialog form).
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    If Not TypeOf f Is DlgFileExport AndAlso f.Visible Then f.Close()
                                Next
                            End Sub
        tm.Start()
        Using f As New DlgFileExport(16, 0, New LicenseValidator(), False, False, Nothing)
            f.Show()
            f.rbOriginFormat.Checked = True
            f.btnBrowse.PerformClick()
            tm.Dispose()
            Dim save As Object = GetType(DlgFileExport).GetField("saveFileDialog1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)
            Assert.Equal("DOCX (*.docx)|*.docx", CType(save, SaveFileDialog).Filter)
        End Using
    End Sub

    Private Function ExportAsPdf(ByVal idTDoc As Integer, ByVal name As String) As Byte()
        Using f As New DlgFileExport(idTDoc, 0, New LicenseValidator(), False, False, Nothing)
            f.Show()
            f.rbPdfFormat.Checked = True
            f.OK_Button.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Return IO.File.ReadAllBytes(IO.Path.Combine(exportDir, name))
    End Function

    <Fact>
    Public Sub ExportWithoutAFormatChosenWritesNothing()
        StoreFile(13, "note.txt", {1, 2, 3})
        Dim tm As Timer = OnDialog(Of DlgQuestion)(Sub(d) d.Close())
        Using f As New DlgFileExport(13, 0, New LicenseValidator(), False, False, Nothing)
            f.Show()
            f.OK_Button.PerformClick()
            tm.Dispose()
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Empty(IO.Directory.GetFiles(exportDir))
    End Sub

    <Fact>
    Public Sub LookSettingsSavedAreReadBack()
        ' DataSettings over frmSettings, as the screens read and write their look; Save keeps it
        ' for the next start, which reads a new frmSettings.
        Dim look As New frmSettings()
        Dim before As Drawing.Color = look.frmExport_frmExport_BackColor
        Try
            Assert.Equal(1, New DataSettings(look).setDataSettings("frmExport", "frmExport", "BackColor", Drawing.Color.Gold))
            look.Save()
            Dim nextStart As New DataSettings(New frmSettings())
            Assert.Equal(Drawing.Color.Gold, nextStart.getSettingsVal("frmExport", "frmExport", "BackColor"))
        Finally
            look.frmExport_frmExport_BackColor = before
            look.Save()
        End Try
    End Sub

    ' Profiles (frmProfils): a cancelled add leaves no profile; a profile added with one
    ' classification rule (DlgProfClass) is stored with it, then deleted.
    <Fact>
    Public Sub AProfileAddedWithARuleIsStoredThenDeleted()
        MData.oCtrPrf = New MGen.CtrPrf(-1)
        StartTests.BuildDocChoiceCaches(cs)
        Dim count As Func(Of String, Long) = Function(sql) CLng(New SqlTool(cs).getDataObj(sql))
        Dim pu As New DataPU(cs)
        pu.getPU()
        Using f As New frmProfils(New LicenseValidator(), pu)
            f.Show()
            Dim tm As Timer = OnDialog(Of DlgProfFunc)(Sub(d) d.Cancel_Button.PerformClick())
            f.btnAdd.PerformClick()
            tm.Dispose()
            Assert.Equal(0L, count("SELECT COUNT(*) FROM tintegrationpu"))
            tm = OnDialog(Of DlgProfFunc)(Sub(d)
                                              GetType(DlgProfClass).GetMethod("btnAdd_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {d, EventArgs.Empty})
                                              d.OK_Button.PerformClick()
                                          End Sub)
            f.btnAdd.PerformClick()
            tm.Dispose()
            Assert.Equal(1L, count("SELECT COUNT(*) FROM tintegrationpu"))
            Assert.Equal(1L, count("SELECT COUNT(*) FROM puDocument JOIN tintegrationpu ON idPU = iPU"))
            tm = OnDialog(Of DlgQuestion)(Sub(d) d.btnOk.PerformClick())
            f.dgr1.CurrentCell = f.dgr1.Rows(0).Cells(0)
            f.dgr1.Rows(0).Selected = True
            f.cms1Item2.PerformClick()
            tm.Dispose()
            Assert.Equal(0L, count("SELECT COUNT(*) FROM tintegrationpu"))
        End Using
        pu.dispose()
        MData.oDataDocCount = Nothing
    End Sub

    <Fact>
    Public Sub AUserWithAnEmptyLoginIsRefused()
        ' frmUsers reads the user list through DataLogin, whose SQL is hidden in the first commit:
        ' getLogin gives no table, so the screen's add job stops there. The refusal it rests on is
        ' DlgUser's check, run here on a user table with the columns the screens bind and a
        ' profile stored through DataPU.
        Dim login As New DataLogin(cs)
        Assert.False(login.getLogin())
        login.dt = New DataTable()
        For Each c As String In {"IdTLogin", "iPU", "Blocage", "DateCrea", "DateModif", "LastName", "FirstName", "Function", "Login", "Pwd"}
            login.dt.Columns.Add(c)
        Next
        Dim pu As New DataPU(cs)
        pu.getPU()
        Dim profile As DataRow = pu.dt.NewRow()
        profile("nameProfil") = "Lecteur"
        pu.dt.Rows.Add(profile)
        Assert.True(pu.UpdateChange() >= 0)
        Assert.True(pu.getPU())
        Using d As New DlgUser(1, -1, login, pu)
            d.Show()
            d.TbPwd.Text = "secret"
            d.CbIdTPU.SelectedIndex = 0
            d.TbLogin.Text = ""
            Assert.False(d.verif())
            d.OK_Button.PerformClick()
            Assert.NotEqual(DialogResult.OK, d.DialogResult)
            d.TbLogin.Text = "anne"
            Assert.True(d.verif())
        End Using
        pu.dispose()
    End Sub
End Class
