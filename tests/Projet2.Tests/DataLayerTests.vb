Imports System.Data.SQLite
Imports Projet2Library
Imports Xunit

' The data layer (007) on a temporary SQLite file; each test creates the tables it needs.
Public Class DataLayerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets a new file name. SQLite creates the file on the first open
    ''' connection, so tests never share a database.
    ''' </summary>
    Private ReadOnly dbFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2-" & Guid.NewGuid().ToString("N") & ".sqlite")
    Private ReadOnly cs As String

    Public Sub New()
        cs = "Data Source=" & dbFile & ";Version=3;"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pooled SQLite connections can keep the file open, which on Windows would make the delete
        ' fail. Clearing the pools first lets the file go.
        SQLiteConnection.ClearAllPools()
        ' Tests that only use in-memory tables never open a connection, so no file exists for
        ' them.
        If IO.File.Exists(dbFile) Then IO.File.Delete(dbFile)
    End Sub

    ''' <summary>
    ''' The statements run in order on one connection with no transaction. If one fails, it throws,
    ''' and the statements before it stay applied.
    ''' </summary>
    Private Sub Exec(ParamArray sqls() As String)
        Using cn As New SQLiteConnection(cs)
            cn.Open()
            For Each sql As String In sqls
                Using cmd As New SQLiteCommand(sql, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Function Scalar(sql As String, Optional id As Object = Nothing) As Object
        Using cn As New SQLiteConnection(cs)
            cn.Open()
            Using cmd As New SQLiteCommand(sql, cn)
                If id IsNot Nothing Then cmd.Parameters.AddWithValue("@id", id)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub DataGenFillsUpdatesAndGetsTheNewRowIdThroughRowUpdated()
        ' The seeded row takes rowid 1. The row added later must therefore receive 2.
        Exec("CREATE TABLE TypeCo (id INTEGER PRIMARY KEY, Libelle TEXT)", "INSERT INTO TypeCo (Libelle) VALUES ('a')")
        Dim gen As New DataGen(cs)
        Dim dt As DataTable = gen.getTable("TypeCo", "SELECT * FROM TypeCo")
        Assert.Equal(1, dt.Rows.Count)
        dt.Rows(0)("Libelle") = "changed"
        Dim added As DataRow = dt.NewRow()
        added("Libelle") = "b"
        dt.Rows.Add(added)

        ' One modified row and one added row are saved together, and the test expects 1 back.
        Assert.Equal(1, gen.UpdateChange("TypeCo"))

        ' The new row's id is filled in after the save, with the rowid SQLite gave it: 1 is taken,
        ' so it gets 2.
        Assert.Equal(2L, CLng(added("id")))
        Assert.Equal("changed", Scalar("SELECT Libelle FROM TypeCo WHERE id = 1"))
        Assert.Equal("b", Scalar("SELECT Libelle FROM TypeCo WHERE id = 2"))
        ' insert returns the rowid of the new row: 3, after rows 1 and 2.
        Assert.Equal(3, gen.insert("INSERT INTO TypeCo (Libelle) VALUES ('c')"))
        gen.dispose()
    End Sub

    <Fact>
    Public Sub TransactionRollsBackEverythingOnTheFirstFailure()
        Exec("CREATE TABLE T (id INTEGER PRIMARY KEY, v TEXT)")
        Dim gen As New DataGen(cs)
        gen.getTable("T", "SELECT * FROM T")
        ' The first statement is valid. The second names a table that does not exist, so it fails.
        Dim cmds As New ArrayList From {"INSERT INTO T (v) VALUES ('x')", "INSERT INTO Missing (v) VALUES ('y')"}
        ' The batch gives -1, and the count of 0 shows the first insert was undone too.
        Assert.Equal(-1, gen.exeInTransaction("T", cmds))
        Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM T")))
        ' A failing query gives -1 from getInt rather than throwing.
        Assert.Equal(-1, gen.getInt("SELECT v FROM Missing"))
        ' One statement at a time in an open transaction (DataMc, DataDocFileTemp): 1 on success, -1 on failure.
        Assert.Equal(1, gen.transactionBegin())
        Assert.Equal(1, gen.transactionCmd("INSERT INTO T (v) VALUES ('z')"))
        ' In this statement-by-statement mode, a failure gives -1 but leaves the earlier insert in
        ' the open transaction.
        Assert.Equal(-1, gen.transactionCmd("INSERT INTO Missing (v) VALUES ('y')"))
        Assert.Equal(1, gen.transactionEnd())
        ' The batch above was rolled back and T was empty. The single row counted here is
        ' therefore 'z', committed by transactionEnd.
        Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM T")))
        gen.dispose()
    End Sub

    <Fact>
    Public Sub DocFileContentIsStoredAndReplacedForItsOwnRowOnly()
        ' Each table has only the columns the data layer reads and writes. The content and the PDF
        ' live in two tables keyed by idTDocFile.
        Exec("CREATE TABLE TDocFile (idTDocFile INTEGER PRIMARY KEY, idTDoc INTEGER, NameFile TEXT, creaDate TEXT, updateDate TEXT, idFileType INTEGER, DocFileState INTEGER, DocFileNiv INTEGER, bPdf INTEGER)",
             "CREATE TABLE TDocImage (idTDocFile INTEGER, Content BLOB)",
             "CREATE TABLE TDocFilePdf (idTDocFile INTEGER, PdfContent BLOB)")
        Dim files As New DataDocFile(cs)
        ' The apostrophe in the name checks that the text reaches SQL intact. The first file gets
        ' content {1,2,3} and PDF {9}.
        Dim first As Integer = files.insertDocFile(7, "l'offre.pdf", Now, Now, 10, 0, New Byte() {1, 2, 3}, New Byte() {9})
        ' The second file has no PDF (Nothing). It is there to show that updating the first leaves
        ' it alone.
        Dim second As Integer = files.insertDocFile(7, "b.pdf", Now, Now, 10, 0, New Byte() {5}, Nothing)
        Assert.Equal(New Byte() {1, 2, 3}, files.getImage(first))
        Assert.Equal(New Byte() {9}, files.getDocFilePdf(first))

        ' Both blobs of the first file are replaced, and nothing else changes.
        Assert.True(files.updateFile(first, Now, New Byte() {4, 4}, New Byte() {8}))

        Assert.Equal(New Byte() {4, 4}, files.getImage(first))
        Assert.Equal(New Byte() {8}, files.getDocFilePdf(first))
        ' The second file still holds {5}, so the update touched only its own row.
        Assert.Equal(New Byte() {5}, files.getImage(second))
        ' getDocFile loads the one row into dt, with its name read back unchanged.
        Assert.True(files.getDocFile(first))
        Assert.Equal("l'offre.pdf", files.dt.Rows(0)("NameFile"))
        files.dispose()
    End Sub

    <Fact>
    Public Sub EachFileThumbnailIsReadBackUnderItsOwnKey()
        ' The column names are as DataDocImg uses them.
        Exec("CREATE TABLE t_docfile (CINSERTKEY INTEGER, CINSERTKEY__FILE INTEGER, __THumbnail blob, CCheckSum varchar)")
        Dim img As New DataDocImg(cs)
        img.insert(3, New Byte() {3, 3})
        img.insert(4, New Byte() {4})
        ' Two keys were inserted, and each reads back its own thumbnail, not the other one.
        Assert.Equal(New Byte() {3, 3}, img.getImageFile(3))
        Assert.Equal(New Byte() {4}, img.getImageFile(4))
        img.dispose()
    End Sub

    <Fact>
    Public Sub DocClass2FiltersByIdListAndRejectsANonNumericList()
        ' There are five rows with ids 1 to 5 and different type and class columns.
        Exec("CREATE TABLE tDocClass2 (idTDocClass2 INTEGER PRIMARY KEY, idTDocType INTEGER, idTdocClass1 INTEGER, idTdoctype1 INTEGER)",
             "INSERT INTO tDocClass2 VALUES (1, 2, 2, 2), (2, 2, 1, 2), (3, 2, 3, 1), (4, 3, 3, 3), (5, 3, 3, 3)")
        Dim c2 As New DataDocClass2(cs, "dtClass2", "tDocClass2")

        ' Spaces in the list are accepted. Of the four listed ids, only 1 and 4 come back, so the
        ' list is not the only condition. Row 5 is excluded because it is not listed.
        Assert.True(c2.getDocClass2(" 1, 2,3,4"))
        Assert.Equal(New Long() {1, 4}, c2.dt.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("idTDocClass2"))).ToArray())

        ' A list that is not only numbers is refused. The rows loaded by the previous call remain
        ' in dt (two rows, id 4 among them).
        Assert.False(c2.getDocClass2("1) OR (1=1"))
        Assert.Equal(2, c2.dt.Rows.Count)
        Assert.True(c2.containsId(4))
        ' An id of "2" with "x" gives Nothing.
        Assert.Null(c2.getIdDocClass2("2", "x"))
        c2.dispose()
    End Sub

    ' Keyword criteria rows: column 4 and the next ones hold keyword ids of DataMc.dtMc.
    Private Shared Function SearchMcTable() As DataTable
        ' The columns are, in order: id, id_DBSearch, IsNext, Next, id_Mc, id_Mc2 to id_Mc10, then
        ' RelativeProximity, McOrder and McRange. Rows.Add with five values fills only the columns
        ' up to id_Mc.
        Dim dt As New DataTable()
        For Each name As String In {"id", "id_DBSearch", "IsNext", "Next"}
            dt.Columns.Add(name, GetType(Integer))
        Next
        dt.Columns.Add("id_Mc", GetType(Integer))
        ' This adds nine more keyword columns, so there are ten in all.
        For i As Integer = 2 To 10
            dt.Columns.Add("id_Mc" & i, GetType(Integer))
        Next
        For Each name As String In {"RelativeProximity", "McOrder", "McRange"}
            dt.Columns.Add(name, GetType(Integer))
        Next
        Return dt
    End Function

    Private Function Keywords() As DataMc
        ' Keyword id 0 is "alpha" and id 1 is "beta". The criteria rows below refer to them by
        ' these ids.
        Dim mc As New DataMc(1, cs)
        mc.dtMc.Rows.Add(0, "alpha")
        mc.dtMc.Rows.Add(1, "beta")
        Return mc
    End Function

    <Fact>
    Public Sub SearchMcLabelsJoinKeywordsWithTheirLinkWords()
        Dim search As New DataSearchMc(cs)
        search.dt = SearchMcTable()
        ' In this row, IsNext is 0, Next is 1 and id_Mc is 0 (alpha). The second row has Next 0
        ' and id_Mc 1 (beta).
        Dim r As DataRow = search.dt.Rows.Add(1, 1, 0, 1, 0)
        search.dt.Rows.Add(2, 1, 0, 0, 1)
        r("id_Mc2") = 1
        r("RelativeProximity") = 3
        Dim mc As DataMc = Keywords()

        ' The expected label puts the link word "ET" inside the span class MCnextlineOU, between
        ' the keywords.
        Assert.Equal("alpha<span class=""MCnextlineOU"">ET</span>, beta", search.creaLabel(mc, "ET", "OU"))
        ' The 3 in the expected text is the RelativeProximity set on row r, followed by "MC >".
        Assert.Equal("<span class=""MCnextlineET"">GROUPE</span>beta<span class=""MCscopeline"">Proximité 3 MC ></span>",
                     search.creaMcLongLabel(mc, "GROUPE", "OU", "Proximité", 0))
        search.dt.Rows(1)("IsNext") = 1
        search.dt.Rows(1)("Next") = 1
        ' Once the second row has IsNext 1 and Next 1, its short label ends with the group word in
        ' an MCnextlineOU span.
        Assert.Equal("beta<span class=""MCnextlineOU"">GROUPE</span>", search.creaMcShortLabel(mc, "GROUPE", "OU", 1))
    End Sub

    <Fact>
    Public Sub SearchMcCountsAGroupOnlyWithinItsProximity()
        Dim search As New DataSearchMc(cs)
        search.dt = SearchMcTable()
        ' This group holds keywords 0 (id_Mc) and 1 (id_Mc2), with McOrder 1.
        Dim r As DataRow = search.dt.Rows.Add(1, 1, 1, 1, 0)
        r("id_Mc2") = 1
        r("McOrder") = 1
        ' The found keyword ids and their positions are paired by index: keyword 0 at position 1,
        ' keyword 7 at 2 and 3, keyword 1 at 4. Keywords 0 and 1 are therefore 4 - 1 = 3 apart.
        Dim listMc As New List(Of Integer) From {0, 7, 7, 1}
        Dim listPos As New List(Of Integer) From {1, 2, 3, 4}

        r("RelativeProximity") = 2
        ' With proximity 2, the distance of 3 is too far, so the group is not counted. With
        ' proximity 3 it is counted once.
        Assert.Equal(0, search.getNbOccur(0, listMc, listPos))
        r("RelativeProximity") = 3
        Assert.Equal(1, search.getNbOccur(0, listMc, listPos))
        ' One keyword found twice is not the group.
        Assert.Equal(0, search.getNbOccur(0, New List(Of Integer) From {0, 0}, New List(Of Integer) From {1, 2}))
        r("IsNext") = 2
        ' The same lists give 2 once IsNext is 2.
        Assert.Equal(2, search.getNbOccur(0, listMc, listPos))
    End Sub

    <Fact>
    Public Sub DocFileListRemovesAndReplacesWholeIdsOnly()
        Dim mc As New DataDocFileMc(cs)
        ' listIdTDoc is a StringBuilder of comma-separated document ids.
        mc.listIdTDoc.Append("12,3,45")
        ' Removing 2 leaves 12 whole: only an id equal to 2 would go.
        mc.remDocFromListDoc(2)
        Assert.Equal("12,3,45", mc.listIdTDoc.ToString())
        mc.replaceDocFromListDoc(45, 6)
        Assert.Equal("12,3,6", mc.listIdTDoc.ToString())
        mc.remDocFromListDoc(3)
        Assert.Equal("12,6", mc.listIdTDoc.ToString())
        mc.remDocFromListDoc(12)
        mc.remDocFromListDoc(6)
        ' Once the last ids are removed, the list holds "0" rather than an empty string.
        Assert.Equal("0", mc.listIdTDoc.ToString())
    End Sub

    <Fact>
    Public Sub FileTypeComesFromTheExtension()
        ' The extension decides the type regardless of case ("ODT" gives 22). A name with no
        ' extension gives 12, and an unknown extension gives 0.
        Dim cases As New Dictionary(Of String, Integer) From {{"a.docx", 15}, {"b.ODT", 22}, {"c.msg", 13}, {"d", 12}, {"e.xyz", 0}}
        For Each c In cases
            Dim f As New DocFile(cs, "", "", "", "", "C:\in\" & c.Key, "", "fr-FR", "")
            Assert.Equal(c.Value, f.getFileType())
        Next
    End Sub
    <Fact>
    Public Sub AStoredFileIsReadBackWithItsNameAndType()
        ' The shipped schema is applied to this test's own file, so Dispose still deletes it.
        Dim dbCs As String = DatabaseTests.NewDatabase(dbFile)
        Dim key As String = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("key-for-tests"))
        Dim f As New DocFile(dbCs, "", "", key, IO.Path.GetTempPath(), "12345678", "fr-FR", "")
        Dim original As Byte() = System.Text.Encoding.ASCII.GetBytes("contenu du fichier")
        Dim zipped As Byte() = Nothing
        ' The zipped bytes come back through the ByRef argument.
        Assert.True(f.convertUnZipBytesToZipBytes(original, zipped))
        Dim files As New DataDocFile(dbCs)
        Dim id As Integer = files.insertDocFile(3, "lettre.txt", Now, Now, 1, 0, zipped, Nothing)
        files.dispose()

        ' Reading by file id unzips back to the original bytes and also sets fileName and
        ' fileType. fileType is the text "1".
        Assert.Equal(original, f.getOriginBytes(id))
        Assert.Equal("lettre.txt", f.fileName)
        Assert.Equal("1", f.fileType)
        Assert.True(f.getFile(3, 0))

        ' Its PDF; then a file no converter takes gives no PDF, not the previous one.
        Assert.Contains("contenu du fichier", f.convertPdfToAscii(f.getPdfBytes(3, 0, Nothing, False)))
        Assert.True(f.convertUnZipBytesToZipBytes(New Byte() {&HD0, &HCF, &H11, &HE0, &HA1, &HB1, &H1A, &HE1, 0, 0}, zipped))
        files = New DataDocFile(dbCs)
        files.insertDocFile(4, "vieux.doc", Now, Now, 4, 0, zipped, Nothing)
        files.dispose()
        ' Document 4 gets Nothing, not the PDF produced for document 3 just before.
        Assert.Null(f.getPdfBytes(4, 0, Nothing, False))
    End Sub

    ' The keywords found in a file (import helper, McImporter) go to a new row, then replace it.
    <Fact>
    Public Sub AFilesKeywordsAreInsertedThenReplaced()
        Dim mc As New DataDocFileMc(DatabaseTests.NewDatabase(dbFile))
        ' Calling updateMc twice for file 5 leaves one row holding the second value.
        mc.updateMc(5, New Byte() {3})
        mc.updateMc(5, New Byte() {4})
        Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM TMcFile")))
        Assert.Equal(New Byte() {4}, CType(Scalar("SELECT Mc FROM TMcFile WHERE idTDocFile = @id", 5), Byte()))
    End Sub

    <Fact>
    Public Sub AStagedAttachmentIsFiledUnderItsDocumentWithItsNameAndContent()
        DatabaseTests.NewDatabase(dbFile)
        ' This staged row belongs to login 1 with main file 0. Its content is the three bytes 1,
        ' 2, 3.
        Exec("INSERT INTO docFileTemp (idTLogin, changeUsed, idTDocFileMain, creaDate, updateDate, fileType, docFileNiv, fileName, Url, Sender, Recipient, Notes, importState, bDocFile) " &
             "VALUES (1, 0, 0, '2024-01-02 10:00:00', '2024-01-03 10:00:00', 1, 1, 'annexe.txt', '', '', '', 'note', 0, X'010203')")
        Dim temp As New DataDocFileTemp(cs)
        Assert.True(temp.getDocFilesMain(1, 0))
        Dim idTDoc As Integer = 5
        Dim f As New DocFile(cs, "", "", "fr-FR", "")

        ' The staged file is saved as a new file of document 5.
        Dim id As Integer = f.saveNewDocFileTemp(idTDoc, temp, 0, -1, -1, -1, -1, -1)

        Assert.True(id > 0)
        Assert.Equal("annexe.txt", Scalar("SELECT NameFile FROM TDocFile WHERE idTDocFile = @id", id))
        Assert.Equal(5L, CLng(Scalar("SELECT idTDoc FROM TDocFile WHERE idTDocFile = @id", id)))
        Assert.Equal(New Byte() {1, 2, 3}, Scalar("SELECT Content FROM TDocImage WHERE idTDocFile = @id", id))
        ' The staged row's importState is -1 after it is filed.
        Assert.Equal(-1, CInt(temp.dt.Rows(0)("importState")))
        temp.dispose()
    End Sub

    ''' <summary>
    ''' Find searches child controls too and the first match is used, so a missing name throws.
    ''' DoEvents lets the click's effects, such as closing the dialog, be processed.
    ''' </summary>
    Private Shared Sub Click(dlg As Form, name As String)
        CType(dlg.Controls.Find(name, True)(0), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ' The style dialog of a panel (frmDocChoice's "Paramétrage" menu) on the appearance settings.
    <Fact>
    Public Sub TheStyleDialogPaintsAPanelLiveSavesItsColoursOnOKAndPutsThemBackOnCancel()
        Dim ds As New DataSettings(New Projet2.frmSettings())
        Dim panel As New Projet2.CPanelRnd()
        panel.Name = "Panel1"
        panel.ImageFile = "fond.png"
        ' The panel is placed on a form that is shown, so the dialog has a live panel to repaint.
        Using host As New Form()
            host.Controls.Add(panel)
            host.Show()
            Using dlg As New DlgParam(0, panel, "frmDocChoice", ds, Application.OpenForms, "", "", "", "")
                dlg.Show()
                Application.DoEvents()
                Assert.True(dlg.Visible)
                Click(dlg, "btnBlack")
                ' The colour changes as soon as the button is clicked, before OK.
                Assert.Equal(Color.Black.ToArgb(), panel.BackColor.ToArgb())
                Click(dlg, "OK_Button")
            End Using
            Using dlg As New DlgParam(0, panel, "frmDocChoice", ds, Application.OpenForms, "", "", "", "")
                dlg.Show()
                Application.DoEvents()
                Click(dlg, "btnWhite")
                Assert.Equal(Color.White.ToArgb(), panel.BackColor.ToArgb())
                ' Cancel puts back the black saved by OK, and the image file is left as it was.
                Click(dlg, "Cancel_Button")
            End Using
            Assert.Equal(Color.Black.ToArgb(), panel.BackColor.ToArgb())
            Assert.Equal("fond.png", panel.ImageFile)
        End Using
        ' The saved value comes back as a Color. BackColor2 is saved with the panel's own value.
        Assert.Equal(Color.Black.ToArgb(), CType(ds.getSettingsVal("frmDocChoice", "Panel1", "BackColor"), Color).ToArgb())
        Assert.Equal(panel.BackColor2, ds.getSettingsVal("frmDocChoice", "Panel1", "BackColor2"))
    End Sub

    ' A saved settings file restored (DlgTool's restore, XmlToSettings(2, 3)) whose font-style row
    ' names a setting the program does not have: the rows after it are still applied.
    <Fact>
    Public Sub ASettingsFileIsRestoredPastASettingThatIsNotRegistered()
        ' A unique folder keeps this restore away from any real settings.
        Dim dataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2set-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(dataDir, "Projet2", "Contact"))
        Dim table As New DataTable("Settings")
        For Each col As String In {"Form", "Control", "Property"}
            table.Columns.Add(col, GetType(String))
        Next
        table.Columns.Add("Value", GetType(Object))
        ' frmGone is not a registered setting. The next row must still be applied.
        table.Rows.Add("frmGone", "Label1", "FontStyle", 1)
        table.Rows.Add("frmDocChoice", "frmDocChoice", "Text", "Mes documents")
        Assert.Equal(1, New DataXml(IO.Path.Combine(dataDir, "Projet2", "Contact", "Settings.xml")).WriteObjectToXml(table))
        Dim look As New Projet2.frmSettings()
        Dim before As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE")
        ' The restore reads under ALLUSERSPROFILE, so it is pointed at the test folder. It is set
        ' back in Finally even if the assertion fails.
        Environment.SetEnvironmentVariable("ALLUSERSPROFILE", dataDir)
        Try
            Assert.True(New DataSettings(look).XmlToSettings(2, 3))
        Finally
            Environment.SetEnvironmentVariable("ALLUSERSPROFILE", before)
            IO.Directory.Delete(dataDir, True)
        End Try
        Assert.Equal("Mes documents", look.frmDocChoice_frmDocChoice_Text)
    End Sub

    ' A settings object as DataSettings uses it: Properties and Item, bound at run time.
    Private Class ContactLook
        ''' <summary>
        ''' DataSettings reads Properties and Item late-bound, so this class does not need to be a
        ''' real settings class.
        ''' </summary>
        Public ReadOnly Properties As New List(Of Configuration.SettingsProperty) From {New Configuration.SettingsProperty("frmT_Pnl_Value4"), New Configuration.SettingsProperty("frmT_Pnl_BackgroundImage")}
        Private ReadOnly values As New Dictionary(Of String, Object)
        Default Public Property Item(ByVal name As String) As Object
            Get
                ' A name that was never set throws, because values is a Dictionary.
                Return values(name)
            End Get
            Set(value As Object)
                values(name) = value
            End Set
        End Property
    End Class

    ' DlgTool's save then restore of the contact settings (SettingsToXml(2, 3), XmlToSettings(2, 3)): the file is
    ' written where the restore reads it, and a Value4 and a background image come back.
    <Fact>
    Public Sub SavedContactSettingsAreRestoredWithTheirValue4AndImageFile()
        Dim dataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Dim folder As String = IO.Path.Combine(dataDir, "Projet2")
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "Contact"))
        Dim before As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE")
        Dim saved As New ContactLook(), restored As New ContactLook()
        saved("frmT_Pnl_Value4") = "12" : saved("frmT_Pnl_BackgroundImage") = "fond.png"
        Try
            ' The save runs before ALLUSERSPROFILE is changed. The variable is then set to the
            ' same common data folder, so the restore reads the file just written.
            Call New DataSettings(saved).SettingsToXml(2, 3)
            Environment.SetEnvironmentVariable("ALLUSERSPROFILE", dataDir)
            Assert.True(New DataSettings(restored).XmlToSettings(2, 3))
        Finally
            Environment.SetEnvironmentVariable("ALLUSERSPROFILE", before)
            ' This removes the whole Projet2 folder under the common application data folder,
            ' including its Contact folder.
            IO.Directory.Delete(folder, True)
        End Try
        Assert.Equal("12", restored("frmT_Pnl_Value4"))
        Assert.Equal("fond.png", restored("frmT_Pnl_BackgroundImage"))
    End Sub
End Class
