' Handles the Tools and Help menu items of the main form. Each Tools handler opens a modal dialog
' and places it at the menu owner's left edge, at the height of the clicked item. Once the dialog
' closes it is disposed. Handlers that change the database or the index then close the last child
' form, reselect an item in the main toolbar, disable TSMain2's first item and bring fMain back to
' the front. The key lists appear only after dlgVerLi closes with OK. The Help handlers choose a
' help topic from the active child's caption, or open the PDF guide, the website or the about
' dialog.
Imports myDoc3DLibrary
Imports myDoc3DLibScan
Imports myDoc3DLibPdf
Imports QlmLicenseLib
Imports Projet2Library
Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form

    '________________________________________ menu d'options

    Private Sub CrypterLaBaseDeDonnéesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrypterLaBaseDeDonnéesToolStripMenuItem.Click
        ' The integer given to DlgBdAdmin differs for each menu item in this file: 2 here, 4 for
        ' the keyword deletion item, 1 for compacting and 5 for version control.
        Dim oDlg As New DlgBdAdmin(2, CStr(oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchVs)))
        ' sender is read late-bound, so it must expose Owner and Bounds, as a ToolStripItem does.
        ' For example, an owner at Left 100 and Top 50 with the item's Bounds.Top at 24 puts the
        ' dialog at (100, 74).
        oDlg.Left = sender.Owner.Left
        oDlg.Top = sender.Owner.Top + sender.Bounds.Top
        oDlg.ShowDialog()
        oDlg.Dispose()
        ' The database name and connection string are read again after the dialog closes.
        ' majConnectionString combines them, and initDbCache rebuilds the cache from these current
        ' settings, not from values read before the dialog ran.
        DataBaseName = CStr(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.dbDefDbName))
        Dim cnxConnectionString As String = CStr(oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbCnxString))
        Dim dbConnectionString As String = majConnectionString(DataBaseName, cnxConnectionString)
        initDbCache(oDataSettings, dbConnectionString, True, Me.Left, Me.Top)
        ' The same closing sequence follows the keyword deletion and indexing items, with a
        ' different toolbar entry reselected.
        exitFromLastForm()
        showSelectedTSMain1Item(MDataCst.tsBasedeDonnees)
        TSMain2.Items(0).Enabled = False
        TSMain2.Cursor = Cursors.Default
        fMain.BringToFront()
    End Sub

    Private Sub CléDeCryptageEnCoursToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CléDeCryptageEnCoursToolStripMenuItem.Click
        Dim table As ArrayList = Nothing
        Dim oDlgVerLi As New dlgVerLi(lvmd3d)
        oDlgVerLi.Left = sender.Owner.Left
        oDlgVerLi.Top = sender.Owner.Top + sender.Bounds.Top
        oDlgVerLi.ShowDialog()
        ' The key is shown only when the verification dialog returns OK. Otherwise the handler
        ' just disposes that dialog.
        If oDlgVerLi.DialogResult = Windows.Forms.DialogResult.OK Then
            table = New ArrayList()
            ' The list holds one settings value, shown in DlgListeValues mode 1.
            table.Add(oDataSettings.getSettingsVal(MDataCst.grpParamImp, MDataCst.varRxFilesL2, MDataCst.varRxFilesL3))
            Dim oDlgListeV As New DlgListeValues(1, table)
            oDlgListeV.Left = sender.Owner.Left
            oDlgListeV.Top = sender.Owner.Top + sender.Bounds.Top
            oDlgListeV.Text = oDataRsx.GetDataRsx(MDataCst.CléDeCryptageEnCours)
            oDlgListeV.ShowDialog()
            oDlgListeV.Dispose()
            table = Nothing
        End If
        oDlgVerLi.Dispose()
        oDlgVerLi = Nothing
    End Sub

    Private Sub ClésDeCryptageDéjaUtiliséesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClésDeCryptageDéjaUtiliséesToolStripMenuItem.Click
        Dim table As ArrayList = Nothing
        Dim oDbAdmin As DbAdmin = Nothing
        Dim oDlgVerLt As dlgVerLi = Nothing
        Dim oDlgListeV As DlgListeValues = Nothing
        ' oDbAdmin is created before the verification step and is disposed at the end whether or
        ' not the user confirmed.
        oDbAdmin = New DbAdmin(CStr(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.dbSearchDb)))
        oDlgVerLt = New dlgVerLi(lvmd3d)
        oDlgVerLt.Left = sender.Owner.Left
        oDlgVerLt.Top = sender.Owner.Top + sender.Bounds.Top
        oDlgVerLt.ShowDialog()
        If oDlgVerLt.DialogResult = Windows.Forms.DialogResult.OK Then
            ' getlp fills the list for DlgListeValues mode 2. When supItem is True after the
            ' dialog closes, setlp receives the same ArrayList instance the dialog was given.
            table = oDbAdmin.getlp(oDataSettings)
            oDlgListeV = New DlgListeValues(2, table)
            oDlgListeV.Left = sender.Owner.Left
            oDlgListeV.Top = sender.Owner.Top + sender.Bounds.Top
            oDlgListeV.Text = oDataRsx.GetDataRsx(MDataCst.ClésDeCryptageDéjaUtilisées)
            oDlgListeV.ShowDialog()
            If oDlgListeV.supItem Then
                oDbAdmin.setlp(oDataSettings, table)
            End If
            oDlgListeV.Dispose()
            table = Nothing
        End If
        oDbAdmin.dispose()
        oDbAdmin = Nothing
        oDlgVerLt.Dispose()
        oDlgVerLt = Nothing
    End Sub

    Private Sub SuppressionMCMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SuppressionMCMenuItem.Click
        ' This reads the default database name from the grpBdSettings group, the same lookup used
        ' for the DbAdmin above.
        Dim oDlg As New DlgBdAdmin(4, CStr(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.dbSearchDb)))
        oDlg.Left = sender.Owner.Left
        oDlg.Top = sender.Owner.Top + sender.Bounds.Top
        oDlg.ShowDialog()
        oDlg.Dispose()
        exitFromLastForm()
        showSelectedTSMain1Item(MDataCst.tsInTools)
        TSMain2.Items(0).Enabled = False
        TSMain2.Cursor = Cursors.Default
        fMain.BringToFront()
    End Sub

    Private Sub IndexerMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndexerMenuItem.Click
        Dim oDlg As New dlgMcBuild()
        oDlg.Left = sender.Owner.Left
        oDlg.Top = sender.Owner.Top + sender.Bounds.Top
        oDlg.ShowDialog()
        oDlg.Dispose()
        ' These four fields are cleared after the indexing dialog, so no instance held before the
        ' rebuild is reused through them.
        oDataMc = Nothing
        oDataDocFileMc = Nothing
        oDataSearch = Nothing
        oDataSearchMc = Nothing
        exitFromLastForm()
        showSelectedTSMain1Item(MDataCst.tsInTools)
        TSMain2.Items(0).Enabled = False
        TSMain2.Cursor = Cursors.Default
        fMain.BringToFront()
    End Sub
    Private Sub CompacterMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompacterMenuItem.Click
        ' Compacting reads its target from the grpDocsMC group, not the main database entry used
        ' by the encryption and version items.
        Dim oDlg As New DlgBdAdmin(1, CStr(oDataSettings.getSettingsVal(MDataCst.grpDocsMC, MDataCst.varDefBdNameMC, MDataCst.dbSearchDb)))
        oDlg.Left = sender.Owner.Left
        oDlg.Top = sender.Owner.Top + sender.Bounds.Top
        oDlg.ShowDialog()
        oDlg.Dispose()
    End Sub
    Private Sub CtrlVersionsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtrlVersionsMenuItem.Click
        Dim oDlg As New DlgBdAdmin(5, CStr(oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchVs)))
        oDlg.Left = sender.Owner.Left
        oDlg.Top = sender.Owner.Top + sender.Bounds.Top
        oDlg.ShowDialog()
        oDlg.Dispose()
    End Sub
    '________________________________________ menu d'aide
    Private Sub AideComplèteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AideComplèteToolStripMenuItem.Click
        ' A negative index means there is no child form, and nothing is shown. Otherwise the
        ' child's caption is matched against the frmMain labels in order. A caption that matches
        ' none of them opens no help.
        Dim oDoc As Integer = getLastFormIndex()
        Dim sDocTitle As String
        If oDoc >= 0 Then
            sDocTitle = Me.MdiChildren(oDoc).Text
            If sDocTitle = frmMain.L_MAIN_DOCUMENT_LIST Then
                MHelp.showHelp(Me, MDataHelpCst.helpDlMain)
            ElseIf sDocTitle = frmMain.L_SEARCH_RESULT Then
                MHelp.showHelp(Me, MDataHelpCst.helpSr)
            ElseIf sDocTitle = frmMain.L_CREATION_MOTS_CLES Then
                MHelp.showHelp(Me, MDataHelpCst.helpAOE)
            ElseIf sDocTitle = frmMain.L_CONS_ARCHIVE Then
                MHelp.showHelp(Me, MDataHelpCst.helpConsArchiv)
            ElseIf sDocTitle = frmMain.L_CRYPT_DATABASE Then
                MHelp.showHelp(Me, MDataHelpCst.helpCBsD)
            ElseIf sDocTitle = frmMain.L_KEY_IN_PROGRESS Then
                MHelp.showHelp(Me, MDataHelpCst.helpKCC)
            ElseIf sDocTitle = frmMain.L_ALREADY_ENCRYPT_KEYS Then
                MHelp.showHelp(Me, MDataHelpCst.helpKCD)
            End If
        End If
    End Sub
    Private Sub GuideDeDémarrageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuideDeDémarrageToolStripMenuItem.Click
        ' This passes the guide file name, the help source, and the language values from
        ' varLcHelpDoc and varLgHelpDoc. It also passes the default document name, looked up under
        ' varLcHelpDoc with varDefHelpDocName, along with lvmd3d.
        viewDocPdf(Me, oViewDocPdf, MHelp.helpStartfile, CStr(oDataSettings.getSettingsVal(MDataCst.grpHelpDoc, MDataCst.varL3SourceHelpDoc, MDataCst.dftHelpSource)), CStr(oDataSettings.getSettingsVal(MDataCst.grpHelpDoc, MDataCst.varLcHelpDoc, MDataCst.dftHelpLang)), CStr(oDataSettings.getSettingsVal(MDataCst.grpHelpDoc, MDataCst.varLgHelpDoc, MDataCst.dftHelpLang)), CStr(oDataSettings.getSettingsVal(MDataCst.grpHelpDoc, MDataCst.varLcHelpDoc, MDataCst.varDefHelpDocName)), lvmd3d)
    End Sub
    Private Sub SiteWebToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SiteWebToolStripMenuItem.Click
        AccesWebsite()
    End Sub
    Private Sub AProposDeMyDoc3DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AProposDeMyDoc3DToolStripMenuItem.Click
        ' Five of the six settings values go through CInt, so each must hold text convertible to
        ' an Integer, or the conversion throws before the dialog is built. The dbSearchSt value is
        ' passed as a string.
        Dim oDlg As New dlgAbout(CInt(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.strCp)), CInt(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.strSc)), CInt(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.strCS)), CStr(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.dbSearchSt)), CInt(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.strN1)), CInt(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, MDataCst.strN2)))
        oDlg.Left = sender.Owner.Left
        oDlg.Top = sender.Owner.Top + sender.Bounds.Top
        oDlg.ShowDialog()
        oDlg.Dispose()
    End Sub
End Class
