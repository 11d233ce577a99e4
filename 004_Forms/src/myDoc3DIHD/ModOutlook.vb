' Imports a batch of saved mail files chosen by the user into the document store. For each file,
' the mail and its attachments are read into byte buffers, converted to PDF, given a first-page
' JPEG and stripped to text. A mail with a complete result and a full document choice is stored
' directly, with its text indexed through McImporter. A mail with any gap is queued as a waiting
' entry instead. The shared flag continueImport gates every step and is cleared on exit, errors
' collect in errlist, and two ByRef counters report the outcome.
Imports Projet2Library
Imports Projet2LibMAil

Namespace myDoc3DIHD
Module ModOutlook
    ''' <summary>
    ''' Buffers for the mail being processed: raw bytes, their PDF conversion and the first page
    ''' rendered as JPEG. They are cleared after every file, so nothing leaks into the next mail.
    ''' </summary>
    Private bMail As Byte(), bMailPdf() As Byte, bFirstPageImg As Byte()
    ''' <summary>
    ''' Per-attachment raw and PDF bytes, indexed by the attachment's position in the mail. They are
    ''' sized in the attachment read loop and cleared with the other buffers after each file.
    ''' </summary>
    Private attbMail()() As Byte, attbMailPdf()() As Byte

    ''' <summary>
    ''' On return, nbFilesImport counts mails stored directly and nbFilesWaitImport counts mails
    ''' queued as waiting entries. Both are zeroed only when the file-count limit is respected, so
    ''' they are left unchanged when the limit message is shown.
    ''' </summary>
    Friend Sub sourceOutlook(ByVal oForm As Windows.Forms.Form,
                        ByVal pBarSource As Windows.Forms.ProgressBar, ByVal lbSource As Windows.Forms.Label, ByVal lbPJ As Windows.Forms.Label,
                             ByRef nbFilesImport As Integer, ByRef nbFilesWaitImport As Integer,
                             ByVal listFileName() As String, ByVal isWebMail As Boolean)

        ' nbMailImportRead holds the route for the current mail: 1 stores it directly, 2 queues it
        ' as a waiting entry, and 0 means it was rejected for size. withAttach is 1 when at least
        ' one real attachment exists.
        Dim nbAttachReal, nbFiles, x, a, nbMailImportRead, withAttach As Integer
        Dim MailName As String
        Dim MailPdfTextExtract As String = Nothing, AttachId() As String = Nothing, AttachPdfTextExtract() As String = Nothing
        ' The code treats an idXVisu value of 1 after convertToPdf as a usable conversion.
        ' typeTraitExistDocFile starts at -1, meaning ask the user each time a duplicate is found;
        ' once set, the stored answer applies to the rest of this call.
        Dim nbPage, idXVisu, ans, idImportFile, idDocFileImport, idImportFileTemp, typeTraitExistDocFile As Integer
        Dim LiZipFile, Lilic, LiDictionaryLic, tempdir, Pwd As String
        Dim dlg As DlgQuestion
        Dim oDocFile As Projet2Library.DocFile = Nothing, oDocFileExist As Projet2Library.DocFile
        Dim oMailOutlook As Projet2LibMAil.MailOutlook
        Dim oDataDocFile As Projet2Library.DataDoc
        Dim oMcImporter As Projet2Library.McImporter
        Dim oMcTool As Projet2Library.McTool
        Dim fNAmeC, FullPathImportFileC, idTWorkFlowStepLog, msg As String
        ' Read marks which attachment positions were actually loaded. Later loops skip any
        ' position where it is False.
        Dim RecipientC, SenderC As String, Read() As Boolean
        Dim nbMailOK, mailResult As Integer

        ' These settings are read once, before the loop, and passed to every DocFile created for
        ' the mails.
        LiZipFile = CStr(oDataSettings.getSettingsVal("App", "Doc", "LiZipFile"))
        tempdir = CStr(oDataSettings.getSettingsVal("App", "Doc", "TempDirPdf"))
        Pwd = CStr(oDataSettings.getSettingsVal("App", "Doc", "PwdZipFile"))
        Lilic = CStr(oDataSettings.getSettingsVal("App", "Ocr", "Licence"))
        LiDictionaryLic = CStr(oDataSettings.getSettingsVal("App", "OcrTessera", "Licence"))

        Read = Nothing
        oDocFileExist = Nothing
        SenderC = Nothing
        RecipientC = Nothing
        idTWorkFlowStepLog = Nothing

        ' The loops test this flag between mails and between attachments. Clearing it while one of
        ' the DoEvents calls runs stops the import after the current step.
        continueImport = True
        oMailOutlook = New Projet2LibMAil.MailOutlook
        typeTraitExistDocFile = -1

        nbFiles = listFileName.Length
        ' The limit covers the new files plus the rows already waiting. Example: with NbFilesMax
        ' 50 and 40 waiting rows, selecting 11 files gives 51 > 50, so only the message is shown
        ' and nothing is imported.
        If (nbFiles + oDataDocFileTemp.dt.Rows.Count) > oDataSettings.getSettingsVal("App", "Import", "NbFilesMax") Then
            ' The resource text carries the placeholder xx, which is replaced by the trimmed
            ' limit.
            msg = Replace(oDataRsx.GetDataRsx("Msg2"),
                                                              "xx", Trim(Str(oDataSettings.getSettingsVal("App", "Import", "NbFilesMax"))))
            dlg = New DlgQuestion(oDataRsx.GetDataRsx("Msg5"), msg, False)
            dlg.ShowDialog()
        Else
            lbSource.Visible = True
            lbPJ.Visible = True
            pBarSource.Visible = True
            ' The bar runs from 1 to nbFiles+1 and steps once per mail that passes the size check.
            ' Example: 3 files give a range of 1 to 4, and three accepted mails reach 4.
            pBarSource.Minimum = 1
            pBarSource.Maximum = nbFiles + 1
            pBarSource.Value = 1
            pBarSource.Step = 1
            oForm.Cursor = Windows.Forms.Cursors.WaitCursor
            oMcImporter = New Projet2Library.McImporter(oDataSettings.getSettingsVal("App", "DataBase", "Connection"))
            oMcTool = New Projet2Library.McTool

            nbFilesImport = 0
            nbFilesWaitImport = 0

            x = 0
            Do While x <= nbFiles - 1 And continueImport
                ' Per-file state is reset so that the error handler and the routing below never
                ' see values left by the previous mail.
                bMail = Nothing
                MailName = ""
                MailPdfTextExtract = Nothing
                Try
                    ' readMail fills bMail. When it returns False, the only effect is an error
                    ' entry naming the file.
                    If oMailOutlook.readMail(listFileName(x), bMail) Then
                        nbMailImportRead = 1

                        MailName = oMailOutlook.getMailName(System.IO.Path.GetFileName(listFileName(x)), isWebMail)
                        oMailOutlook.getMailAttr(CInt(oDataSettings.getSettingsVal("App", "Web", "MailMaxLength")), Nothing, Nothing)

                        ' bMail.Length/1024 is the size in KB, and the setting in Mo times 1024 is
                        ' also in KB. Example: a setting of 10 allows 10240 KB, so a 12288 KB mail
                        ' goes to the rejection branch.
                        If (bMail.Length / 1024) <= oDataSettings.getSettingsVal("App", "DataBase", "FileMaxLengthMo") * 1024 Then
                            lbSource.Text = oDataRsx.GetDataRsx("Msg3") & " " & MailName
                            lbPJ.Text = ""
                            pBarSource.PerformStep()
                            Application.DoEvents()

                            ' nbMailOK starts at the raw attachment count and drops by one for
                            ' each entry that isRealAttach rejects. The arrays stay indexed by the
                            ' original position, so index a always means the same attachment.
                            nbAttachReal = oMailOutlook.getMailAttachNb()
                            nbMailOK = nbAttachReal
                            If nbAttachReal > 0 Then
                                ' These arrays are resized only when attachments exist. With zero
                                ' attachments, every later loop bounded by nbAttachReal-1 runs no
                                ' iterations, so stale contents are never read.
                                ReDim AttachId(nbAttachReal - 1)
                                ReDim attbMail(nbAttachReal - 1)
                                ReDim AttachPdfTextExtract(nbAttachReal - 1)
                                ReDim attbMailPdf(nbAttachReal - 1)
                                ReDim Read(nbAttachReal - 1)
                                For a = 0 To nbAttachReal - 1
                                    If oMailOutlook.isRealAttach(a) Then
                                        oMailOutlook.ReadMailAttach(a, AttachId(a), attbMail(a))
                                        Read(a) = True
                                    Else
                                        Read(a) = False
                                        nbMailOK = nbMailOK - 1
                                    End If
                                Next
                            End If

                            ' One DocFile serves the mail and each of its attachments; the code
                            ' switches between them by resetting the name and type. It is disposed
                            ' in the cleanup after the Try block.
                            oDocFile = New Projet2Library.DocFile(oDataSettings.getSettingsVal("App", "Database", "Connection"),
                                                                      Lilic, LiDictionaryLic, LiZipFile, tempdir, Pwd, My.Application.Culture.EnglishName, oDataSettings.getSettingsVal("App", "Ocr", "DictionaryPath"))
                            oDocFile.setFileNAme(MailName)
                            oDocFile.getFileType()
                            oDocFile.setCreaDate(oMailOutlook.RecDate)
                            oDocFile.setMajDate(oMailOutlook.RecDate)
                            oDocFile.setSender(oMailOutlook.Sender)
                            oDocFile.setRecipient(oMailOutlook.Recipient)

                            oDocFile.convertToPdf(idXVisu, bMail, MailName, oMailOutlook.Sender, oMailOutlook.Recipient, bMailPdf)

                            If idXVisu = 1 Then
                                ' The first PDF page is rendered as a 591 by 836 JPEG into
                                ' bFirstPageImg. Text is extracted only when the render succeeds;
                                ' otherwise the mail is queued and an error is logged.
                                If oDocFile.getFirstPageJpegBytes(nbPage, bMailPdf, 591, 836, bFirstPageImg) Then
                                    MailPdfTextExtract = oDocFile.getDocFileText(bMailPdf)
                                Else
                                    nbMailImportRead = 2
                                    errlist.Add(oDataRsx.GetDataRsx("Msg8") & " : '" & MailName & "'")
                                End If
                            Else
                                nbMailImportRead = 2
                            End If

                            ' Attachments are converted only when at least one is real. Positions
                            ' that were not read are skipped by the Read check.
                            If nbMailOK > 0 Then
                                withAttach = 1
                                a = 0
                                Do While a <= nbAttachReal - 1 And continueImport
                                    If Read(a) Then
                                        lbPJ.Text = oDataRsx.GetDataRsx("Msg12") & " : " & AttachId(a)
                                        Application.DoEvents()
                                        oDocFile.setFileNAme(AttachId(a))
                                        oDocFile.getFileType()
                                        oDocFile.convertToPdf(idXVisu, attbMail(a), AttachId(a), oMailOutlook.Sender, oMailOutlook.Recipient, attbMailPdf(a))
                                        If idXVisu = 1 Then
                                            AttachPdfTextExtract(a) = oDocFile.getDocFileText(attbMailPdf(a))
                                            ' An attachment of fileType 1 whose extracted text is
                                            ' empty sends the whole mail to the waiting route.
                                            If oDocFile.fileType = 1 And AttachPdfTextExtract(a).Length = 0 Then
                                                nbMailImportRead = 2
                                            End If
                                        End If
                                        Application.DoEvents()
                                    End If
                                    a = a + 1
                                Loop
                            Else
                                withAttach = 0
                            End If

                            ' If any of the three document-choice ids is still -1, no complete
                            ' classification exists, so the mail is queued rather than stored.
                            If oDocChoice.idTentityDocType = -1 Or
                                 oDocChoice.idTentityDoc = -1 Or
                                 oDocChoice.idTDocType = -1 Then
                                nbMailImportRead = 2
                            End If
                        Else
                            nbMailImportRead = 0
                            fNAmeC = oDataRsx.GetDataRsx("Msg7") & " " & oDataSettings.getSettingsVal("App", "DataBase", "FileMaxLengthMo") & " Mo"
                            errlist.Add(fNAmeC & " : '" & MailName & "'")
                        End If

                        ' When the flag was cleared during conversion, the mail is neither stored
                        ' nor queued. Only an error is recorded for it.
                        If continueImport Then
                            If nbMailImportRead = 1 Then
                                ' The attachment loop left the DocFile set to the last attachment,
                                ' so its name, parties and type are restored to the mail before
                                ' the duplicate lookup.
                                oDocFile.setFileNAme(MailName)
                                oDocFile.setSender(oMailOutlook.Sender)
                                oDocFile.setRecipient(oMailOutlook.Recipient)
                                oDocFile.getFileType()

                                oDataDocFile = New Projet2Library.DataDoc(oDataSettings.getSettingsVal("App", "DataBase", "Connection"))
                                ' existFile returns -1 when no matching mail exists, and it also
                                ' provides idTWorkFlowStepLog for the option dialog.
                                idImportFile = oDataDocFile.existFile(2, oDocFile.fileName, oDocChoice, oMailOutlook.RecDate, oMailOutlook.RecDate, oMailOutlook.Sender, oMailOutlook.Recipient, idTWorkFlowStepLog)
                                oDataDocFile.dispose()

                                If idImportFile <> -1 Then
                                    ' ans selects the action: 1 replaces the existing mail, 3 adds
                                    ' a new one, and any other value skips this mail.
                                    If typeTraitExistDocFile > 0 Then
                                        ans = typeTraitExistDocFile
                                    Else
                                        Dim dlgImportOpt As New dlgImportOption(2, idTWorkFlowStepLog)
                                        ' The placeholders xxx, yyy, zzz and www in the dialog
                                        ' title are replaced by the file name, sender, recipient
                                        ' and received date.
                                        dlgImportOpt.lbTitre.Text = Replace(dlgImportOpt.lbTitre.Text, "xxx", oDocFile.fileName)
                                        dlgImportOpt.lbTitre.Text = Replace(dlgImportOpt.lbTitre.Text, "yyy", oMailOutlook.Sender)
                                        dlgImportOpt.lbTitre.Text = Replace(dlgImportOpt.lbTitre.Text, "zzz", oMailOutlook.Recipient)
                                        dlgImportOpt.lbTitre.Text = Replace(dlgImportOpt.lbTitre.Text, "www", oMailOutlook.RecDate)
                                        dlgImportOpt.ShowDialog()
                                        Application.DoEvents()
                                        ans = dlgImportOpt.Choix
                                        ' Ticking the default box stores the choice in
                                        ' typeTraitExistDocFile. Later duplicates in this call
                                        ' then skip the dialog.
                                        If dlgImportOpt.chkDefault.CheckState = CheckState.Checked Then
                                            typeTraitExistDocFile = ans
                                        End If
                                        dlgImportOpt.Dispose()
                                    End If
                                Else
                                    ' With no existing match, the mail is always added as new.
                                    ans = 3
                                End If

                                ' The existing document is deleted through a separate DocFile, and
                                ' changeMail then writes the mail under the same idImportFile.
                                If ans = 1 Then
                                    'on supprime le fichier déjà importé
                                    oDocFileExist = New Projet2Library.DocFile(oDataSettings.getSettingsVal("App", "DataBase", "Connection"),
                                                                   Lilic, LiDictionaryLic, My.Application.Culture.EnglishName, oDataSettings.getSettingsVal("App", "Ocr", "DictionaryPath"))
                                    oDocFileExist.deleteDocFile(idImportFile)
                                    oDocFileExist.dispose()
                                    oDocFileExist = Nothing

                                    'on remplace le présent fichier importer
                                    mailResult = oDocFile.changeMail(idImportFile, idDocFileImport, oDocChoice, bMail, bMailPdf, bFirstPageImg, MailPdfTextExtract, withAttach)
                                ElseIf ans = 3 Then
                                    'on importe le fichier
                                    mailResult = oDocFile.addNewMail(idImportFile, idDocFileImport, oDocChoice, bMail, bMailPdf, bFirstPageImg, MailPdfTextExtract, withAttach)
                                Else
                                    'on n importe pas le fichier
                                    mailResult = 0
                                End If

                                ' Follow-up work runs only on result 1 with positive ids. It
                                ' records idImportFile in alReturnIdTDoc, indexes the mail's ASCII
                                ' text and counts the mail as imported.
                                If mailResult = 1 Then
                                    If idImportFile > 0 And idDocFileImport > 0 Then
                                        alReturnIdTDoc.Add(idImportFile)
                                        FullPathImportFileC = oMcTool.getAscii(MailPdfTextExtract)
                                        oMcImporter.insertFile(idDocFileImport, FullPathImportFileC)
                                        nbFilesImport = nbFilesImport + 1

                                        ' Each loaded attachment is stored under the mail's
                                        ' idImportFile. idDocFileImport is tested again after
                                        ' addNewPJ, before that attachment's text is indexed.
                                        For a = 0 To nbAttachReal - 1
                                            If Read(a) Then
                                                oDocFile.setFileNAme(AttachId(a))
                                                oDocFile.getFileType()
                                                oDocFile.setCreaDate(oMailOutlook.RecDate)
                                                oDocFile.setMajDate(oMailOutlook.RecDate)
                                                oDocFile.addNewPJ(idImportFile, idDocFileImport, AttachId(a), oDocChoice, attbMail(a), attbMailPdf(a), AttachPdfTextExtract(a))
                                                If idDocFileImport > 0 Then
                                                    FullPathImportFileC = oMcTool.getAscii(AttachPdfTextExtract(a))
                                                    oMcImporter.insertFile(idDocFileImport, FullPathImportFileC)
                                                End If
                                            End If
                                        Next
                                    End If
                                End If

                            ElseIf nbMailImportRead = 2 Then
                                oDocFile.setFileNAme(MailName)
                                oDocFile.getFileType()
                                ' The queued mail is marked 1 only when its PDF, image and text
                                ' are all present. A missing PDF or image, or text that is Nothing
                                ' or empty, gives -2.
                                idXVisu = 1
                                If IsNothing(bMailPdf) Or IsNothing(bFirstPageImg) Then
                                    idXVisu = -2
                                ElseIf IsNothing(MailPdfTextExtract) Then
                                    idXVisu = -2
                                ElseIf MailPdfTextExtract = "" Then
                                    idXVisu = -2
                                End If

                                ' The mail is queued with parent id 0 and flag 0. The id returned
                                ' here links each attachment queued below, which uses flag 1.
                                idImportFileTemp = oDocFile.addNewMailTemp(idTLogin, changeUsed, oDataDocFileTemp, 0, 0, "", oDocFile.fileType, oMailOutlook.Sender, oMailOutlook.Recipient, idXVisu, MailPdfTextExtract, bMail, bMailPdf, bFirstPageImg)
                                nbFilesWaitImport = nbFilesWaitImport + 1

                                If nbAttachReal > 0 Then
                                    For a = 0 To nbAttachReal - 1
                                        If Read(a) Then
                                            oDocFile.setFileNAme(AttachId(a))
                                            oDocFile.getFileType()
                                            idXVisu = 1
                                            oDocFile.setCreaDate(oMailOutlook.RecDate)
                                            oDocFile.setMajDate(oMailOutlook.RecDate)

                                            ' Attachment marks: fileType 0 gives 0, missing bytes
                                            ' give -2, and fileType 1 with empty text gives 2. The
                                            ' PDF checks below can still override any of these
                                            ' with -2. Example: a fileType 1 attachment with empty
                                            ' text and a PDF that renders stays 2, but an empty
                                            ' PDF makes it -2.
                                            If oDocFile.fileType = 0 Then
                                                idXVisu = 0
                                            ElseIf IsNothing(attbMail(a)) Then
                                                idXVisu = -2
                                            ElseIf oDocFile.fileType = 1 Then
                                                If Not IsNothing(AttachPdfTextExtract(a)) AndAlso AttachPdfTextExtract(a).Length = 0 Then
                                                    idXVisu = 2
                                                End If
                                            End If

                                            ' The image is cleared so that an attachment whose PDF
                                            ' is missing is queued without the mail's first-page
                                            ' image.
                                            bFirstPageImg = Nothing
                                            If Not IsNothing(attbMailPdf(a)) AndAlso attbMailPdf(a).Length > 0 Then
                                                If Not oDocFile.getFirstPageJpegBytes(nbPage, attbMailPdf(a), 591, 836, bFirstPageImg) Then
                                                    idXVisu = -2
                                                End If
                                            Else
                                                idXVisu = -2
                                            End If

                                            oDocFile.addNewMailTemp(idTLogin, changeUsed, oDataDocFileTemp, idImportFileTemp, 1, "", oDocFile.fileType, oMailOutlook.Sender, oMailOutlook.Recipient, idXVisu, AttachPdfTextExtract(a), attbMail(a), attbMailPdf(a), bFirstPageImg)
                                        End If
                                    Next
                                End If
                            End If
                        Else
                            ' This error covers a mail that was read but stopped because
                            ' continueImport was cleared.
                            errlist.Add(oDataRsx.GetDataRsx("Msg8") & " : '" & MailName & "'")
                        End If
                    Else
                        errlist.Add(oDataRsx.GetDataRsx("Msg8") & " : '" & System.IO.Path.GetFileName(listFileName(x)) & "'")
                    End If
                Catch ex As Exception
                    ' An exception in any step for this file only adds an error, named by MailName
                    ' when it was already set and by the file name otherwise. The loop then moves
                    ' on to the next file.
                    If MailName > "" Then
                        errlist.Add(oDataRsx.GetDataRsx("Msg8") & " : '" & MailName & "'")
                    Else
                        errlist.Add(oDataRsx.GetDataRsx("Msg8") & " : '" & System.IO.Path.GetFileName(listFileName(x)) & "'")
                    End If
                End Try

                ' Cleanup runs after the Try for every file, whatever its outcome. It disposes the
                ' DocFile, drops all byte buffers and forces a collection, keeping memory bounded
                ' across large batches.
                If Not IsNothing(oDocFile) Then oDocFile.dispose()
                oDocFile = Nothing
                bMail = Nothing
                bMailPdf = Nothing
                bFirstPageImg = Nothing
                attbMail = Nothing
                attbMailPdf = Nothing
                GC.Collect()
                Application.DoEvents()
                x = x + 1
            Loop
            ' endInsertFiles is called only when at least one mail was stored directly.
            If nbFilesImport > 0 Then oMcImporter.endInsertFiles()

            oMcImporter.dispose()
            oMcImporter = Nothing
            oMcTool = Nothing

            oForm.Cursor = Windows.Forms.Cursors.Default
            pBarSource.Visible = False
            lbSource.Visible = False
            GC.Collect()
        End If
        ' The flag is cleared on both branches, including when the file-count limit blocked the
        ' import.
        continueImport = False
    End Sub
End Module
End Namespace
