' Imports a list of files chosen by the user into the document database, reporting progress on a
' label and progress bar of the calling form. Each file is loaded through a DocFile, converted to
' PDF, given a first-page image and extracted text, then either parked in the pending temporary
' table or stored as a document, a replacement or a new version, depending on the current document
' choice and on whether the file name already exists. Stored files also go to the full-text
' importer, whose batch is closed once after the loop. The shared continueImport flag is raised on
' entry and always cleared on exit.
Option Explicit On
Namespace myDoc3DIHD
Module modDD

    ''' <summary>
    ''' Imports every path in listFileName and returns through nbFilesImport the files stored and
    ''' indexed, and through nbFilesWaitImport the files parked in the temporary table. Both
    ''' counters are set to zero only when the import actually starts. Per-file failures are added
    ''' to errlist instead of stopping the loop.
    ''' </summary>
    Friend Sub sourceDD(ByVal oForm As System.Windows.Forms.Form, ByVal pBarSource As ProgressBar, ByVal lbSource As System.Windows.Forms.Label, ByRef nbFilesImport As Integer, ByRef nbFilesWaitImport As Integer, ByVal listFileName() As String)
        Dim iStatus As Integer
        Dim errMsg, textDoc, ocr, ocrTessera As String
        Dim vDocFileBytes() As Byte
        Dim pdfFileBytes() As Byte
        Dim imaDocBytes() As Byte
        Dim zipFileBytes() As Byte
        Dim docZipBytes() As Byte
        Dim myDocFile As Projet2Library.DocFile
        Dim pagesCount, iDoc, iChoix, iChoixDefault As Integer
        Dim creaDate, majDate As Date
        Dim creaUsrLabel, majUsrLabel, libVersion, segmentDoc As String
        Dim labelVersion As String
        Dim iAns, iAns1, iRetDoc As Integer
        Dim oDataDoc As Projet2Library.DataDoc
        Dim oDataDocVer As Projet2Library.DataDocVer
        Dim oDataDocFile As Projet2Library.DataDocFile
        Dim myDlg As dlgImportOption
        Dim dlgQ As DlgQuestion

        Dim questMsg, TmpDirPdf, ZipLimiter, ZipPwd As String
        Dim docFileTemp As Projet2Library.DocFile

        Dim oImport As Projet2Library.McImporter
        Dim oTool As Projet2Library.McTool

        Dim ascii As String

        ' Archive limiter, PDF temp folder, archive password and both OCR licences are read once
        ' and handed to every DocFile built in the loop.
        ZipLimiter = oDataSettings.getSettingsVal("App", "Doc", "LiZipFile")
        TmpDirPdf = oDataSettings.getSettingsVal("App", "Doc", "TempDirPdf")
        ZipPwd = oDataSettings.getSettingsVal("App", "Doc", "PwdZipFile")
        ocr = oDataSettings.getSettingsVal("App", "Ocr", "Licence")
        ocrTessera = oDataSettings.getSettingsVal("App", "OcrTessera", "Licence")
        continueImport = True
        ' A value of -1 means no remembered answer yet, so the first duplicate file always opens
        ' the import option dialog.
        iChoixDefault = -1

        ' Pending rows already in the temporary table count against the limit. For example, 8
        ' selected files plus 5 pending rows with a maximum of 10 gives 13 > 10, so only the
        ' warning is shown and nothing is imported.
        If listFileName.Length + oDataDocFileTemp.dt.Rows.Count > oDataSettings.getSettingsVal("App", "Import", "NbFilesMax") Then

            questMsg = Replace(oDataRsx.GetDataRsx("Msg2"), "xx", _
                                                    Trim(Str(oDataSettings.getSettingsVal("App", "Import", "NbFilesMax"))))

            dlgQ = New DlgQuestion(oDataRsx.GetDataRsx("Msg5"), _
                                questMsg, _
                                False)
            dlgQ.ShowDialog()

        Else

            lbSource.Visible = True
            pBarSource.Visible = True
            ' With Minimum 1, Value 1 and Maximum n+1, each file that passes the size check
            ' advances the bar by one step, so after n such files the bar is full.
            pBarSource.Minimum = 1
            pBarSource.Maximum = listFileName.Length + 1
            pBarSource.Value = 1
            pBarSource.Step = 1

            oForm.Cursor = Cursors.WaitCursor

            ' One importer and one text tool serve the whole batch. endInsertFiles is called on
            ' the importer after the loop.
            oImport = New Projet2Library.McImporter(oDataSettings.getSettingsVal("App", "DataBase", "Connection"))

            oTool = New Projet2Library.McTool

            nbFilesImport = 0
            nbFilesWaitImport = 0

            ' A single version table object is shared by every iteration for computing version
            ' labels and inserting version rows.
            oDataDocVer = New Projet2Library.DataDocVer(oDataSettings.getSettingsVal("App", "DataBase", "Connection"))

            For iDoc = 0 To listFileName.Length - 1 And continueImport

                Try

                    ' Paths that no longer exist are skipped silently, with no error entry and no
                    ' progress step.
                    If IO.File.Exists(listFileName(iDoc)) Then

                        ' myDocFile is disposed and cleared at the end of every processed file, so
                        ' a new one is normally built here. It is only still set when the previous
                        ' file threw, in which case it is reused through setFileDoc.
                        If IsNothing(myDocFile) Then
                            myDocFile = New Projet2Library.DocFile(oDataSettings.getSettingsVal("App", "Database", "Connection"), _
                                                   ocr, _
                                                   ocrTessera, _
                                                   ZipLimiter, _
                                                   TmpDirPdf, _
                                                   listFileName(iDoc), _
                                                   ZipPwd, _
                                                   My.Application.Culture.EnglishName, _
                                                   oDataSettings.getSettingsVal("App", "Ocr", "DictionaryPath"))
                        Else
                            myDocFile.setFileDoc(listFileName(iDoc))
                        End If

                        ' The setting is in megabytes and is converted to bytes. For example, 10
                        ' gives 10 × 1024 × 1024 = 10,485,760, and a file of exactly that size is
                        ' still accepted.
                        If myDocFile.getFileSize <= oDataSettings.getSettingsVal("App", "DataBase", "FileMaxLengthMo") * _
                                                                        1024 * _
                                                                        1024 Then


                            ' Zip, rar and self-extracting archives get a different progress
                            ' caption from other files. The file name is appended just below.
                            If myDocFile.getFileType() = Projet2Library.enumFileType.zip Or myDocFile.getFileType() = Projet2Library.enumFileType.rar Or myDocFile.getFileType() = Projet2Library.enumFileType.SFX Then
                                lbSource.Text = oDataRsx.GetDataRsx("Title15")
                            Else
                                lbSource.Text = oDataRsx.GetDataRsx("Title16")
                            End If

                            lbSource.Text = lbSource.Text & " " & System.IO.Path.GetFileName(listFileName(iDoc))

                            pBarSource.PerformStep()
                            ' DoEvents lets the label and bar repaint before the long conversion
                            ' starts.
                            Windows.Forms.Application.DoEvents()
                            ' iRetDoc stays -1 unless a temp-table insert sets it to -2 or a
                            ' document-file insert returns an id, and only those outcomes update
                            ' the counters further down.
                            iRetDoc = -1
                            textDoc = Nothing

                            If myDocFile.convertFileToBytes(vDocFileBytes) Then
                                myDocFile.getFileType()
                                ' iStatus is set by the conversion and later overridden to 2 or
                                ' -2. It is the status stored with a temp-table row.
                                myDocFile.convertToPdf(iStatus, vDocFileBytes, myDocFile.fileName, pdfFileBytes)
                                If Not IsNothing(pdfFileBytes) Then
                                    If myDocFile.getFirstPageJpegBytes(pagesCount, _
                                                                     pdfFileBytes, _
                                                                     591, _
                                                                     836, _
                                                                     imaDocBytes) Then
                                        ' Text is only extracted when the first-page image
                                        ' succeeded. Otherwise textDoc stays Nothing.
                                        textDoc = myDocFile.convertPdfToAscii(pdfFileBytes)

                                        ' A PDF that yields no text gets status 2, which sends it
                                        ' to the temporary table below instead of the document
                                        ' tables.
                                        If myDocFile.fileType = Projet2Library.enumFileType.PDF And textDoc.Length = 0 Then
                                            iStatus = 2
                                        End If

                                        ' For archives, the converted content is also compressed
                                        ' into zipFileBytes, which is then stored alongside the
                                        ' original in both the temp and document-file tables.
                                        If myDocFile.fileType = Projet2Library.enumFileType.zip Or _
                                            myDocFile.fileType = Projet2Library.enumFileType.rar Or _
                                            myDocFile.fileType = Projet2Library.enumFileType.SFX Then
                                            myDocFile.convertUnZipBytesToZipBytes(pdfFileBytes, zipFileBytes)
                                        End If
                                    Else
                                        ' A pagesCount of -2 from the image step shuts down the
                                        ' whole application after the message. Any other failure
                                        ' only marks the file with status -2.
                                        If pagesCount = -2 Then
                                            MsgBox("Unexpected error reading file : " & vbLf & vbCr & _
                                                        myDocFile.fileName, MsgBoxStyle.OkOnly, "myDoc3D is going to close")
                                            Windows.Forms.Application.Exit()
                                        End If
                                        iStatus = -2
                                    End If
                                End If

                                ' The original file bytes are compressed into docZipBytes, which
                                ' is the payload stored in both the temporary and the
                                ' document-file tables.
                                myDocFile.convertUnZipBytesToZipBytes(vDocFileBytes, docZipBytes)
                                segmentDoc = Nothing
                                Dim incType As String = Nothing
                                creaUsrLabel = Nothing
                                majUsrLabel = Nothing


                                ' The file is parked when it is a PDF without text, or when any of
                                ' the entity type, entity or document type in the current choice
                                ' is still unset (-1). In that case no document row is created.
                                If iStatus = 2 Or _
                                    (oDocChoice.idTentityDocType = -1 Or oDocChoice.idTentityDoc = -1 Or oDocChoice.idTDocType = -1) Then
                                    If Not IsNothing(docZipBytes) Then
                                        oDataDocFileTemp.insertDocFileTemp(idTLogin, _
                                                                            changeUsed, _
                                                                            0, _
                                                                            myDocFile.getCreaDate, _
                                                                            myDocFile.getCreaDate, _
                                                                            myDocFile.fileType, _
                                                                            0, _
                                                                            myDocFile.fileName, _
                                                                            incType, _
                                                                            creaUsrLabel, _
                                                                            majUsrLabel, _
                                                                            docZipBytes, _
                                                                            imaDocBytes, _
                                                                            textDoc, _
                                                                            iStatus, _
                                                                            zipFileBytes)

                                        ' Choice 3 with iRetDoc -2 makes the counting step below
                                        ' add one to nbFilesWaitImport rather than indexing the
                                        ' file. Nothing is set when docZipBytes is Nothing.
                                        iChoix = 3  ' doc not in doc    .docFileTemp'
                                        iRetDoc = -2
                                    End If
                                Else
                                    oDataDoc = New Projet2Library.DataDoc(oDataSettings.getSettingsVal("App", "DataBase", "Connection"))

                                    libVersion = ""

                                    ' Looks the file name up against the current document choice.
                                    ' It returns -1 when no match exists; otherwise it returns the
                                    ' existing document id and fills the dates, user labels and
                                    ' libVersion through ByRef arguments.
                                    iAns = oDataDoc.existFile(1, myDocFile.fileName, oDocChoice, _
                                                              creaDate, majDate, creaUsrLabel, majUsrLabel, _
                                                              libVersion)

                                    ' iAns is overwritten by the insert calls below, so the id of
                                    ' the existing document is kept in iAns1 for the add-version
                                    ' case.
                                    iAns1 = iAns

                                    If iAns <> -1 Then

                                        ' The proposed label for a new version is derived from the
                                        ' existing version label and shown in the dialog, where
                                        ' the user may edit it.
                                        labelVersion = oDataDocVer.setNewLabelVersion(libVersion)

                                        ' Once the user ticks the default box, that answer is
                                        ' applied to every later duplicate in this batch without
                                        ' asking again.
                                        If iChoixDefault > 0 Then
                                            iChoix = iChoixDefault
                                        Else
                                            myDlg = New dlgImportOption(1, labelVersion)

                                            ' The placeholders xxx, yyy and zzz in the dialog text
                                            ' take the file name, the file modification date and
                                            ' the existing version label. Five spaces stand in
                                            ' when there is no label.
                                            myDlg.lbTitre.Text = Replace(myDlg.lbTitre.Text, "xxx", myDocFile.fileName, 1, -1, CompareMethod.Binary)
                                            myDlg.lbTitre.Text = Replace(myDlg.lbTitre.Text, "yyy", myDocFile.getMajDate, 1, -1, CompareMethod.Binary)

                                            If libVersion > "" Then
                                                myDlg.lbTitre.Text = Replace(myDlg.lbTitre.Text, "zzz", libVersion, 1, -1, CompareMethod.Binary)
                                            Else
                                                myDlg.lbTitre.Text = Replace(myDlg.lbTitre.Text, "zzz", "     ", 1, -1, CompareMethod.Binary)
                                            End If

                                            myDlg.lbQuestion1.Text = Replace(myDlg.lbQuestion1.Text, "yyy", majDate, 1, -1, CompareMethod.Binary)
                                            myDlg.ShowDialog()

                                            Windows.Forms.Application.DoEvents()

                                            iChoix = myDlg.Choix
                                            labelVersion = myDlg.labelVersion
                                            If myDlg.chkDefault.CheckState = CheckState.Checked Then
                                                iChoixDefault = iChoix
                                            End If
                                            myDlg.Dispose()
                                        End If
                                    Else
                                        ' A name with no match is always inserted as a new
                                        ' document.
                                        iChoix = 3
                                    End If

                                    ' Replace: the existing stored file is deleted through a
                                    ' short-lived DocFile, then the existing document row (id
                                    ' iAns) is updated with the new file's dates and name. The new
                                    ' file rows below are attached to that same id.
                                    If iChoix = 1 Then   'remplacer fichier
                                        docFileTemp = New Projet2Library.DocFile(oDataSettings.getSettingsVal("App", "DataBase", "Connection"), _
                                                               ocr, _
                                                               ocrTessera, _
                                                               My.Application.Culture.EnglishName, _
                                                               oDataSettings.getSettingsVal("App", "Ocr", "DictionaryPath"))
                                        docFileTemp.deleteDocFile(iAns)
                                        docFileTemp.dispose()
                                        docFileTemp = Nothing

                                        oDataDoc.changeDocFile(iAns, Nothing, Nothing, Nothing, _
                                                                 myDocFile.getCreaDate, myDocFile.getCreaDate, _
                                                                 "", "", myDocFile.fileName, 0)

                                    ElseIf iChoix = 3 Then 'conserver les deux'
                                        segmentDoc = Nothing
                                        incType = Nothing
                                        creaUsrLabel = Nothing
                                        majUsrLabel = Nothing
                                        iAns = oDataDoc.insert(oDocChoice.idTDocType, _
                                                                oDocChoice.idTentityDoc, _
                                                                oDocChoice.idTContactDoc, _
                                                                oDocChoice.idTDocClass1, _
                                                                oDocChoice.idTDocClass2, _
                                                                Nothing, _
                                                                incType, _
                                                                segmentDoc, _
                                                                myDocFile.getCreaDate, myDocFile.getCreaDate, _
                                                                creaUsrLabel, majUsrLabel, _
                                                                myDocFile.fileName, 0)
                                    ElseIf iChoix = 4 Then  'Ajouter une version'
                                        ' Adding a version copies the existing document into a new
                                        ' row, then records a version row linking the original id
                                        ' iAns1 to the copy iAns. If no original exists, this
                                        ' falls back to a plain insert.
                                        If iAns1 <> -1 Then
                                            iAns = oDataDoc.insertFromExistDoc(iAns1)

                                            oDataDocVer.insert(iAns1, _
                                                             creaDate, _
                                                             iAns, _
                                                             labelVersion, _
                                                             myDocFile.getMajDate, _
                                                             "", _
                                                             "")

                                        Else
                                            segmentDoc = Nothing
                                            incType = Nothing
                                            creaUsrLabel = Nothing
                                            majUsrLabel = Nothing
                                            iAns = oDataDoc.insert(oDocChoice.idTDocType, _
                                                                oDocChoice.idTentityDoc, _
                                                                oDocChoice.idTContactDoc, _
                                                                oDocChoice.idTDocClass1, _
                                                                oDocChoice.idTDocClass2, _
                                                                 Nothing, _
                                                                incType, _
                                                                segmentDoc, _
                                                                myDocFile.getCreaDate, myDocFile.getCreaDate, _
                                                                creaUsrLabel, majUsrLabel, _
                                                                myDocFile.fileName, 0)
                                        End If
                                    End If

                                    ' For replace, keep-both and add-version, the first-page image
                                    ' and the compressed file are attached to document iAns. The
                                    ' id returned by insertDocFile drives full-text indexing
                                    ' below.
                                    If iChoix = 1 Or iChoix = 3 Or iChoix = 4 Then
                                        If Not IsNothing(imaDocBytes) Then
                                            Dim oDataDocIma = New Projet2Library.DataDocImg(oDataSettings.getSettingsVal("App", "DataBase", "Connection"))
                                            oDataDocIma.insert(iAns, _
                                                             imaDocBytes)
                                            oDataDocIma.dispose()
                                            oDataDocIma = Nothing
                                        End If

                                        oDataDocFile = New Projet2Library.DataDocFile(oDataSettings.getSettingsVal("App", "DataBase", "Connection"))

                                        iRetDoc = oDataDocFile.insertDocFile(iAns, _
                                                             myDocFile.fileName, _
                                                             myDocFile.getCreaDate, _
                                                             myDocFile.getCreaDate, _
                                                             myDocFile.getFileType, _
                                                             0, _
                                                             docZipBytes, _
                                                             zipFileBytes)
                                        oDataDocFile.dispose()
                                        oDataDocFile = Nothing

                                    End If
                                    ' iAns is recorded for every file that reaches the document
                                    ' tables, whatever the choice, including the existing id when
                                    ' nothing new was inserted.
                                    alReturnIdTDoc.Add(iAns)
                                    oDataDoc.dispose()
                                    oDataDoc = Nothing
                                End If
                            End If

                            ' Buffers are cleared so that the Nothing checks on the image, zip and
                            ' PDF bytes cannot pick up data from the previous file.
                            vDocFileBytes = Nothing
                            docZipBytes = Nothing
                            pdfFileBytes = Nothing
                            imaDocBytes = Nothing
                            zipFileBytes = Nothing

                            ' Only a positive document-file id gets its text converted and sent to
                            ' the full-text importer. The -2 result from the temporary table
                            ' counts as waiting instead.
                            If iChoix = 1 Or iChoix = 3 Or iChoix = 4 Then
                                If iRetDoc > 0 Then
                                    ascii = oTool.getAscii(textDoc)
                                    oImport.insertFile(iRetDoc, ascii)
                                    nbFilesImport += 1
                                ElseIf iRetDoc = -2 Then
                                    nbFilesWaitImport += 1
                                End If
                            End If
                        Else
                            ' Oversized files are reported with the configured limit in megabytes
                            ' and skipped, but they are still disposed below.
                            errMsg = oDataRsx.GetDataRsx("Msg7") & " " & oDataSettings.getSettingsVal("App", "DataBase", "FileMaxLengthMo") & " Mo"
                            errlist.Add(errMsg & " : " & "'" & listFileName(iDoc) & "'")
                        End If
                        myDocFile.dispose()
                        myDocFile = Nothing
                        ' A collection is forced after each file to release the large byte arrays
                        ' before the next one is loaded.
                        GC.Collect()
                    End If
                Catch ex As Exception
                    ' Any exception only logs the file name with a generic message, and the loop
                    ' moves on to the next file.
                    errlist.Add(oDataRsx.GetDataRsx("Msg8") & " : " & "'" & listFileName(iDoc) & "'")
                End Try


                Windows.Forms.Application.DoEvents()
            Next

            ' Disposes a DocFile left over when the last processed file threw before reaching its
            ' own dispose.
            If Not IsNothing(myDocFile) Then
                myDocFile.dispose()
                myDocFile = Nothing
            End If

            ' The importer's batch is finished only when at least one file was indexed.
            If nbFilesImport > 0 Then
                oImport.endInsertFiles()
            End If

            oImport.dispose()
            oImport = Nothing

            oTool = Nothing

            oDataDocVer.dispose()
            oDataDocVer = Nothing

            oForm.Cursor = Cursors.Default
            pBarSource.Visible = False
            lbSource.Visible = False
            GC.Collect()
            Windows.Forms.Application.DoEvents()
        End If

        ' Reached on both the limit-exceeded path and the import path, so the flag never stays
        ' raised after the call.
        continueImport = False

    End Sub

End Module
End Namespace
