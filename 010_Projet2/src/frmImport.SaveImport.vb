' Imports the file pages selected in the grid dgr1 into the document database. The selection is
' first checked for documents whose first page and later pages are not selected alike. It is then
' mapped to row indexes of the temporary file table MData.oDataDocFileTemp, where pages whose
' parent document is not selected are flagged as not to import. Each remaining page is loaded into
' a DocFile, checked against existing documents, and saved as a new document, a new version or a
' replacement, and its text is queued for keyword indexing through McImporter. The grid, progress
' bar, status label and MData tables are shared throughout, and lockShowDoc stays True for the
' whole run.
Imports Projet2Library
Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' irowDtDoc is the row of MData.oDataDoc.dt whose idTDoc receives the content when
    ''' m_changeUsed is 1, and the row saveChangeDocFileTemp writes to for choice 1; it is reset to
    ''' 0 when an existing document is deleted.
    ''' </summary>
    Public Sub saveImport(ByVal irowDtDoc As Integer)

        Dim tabIrowData() As Integer
        Dim idChoice As Integer
        Dim idChoiceDefault As Integer
        Dim isPartialSelect As Boolean
        Dim dtSaveImport As Date
        Dim dtImport As Date
        Dim labelVersion As String
        Dim isFirstPage As Boolean
        Dim i As Integer                              'compter rows
        Dim idDocParent As Integer
        Dim idTDocReturn As Integer
        Dim idTDocImport As Integer
        Dim idFileImport As Integer
        Dim idOldDoc As Integer
        Dim isContinue As Boolean
        Dim iTabIrow As Integer
        Dim iSel As Integer
        Dim isRootSelected As Boolean
        Dim isFound As Boolean
        Dim labelVersionPage As String = Nothing
        Dim oDataDocVer As DataDocVer
        Dim oDocFile As DocFile
        Dim mcGen As McImporter
        Dim oMcTool As McTool
        Dim strMc As String
        Dim oDrsData As DataRow
        Dim typeDoc As Integer
        Dim dlgQuestion0 As DlgQuestion
        Dim dlgOptImport As dlgImportOption

        ' lockShowDoc is True from here until the last line of the method; an exception thrown in
        ' between leaves it True.
        lockShowDoc = True
        ' -1 means no remembered answer; once the dialog's default box is ticked, this holds the
        ' user's choice and every later existing file reuses it.
        idChoiceDefault = -1

        ' VB evaluates And before Or, so the import runs when all three classification ids are
        ' set, or whenever m_changeUsed is 1 whatever those ids are.
        If m_oDocChoice.idTentityDocType <> -1 And m_oDocChoice.idTentityDoc <> -1 And m_oDocChoice.idTDocType <> -1 Or m_changeUsed = 1 Then
            If dgr1.SelectedRows.Count > 0 Then

                'selection liste des doc à importer----------------------------------------
                isPartialSelect = False
                isRootSelected = False
                isFirstPage = False
                ' A row with page number 0 starts a document, and each following row is compared
                ' with that first page's selection: page 0 selected and page 1 not selected gives
                ' a partial selection, as does the reverse. Rows before the first page 0 are never
                ' checked.
                For i = 0 To dgr1.Rows.Count - 1
                    If dgr1.Rows(i).Cells(MData.CgColNumPage).Value = 0 Then
                        isFirstPage = True
                        If dgr1.Rows(i).Selected Then
                            isRootSelected = True
                        Else
                            isRootSelected = False
                        End If
                    ElseIf isFirstPage Then
                        If Not isRootSelected And dgr1.Rows(i).Selected Then
                            isPartialSelect = True
                        ElseIf isRootSelected And Not dgr1.Rows(i).Selected Then
                            isPartialSelect = True
                        End If
                    End If
                Next

                isContinue = True
                If isPartialSelect Then
                    ' Any dialog result other than OK stops the whole import, and nothing below
                    ' runs.
                    dlgQuestion0 = New DlgQuestion(oDataRsx.GetDataRsx("rsxImportPartialPages"), oDataRsx.GetDataRsx("rsxImportContinue"), True)
                    dlgQuestion0.ShowDialog()
                    If dlgQuestion0.DialogResult <> DialogResult.OK Then
                        isContinue = False
                    End If
                End If

                If isContinue Then
                    Me.Cursor = Cursors.WaitCursor

                    'table des index des pages de fichier à importer---------------------------
                    iTabIrow = 0
                    ' One slot per selected row, filled in grid order rather than in the order the
                    ' rows were selected.
                    ReDim tabIrowData(dgr1.SelectedRows.Count - 1)
                    For i = 0 To dgr1.Rows.Count - 1
                        If dgr1.Rows(i).Selected Then
                            idFileImport = CInt(dgr1.Rows(i).Cells(MData.CgIdFileName).Value)
                            ' The grid row is matched to the temporary table by a filter built
                            ' from the file id; (0) takes the first match, and the stored index
                            ' lets the later loops address dt.Rows directly.
                            oDrsData = MData.oDataDocFileTemp.dt.Select(MData.CgId3DName & idFileImport)(0)
                            tabIrowData(iTabIrow) = MData.oDataDocFileTemp.dt.Rows.IndexOf(oDrsData)
                            iTabIrow = iTabIrow + 1
                        End If
                    Next

                    For iTabIrow = 0 To tabIrowData.Length - 1
                        i = tabIrowData(iTabIrow)
                        idFileImport = CInt(MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnIdFileTemp))
                        oDrsData = MData.oDataDocFileTemp.dt.Select(MData.CgId3DName & idFileImport)(0)
                        idDocParent = CInt(oDrsData(MData.CgCnIdDocFileMain))
                        ' A page whose parent document is not among the selected rows is marked
                        ' as not to import (import state -1).
                        If idDocParent > 0 Then
                            isFound = False
                            For iSel = 0 To dgr1.SelectedRows.Count - 1
                                If dgr1.SelectedRows(iSel).Cells(MData.CgColIdDocFile).Value = idDocParent Then
                                    isFound = True
                                    Exit For
                                End If
                            Next
                            If Not isFound Then
                                ' The -1 state is read again in the import loop, which then skips
                                ' the existence check and the dialog for this page.
                                oDrsData(MData.CgCnImportState) = -1
                            End If
                        End If
                    Next

                    ' One keyword importer serves every file; the inserts queued with insertFile
                    ' are completed by endInsertFiles after the loop.
                    mcGen = New McImporter(CStr(MData.oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchDb)))

                    'init import mots clé----------------------
                    oMcTool = New McTool
                    idTDocReturn = -1
                    PBarImport.Value = 1
                    ' The bar starts at 1 and steps once per selected row, so with N rows it
                    ' reaches its maximum of N + 1 after the last file.
                    PBarImport.Maximum = dgr1.SelectedRows.Count + 1

                    PBarImport.Value = 1
                    PBarImport.Step = 1
                    ' DoEvents lets the form repaint the bar and label before the long loop
                    ' starts.
                    My.Application.DoEvents()

                    ' In change mode the target document's idTDoc is read from row irowDtDoc of
                    ' MData.oDataDoc.dt.
                    If m_changeUsed = 1 Then
                        oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchDb)), GdLn1, GdLn2, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal("App", "Ocr", "DictionaryPath")))
                        oDocFile.setIdTDoc(CInt(MData.oDataDoc.dt.Rows(irowDtDoc)("idTDoc")))
                    End If

                    oDataDocVer = New DataDocVer(CStr(MData.oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchDb)))

                    'debut de l'import -------------------------------------------------------------
                    For iTabIrow = 0 To tabIrowData.Length - 1
                        i = tabIrowData(iTabIrow)
                        idFileImport = CInt(MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnIdFileTemp))
                        ' Each page gets its own DocFile, built from the zip list, the temporary
                        ' PDF folder, the file name and the zip password; it is disposed at the
                        ' end of the iteration.
                        oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchDb)), GdLn1, GdLn2, liZipFile, tempDirPdf, CStr(MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnId3DName)), pwdZipFile, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal("App", "Ocr", "DictionaryPath")))
                        lbImport.Text = oDataRsx.GetDataRsx("rsxImportFile") & " : " & MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnId3DName) & " ..."
                        lbImport.Refresh()
                        My.Application.DoEvents()

                        If MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnImportState) <> -1 Then
                            If m_changeUsed = 0 Then
                                MData.oDataDoc = New DataDoc(CStr(MData.oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchDb)))
                                ' File types 13 and 31 are checked as document type 2 and any
                                ' other type as 1; a version record is written for choice 4 only
                                ' when the type is 1.
                                If MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnFileType) = 13 Or MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnFileType) = 31 Then
                                    typeDoc = 2
                                Else
                                    typeDoc = 1
                                End If

                                labelVersion = "versionInit"
                                dtSaveImport = oDocFile.getCreaDate()
                                ' existFile returns the id of a matching existing document, or -1
                                ' when none matches; the id is also kept in idOldDoc for the
                                ' version record.
                                idTDocReturn = MData.oDataDoc.existFile(typeDoc, oDocFile.fileName, MData.oDocChoice, dtSaveImport, dtImport, MData.oDataDocFileTemp.dt.Rows(i)("Sender"), MData.oDataDocFileTemp.dt.Rows(i)("Recipient"), labelVersion)
                                idOldDoc = idTDocReturn
                                ' With no existing document, choice 3 saves a new one without
                                ' asking the user.
                                If idTDocReturn = -1 Then
                                    idChoice = 3
                                Else
                                    labelVersionPage = oDataDocVer.setNewLabelVersion(labelVersion)
                                    If idChoiceDefault > 0 Then
                                        idChoice = idChoiceDefault
                                    Else
                                        dlgOptImport = New dlgImportOption(1, labelVersionPage)
                                        dlgOptImport.lbTitre.Text = Replace(dlgOptImport.lbTitre.Text, "%file%", oDocFile.fileName)
                                        dlgOptImport.lbTitre.Text = Replace(dlgOptImport.lbTitre.Text, "%page%", CStr(MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnNumPage)))
                                        ' This is a string comparison of the labels, not a numeric
                                        ' one.
                                        If labelVersion > "versionMin" Then
                                            dlgOptImport.lbTitre.Text = Replace(dlgOptImport.lbTitre.Text, "%version%", labelVersion)
                                        Else
                                            dlgOptImport.lbTitre.Text = Replace(dlgOptImport.lbTitre.Text, "%ver%", "versionNone")
                                        End If
                                        dlgOptImport.lbQuestion1.Text = Replace(dlgOptImport.lbQuestion1.Text, "%date%", CStr(dtImport))
                                        dlgOptImport.ShowDialog()
                                        idChoice = dlgOptImport.Choix
                                        labelVersionPage = dlgOptImport.labelVersion
                                        If dlgOptImport.chkDefault.CheckState = CheckState.Checked Then
                                            idChoiceDefault = idChoice
                                        End If
                                    End If
                                End If

                                ' Choice 1 deletes the existing document file and points irowDtDoc
                                ' at row 0 of the newly loaded oDataDoc. Choice 2 flags the page
                                ' as not to import, and nothing is saved for it below.
                                If idChoice = 1 Then
                                    oDocFile.deleteDocFile(idTDocReturn)
                                    irowDtDoc = 0
                                ElseIf idChoice = 2 Then
                                    oDocFile.setImportState(MData.oDataDocFileTemp, i, -1)
                                End If
                            Else
                                ' In change mode every page is written into the selected document
                                ' through choice 1.
                                idChoice = 1
                            End If
                        End If

                        ' Choices 3 and 4 both store a new document with the form's classification
                        ' ids. Choice 4 also links it to the old document through a version record
                        ' that carries the page's modification date. Choice 1 writes the page into
                        ' oDataDoc row irowDtDoc.
                        If idChoice = 1 Or idChoice = 3 Or idChoice = 4 Then
                            If idChoice = 3 Then
                                idTDocImport = oDocFile.saveNewDocFileTemp(idTDocReturn, MData.oDataDocFileTemp, i, m_oDocChoice.idTentityDoc, m_oDocChoice.idTDocType, m_oDocChoice.idTContactDoc, m_oDocChoice.idTDocClass1, m_oDocChoice.idTDocClass2)
                            ElseIf idChoice = 4 Then
                                idTDocImport = oDocFile.saveNewDocFileTemp(idTDocReturn, MData.oDataDocFileTemp, i, m_oDocChoice.idTentityDoc, m_oDocChoice.idTDocType, m_oDocChoice.idTContactDoc, m_oDocChoice.idTDocClass1, m_oDocChoice.idTDocClass2)
                                If typeDoc = 1 And idOldDoc <> -1 Then
                                    oDataDocVer.insert(idOldDoc, dtSaveImport, idTDocReturn, labelVersionPage, CDate(MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnId3DModif)), "versionMin", "versionRoot")
                                End If
                            Else
                                idTDocImport = oDocFile.saveChangeDocFileTemp(irowDtDoc, MData.oDataDoc, MData.oDataDocFileTemp, i)
                            End If

                            ' The value added is idTDocReturn, not idTDocImport; this list is what
                            ' oCtrPrf.addDocuments receives after the loop.
                            MGen.alReturnIdTDoc.Add(idTDocReturn.ToString())
                            If idTDocImport <> -1 Then
                                ' The keyword text is the file's ASCII text, followed by its notes
                                ' converted to ASCII when the notes column is not null.
                                If Not IsDBNull(MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnId3DNotes)) Then
                                    strMc = MData.oDataDocFileTemp.getTextAscii(idFileImport) & " " & oMcTool.getAscii(CStr(MData.oDataDocFileTemp.dt.Rows(i)(MData.CgCnId3DNotes)))
                                Else
                                    strMc = MData.oDataDocFileTemp.getTextAscii(idFileImport)
                                End If
                                mcGen.insertFile(idTDocImport, strMc)
                            End If
                        End If

                        ' Disposal, the progress step and GC.Collect run for every page, whether
                        ' imported or skipped, so the bar advances exactly once per selected row.
                        oDocFile.dispose()
                        oDocFile = Nothing
                        PBarImport.PerformStep()
                        PBarImport.Refresh()
                        GC.Collect()
                    Next

                    ' The plural message is shown when more than one row was selected.
                    If dgr1.SelectedRows.Count > 1 Then
                        lbImport.Text = oDataRsx.GetDataRsx("rsxImportEndFiles")
                    Else
                        lbImport.Text = oDataRsx.GetDataRsx("rsxImportEndFile")
                    End If
                    lbImport.Refresh()
                    ' endInsertFiles runs once, after every insertFile call; importPurge then runs
                    ' on the temporary table after all its rows have been used.
                    mcGen.endInsertFiles()
                    MData.oDataDocFileTemp.importPurge()
                    PictureBox1.Image = Nothing
                    PictureBox1.Refresh()

                    mcGen.dispose()
                    mcGen = Nothing
                    oMcTool = Nothing
                    oDataDocVer.dispose()
                    oDataDocVer = Nothing
                    Me.Cursor = Cursors.Default

                    ' When the form is used as a dialog, the collected ids are not added to
                    ' oCtrPrf.
                    If Not m_useAsDlg Then
                        MData.oCtrPrf.addDocuments(MGen.alReturnIdTDoc)
                    End If
                    MData.oDataDbGen.getDbGen()
                    ' The last-change date is set to now for the four tables the import writes:
                    ' documents, versions, document files and keywords.
                    MData.oDataDbGen.setLastDateDatabase("tDoc", DateTime.Now)
                    MData.oDataDbGen.setLastDateDatabase("tDocVer", DateTime.Now)
                    MData.oDataDbGen.setLastDateDatabase("tDocFile", DateTime.Now)
                    MData.oDataDbGen.setLastDateDatabase("tMc", DateTime.Now)
                    GC.Collect()
                End If
            End If
        End If

        lockShowDoc = False

    End Sub


End Class
