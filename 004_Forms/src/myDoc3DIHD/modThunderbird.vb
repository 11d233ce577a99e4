' Imports mail messages read through a Thunderbird mail reader. Each message and its real
' attachments are converted to PDF, their text and a first-page image are extracted, and the
' result is either stored as final documents or placed in a waiting table. sourceThunderbird runs
' one loop pass per message and keeps that message's bytes in module-level arrays, which are
' cleared after every message. A per-message status chooses among direct import, waiting import,
' or rejection for size. Progress shows in the caller's labels and progress bar, and the loop
' stops early once MGen.continueImport turns false.
Imports System.IO

Namespace myDoc3DIHD
Module modThunderbird

''' <summary>
''' Buffers for the message being processed: its raw bytes, its PDF and the JPEG of its first page.
''' They are reset to Nothing at the end of each message so no bytes carry over to the next one.
''' </summary>
Dim bMail() As Byte
Dim bMailPdf() As Byte
Dim bFirstPageImg() As Byte
''' <summary>
''' Jagged arrays indexed like the attachment list, holding raw attachment bytes and their PDF
''' conversions. They are sized from getMailAttachNb for each message, and slots of attachments that
''' are not real stay Nothing.
''' </summary>
Dim attbMail()() As Byte
Dim attbMailPdf()() As Byte

''' <summary>
''' Imports the messages of listFileName and reports, through nbFilesImport and nbFilesWaitImport,
''' how many were stored directly and how many went to the waiting table. Both counters are zeroed
''' only when the import actually starts, so on the refused path they keep the caller's values.
''' </summary>
Friend Sub sourceThunderbird(ByVal oForm As System.Windows.Forms.Form, ByVal pBarSource As System.Windows.Forms.ProgressBar, ByVal lbSource As System.Windows.Forms.Label, ByVal lbPJ As System.Windows.Forms.Label, ByRef nbFilesImport As Integer, ByRef nbFilesWaitImport As Integer, ByVal listFileName() As String, ByVal isWebMail As Boolean)

    Dim oDocFile As Projet2Library.DocFile = Nothing
    Dim contenu, bufferAttachFNamePdf(), bufferAttachFName() As String
    Dim iMail, iScan As Integer
    Dim Exist, Save As Integer
    Dim idTDocFile As Integer
    Dim otherTxt As String
    Dim iPdfPage, isFirstPage As Integer
    Dim NbMailInThisFolder As Integer
    Dim dlgWait As DlgQuestion
    Dim ExistDateSender As Integer = 0
    Dim licence, licenceTessera As String
    Dim oDataFactory As Projet2Library.DataDoc
    Dim DlgOption As dlgImportOption
    Dim oDocFileTemp As Projet2Library.DocFile
    Dim lastPageNum As Integer = 0
    Dim [continue] As Integer

    contenu = Nothing
    bufferAttachFNamePdf = Nothing
    bufferAttachFName = Nothing

    Dim zipfile As String = MGen.oDataSettings.getSettingsVal("App", "Doc", "LiZipFile")
    Dim tempDir As String = MGen.oDataSettings.getSettingsVal("App", "Doc", "TempDirPdf")

    Dim zipfilePwd As String = MGen.oDataSettings.getSettingsVal("App", "Doc", "PwdZipFile")
    licence = MGen.oDataSettings.getSettingsVal("App", "Ocr", "Licence")
    licenceTessera = MGen.oDataSettings.getSettingsVal("App", "OcrTessera", "Licence")

    Dim foundAttach() As Boolean = Nothing

    Dim maxPJ, maxPJwr As Integer
    Dim nbPj As Integer
    Dim strMsg As String

    Dim asciiText As String

    Dim firstChange As Integer = -1
    Dim recenseDocTemp As String = Nothing
    Dim id_message As String

    ' Set true here and false on the way out, so each call starts enabled and leaves the flag
    ' cleared whether or not anything was imported.
    MGen.continueImport = True

    Dim thunbMail As Projet2LibMAil.MailThunderbird
    Dim oMcImporter As Projet2Library.McImporter
    Dim oMcTool As Projet2Library.McTool
    thunbMail = New Projet2LibMAil.MailThunderbird(listFileName)

    NbMailInThisFolder = thunbMail.getMailNb()

    ' The limit also counts rows already in the waiting table. With NbFilesMax 100 and 30 rows
    ' waiting, 80 new messages give 110, so the whole batch is refused with a message instead of
    ' being imported in part.
    If NbMailInThisFolder + MGen.oDataDocFileTemp.dt.Rows.Count > MGen.oDataSettings.getSettingsVal("App", "Import", "NbFilesMax") Then

        contenu = MGen.oDataRsx.GetDataRsx("Msg2")
        ' "xx" in the resource text is replaced by the trimmed limit.
        contenu = Replace(contenu, "xx", Trim(Str(MGen.oDataSettings.getSettingsVal("App", "Import", "NbFilesMax"))))
        dlgWait = New DlgQuestion(MGen.oDataRsx.GetDataRsx("Msg5"), contenu, False)
        dlgWait.ShowDialog()

    Else

        lbSource.Visible = True
        lbPJ.Visible = True
        pBarSource.Visible = True

        ' The bar runs from 1 to count+1 and starts at 1, so with 3 messages three steps take it
        ' from 1 to 4. Only messages that pass the size check advance it.
        pBarSource.Minimum = 1
        pBarSource.Maximum = NbMailInThisFolder + 1
        pBarSource.Value = 1
        pBarSource.Step = 1
        oForm.Cursor = Cursors.WaitCursor

        ' One importer and one tool object serve the whole batch; the importer receives text per
        ' stored document and is finalised after the loop.
        oMcImporter = New Projet2Library.McImporter(MGen.oDataSettings.getSettingsVal("App", "DataBase", "Connection"))
        oMcTool = New Projet2Library.McTool
        nbFilesImport = 0
        nbFilesWaitImport = 0

        iMail = 0
        ' The flag is checked before each message; work already stored for earlier messages is
        ' kept when the loop ends early.
        While iMail <= NbMailInThisFolder - 1 And MGen.continueImport

            ' Cleared per message so the error text in the Catch and the stored text never refer
            ' to the previous message.
            id_message = ""
            recenseDocTemp = Nothing

            Try

                bMail = Nothing

                ' A failed read skips all processing and logs the file name found at the same
                ' index in listFileName.
                If thunbMail.readMail(iMail, bMail) Then

                    ' isFirstPage is a status, not a page: 1 means store directly, 2 means send to
                    ' the waiting table, 0 means skip because the message is too large.
                    isFirstPage = 1

                    id_message = thunbMail.getMailName(iMail, isWebMail)
                    thunbMail.getMailAttr(MGen.oDataSettings.getSettingsVal("App", "Web", "MailMaxLength"), Nothing, Nothing)

                    ' Both sides are in kilobytes. FileMaxLengthMo 5 allows 5120 KB, so a
                    ' 6,000,000-byte message (about 5859 KB) is rejected and logged together with
                    ' the limit.
                    If bMail.Length / 1024 <= MGen.oDataSettings.getSettingsVal("App", "DataBase", "FileMaxLengthMo") * 1024 Then

                        lbSource.Text = MGen.oDataRsx.GetDataRsx("Msg11") & " : " & id_message
                        lbPJ.text = ""

                        pBarSource.PerformStep()
                        System.Windows.Forms.Application.DoEvents()

                        ' maxPJ counts every attachment entry, while maxPJwr counts only those
                        ' isRealAttach accepts. Later steps walk all maxPJ slots but act only
                        ' where foundAttach is True.
                        maxPJ = thunbMail.getMailAttachNb()
                        maxPJwr = maxPJ

                        If maxPJ > 0 Then

                            bufferAttachFName = New String(maxPJ - 1) {}
                            attbMail = New Byte(maxPJ - 1)() {}

                            bufferAttachFNamePdf = New String(maxPJ - 1) {}

                            attbMailPdf = New Byte(maxPJ - 1)() {}
                            foundAttach = New Boolean(maxPJ - 1) {}

                            For iScan = 0 To maxPJ - 1

                                If thunbMail.isRealAttach(iScan) Then
                                    thunbMail.ReadMailAttach(iScan, bufferAttachFName(iScan), attbMail(iScan))
                                    foundAttach(iScan) = True
                                Else
                                    foundAttach(iScan) = False
                                    maxPJwr -= 1
                                End If

                            Next

                        End If

                        ' A new DocFile is made per message and reused for each of its
                        ' attachments, with the file name and type reset before each step.
                        oDocFile = New Projet2Library.DocFile(MGen.oDataSettings.getSettingsVal("App", "Database", "Connection"), licence, licenceTessera, zipfile, tempDir, zipfilePwd, My.Application.Culture.EnglishName, MGen.oDataSettings.getSettingsVal("App", "Ocr", "DictionaryPath"))
                        oDocFile.setFileNAme(id_message)

                        oDocFile.getFileType()

                        oDocFile.setCreaDate(thunbMail.RecDate)
                        oDocFile.setMajDate(thunbMail.RecDate)

                        oDocFile.setSender(thunbMail.Sender)
                        oDocFile.setRecipient(thunbMail.Recipient)

                        ' convertToPdf reports success through iPdfPage. Only a value of 1 leads
                        ' to a first-page image and text extraction; anything else sends the
                        ' message to the waiting table.
                        oDocFile.convertToPdf(iPdfPage, bMail, id_message, thunbMail.Sender, thunbMail.Recipient, bMailPdf)

                        If iPdfPage = 1 Then

                            ' When the image cannot be made, the message is still kept but goes to
                            ' the waiting table, and an error line is logged.
                            If oDocFile.getFirstPageJpegBytes(lastPageNum, bMailPdf, 591, 836, bFirstPageImg) Then

                                recenseDocTemp = oDocFile.getDocFileText(bMailPdf)

                            Else

                                isFirstPage = 2
                                MGen.errlist.Add(MGen.oDataRsx.GetDataRsx("Msg8") + " : '" + id_message + "'")

                            End If

                        Else

                            isFirstPage = 2

                        End If

                        If maxPJwr > 0 Then
                            nbPj = 1
                            iScan = 0
                            ' continueImport is checked before every attachment, so a stop request
                            ' ends the scan partway through a message.
                            While iScan <= maxPJ - 1 And MGen.continueImport

                                If foundAttach(iScan) Then

                                    lbPJ.text = MGen.oDataRsx.GetDataRsx("Msg12") + " : " + bufferAttachFName(iScan)
                                    System.Windows.Forms.Application.DoEvents()

                                    oDocFile.setFileNAme(bufferAttachFName(iScan))
                                    oDocFile.getFileType()
                                    oDocFile.convertToPdf(iPdfPage, attbMail(iScan), bufferAttachFName(iScan), attbMailPdf(iScan))

                                    If iPdfPage = 1 Then
                                        ' bufferAttachFNamePdf holds the text extracted from each
                                        ' attachment PDF, not a name. It is later passed on for
                                        ' indexing and to the waiting table.
                                        bufferAttachFNamePdf(iScan) = oDocFile.getDocFileText(attbMailPdf(iScan))
                                        ' An attachment of file type 1 that yields no text sends
                                        ' the whole message to the waiting table.
                                        If oDocFile.fileType = 1 And bufferAttachFNamePdf(iScan).Length = 0 Then
                                            isFirstPage = 2
                                        End If
                                    End If

                                    System.Windows.Forms.Application.DoEvents()

                                End If

                                iScan += 1
                            End While

                        Else

                            nbPj = 0

                        End If

                        ' If any of the three identifiers in MGen.oDocChoice is still -1, the
                        ' message is routed to the waiting table instead of being stored directly.
                        If MGen.oDocChoice.idTentityDocType = -1 Or MGen.oDocChoice.idTentityDoc = -1 Or MGen.oDocChoice.idTDocType = -1 Then
                            isFirstPage = 2
                        End If

                    Else

                        ' Nothing is stored for an oversized message, because the status 0 matches
                        ' neither storing branch below.
                        isFirstPage = 0
                        strMsg = MGen.oDataRsx.GetDataRsx("Msg7") & " " & MGen.oDataSettings.getSettingsVal("App", "DataBase", "FileMaxLengthMo") & " Mo"
                        MGen.errlist.Add(strMsg + " : '" + id_message + "'")

                    End If

                    ' If a stop was requested during this message, nothing is stored and the
                    ' message is logged as not processed.
                    If MGen.continueImport Then

                        If isFirstPage = 1 Then

                            oDocFile.setFileNAme(id_message)
                            oDocFile.setSender(thunbMail.Sender)
                            oDocFile.setRecipient(thunbMail.Recipient)

                            oDocFile.getFileType()

                            oDataFactory = New Projet2Library.DataDoc(MGen.oDataSettings.getSettingsVal("App", "DataBase", "Connection"))
                            ' existFile returns -1 when no matching stored document is found. Any
                            ' other value is treated as the id of the existing one and leads to
                            ' the replace-or-add decision.
                            ExistDateSender = oDataFactory.existFile(2, oDocFile.fileName, MGen.oDocChoice, thunbMail.RecDate, thunbMail.RecDate, thunbMail.Sender, thunbMail.Recipient, otherTxt)
                            oDataFactory.dispose()

                            If ExistDateSender <> -1 Then

                                ' firstChange starts at -1 and holds the choice the user marked as
                                ' default. It is reused only when above zero, so later duplicates
                                ' skip the dialog.
                                If firstChange > 0 Then
                                    [continue] = firstChange
                                Else

                                    DlgOption = New dlgImportOption(2, otherTxt)

                                    ' Each placeholder in the dialog title is replaced once, in
                                    ' turn, by file name, sender, recipient and receive date.
                                    DlgOption.lbTitre.Text = Replace(DlgOption.lbTitre.Text, "xxx", oDocFile.fileName, 1)
                                    DlgOption.lbTitre.Text = Replace(DlgOption.lbTitre.Text, "yyy", thunbMail.Sender, 1)
                                    DlgOption.lbTitre.Text = Replace(DlgOption.lbTitre.Text, "zzz", thunbMail.Recipient, 1)
                                    DlgOption.lbTitre.Text = Replace(DlgOption.lbTitre.Text, "www", thunbMail.RecDate, 1)

                                    DlgOption.ShowDialog()
                                    System.Windows.Forms.Application.DoEvents()

                                    [continue] = DlgOption.Choix
                                    If DlgOption.chkDefault.CheckState = CheckState.Checked Then
                                        firstChange = [continue]
                                    End If
                                    DlgOption.Dispose()

                                End If
                            Else
                                ' With no existing match, choice 3 is used so the message is added
                                ' as new.
                                [continue] = 3
                            End If

                            ' Choice 1 deletes the existing document and then stores this message
                            ' in its place, and choice 3 adds it alongside. Any other choice
                            ' stores nothing.
                            If [continue] = 1 Then
                                oDocFileTemp = New Projet2Library.DocFile(MGen.oDataSettings.getSettingsVal("App", "DataBase", "Connection"), licence, licenceTessera, My.Application.Culture.EnglishName, MGen.oDataSettings.getSettingsVal("App", "Ocr", "DictionaryPath"))
                                oDocFileTemp.deleteDocFile(ExistDateSender)
                                oDocFileTemp.dispose()
                                oDocFileTemp = Nothing
                                Save = oDocFile.changeMail(ExistDateSender, idTDocFile, MGen.oDocChoice, bMail, bMailPdf, bFirstPageImg, recenseDocTemp, nbPj)
                            ElseIf [continue] = 3 Then
                                Save = oDocFile.addNewMail(ExistDateSender, idTDocFile, MGen.oDocChoice, bMail, bMailPdf, bFirstPageImg, recenseDocTemp, nbPj)
                            Else
                                Save = 0
                            End If

                            If Save = 1 Then

                                ' The id list, indexing and attachments follow only when both
                                ' ExistDateSender and idTDocFile are positive after the save call.
                                If ExistDateSender > 0 And idTDocFile > 0 Then

                                    MGen.alReturnIdTDoc.Add(ExistDateSender)

                                    asciiText = oMcTool.getAscii(recenseDocTemp)
                                    oMcImporter.insertFile(idTDocFile, asciiText)

                                    nbFilesImport += 1

                                    For iScan = 0 To maxPJ - 1

                                        If foundAttach(iScan) Then

                                            oDocFile.setFileNAme(bufferAttachFName(iScan))
                                            oDocFile.getFileType()
                                            oDocFile.setCreaDate(thunbMail.RecDate)
                                            oDocFile.setMajDate(thunbMail.RecDate)

                                            ' Each real attachment is added under ExistDateSender.
                                            ' Its text is indexed only when idTDocFile is positive
                                            ' after the call.
                                            oDocFile.addNewPJ(ExistDateSender, idTDocFile, bufferAttachFName(iScan), MGen.oDocChoice, attbMail(iScan), attbMailPdf(iScan), bufferAttachFNamePdf(iScan))

                                            If idTDocFile > 0 Then

                                                asciiText = oMcTool.getAscii(bufferAttachFNamePdf(iScan))
                                                oMcImporter.insertFile(idTDocFile, asciiText)

                                            End If

                                        End If

                                    Next

                                End If

                            End If

                        ElseIf isFirstPage = 2 Then

                            oDocFile.setFileNAme(id_message)
                            oDocFile.getFileType()
                            ' For the waiting table, iPdfPage becomes a status. It stays 1 only
                            ' when the PDF, the first-page image and non-empty text all exist;
                            ' otherwise it is -2.
                            iPdfPage = 1

                            If IsNothing(bMailPdf) Or IsNothing(bFirstPageImg) Then
                                iPdfPage = -2
                            Else

                                If IsNothing(recenseDocTemp) Then
                                    iPdfPage = -2
                                Else
                                    If recenseDocTemp = "" Then
                                        iPdfPage = -2
                                    End If
                                End If

                            End If


                            ' The message row is written with parent 0 and flag 0. The value
                            ' returned is kept in Exist and used as the parent for each attachment
                            ' row written below with flag 1.
                            Exist = oDocFile.addNewMailTemp(MGen.idTLogin, MGen.changeUsed, MGen.oDataDocFileTemp, 0, 0, "", oDocFile.fileType, thunbMail.Sender, thunbMail.Recipient, iPdfPage, recenseDocTemp, bMail, bMailPdf, bFirstPageImg)
                            nbFilesWaitImport += 1

                            For iScan = 0 To maxPJ - 1

                                If foundAttach(iScan) Then

                                    oDocFile.setFileNAme(bufferAttachFName(iScan))
                                    oDocFile.getFileType()
                                    iPdfPage = 1
                                    oDocFile.setCreaDate(thunbMail.RecDate)
                                    oDocFile.setMajDate(thunbMail.RecDate)

                                    ' Attachment status is 0 for file type 0, -2 when the raw
                                    ' bytes are missing, 2 for a file type 1 attachment whose
                                    ' extracted text is empty, and otherwise 1. A missing, empty
                                    ' or unrenderable PDF then overrides it with -2.
                                    If oDocFile.fileType = 0 Then
                                        iPdfPage = 0
                                    Else

                                        If IsNothing(attbMail(iScan)) Then
                                            iPdfPage = -2
                                        Else
                                            If oDocFile.fileType = 1 Then
                                                If Not IsNothing(bufferAttachFNamePdf(iScan)) Then
                                                    If bufferAttachFNamePdf(iScan).Length = 0 Then
                                                        iPdfPage = 2
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If

                                    ' Cleared so an attachment whose image cannot be made does not
                                    ' inherit the message's image or a previous attachment's.
                                    bFirstPageImg = Nothing

                                    If Not IsNothing(attbMailPdf(iScan)) Then

                                        If attbMailPdf(iScan).Length > 0 Then

                                            If oDocFile.getFirstPageJpegBytes(lastPageNum, attbMailPdf(iScan), 591, 836, bFirstPageImg) = False Then
                                                iPdfPage = -2
                                            End If
                                        Else
                                            iPdfPage = -2
                                        End If
                                    Else
                                        iPdfPage = -2
                                    End If


                                    oDocFile.addNewMailTemp(MGen.idTLogin, MGen.changeUsed, MGen.oDataDocFileTemp, Exist, 1, "", oDocFile.fileType, thunbMail.Sender, thunbMail.Recipient, iPdfPage, bufferAttachFNamePdf(iScan), attbMail(iScan), attbMailPdf(iScan), bFirstPageImg)

                                End If

                            Next

                        End If

                    Else

                        MGen.errlist.Add(MGen.oDataRsx.GetDataRsx("Msg8") + " : '" + id_message + "'")

                    End If

                Else

                    MGen.errlist.Add(MGen.oDataRsx.GetDataRsx("Msg8") + " : '" + Path.GetFileName(listFileName(iMail)) + "'")

                End If

            Catch ex As Exception

                ' Uses the message name if it was obtained before the failure, otherwise the
                ' source file name.
                If id_message > "" Then
                    MGen.errlist.Add(MGen.oDataRsx.GetDataRsx("Msg8") + " : '" + id_message + "'")
                Else
                    MGen.errlist.Add(MGen.oDataRsx.GetDataRsx("Msg8") + " : '" + Path.GetFileName(listFileName(iMail)) + "'")
                End If

            End Try

            ' Runs after every message, whether it was stored, skipped or threw, so each DocFile
            ' is disposed and the shared buffers are released before the next message.
            If Not IsNothing(oDocFile) Then
                oDocFile.dispose()
            End If

            oDocFile = Nothing

            bMail = Nothing
            bMailPdf = Nothing
            bFirstPageImg = Nothing
            attbMail = Nothing
            attbMailPdf = Nothing

            ' An explicit collection after each message frees the large byte arrays before the
            ' next one is read, and DoEvents keeps the form responsive between messages.
            System.GC.Collect()

            System.Windows.Forms.Application.DoEvents()

            iMail += 1
        End While

        ' endInsertFiles is called only when at least one message was stored directly, but the
        ' importer is disposed in every case.
        If nbFilesImport > 0 Then
            oMcImporter.endInsertFiles()
        End If

        oMcImporter.dispose()

        oMcImporter = Nothing
        oMcTool = Nothing
        oForm.Cursor = Cursors.Default
        pBarSource.Visible = False
        lbSource.Visible = False
        System.GC.Collect()

    End If

    ' Reached on both the refused and the completed path.
    MGen.continueImport = False

End Sub

End Module
End Namespace
