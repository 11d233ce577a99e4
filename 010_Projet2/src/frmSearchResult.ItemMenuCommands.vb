' Handles the context-menu commands of the search result window for the selected document: delete
' it, open its original file, move, mail, print, rename and export it. Each handler first reads
' the selected document id from MData.oSearchTComb.getCurrentIdDocFile, and most then call
' MData.oDataDoc.getDocument to load that record and read its NumVol. Paired handlers such as
' cms2Item9 and cms2Item91 share one routine and pass code 1 or 2. Code 1 works from the loaded
' record's NumVol and code 2 from the document id itself. Table edits are committed through
' UpdateChange, and deletion and renaming also stamp dates in oDataDbGen.
Imports Projet2Library
Imports Projet2LibPdf

Partial Public Class frmSearchResult
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the selected document after confirmation, then rebuilds the combinations and
    ''' redraws, closing the form when no document is found any more.
    ''' </summary>
    Private Sub cms2Item5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item5.Click
        ' Supprimer un document
        Dim CodeDb As Integer
        Dim n As Integer
        Dim row As DataRow
        Dim TitreDoc As String
        Dim NumVol As Integer, IndRow As Integer
        CodeDb = MData.oSearchTComb.getCurrentIdDocFile  'recuperer l'Indice du dossier ds la listbox()
        ' A negative id means nothing is selected, so the user is not asked and nothing is
        ' deleted.
        If CodeDb < 0 Then Return
        TitreDoc = getCurrentFileName(True)
        oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("Var_Doc"), oDataRsx.GetDataRsx("rsx_QuesAjDoc") & " " & TitreDoc & " ?", True)
        oDlgQuestion.ShowDialog()
        If (oDlgQuestion.DialogResult <> DialogResult.OK) Then
            Return
        End If

        ' If the record cannot be loaded, the table is left unchanged, but the list and view below
        ' are still rebuilt.
        If MData.oDataDoc.getDocument(CodeDb) Then
            NumVol = MData.oDataDoc.getNumVol()
            ' Select returns every row with this NumVol and (0) takes the first, so at least one
            ' matching row must exist or indexing fails.
            row = MData.oDataDoc.dt.Select("NumVol = " & NumVol)(0)

            IndRow = MData.oDataDoc.dt.Rows.IndexOf(row)
            ' The row is marked deleted in the DataTable and the change is committed by
            ' UpdateChange just after.
            MData.oDataDoc.dt.Rows(IndRow).Delete()

            MData.oDataDoc.UpdateChange(False)
            ' The general record is loaded first so the three last-change dates below are written
            ' to it.
            MData.oDataDbGen.getDbGen()
            MData.oDataDbGen.setLastDateDatabase("DateDoc", Now)
            MData.oDataDbGen.setLastDateDatabase("DateDossier", Now)
            MData.oDataDbGen.setLastDateDatabase("DateBase", Now)
        End If

        ' lockShowDoc stays set for the whole rebuild and is cleared only after the cursor is
        ' restored.
        lockShowDoc = True
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The first visible combination index is saved here and restored after initCombinaisons,
        ' so the view keeps its scroll position.
        n = MData.oSearchTComb.getfirstIndTComb    ' on memorise
        ' The id is removed from the document list before the rebuild, so the deleted document
        ' cannot be selected again.
        MData.oDataDocFileMc.remDocFromListDoc(CodeDb) ' correction erreur en cas d'effacement du doc

        ' foundedDoc is cleared so that initCombinaisons decides whether any document is still
        ' found.
        Me.foundedDoc = False
        initCombinaisons()            'evite une selection de doc innexistant
        MData.oSearchTComb.setfirstIndTComb(n)

        If Not foundedDoc Then
            Close()
        Else
            initGraphiques()
            ' Positions are recomputed only when the view was scrolled; with n = 0 no
            ' recalculation or refresh is done here.
            If n > 0 Then
                MData.oSearchTComb.calculPosGraphic(Me.alpha, Me.offsetX)
                Me.oScrollbar.calculPosGraphic(Me.alpha, MData.oSearchTComb.getfirstIndTComb)
                Me.oSearchGrid.calculPosGraphic(Me.alpha, 0, MData.oSearchTComb.getfirstIndTComb)
                pb1.Refresh()
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        lockShowDoc = False
    End Sub
    ''' <summary>
    ''' Opens the original file of the selected document for update, then records the outcome
    ''' returned by displayOriginDoc.
    ''' </summary>
    Private Sub cms2Item6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item6.Click
        ' Mettre à jour un document
        Dim Resultat As Integer, NumVol As Integer, IndRow As Integer
        Dim TitreDoc As String
        Dim row As DataRow
        TitreDoc = "Document"
        Dim bResult As Integer, CodeDb As Integer
        CodeDb = MData.oSearchTComb.getCurrentIdDocFile

        If MData.oDataDoc.getDocument(CodeDb) Then
            NumVol = MData.oDataDoc.getNumVol()
            row = MData.oDataDoc.dt.Select("NumVol = " & NumVol)(0)
            IndRow = MData.oDataDoc.dt.Rows.IndexOf(row)

            ' The DocFile works on the folder set by the Dossiers/Rep3Dfile setting and on the
            ' configured PDF version.
            Dim DocFile As New DocFile(CStr(MData.oDataSettings.getSettingsVal("Dossiers", "Rep3Dfile", "")), GdLicense, GdLicenseTessera, liZipFile, TempDirPdf, pwdZipFile, _
                My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal("Pdf", "PdfVersion", "")))

            ' A positive result means the original file was obtained; any other value leads to the
            ' message choice in the Else branch.
            Resultat = DocFile.getOriginFile(TitreDoc, NumVol, 0, TempDirFile)
            If Resultat > 0 Then
                '----------------- Modification of the pdf document ------------
                Dim bPasswordExist As Boolean
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' The password flag is set only for result 2 when both the MPI right and license
                ' feature (2, 2) hold; And evaluates all three tests.
                If Resultat = 2 And MData.oCtrPrf.gapu("MPI") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 2) Then
                    bPasswordExist = True
                Else
                    bPasswordExist = False
                End If
                bResult = MDoc.displayOriginDoc(Me, CodeDb, TitreDoc, bPasswordExist, DocFile, NumVol, 0, _
                    CStr(MData.oDataSettings.getSettingsVal("Pdf", "Signature", "")))

                ' Result 2 stamps DateModif on the row and commits with UpdateChange(True), result
                ' 3 only sets NewVersion, and -1 shows a message. Other values change nothing.
                Select Case bResult
                    Case 2
                        MData.oDataDoc.dt.Rows(IndRow)("DateModif") = Now
                        MData.oDataDoc.UpdateChange(True)
                    Case 3
                        NewVersion = True
                    Case -1
                        oDlgQuestion = New DlgQuestion( _
                            oDataRsx.GetDataRsx("Var_Doc"), oDataRsx.GetDataRsx("rsx_QuesMdChiPr"), False)
                        oDlgQuestion.ShowDialog()
                End Select
                Me.Cursor = System.Windows.Forms.Cursors.Default
            Else
                ' Result -1 gets its own message; zero and every other non-positive value get the
                ' generic error message.
                Select Case Resultat
                    Case -1
                        oDlgQuestion = New DlgQuestion( _
                            oDataRsx.GetDataRsx("Var_Doc"), oDataRsx.GetDataRsx("rsx_QuespasDoc"), False)
                        oDlgQuestion.ShowDialog()
                    Case Else
                        oDlgQuestion = New DlgQuestion( _
                            oDataRsx.GetDataRsx("rsx_IMESPRO"), oDataRsx.GetDataRsx("rsx_ErrGDc"), False)
                        oDlgQuestion.ShowDialog()
                End Select
            End If
            DocFile = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Like cms2Item6, but it reads from the General/NoSource folder and passes the id straight to
    ''' getOriginFile. It never sets a password and never touches the document table.
    ''' </summary>
    Private Sub cms2Item61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item61.Click
        ' Titre starts as "Merci", is handed to getOriginFile and, when the result is -1, is
        ' appended to the message text.
        Dim Resultat As Integer, bResult As Integer, Titre As String = "Merci", CodeDB As Integer
        Dim bPasswordExist As Boolean

        CodeDB = MData.oSearchTComb.getCurrentIdDocFile 'Indice du folder ds la listbox()
        Dim DocFile1 As New DocFile(CStr(MData.oDataSettings.getSettingsVal("General", "NoSource", "")), GdLicense, GdLicenseTessera, liZipFile, TempDirPdf, pwdZipFile, _
            My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal("Pdf", "PdfVersion", "")))

        Resultat = DocFile1.getOriginFile(Titre, CodeDB, TempDirFile)

        If Resultat > 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' No license check is made here, so the original is always shown without the password
            ' option.
            bPasswordExist = False
            bResult = MDoc.displayOriginDoc(Me, CodeDB, Titre, bPasswordExist, DocFile1, 0, 0, _
                CStr(MData.oDataSettings.getSettingsVal("Pdf", "Signature", "")))
            If bResult = -1 Then
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("Var_Doc"), oDataRsx.GetDataRsx("rsx_QuesMdChiPr"), False)
                oDlgQuestion.ShowDialog()
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            Select Case Resultat
                Case -1
                    oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("rsx_IMESPRO"), _
                                                    oDataRsx.GetDataRsx("Var_Doc") & Titre, False)
                    oDlgQuestion.ShowDialog()
                Case Else
                    oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("rsx_IMESPRO"), _
                                                    oDataRsx.GetDataRsx("rsx_ErrGDc"), False)
                    oDlgQuestion.ShowDialog()
            End Select
        End If
        DocFile1 = Nothing

    End Sub
    ''' <summary>
    ''' The id is wrapped in a list so that the routine that moves one or several documents can be
    ''' reused for a single document.
    ''' </summary>
    Private Sub cms2Item7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item7.Click
        ' deplacer un document
        '(ici deplace un(des) Doc(s) entre plusieurs dossiers operation possible si TreeView est activé)
        Dim CodeDocList As New ArrayList, CodeDB As Integer
        CodeDB = MData.oSearchTComb.getCurrentIdDocFile 'Indice du folder ds la listbox()
        CodeDocList.Add(CodeDB)

        MDoc.deplacDocFromDocFile(CodeDocList, m_oDocChoice, _lvmd3d)

    End Sub

    ''' <summary>
    ''' Mails the selected document in mode 1, which identifies it by the NumVol of the loaded
    ''' record. Nothing is sent if the record cannot be loaded.
    ''' </summary>
    Private Sub cms2Item8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item8.Click
        '  Envoyer par mail un document
        Dim ArrayAttach As ArrayList = Nothing, sMailDocPwd As String = Nothing
        Dim NumVol As Integer, codeDB As Integer, DbSel As Integer
        codeDB = MData.oSearchTComb.getCurrentIdDocFile
        If MData.oDataDoc.getDocument(codeDB) Then
            NumVol = MData.oDataDoc.getNumVol()
            ArrayAttach = New ArrayList()
            ArrayAttach.Add(NumVol)
            ' MailDbSel defaults to "0" when the setting is missing and is converted with CInt.
            DbSel = CInt(MData.oDataSettings.getSettingsVal("Options", "MailDbSel", "0"))
            sMailDocPwd = CStr(MData.oDataSettings.getSettingsVal("General", "MailDoc", ""))
            MDoc.sendDocByMail(1, ArrayAttach, DbSel, sMailDocPwd)
        End If

    End Sub

    ''' <summary>
    ''' Mails in mode 2, which identifies the document by its id without loading the record first.
    ''' It also takes the password from a different setting than mode 1.
    ''' </summary>
    Private Sub cms2Item81_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item81.Click
        '  Envoyer par mail un document
        Dim ArrayAttach As ArrayList = Nothing, sMailDocPwd As String = Nothing
        Dim codeDB As Integer, DbSel As Integer
        codeDB = MData.oSearchTComb.getCurrentIdDocFile
        ArrayAttach = New ArrayList()
        ArrayAttach.Add(codeDB)
        DbSel = CInt(MData.oDataSettings.getSettingsVal("Options", "MailDbSel", "0"))
        sMailDocPwd = CStr(MData.oDataSettings.getSettingsVal("Doc", "MailDocPwd", ""))
        MDoc.sendDocByMail(2, ArrayAttach, DbSel, sMailDocPwd)
        ' The attachment list is emptied once the mail routine has returned.
        ArrayAttach.Clear()
    End Sub
    Private Sub cms2Item9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item9.Click
        '  Imprimer un document
        Dim CodeDB As Integer = MData.oSearchTComb.getCurrentIdDocFile
        printDoc(1, CodeDB)
    End Sub

    Private Sub cms2Item91_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item91.Click
        '  Imprimer un document
        Dim CodeDB As Integer = MData.oSearchTComb.getCurrentIdDocFile
        printDoc(2, CodeDB)
    End Sub


    'public pour les test avec IHM
    Public Sub printDoc(ByVal Code As Integer, ByVal idTDocFile As Integer)
        ' Prints the document after the standard print dialog: code 1 builds the PDF from the
        ' record's NumVol, any other code builds it from the document id. The bytes are then sent
        ' to the chosen printer.
        Dim bytesPdf As Byte() = Nothing, docFile As DocFile = Nothing, PdfFiles2 As PdfFile
        Dim indTableDoc As Integer
        Dim resultDlg As DialogResult
        ' When the record cannot be loaded, no dialog is shown and nothing is printed.
        If MData.oDataDoc.getDocument(idTDocFile) Then
            indTableDoc = MData.oDataDoc.getNumVol()
            ' Printing to file is turned off and the extended dialog is used. The dialog's
            ' PrinterSettings are what printWithSetup receives below.
            PrintDialog1.AllowPrintToFile = False
            PrintDialog1.UseEXDialog = True
            resultDlg = PrintDialog1.ShowDialog()
            ' Cancelling the dialog skips PDF generation entirely.
            If resultDlg = DialogResult.OK Then
                '-------------------- generation fichier PDF----------
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                docFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal("Options", "RepImpression", "")), GdLicense, GdLicenseTessera, liZipFile, TempDirPdf, pwdZipFile, _
                    My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal("Doc", "PdfVersion", "")))
                ' For example, code 2 calls getPdfBytes2 with the id 'idTDocFile', while code 1
                ' calls getPdfBytes with the volume number read at 212.
                If Code = 1 Then
                    bytesPdf = docFile.getPdfBytes(indTableDoc, 0, Nothing, False)
                Else
                    bytesPdf = docFile.getPdfBytes2(idTDocFile, Nothing, True, False)
                End If

                PdfFiles2 = New PdfFile()
                PdfFiles2.printWithSetup(PrintDialog1.PrinterSettings, bytesPdf)

                '----------------------------------------------------------------
                PdfFiles2.Dispose()
                ' The PdfFile and the DocFile are disposed once printing returns, before the
                ' cursor is reset to default.
                PdfFiles2 = Nothing
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                docFile.dispose()
                docFile = Nothing

                bytesPdf = Nothing
                Me.Cursor = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exports in mode 1, which exportDoc resolves through the record's NumVol.
    ''' </summary>
    Private Sub cms2Item10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item10.Click
        Dim CodeDB As Integer = MData.oSearchTComb.getCurrentIdDocFile
        exportDoc(1, CodeDB)
    End Sub
    ''' <summary>
    ''' Exports in mode 2, which exportDoc resolves through the document id.
    ''' </summary>
    Private Sub cms2Item101_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item101.Click
        Dim CodeDB As Integer = MData.oSearchTComb.getCurrentIdDocFile
        exportDoc(2, CodeDB)

    End Sub

    ''' <summary>
    ''' Renames the selected document through MDoc.renameFileDoc and mirrors the new title in the
    ''' result list.
    ''' </summary>
    Private Sub cms2Item11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item11.Click
        Dim CodeDB As Integer
        Dim NumVol As Integer
        Dim dr As DataRow, sNewTitre As String, bResult As Integer
        ' sNewTitre starts empty; the list and the DateDoc stamp are updated only if it is no
        ' longer empty after renameFileDoc.
        sNewTitre = ""
        CodeDB = MData.oSearchTComb.getCurrentIdDocFile  'recuperer l'Indice du dossier ds la listbox()
        If CodeDB < 0 Then Return
        If MData.oDataDoc.getDocument(CodeDB) Then
            NumVol = MData.oDataDoc.getNumVol()

            dr = MData.oDataDoc.dt.Select("NumVol = " & NumVol)(0)
            ' The row index in the DataTable is passed to renameFileDoc together with oDataDoc, so
            ' the routine can reach that row.
            bResult = MData.oDataDoc.dt.Rows.IndexOf(dr)

            'Modification du nom de document existant --- Modif pour maj de l'arborescence --'
            If CBool(MDoc.renameFileDoc(sNewTitre, NumVol, MData.oDataDoc, bResult, _
            CStr(MData.oDataSettings.getSettingsVal("Doc", "Rep3Dfile", "")), GdLicense, GdLicenseTessera, liZipFile, _
            CStr(MData.oDataSettings.getSettingsVal("Doc", "PdfVersion", "")), TempDirPdf, pwdZipFile)) Then
                ' A string comparison with "" is true for any non-empty title, so an empty title
                ' skips the list and date updates.
                If sNewTitre > "" Then
                    modifyFileNameInList(CodeDB, sNewTitre)
                    MData.oDataDbGen.getDbGen()
                    MData.oDataDbGen.setLastDateDatabase("DateDoc", Date.Now)
                End If
            Else
                ' A False result from renameFileDoc shows an error message and leaves the list
                ' unchanged.
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("Var_Doc"), _
                                                oDataRsx.GetDataRsx("rsx_iMESage"), False)
                oDlgQuestion.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the export dialog for a document; both export permissions are computed here and passed
    ''' to the dialog.
    ''' </summary>
    Public Sub exportDoc(ByVal code As Integer, ByVal idTDocFile As Integer)
        Dim oDlgFileExport As DlgFileExport, alt As Boolean, alp As Boolean, tocVol As Integer
        If MData.oDataDoc.getDocument(idTDocFile) Then
            tocVol = MData.oDataDoc.getNumVol()
            ' Code 1 uses the PLM rights MCEDT and MCXCP with license features (1, 1) and (1, 4),
            ' and opens the dialog on NumVol. Any other code uses MCEDZ and EFAF with features (1,
            ' 2) and (1, 4), and opens it on the document id.
            If code = 1 Then
                alt = MData.oCtrPrf.gapu("MCEDT") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1)
                alp = MData.oCtrPrf.gapu("MCXCP") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4)
                oDlgFileExport = New DlgFileExport(tocVol, 0, _lvmd3d, alt, alp, Nothing)
            Else
                alt = MData.oCtrPrf.gapu("MCEDZ") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 2)
                alp = MData.oCtrPrf.gapu("EFAF") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4)
                oDlgFileExport = New DlgFileExport(idTDocFile, _lvmd3d, alt, alp)
            End If
            oDlgFileExport.ShowDialog()
            ' The dialog is modal, so it is disposed right after it closes.
            oDlgFileExport.Dispose()
        End If
    End Sub

End Class
