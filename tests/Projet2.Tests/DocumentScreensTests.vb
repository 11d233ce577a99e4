Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Projet2
Imports Projet2Library
Imports Xunit

' Issue 9's screens (browse, list and search documents), opened as the program opens them,
' behind the login, on a database made from the schema 010 ships.
<Collection("Program state")>
Public Class DocumentScreensTests
    Implements IDisposable

    Private ReadOnly dbFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2doc-" & Guid.NewGuid().ToString("N") & ".sqlite")
    Private ReadOnly cs As String
    ' The licence helper as frmProjet2 creates it (its stand-in library refuses every feature).
    Private lv As New LicenseValidator

    Public Sub New()
        cs = DatabaseTests.NewDatabase(dbFile)
        ' Two documents of type 3 (one with two files), one of type 4.
        Exec("INSERT INTO TDoc (idTDoc, idTEntityDocType, idTEntityDoc, idTContactDoc, idTDocType, idTDocClass1, idTDocClass2) VALUES (1, 1, 1, -1, 3, -1, -1), (2, 1, 1, -1, 3, -1, -1), (3, 1, 1, -1, 4, -1, -1);" &
             "INSERT INTO TDocFile (idTDocFile, idTDoc, NameFile) VALUES (10, 1, 'a.pdf'), (11, 1, 'a2.pdf'), (20, 2, 'b.pdf'), (30, 3, 'c.pdf');")
        MGen.ofrmSettings = New frmSettings
        MData.oDataSettings = New DataSettings(Projet2.My.MySettings.Default)
        MData.oCtrPrf = New MGen.CtrPrf(-1)
        MData.zoomScreen = 100
        MData.oDataDbGen = New DataDbGen(cs)
        MData.oDataDbGen.getDbGen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SQLiteConnection.ClearAllPools()
        If IO.File.Exists(dbFile) Then IO.File.Delete(dbFile)
    End Sub

    Private Sub Exec(ByVal sql As String)
        Using cn As New SQLiteConnection(cs)
            cn.Open()
            Using cmd As New SQLiteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function NewChoice() As DocChoice
        Dim choice As New DocChoice(New DataRsx(Projet2.My.Resources.ResourceManager.BaseName, "frmDocChoice", GetType(frmDocChoice).Assembly, New Globalization.CultureInfo("fr-FR")))
        choice.init(True)
        Return choice
    End Function

    ''' <summary>
    ''' Opens a screen as frmProjet2's loadForm does: an MDI child of the main window, after frmMain
    ''' merged its title into the main window's strip TSMain3 (which the screen's title then joins).
    ''' Returns TSMain3; fails on any error raised while the screen settles.
    ''' </summary>
    Private Shared Function OpenAsScreen(ByVal screen As Form) As ToolStrip
        Dim main As New Form With {.IsMdiContainer = True}
        Dim strip As New ToolStrip With {.Name = "TSMain3"}, home As New ToolStrip
        main.Controls.Add(strip)
        home.Items.Add(New ToolStripLabel("home") With {.MergeAction = MergeAction.Append})
        ToolStripManager.Merge(home, strip)
        main.Show()
        Dim failure As Exception = Nothing
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(o, ev) failure = ev.Exception
        AddHandler Application.ThreadException, onError
        screen.MdiParent = main
        screen.Dock = DockStyle.Fill
        screen.Show()
        Application.DoEvents()
        RemoveHandler Application.ThreadException, onError
        Assert.Null(failure)
        Return strip
    End Function

    <Fact>
    Public Sub DocChoiceCountsTheFilesOfAClass()
        Dim choice As DocChoice = NewChoice()
        choice.idTDocType = 3
        ' The counts as MData reads them after the login (MData builds its caches on settings
        ' whose names are lost, so the test builds this one on the test database), read after the
        ' database's last change.
        MData.oDataDocCount = New DataDocCount(cs)
        MData.oDataDocCount.getDocCount("", "", "", "", "", "", Nothing)
        MData.lastReadDocCount = MData.oDataDbGen.getLastDateDatabase(MData.GSTR_CurrentUser)
        Dim count As New Label
        Using f As New frmDocChoice(True, False, False, False, True, False, True, False, False, choice, False, lv, -1, count)
            f.updateData()
            Assert.Equal("3", count.Text)
            choice.idTDocType = 4
            f.updateData()
            Assert.Equal("1", count.Text)
        End Using

        ' Opened as frmProjet2's Documents button opens it.
        Dim fDoc As New frmDocChoice(False, False, False, True, True, True, True, False, False, choice, False, lv, -1, Nothing)
        fDoc.updateData()
        Assert.Same(fDoc.ToolStrip3Label1, OpenAsScreen(fDoc).Items(0))
    End Sub

    ' The date filter chosen in the dates dialog (frmDocChoice's date label), as the search applies
    ' it to the files' creation dates; a cancelled dialog drops the filter from the screen too.
    <Fact>
    Public Sub TheDateChoiceFindsTheFilesItsLabelSays()
        Exec("UPDATE TDocFile SET creaDate = CASE idTDocFile WHEN 10 THEN '2024-04-20 10:00:00' WHEN 11 THEN '2024-05-05 10:00:00' WHEN 20 THEN '2024-05-10 10:00:00' ELSE '2024-06-01 10:00:00' END")
        For Each f As Integer In {10, 11, 20, 30}
            AddKeywords(f, 1)
        Next
        StartTests.BuildDocChoiceCaches(cs)
        Dim found As Func(Of Integer, String) = Function(i)
                                                    Dim label As String
                                                    Using dlg As New DlgDatesChoice()
                                                        dlg.cbWhen.SelectedIndex = i
                                                        label = CStr(dlg.cbWhen.SelectedItem)
                                                        dlg.DtpWhenSince.Value = #5/5/2024#
                                                        dlg.dtpWhenUntil.Value = #5/10/2024#
                                                        AddHandler dlg.Shown, Sub() dlg.OK_Button.PerformClick()
                                                        dlg.ShowDialog()
                                                    End Using
                                                    Dim c As DocChoice = MData.oDocChoice, mc As New DataDocFileMc(cs)
                                                    mc.setlistDoc(-1, -1, -1, -1, -1, -1, c.codeWhen, c.dateSince, c.dateUntil, True, 0, "")
                                                    Return label & " -> " & mc.listIdTDoc.ToString()
                                                End Function
        Assert.Equal("Avant le -> 10", found(1))
        Assert.Equal("Après le -> 20,30", found(2))
        Assert.Equal("Entre deux dates -> 11,20", found(3))
        ' A range whose end comes before its start is refused, and says why.
        Using dlg As New DlgDatesChoice()
            dlg.cbWhen.SelectedIndex = 3
            dlg.DtpWhenSince.Value = #5/10/2024#
            dlg.dtpWhenUntil.Value = #5/5/2024#
            dlg.Show()
            dlg.OK_Button.PerformClick()
            Assert.True(dlg.Visible)
            Dim ep1 = CType(GetType(DlgDatesChoice).GetField("ep1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg), ErrorProvider)
            Assert.Equal("La date de fin doit suivre la date de début.", ep1.GetError(dlg.dtpWhenUntil))
        End Using

        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each d As DlgDatesChoice In Application.OpenForms.OfType(Of DlgDatesChoice).ToList()
                                    d.Cancel_Button.PerformClick()
                                Next
                            End Sub
        Using fDoc As New frmDocChoice(False, True, True, True, True, False, True, False, False, MData.oDocChoice, True, lv, -1, Nothing)
            fDoc.Show()
            Assert.True(fDoc.lbWhenSinceVal.Visible)
            tm.Start()
            GetType(frmDocChoice).GetMethod("lbWhenVal_MouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fDoc, {fDoc.lbWhenSinceVal, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
            tm.Dispose()
            Assert.Equal(0, MData.oDocChoice.codeWhen)
            Assert.False(fDoc.lbWhenSinceVal.Visible)
        End Using
    End Sub

    Private Sub AddKeywords(ByVal idTDocFile As Integer, ByVal ParamArray ids() As Integer)
        Dim blob As New List(Of Byte)
        For Each id As Integer In ids
            blob.AddRange(BitConverter.GetBytes(id))
        Next
        Using cn As New SQLiteConnection(cs)
            cn.Open()
            Using cmd As New SQLiteCommand("INSERT INTO TMcFile (idTDocFile, Mc) VALUES (@f, @b)", cn)
                cmd.Parameters.AddWithValue("@f", idTDocFile)
                cmd.Parameters.AddWithValue("@b", blob.ToArray())
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SearchForAKeywordFindsTheFileThatHoldsItAndNotTheOther()
        Exec("INSERT INTO Op (id_Mc, Mc) VALUES (1, 'facture'), (2, 'devis');")
        AddKeywords(10, 1, 2)
        AddKeywords(30, 2)
        ' The criteria as the criteria dialog leaves them (DataSearchMc.dt): one row, keyword 1 in
        ' the first of the ten keyword columns, any occurrence counts.
        Dim crit As New DataTable("SearchMc")
        For Each c As String In {"id_DBSearch", "idTSearch", "Next", "IsNext"}
            crit.Columns.Add(c, GetType(Integer))
        Next
        For k As Integer = 1 To 10
            crit.Columns.Add("MC" & k, GetType(Integer))
        Next
        crit.Columns.Add("RelativeProximity", GetType(Integer))
        crit.Columns.Add("McOrder", GetType(Integer))
        crit.Columns.Add("McRange", GetType(Integer))
        crit.Columns.Add("mcId", GetType(Integer))
        crit.Rows.Add(1, 7, 0, 0, 1, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 1)
        ' The keyword list as DataMc holds it (its read, getMcDt, has its SQL hidden), read after
        ' the database's last change.
        MData.oDataMc = New DataMc(1, cs)
        MData.oDataMc.dtMc.Rows.Add(1, "facture")
        MData.lastReadMC = MData.oDataDbGen.getLastDateDatabase(MData.GSTR_Version_User)
        Dim searchMc As New DataSearchMc(cs)
        searchMc.dt = crit
        MData.oDataDocFileMc = New DataDocFileMc(cs)
        Dim choice As DocChoice = NewChoice()
        ' As frmSearch's search button does: the files of the choice, then the result view.
        MData.oDataDocFileMc.setlistDoc(choice.idTentityDocType, choice.idTentityDoc, choice.idTContactDoc, choice.idTDocType, choice.idTDocClass1, choice.idTDocClass2,
                                        choice.codeWhen, choice.dateSince, choice.dateUntil, choice.versionsCurrent, choice.versionsLast, "")
        Using lb As New Label, bar As New ProgressBar, frm As New frmSearchResult(7, Nothing, searchMc, lb, bar, choice, "", "", lv)
            Assert.True(frm.foundedDoc)
            Dim found As New List(Of Integer)
            For Each comb As CSearchComb In MData.oSearchTComb.TCombTrouv
                For Each f As CDocFileTrouv In comb.TCDocFileTrouv
                    found.Add(f.idTDocFile)
                Next
            Next
            Assert.Equal({10}, found.ToArray())
            ' The 3D view is built and drawn when the window shows.
            MData.oDataDocFile = New DataDocFile(cs)
            Dim failure As Exception = Nothing
            Dim onError As Threading.ThreadExceptionEventHandler = Sub(o, ev) failure = ev.Exception
            AddHandler Application.ThreadException, onError
            frm.Show()
            Application.DoEvents()
            ' The view paints once the mouse has moved over it.
            GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.pb1, {New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0)})
            frm.pb1.Refresh()
            RemoveHandler Application.ThreadException, onError
            Assert.Null(failure)
            ' The keyword header, the shelf of the one combination and the floor are drawn.
            Dim colours As New HashSet(Of Integer)
            For x As Integer = 0 To MData.bmpSearch.Width - 1 Step 4
                For y As Integer = 0 To MData.bmpSearch.Height - 1 Step 4
                    colours.Add(MData.bmpSearch.GetPixel(x, y).ToArgb())
                Next
            Next
            Assert.True(colours.Count > 5)
            ' A point on the shelf's top is not the combination's first document.
            Dim top As Drawing.Point() = MData.oSearchTComb.TCombTrouv(0).VolEt.facePoints(3)
            MData.oSearchTComb.setCurrentCombVolFace(CInt(top.Average(Function(p) p.X)), CInt(top.Average(Function(p) p.Y)))
            Assert.Equal(-1, MData.oSearchTComb.getCurrentIdDocFile())
        End Using
        ' A criterion followed by an OU one (Next 2) shows the OU label after its keyword.
        crit.Rows(0)("Next") = 2 : crit.Rows(0)("IsNext") = 1
        Assert.Equal("facture<span class=""MCnextlineET"">ou</span>", searchMc.creaMcShortLabel(MData.oDataMc, "et", "ou", 0))
    End Sub

End Class
