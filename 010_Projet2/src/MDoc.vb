' Helpers behind the document screens: editing a document's properties, replacing a file or saving
' it as a new version, moving documents to a new classification, mailing originals as attachments,
' viewing PDFs with highlighted terms, exporting a grid to a spreadsheet and copying files to the
' clipboard. Most methods build a DocFile from connection, licence and folder settings read
' through oDataSettings, get bytes or text from it, and pass extracted text through McTool to
' McImporter so the stored text index stays in step with the file. Row changes go through the
' shared oDataDoc, and each committed change is followed by timestamps written through
' oDataDbGen.setLastDateDatabase after a getDbGen call. Each method disposes the DocFile,
' McImporter and dialogs it creates, except the module field oDlgQuestion, which several methods
' reassign.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Projet2Library
Imports Projet2LibWeb
Imports Projet2LibMAil
Imports Projet2LibPdf
Imports System.Security.Policy
Imports QlmLicenseLib
Imports Projet2LibScan

Module MDoc
    ''' <summary>
    ''' Module-wide message dialog shared by majDoc, sendDocByMail, extractList,
    ''' isOnlyOneDocSelected and viewDocPdf; each of them replaces the previous instance before
    ''' showing it modally.
    ''' </summary>
    Private oDlgQuestion As DlgQuestion
    ' Named stand-ins for the lost form-name part of MDoc's resource names.
    Private Const APPLICATION_CULTURE_STR As String = "MDoc"
    Private Const _gds_chaine1_connection As String = "MDoc"

    ''' <summary>
    ''' Shows DlgDoc for row irow and returns 0 when the user cancels, 1 when the changes are saved,
    ''' and 2 when the dialog also reports DocChoiceChanged. When the notes changed, the document's
    ''' PDF bytes are read again for the row's version label, their text is extracted and
    ''' normalised, and the index entry of the document's first file is updated, so later searches
    ''' see the new text.
    ''' </summary>
    Friend Function updateDoc(ByVal owner As System.Windows.Forms.Control, ByVal irow As Integer, ByVal irowDataDoc As Integer, ByVal idTDoc As Integer, ByVal oDataTypeParam As DataTypeParam, ByVal oDataDoc As DataDoc, ByVal oDataDocSub1 As DataDocSub, _
          ByVal oDataDocSub2 As DataDocSub, ByVal oDataDocSub3 As DataDocSub, ByVal oDataDocSub4 As DataDocSub, _
          ByVal DbConnection As String, ByVal DbPwd As String, ByVal GdLic As String, ByVal GdLicT As String, ByVal Xclic As String, ByVal OcrPath As String, ByVal TempDirPdf As String, ByVal pwdZipFile As String) As Integer
        Dim verifMaj As Integer
        Dim labelVersion As String
        Dim idTDocFile As Integer
        Dim odfile As DocFile
        Dim oImportMc As McImporter
        Dim buffererMc As String
        Dim omctool As McTool
        Dim buffer() As Byte
        Dim bufFileText As String

        verifMaj = 0
        ' The dialog is given oDataDoc.DT and the four sub-lists, so its edits are either
        ' committed with UpdateChange(True) on OK or discarded with RejectChange on any other
        ' result.
        With New DlgDoc(irow, oDataTypeParam, oDataDoc.DT, oDataDocSub1, oDataDocSub2, oDataDocSub3, oDataDocSub4)
            .ShowDialog()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                verifMaj = 1
                oDataDoc.UpdateChange(True)
                oDataDbGen.getDbGen()
                oDataDbGen.setLastDateDatabase("", Now)
                ' A changed classification raises the return value to 2, which lets the caller
                ' tell a moved document from a simple edit.
                If .DocChoiceChanged Then
                    verifMaj = 2
                    oDataDbGen.setLastDateDatabase("", Now)
                    oDataDbGen.setLastDateDatabase("", Now)
                End If
                If .NotesChanged Then
                    ' Pending messages are processed first so the closed dialog is repainted
                    ' before the wait cursor appears and the long text extraction starts.
                    Application.DoEvents()
                    owner.Cursor = Windows.Forms.Cursors.WaitCursor
                    odfile = New DocFile(DbConnection, GdLic, GdLicT, Xclic, TempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, OcrPath)
                    ' A DBNull version label becomes Nothing, and that is what getPdfBytes
                    ' receives for a document without a label.
                    If IsDBNull(oDataDoc.DT.Rows(irowDataDoc).Item("")) Then
                        labelVersion = Nothing
                    Else
                        labelVersion = CStr(oDataDoc.DT.Rows(irowDataDoc).Item(""))
                    End If
                    buffer = odfile.getPdfBytes(idTDoc, 0, labelVersion, False)
                    bufFileText = odfile.getDocFileText(buffer)
                    omctool = New McTool()
                    ' getAscii normalises the extracted text into the form McImporter stores for
                    ' searching.
                    buffererMc = omctool.getAscii(bufFileText)

                    oImportMc = New McImporter(DbConnection)
                    idTDocFile = oDataDoc.getFirstDocFile(idTDoc)
                    ' getFirstDocFile gives a negative value when the document has no file; the
                    ' index update is then skipped, but the importer is still disposed below.
                    If idTDocFile >= 0 Then
                        oImportMc.majFile(idTDocFile, buffererMc)
                        ' endInsertFiles follows majFile here, and majDoc uses the same order
                        ' after each majFile or insertFile call.
                        oImportMc.endInsertFiles()
                    End If
                    oImportMc.dispose()
                    oImportMc = Nothing
                    omctool = Nothing
                    odfile.dispose()
                    odfile = Nothing

                    ' The database record is read again before the end-of-processing date is
                    ' written, because the text update above happened after the first write.
                    oDataDbGen.getDbGen()
                    oDataDbGen.setLastDateDatabase(My.Settings.DbGenDateMajEndTraitDoc, Now)
                    owner.Cursor = Windows.Forms.Cursors.Default
                End If
            Else
                verifMaj = 0
                oDataDoc.RejectChange()
            End If
            ' Disposing inside the With block frees the dialog on both the OK and the cancel
            ' paths.
            .Dispose()
        End With
        Return verifMaj

    End Function
    ''' <summary>
    ''' Handles an original file the user has opened and returns a code: 1 when nothing was changed,
    ''' 2 when the stored file was replaced (decision 1), 3 when it was saved as a new version
    ''' (decision 2), and -1 when any exception occurs. A read-only file first gets an information
    ''' dialog, and the decision dialog is then built with its last argument False. A decision is
    ''' acted on only for an updatable file, and only through majDoc; the code stays 1 when majDoc
    ''' returns False.
    ''' </summary>
    Friend Function displayOriginDoc(ByVal owner As System.Windows.Forms.Control, ByVal idTDocFile As Integer, ByVal filename As String, ByVal updatableFile As Boolean, ByVal oDocFile As DocFile, ByVal idTdoc As Integer, ByVal irowDataDoc As Integer, ByVal DbConnection As String) As Integer
        Dim infoFrm As DlgInfo
        Dim cbdoc As DataDocVer
        Dim versionLabel As String
        Dim bufferOrigine() As Byte
        Dim choix As Integer
        Dim oDataRsx As DataRsx
        Dim oDlgCallProcess As DlgCallProcess = Nothing
        Dim DisplayWait As String = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(DisplayWait.ToString(), APPLICATION_CULTURE_STR, _
             GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        Try
            choix = 1
            ' The information dialog is modal, so the decision dialog below opens only after the
            ' user has dismissed it.
            If Not updatableFile Then
                infoFrm = New DlgInfo(oDataRsx.GetDataRsx(""), IO.Path.GetFileName(filename))
                infoFrm.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
                infoFrm.ShowDialog()
                infoFrm.Dispose()
            End If
            Application.DoEvents()
            If updatableFile Then
                oDlgCallProcess = New DlgCallProcess(False, "", filename, _
                            oDataRsx.GetDataRsx(138), _
                            oDataRsx.GetDataRsx(139), _
                            oDataRsx.GetDataRsx(140), _
                            oDataRsx.GetDataRsx(137), _
                            True)
            Else
                oDlgCallProcess = New DlgCallProcess(False, "", filename, _
                            oDataRsx.GetDataRsx(""), _
                            oDataRsx.GetDataRsx(""), _
                            oDataRsx.GetDataRsx(""), _
                            oDataRsx.GetDataRsx(""), _
                            False)
            End If
            oDlgCallProcess.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
            ' The owner is cast to a Form; a control that is not a Form throws here, and the Catch
            ' turns that into -1.
            oDlgCallProcess.Owner = CType(owner, System.Windows.Forms.Form)
            ' contruction du numero de la nouvelle version
            cbdoc = New DataDocVer(CStr(oDataSettings.getSettingsVal("", "", "")))
            ' A DBNull label proposes an empty version label; otherwise DataDocVer derives the
            ' next label from the current one, and the DataDocVer is disposed as soon as the label
            ' is known.
            If IsDBNull(oDataDoc.DT.Rows(irowDataDoc).Item("")) Then
                oDlgCallProcess.labelVersion = ""
            Else
                oDlgCallProcess.labelVersion = cbdoc.setNewLabelVersion(CStr(oDataDoc.DT.Rows(irowDataDoc).Item("")))
            End If
            cbdoc.dispose()
            cbdoc = Nothing
            oDlgCallProcess.ShowDialog()
            ' The label the user may have edited in the dialog is read back and becomes the label
            ' of the new version in majDoc.
            If updatableFile And oDlgCallProcess.Decision > 0 Then
                versionLabel = oDlgCallProcess.labelVersion
                If majDoc(oDlgCallProcess.Decision, owner, filename, DbConnection, oDocFile, idTDocFile, idTdoc, versionLabel, irowDataDoc) Then
                    If oDlgCallProcess.Decision = 1 Then
                        choix = 2
                    ElseIf oDlgCallProcess.Decision = 2 Then
                        choix = 3
                        ' Only a new version writes the file and end-of-processing dates here; a
                        ' replacement in place writes no date in this method.
                        oDataDbGen.getDbGen()
                        oDataDbGen.setLastDateDatabase(My.Settings.DbGenDateMajDbFile, Now)
                        oDataDbGen.setLastDateDatabase(My.Settings.DbGenDateMajEndTraitDoc, Now)
                    End If
                End If
            End If
        Catch ex As Exception
            choix = -1
        End Try
        ' Disposal sits in its own Try, after the main one, so it runs even when choix is -1 and a
        ' failure while disposing cannot change the returned code.
        Try
            If Not IsNothing(oDlgCallProcess) Then
                oDlgCallProcess.Dispose()
                oDlgCallProcess = Nothing
            End If
        Catch ex As Exception
        End Try
        bufferOrigine = Nothing
        Return choix
    End Function

    ''' <summary>
    ''' Looks up the registry value for the given extension, then a second value keyed by the
    ''' returned file type, and joins the first two parts of that value after splitting it. Nothing
    ''' is returned when the first lookup finds no file type.
    ''' </summary>
    Private Function getProcessName(ByVal ext As String) As String
        Dim processName As String
        Dim openCmd As String
        Dim fileType As String
        Dim oCmdLine() As String
        openCmd = Nothing
        fileType = CStr(My.Computer.Registry.GetValue("" + ext, Nothing, Nothing))
        If Not IsNothing(fileType) Then
            processName = CStr(My.Computer.Registry.GetValue("" + fileType + "", Nothing, Nothing))
            oCmdLine = Split(processName, "")
            openCmd = oCmdLine(0) + "" + oCmdLine(1)
        End If
        Return openCmd
    End Function

    ''' <summary>
    ''' Turns a list of document ids into the id string through getListIdFromDoc and passes it to
    ''' deplacDoc with the list's count. The result is True for any non-empty list, whatever
    ''' deplacDoc decides, and False for an empty one.
    ''' </summary>
    Public Function deplacDocFromDoc(ByVal alIdTDoc As ArrayList, vDocChoice As DocChoice, ByVal _lvmd3d As LicenseValidator) As Boolean
        Dim sIdTDoc As String

        If alIdTDoc.Count > 0 Then
            sIdTDoc = oDataDoc.getListIdFromDoc(alIdTDoc)
            deplacDoc(sIdTDoc, alIdTDoc.Count, vDocChoice, _lvmd3d)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same as deplacDocFromDoc but starts from document-file ids; getListIdFromDocFile maps them
    ''' to document ids, and the count passed on is the number of file ids given.
    ''' </summary>
    Public Function deplacDocFromDocFile(ByVal alIdTDocFile As ArrayList, vDocChoice As DocChoice, ByVal _lvmd3d As LicenseValidator) As Boolean
        Dim sIdTDoc As String

        If alIdTDocFile.Count > 0 Then
            sIdTDoc = oDataDoc.getListIdFromDocFile(alIdTDocFile)
            deplacDoc(sIdTDoc, alIdTDocFile.Count, vDocChoice, _lvmd3d)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Moves every document in the comma-separated sListIdTDoc to the entity, contact, type and two
    ''' classes chosen in frmDocChoice. The chooser edits a copy of vDocChoice, so a cancel leaves
    ''' the caller's choice unchanged; after a move the copy is written back into the ByRef
    ''' vDocChoice. The result is False for a count of zero or less, a refused confirmation or a
    ''' cancelled chooser, and True otherwise, including the case where the chooser returns OK
    ''' without an entity or type and only a message is shown.
    ''' </summary>
    Public Function deplacDoc(ByVal sListIdTDoc As String, ByVal nbIdTDoc As Integer, ByRef vDocChoice As DocChoice, ByVal _lvmd3d As LicenseValidator) As Boolean

        ' Déplacement d'un ensemble de document
        Dim r As Boolean ' recupère la reponse du DlgQuestion
        Dim lDesc As String
        Dim voDlgquestion As DlgQuestion
        Dim oDocChoiceLocal As frmDocChoice
        Dim docChoice As DocChoice
        Dim idTDoc As Integer
        Dim irowDoc As Integer
        Dim rsxName As String = My.Resources.ResourceManager.BaseName
        Dim dataRsx As DataRsx = New DataRsx(rsxName.ToString(), My.Settings.DbPwdDbGen, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        r = True
        ' Confirmation de la commande par l'utilisateur
        If nbIdTDoc > 0 Then
            ' A single document is moved without asking; only a group of two or more needs
            ' confirmation.
            If nbIdTDoc > 1 Then
                lDesc = Replace(dataRsx.GetDataRsx(335), "", CStr(nbIdTDoc))
                lDesc = Replace(lDesc, "", "")
                voDlgquestion = New DlgQuestion(dataRsx.GetDataRsx(348), lDesc, True)
                voDlgquestion.ShowDialog()
                If voDlgquestion.DialogResult <> Windows.Forms.DialogResult.OK Then
                    r = False
                End If
            End If
            If r Then
                ' The first id of the list seeds the chooser: for "12,40,7" document 12 is used,
                ' and its first file is passed as irowDoc. A first element that is not an integer
                ' makes CInt throw.
                idTDoc = CInt(sListIdTDoc.Split(","c)(0))
                docChoice = New DocChoice(New DataRsx(rsxName.ToString(), APPLICATION_CULTURE_STR, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name)))
                docChoice.copyFrom(vDocChoice)
                irowDoc = oDataDoc.getFirstDocFile(idTDoc)
                oDocChoiceLocal = New frmDocChoice(False, True, True, False, True, True, True, False, False, docChoice, _
                                                      False, _lvmd3d, irowDoc, Nothing)

                oDocChoiceLocal.Text = dataRsx.GetDataRsx("")
                oDocChoiceLocal.ShowDialog()
                If oDocChoiceLocal.DialogResult = Windows.Forms.DialogResult.OK Then
                    ' Both the entity and the type must be positive; the contact and the two
                    ' classes are passed on as chosen.
                    If docChoice.idTentityDoc > 0 And docChoice.idTDocType > 0 Then
                        oDataDoc.setDeplacement(sListIdTDoc, docChoice.idTentityDoc, docChoice.idTContactDoc, docChoice.idTDocType, docChoice.idTDocClass1, docChoice.idTDocClass2)
                        ' The move is committed with UpdateChange(False), and the three dates
                        ' below tell other parts that documents, processing and imported files
                        ' changed.
                        oDataDoc.UpdateChange(False)

                        oDataDbGen.getDbGen()
                        oDataDbGen.setLastDateDatabase(My.Settings.DbGenDateMajEndTraitDoc, Now)
                        oDataDbGen.setLastDateDatabase(My.Settings.DbGenDateMajDoc, Now)
                        oDataDbGen.setLastDateDatabase(My.Settings.DbGenDateMajImportFile, Now)

                        vDocChoice.copyFrom(docChoice)
                    Else
                        voDlgquestion = New DlgQuestion(dataRsx.GetDataRsx(""), dataRsx.GetDataRsx(""), False)
                        voDlgquestion.ShowDialog()
                    End If
                Else
                    r = False
                End If
                ' The chooser is disposed on both the OK and the cancel paths.
                oDocChoiceLocal.Dispose()
            End If
        Else
            r = False
        End If
        Return r
    End Function
    ''' <summary>
    ''' Applies a user's decision about an edited file and returns True on success. Action 1
    ''' replaces the stored file in place and refreshes the text index of that file. Action 2
    ''' converts the file to PDF, takes a first-page image, copies the current document into a new
    ''' one, links the two through a version row, and stores the image, the file and its text index
    ''' for the new document; its new id is added to MGen.alReturnIdTDoc. Any other action changes
    ''' nothing and returns False.
    ''' </summary>
    Private Function majDoc(ByVal action As Integer,
               ByVal owner As System.Windows.Forms.Control,
               ByVal filename As String,
               ByVal DbConnection As String,
               ByVal odocfile As DocFile,
               ByVal idtdocFile As Integer,
               ByVal idtdoc As Integer,
               ByVal newLabelVersion As String,
               ByVal irowdatadoc As Integer) As Boolean

        Dim r As Boolean
        Dim pdfBuffer As Byte()
        Dim pdfBufferOrigine As Byte()
        Dim pdfBufferOCR As Byte()
        Dim pdfBufferDim As Byte()
        Dim pdfBufferMc As Byte()
        Dim buffererMc As String
        Dim numPageOCR As Integer
        Dim dateMaj As Date
        Dim pdfText As String
        Dim idTDocOri As Integer
        Dim pdfState As Integer
        Dim odoccver As DataDocVer
        Dim odocImg As DataDocImg
        Dim oImportMc As McImporter
        Dim omctool As McTool
        Dim oIdTDocFileSearch As DataDocFile

        Dim ocursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
        Dim DocFileAdd As String = My.Resources.ResourceManager.BaseName
        Dim oDataRsx As DataRsx = New DataRsx(DocFileAdd.ToString(), _gds_chaine1_connection, _
             GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        ' importfile
        r = False
        ' The wait cursor is set and messages are processed first so the cursor shows before the
        ' long conversion; it is reset to the default at the end on every path that returns.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        My.Application.DoEvents()

        omctool = New McTool()

        oImportMc = New McImporter(DbConnection)

        If action = 1 Then
            ' The replacement is stamped with the current time; the index is updated only when
            ' replaceFile succeeds, using the text of the file just loaded.
            If odocfile.replaceFile(idtdoc, idtdocFile, filename, Now) Then
                buffererMc = omctool.getAscii(odocfile.getDocFileText())
                oImportMc.majFile(idtdocFile, buffererMc)
                oImportMc.endInsertFiles()
                r = True
            End If
        ElseIf action = 2 Then
            pdfBufferOrigine = Nothing
            pdfBuffer = Nothing
            pdfBufferDim = Nothing
            pdfBufferMc = Nothing
            pdfBufferOCR = Nothing
            pdfText = Nothing
            idTDocOri = idtdoc
            ' The old document's date is read before the copy is made, so the version row keeps
            ' the date of the version being replaced; a DBNull value here makes CDate throw.
            dateMaj = CDate(oDataDoc.DT.Rows(irowdatadoc).Item(""))
            odocfile.setFileDoc(filename)
            ' The size limit in the settings is in megabytes: a value of 10 gives 10 × 1024 × 1024
            ' = 10,485,760 bytes, and a larger file only gets the message below and returns False.
            If odocfile.getFileSize() <= oDataSettings.getSettingsVal("", "", "") * 1024 * 1024 Then
                If odocfile.convertFileToBytes(pdfBufferOrigine) Then
                    r = True
                    odocfile.getFileType()
                    odocfile.convertToPdf(pdfState, pdfBufferOrigine, odocfile.fileName, pdfBuffer)
                    If Not IsNothing(pdfBuffer) Then
                        ' The first page is rendered at 591 by 836 pixels into pdfBufferDim; when
                        ' this fails no text is extracted and pdfState becomes -2, and numPageOCR
                        ' = -2 also shows a message with the file name.
                        If odocfile.getFirstPageJpegBytes(numPageOCR, pdfBuffer, 591, 836, pdfBufferDim) Then
                            pdfText = odocfile.getDocFileText(pdfBuffer)
                            ' Val gives 0 for a non-numeric file type, so only a type that reads
                            ' as 1 with no extracted text sets pdfState to 2.
                            If Val(odocfile.fileType) = 1 And Len(pdfText) = 0 Then
                                pdfState = 2
                            End If
                            ' For file types 12, 15 and 22 the PDF bytes are also zipped into
                            ' pdfBufferMc, which is stored with the file row below; other types
                            ' store Nothing there.
                            If Val(odocfile.fileType) = 12 Or Val(odocfile.fileType) = 15 Or Val(odocfile.fileType) = 22 Then
                                odocfile.convertUnZipBytesToZipBytes(pdfBuffer, pdfBufferMc)
                            End If
                        Else
                            If numPageOCR = -2 Then
                                MsgBox("" + odocfile.fileName, MsgBoxStyle.OkOnly, "")
                                Application.DoEvents()
                            End If
                            pdfState = -2
                        End If
                    End If
                    ' The original bytes are zipped whether or not the PDF conversion gave a
                    ' result, so the new file row always keeps the original.
                    odocfile.convertUnZipBytesToZipBytes(pdfBufferOrigine, pdfBufferOCR)
                    ' insertFromExistDoc returns -1 on failure; no version, image or file row is
                    ' then written and the result becomes False.
                    idtdoc = oDataDoc.insertFromExistDoc(idTDocOri)
                    If idtdoc <> -1 Then
                        MGen.alReturnIdTDoc.Add(idtdoc.ToString)
                        odoccver = New DataDocVer(CStr(oDataSettings.getSettingsVal("", "", "")))
                        ' The version row links the old id and its date with the new id, the label
                        ' from the dialog and the file's modification date.
                        odoccver.insert(idTDocOri, dateMaj, idtdoc, newLabelVersion, odocfile.getMajDate(), "", "")
                        ' The image row is written only when the first page was rendered.
                        If Not IsNothing(pdfBufferDim) Then
                            odocImg = New DataDocImg(CStr(oDataSettings.getSettingsVal("", "", "")))
                            odocImg.insert(idtdoc, pdfBufferDim)
                            odocImg.dispose()
                            odocImg = Nothing
                        End If
                        oIdTDocFileSearch = New DataDocFile(CStr(oDataSettings.getSettingsVal("", "", "")))
                        idtdocFile = oIdTDocFileSearch.insertDocFile(idtdoc, odocfile.fileName, odocfile.getCreaDate(), odocfile.getCreaDate(), odocfile.getFileType(), 0, pdfBufferOCR, pdfBufferMc)
                        ' The text index is written only when the file row was inserted; r stays
                        ' True even when that insert returns 0 or less.
                        If idtdocFile > 0 Then
                            buffererMc = omctool.getAscii(pdfText)
                            oImportMc.insertFile(idtdocFile, buffererMc)
                            oImportMc.endInsertFiles()
                        End If
                    Else
                        r = False
                    End If
                    ' The large buffers are dropped before the DocFile is disposed and a
                    ' collection is forced, to release their memory right away.
                    pdfBufferOrigine = Nothing
                    pdfBufferOCR = Nothing
                    pdfBuffer = Nothing
                    pdfBufferDim = Nothing
                    pdfBufferMc = Nothing
                End If
            Else
                ' The message shows the file name and includes the size limit read from the
                ' settings.
                oDlgQuestion = New DlgQuestion(IO.Path.GetFileName(filename), CStr(oDataRsx.GetDataRsx("") + "" & oDataSettings.getSettingsVal("", "", "") & ""), False)
                oDlgQuestion.ShowDialog()
            End If
            ' Only action 2 disposes the DocFile received from the caller; setting the ByVal
            ' parameter to Nothing does not clear the caller's variable.
            odocfile.dispose()
            odocfile = Nothing
            GC.Collect()
        End If

        oImportMc.dispose()
        oImportMc = Nothing
        omctool = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return r
    End Function
    ''' <summary>
    ''' Sends originals as mail attachments. With code 1 the ids in alIdTDoc are document ids read
    ''' with getOriginBytes(id, 0); with code 2 they are document-file ids read with
    ''' getOriginBytes(id). Client 0 only shows a message; client 1 needs a sender and builds a
    ''' message file that is then opened through the shell; client 2 needs an existing program path
    ''' from the settings, writes each original to a folder and starts that program with the files.
    ''' Nothing is sent when a check fails or the list is empty.
    ''' </summary>
    Friend Sub sendDocByMail(ByVal code As Integer,
     ByVal alIdTDoc As ArrayList,
     ByVal mailClientPrefered As Integer,
     ByVal mailSender As String)
        Dim objSendMailThb As Projet2LibMAil.SendMailThunderbird
        Dim objSendMailOutlook As Projet2LibMAil.SendMailOutlook
        Dim oProcess As System.Diagnostics.Process

        Dim InsertFile As Boolean
        Dim strPathDir As String
        Dim pdfBufferOri As Byte()
        Dim SendMailSt As Integer
        Dim idtdoc As Integer
        Dim idtdocFile As Integer
        Dim oDataRsx As DataRsx
        Dim odocfile As DocFile
        Dim pwdZipFile As String
        Dim tempDirPdf As String
        Dim listDocFile As String
        Dim mailFile As String
        Dim dirfileMail() As String
        Dim listFileName() As String
        Dim rsxName As String

        pdfBufferOri = Nothing
        strPathDir = Nothing
        rsxName = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(rsxName.ToString(), My.Settings.DbPwdDbGen, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        tempDirPdf = CStr(oDataSettings.getSettingsVal("", "", ""))
        pwdZipFile = CStr(oDataSettings.getSettingsVal("", "", ""))

        ' Choix entre Thunderbird ou Outlook
        InsertFile = True
        ' Each failed check clears InsertFile and shows its own message; the three checks use
        ' different client values, so at most one message appears.
        If mailClientPrefered = 0 Then
            InsertFile = False
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(201), _
                oDataRsx.GetDataRsx(202), False)
            oDlgQuestion.ShowDialog()
        End If
        If mailClientPrefered = 1 Then
            If mailSender = "" Then
                InsertFile = False
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(138), _
                        oDataRsx.GetDataRsx(139), False)
                oDlgQuestion.ShowDialog()
            End If
        End If
        If mailClientPrefered = 2 Then
            strPathDir = CStr(oDataSettings.getSettingsVal("", "", ""))
            ' For client 2 the settings value must name an existing file; it is also the path
            ' later given to SendMailThunderbird.
            If Not System.IO.File.Exists(strPathDir) Then
                InsertFile = False
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), _
                       oDataRsx.GetDataRsx(""), False)
                oDlgQuestion.ShowDialog()
            End If
        End If
        If InsertFile And alIdTDoc.Count > 0 Then
            If mailClientPrefered = 1 Then
                ' Any error in this branch is shown to the user with its message.
                Try
                    listDocFile = ""
                    mailFile = CStr(oDataSettings.getSettingsVal("", "", "") & "")
                    ' An old message file is deleted first; a deletion error is ignored, so a
                    ' locked file is left in place.
                    If Dir(mailFile) > "" Then
                        Try
                            Kill(mailFile)
                        Catch ex As Exception
                        End Try
                    End If
                    objSendMailOutlook = New Projet2LibMAil.SendMailOutlook(mailFile, CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")))
                    odocfile = New DocFile(CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), tempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, CStr(oDataSettings.getSettingsVal("", "", "")))
                    ' listDocFile holds only the current file name, so each attachment is named
                    ' after its own file.
                    For SendMailSt = 0 To alIdTDoc.Count - 1
                        If code = 1 Then
                            idtdoc = CInt(alIdTDoc.Item(SendMailSt))
                            pdfBufferOri = odocfile.getOriginBytes(idtdoc, 0)
                            listDocFile = odocfile.fileName
                        ElseIf code = 2 Then
                            idtdocFile = CInt(alIdTDoc.Item(SendMailSt))
                            pdfBufferOri = odocfile.getOriginBytes(idtdocFile)
                            listDocFile = odocfile.fileName
                        End If
                        objSendMailOutlook.addMsgAttachment(pdfBufferOri, listDocFile)
                    Next SendMailSt
                    ' getMsg is called once, after every attachment has been added and before the
                    ' message file is opened.
                    objSendMailOutlook.getMsg()
                    odocfile.dispose()
                    odocfile = Nothing
                    ' With UseShellExecute the message file is opened by the program associated
                    ' with its extension, not started as an executable.
                    oProcess = New System.Diagnostics.Process()
                    oProcess.StartInfo.FileName = mailFile
                    oProcess.StartInfo.UseShellExecute = True
                    oProcess.StartInfo.CreateNoWindow = True
                    oProcess.Start()
                Catch ex As Exception
                    ' On any error the DocFile is disposed if it is still open, and the exception
                    ' text is shown; the other documents are not retried.
                    If Not IsNothing(odocfile) Then
                        odocfile.dispose()
                        odocfile = Nothing
                    End If
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, "")
                End Try
            ElseIf mailClientPrefered = 2 Then
                ' option TB
                Try
                    odocfile = New DocFile(CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), tempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, CStr(oDataSettings.getSettingsVal("", "", "")))
                    ' Both arrays have one slot per id, so slot n of dirfileMail is the written
                    ' path of the n-th document.
                    ReDim listFileName(alIdTDoc.Count - 1)
                    ReDim dirfileMail(alIdTDoc.Count - 1)
                    For SendMailSt = 0 To alIdTDoc.Count - 1
                        If code = 1 Then
                            idtdoc = CInt(alIdTDoc.Item(SendMailSt))
                            pdfBufferOri = odocfile.getOriginBytes(idtdoc, 0)
                            listFileName(SendMailSt) = odocfile.fileName
                        ElseIf code = 2 Then
                            idtdocFile = CInt(alIdTDoc.Item(SendMailSt))
                            pdfBufferOri = odocfile.getOriginBytes(idtdocFile)
                            listFileName(SendMailSt) = odocfile.fileName
                        End If
                        ' Each original is written to a folder from the settings under its own
                        ' file name; two documents with the same name get the same path, so the
                        ' later one overwrites the earlier and the path appears twice.
                        dirfileMail(SendMailSt) = CStr(oDataSettings.getSettingsVal("", "", "") & "" & listFileName(SendMailSt))

                        ' verifier l existence of file
                        If Dir(dirfileMail(SendMailSt)) > "" Then
                            Try
                                Kill(dirfileMail(SendMailSt))
                            Catch ex As Exception
                            End Try
                        End If
                        odocfile.convertBytesToFile(pdfBufferOri, dirfileMail(SendMailSt))
                    Next SendMailSt
                    odocfile.dispose()
                    odocfile = Nothing
                    If Not IsNothing(strPathDir) AndAlso strPathDir > "" Then
                        objSendMailThb = New Projet2LibMAil.SendMailThunderbird(strPathDir, dirfileMail)
                        ' Shell is called with Wait False, so this method returns as soon as the
                        ' mail program has started.
                        Shell(objSendMailThb.getShellCommmand(), AppWinStyle.NormalFocus, False, -1)
                    End If
                Catch ex As Exception
                    If Not IsNothing(odocfile) Then
                        odocfile.dispose()
                        odocfile = Nothing
                    End If
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, "")
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fits the document list's grid to its panel's width after a resize, as frmDocList's splitter
    ''' handler does in place.
    ''' </summary>
    Public Sub setColSortMode(ByVal oCDgeGen As CDgrGen, ByVal panelWidth As Integer)
        oCDgeGen.Width = panelWidth
    End Sub
    Friend Sub purgeTempFiles(ByVal dirTemp As String)
        ' The callers pass the folder without a final separator (App_Doc_TempDirFile), or no folder
        ' at all where the setting is not found: the separator is added, and without a folder
        ' nothing is deleted. All matching PDFs are deleted, and errors are ignored.
        If String.IsNullOrEmpty(dirTemp) Then Exit Sub
        If Not (dirTemp.EndsWith("\") OrElse dirTemp.EndsWith("/")) Then dirTemp &= "\"
        Dim strZipFileName As String = dirTemp + "*.pdf"
        If Dir(strZipFileName) > "" Then
            Try
                Kill(strZipFileName)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Empties the folder named in the settings. A file whose deletion throws is checked by
    ''' extension: if it matches one of the three Case groups, it is opened and closed through
    ''' OfficeToPdfConverter and deleted once more, with a second failure ignored; other files stay.
    ''' The converter is created only when the folder has files, and Directory.GetFiles throws when
    ''' the folder does not exist.
    ''' </summary>
    Friend Sub UnlockOpenOffice()
        Dim pdf As OfficeToPdfConverter
        Dim fileListLock() As String
        Dim isLocked As Boolean
        Dim lineToCheck As String
        Dim fileLock As String
        Dim i As Integer

        If Directory.GetFiles(CStr(oDataSettings.getSettingsVal("", "", ""))).Length > 0 Then
            pdf = New OfficeToPdfConverter(CStr(oDataSettings.getSettingsVal("", "", "")))
            fileListLock = Directory.GetFiles(CStr(oDataSettings.getSettingsVal("", "", "")))
            i = 0
            ' The file list is read once before the loop, so files added during the loop are not
            ' handled.
            While i < fileListLock.Length
                fileLock = fileListLock(i)
                Try
                    File.Delete(fileLock)
                Catch ex As Exception
                    lineToCheck = LCase(IO.Path.GetExtension(fileLock))
                    ' isLocked is set in every branch, so no value from an earlier file carries
                    ' over to the next.
                    Select Case lineToCheck
                        Case "", ""
                            isLocked = True
                        Case "", ""
                            isLocked = True
                        Case "", ""
                            isLocked = True
                        Case Else
                            isLocked = False
                    End Select
                    If isLocked Then
                        pdf.OpenCloseFile(fileLock)
                        Try
                            File.Delete(fileLock)
                        Catch ex1 As Exception
                        End Try
                    End If
                End Try
                i = i + 1
            End While
            pdf.Dispose()
            pdf = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the file type of a document file, or 0 when its document is not found through
    ''' getDocumentFromDocFile or getFile fails, because FileId keeps its default value then.
    ''' </summary>
    Public Function getTypeDoc(idTDocFile As Integer) As Integer
        Dim stringRow As String
        Dim cIdTDocFile As String
        Dim vFile As DocFile
        Dim FileId As Integer
        Dim stringCol As String
        Dim tempDirPdf As String
        Dim pwdZipFile As String

        stringRow = ""
        tempDirPdf = CStr(oDataSettings.getSettingsVal("", "", ""))
        pwdZipFile = CStr(oDataSettings.getSettingsVal("", "", ""))
        stringCol = CStr(oDataSettings.getSettingsVal("", "", ""))
        If oDataDoc.getDocumentFromDocFile(idTDocFile) Then
            cIdTDocFile = CStr(idTDocFile)
            vFile = New DocFile(CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), tempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, CStr(oDataSettings.getSettingsVal("", "", "")))
            If vFile.getFile(CInt(cIdTDocFile), 0) Then
                FileId = vFile.getFileType()
            End If
            vFile.dispose()
            vFile = Nothing
        End If
        Return FileId
    End Function

    ''' <summary>
    ''' Shows a stored file in a modal DlgViewDoc with search terms highlighted. An information
    ''' window stays centred on oForm while the PDF bytes, with the file's notes, are produced and
    ''' their text is matched against bufFilterMc through setHighLightListMc. The viewer size comes
    ''' from the settings, or from the primary screen when a setting is 0. A Nothing fileName is
    ''' replaced by the name stored for the file.
    ''' </summary>
    Friend Sub viewFileDoc(ByVal oForm As System.Windows.Forms.Form, ByVal idTDocFile As Integer, ByVal bufFilterMc As String, ByVal fileName As String, ByVal _lvmd3d As LicenseValidator)
        Dim oViewDoc As DlgViewDoc
        Dim buffer() As Byte
        Dim MaxHeightF As Integer
        Dim ListMcOccur() As Integer
        Dim ListMcText() As String
        Dim ListMcTextOri() As String
        Dim notes As String
        Dim oDataRsx As DataRsx
        Dim oFrmInfo As DlgInfo
        Dim vFile As DocFile
        Dim occtool As McTool
        Dim pwdZipFile As String
        Dim ocrPath As String
        Dim tempDirPdf As String
        Dim MaxWidthF As Integer
        Dim waitAspose As Integer
        Dim buffererMc As String
        Dim rsxName As String
        Dim rs As Rectangle

        ListMcText = Nothing
        ListMcTextOri = Nothing
        ListMcOccur = Nothing
        rsxName = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(rsxName.ToString(), My.Settings.versionLabelDbGen, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        tempDirPdf = CStr(oDataSettings.getSettingsVal("", "", ""))
        pwdZipFile = CStr(oDataSettings.getSettingsVal("", "", ""))
        ocrPath = CStr(oDataSettings.getSettingsVal("", "", ""))
        oFrmInfo = New DlgInfo(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), 1)
        oFrmInfo.StartPosition = Windows.Forms.FormStartPosition.Manual
        ' The information window is centred on the form: a form at Left 100 and Width 800 with a
        ' window Width 300 gives Left 100 + (800 − 300) / 2 = 350.
        oFrmInfo.Left = CInt(oForm.Left + (oForm.Width - oFrmInfo.Width) / 2)
        oFrmInfo.Top = CInt(oForm.Top + (oForm.Height - oFrmInfo.Height) / 2)
        oFrmInfo.Show(oForm)
        My.Application.DoEvents()
        MaxWidthF = CInt(oDataSettings.getSettingsVal("", "", "").Trim)
        MaxHeightF = CInt(oDataSettings.getSettingsVal("", "", "").Trim)
        ' redimensionnement
        If MaxWidthF = 0 Then
            rs = Screen.PrimaryScreen.WorkingArea
            MaxWidthF = rs.Width - 30
        End If
        If MaxHeightF = 0 Then
            rs = Screen.PrimaryScreen.WorkingArea
            MaxHeightF = rs.Height - 30
        End If
        vFile = New DocFile(CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), tempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, CStr(oDataSettings.getSettingsVal("", "", "")))
        notes = vFile.getNotes(-1, idTDocFile)
        waitAspose = MGen.waitInitAspose()
        buffer = vFile.getPdfBytes2(idTDocFile, notes, True, False)
        occtool = New McTool()
        ' getAsciiOri is used here instead of getAscii, and this same text is what
        ' setHighLightListMc searches for the terms.
        buffererMc = occtool.getAsciiOri(vFile.getDocFileText(buffer))
        setHighLightListMc(idTDocFile, buffererMc, ListMcText, ListMcTextOri, ListMcOccur, bufFilterMc)

        If IsNothing(fileName) Then
            fileName = vFile.getFileName(idTDocFile)
        End If
        oViewDoc = New DlgViewDoc(1, CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), _lvmd3d, buffer, _
                                    MaxWidthF, MaxHeightF, fileName, ListMcText, ListMcTextOri, ListMcOccur)
        oViewDoc.Width = MaxWidthF
        oViewDoc.Height = MaxHeightF
        ' The information window closes only just before the modal viewer opens, so it stays
        ' visible during the whole loading time.
        oFrmInfo.Close()
        oViewDoc.ShowDialog()
        oViewDoc.Dispose()
        occtool = Nothing
        vFile.dispose()
        vFile = Nothing
        buffer = Nothing
    End Sub

    ''' <summary>
    ''' For each selected grid row, reads the document's PDF bytes, extracts their text, takes the
    ''' first address after the "e-mail:" label and stores it in column ColName of that document. A
    ''' progress window centred on xDlg and yDlg steps once per row and lets the user stop between
    ''' rows. An error on a row only skips that row, and the changes of all handled rows are
    ''' committed at the end, even after a stop.
    ''' </summary>
    Public Sub extractMail(oCDgeGen As CDgrGen, ColName As String, xDlg As Integer, yDlg As Integer, mesDlg As String, titleDlg As String)
        Dim currentIdTDoc As String
        Dim lastVerFile As String
        Dim i As Integer
        Dim pdfOriBytes() As Byte
        Dim octool As McTool
        Dim fileText As String
        Dim mail As String
        Dim ocfrm As dlgInfoProgress
        Dim odocfile As DocFile
        Dim errExtract As Integer
        Dim DirMailTempPdf As String
        Dim pwdZipFile As String

        DirMailTempPdf = CStr(oDataSettings.getSettingsVal("", "", ""))
        pwdZipFile = CStr(oDataSettings.getSettingsVal("", "", ""))
        odocfile = New DocFile(CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), CStr(oDataSettings.getSettingsVal("", "", "")), DirMailTempPdf, pwdZipFile, My.Application.Culture.EnglishName, CStr(oDataSettings.getSettingsVal("", "", "")))
        octool = New McTool
        ocfrm = New dlgInfoProgress(2, mesDlg, titleDlg)
        ocfrm.Left = CInt(xDlg - ocfrm.Width / 2)
        ocfrm.Top = CInt(yDlg - ocfrm.Height / 2)
        ocfrm.Height = 150
        ocfrm.btnOk.Text = ""
        ocfrm.StartPosition = Windows.Forms.FormStartPosition.Manual
        ' The bar runs from 1 to the number of selected rows and starts at 1; PerformStep runs
        ' before each row, so it reaches the maximum on the last row.
        ocfrm.pBarSource.Minimum = 1
        ocfrm.pBarSource.Maximum = oCDgeGen.SelectedRows.Count
        ocfrm.pBarSource.Step = 1
        ocfrm.pBarSource.Value = 1
        ocfrm.Show()

        For i = 0 To oCDgeGen.SelectedRows.Count - 1
            ' The stop flag is read at the start of each row, so the row in progress always
            ' finishes.
            If ocfrm.arret Then
                Exit For
            End If
            ocfrm.pBarSource.PerformStep()
            System.Windows.Forms.Application.DoEvents()
            Try
                currentIdTDoc = CStr(oCDgeGen.SelectedRows(i).Cells("").Value)
                ' A document without a file, where getFirstDocFile is negative, is skipped and
                ' keeps its current value.
                lastVerFile = CStr(oDataDoc.getFirstDocFile(currentIdTDoc))
                If lastVerFile >= 0 Then
                    pdfOriBytes = odocfile.getPdfBytes(CInt(currentIdTDoc), 0, Nothing, False)
                    fileText = odocfile.getDocFileText(pdfOriBytes)
                    ' getMailFromText gives Nothing when no label is found, and that value is
                    ' still passed to setMail.
                    mail = getMailFromText(fileText)
                    oDataDoc.setMail(CInt(currentIdTDoc), mail, ColName)
                End If
            Catch ex As Exception
                errExtract = 1
            End Try
        Next
        ocfrm.Close()
        oDataDoc.UpdateChange(False)
        octool = Nothing
        odocfile.dispose()
        odocfile = Nothing
        pdfOriBytes = Nothing
    End Sub

    Public Function getMailFromText(ByVal fileText As String) As String
        Dim matches As MatchCollection
        Dim res As String
        Dim buf As System.Text.StringBuilder
        Dim labelMc As System.Text.StringBuilder

        res = Nothing
        If Not IsNothing(fileText) Then
            buf = New System.Text.StringBuilder()
            labelMc = New System.Text.StringBuilder()

            ' The pattern is case-sensitive and matches the literal label followed by any spaces
            ' and the address. The address of the first match is returned. Nothing is returned
            ' when there is no match or fileText is Nothing.
            matches = System.Text.RegularExpressions.Regex.Matches(fileText, "(" + "e-mail:" + ")[ ]*(\S+)")
            If matches.Count > 0 Then
                ' Group 2 stops at the first whitespace, so punctuation attached to the address,
                ' such as a final comma, is kept in the result.
                res = matches(0).Groups(2).Value
            End If

        End If
        Return res
    End Function
    ''' <summary>
    ''' Fills the three ByRef lists that DlgViewDoc uses for highlighting. getListeMc first gives,
    ''' for the file and the filter, the term occurrences and counts found in the text; McImporter
    ''' then turns them, with the same text, into the displayed texts, the original texts and the
    ''' occurrence values.
    ''' </summary>
    Public Sub setHighLightListMc(ByVal idTDocFile As Integer, pdfTextAsciiOri As String, ByRef listMcText() As String, ByRef listMcTextOri() As String, ByRef listMcOccur() As Integer, bufFilterMc As String)
        Dim masterLineOccur() As Integer = Nothing

        Dim listMcCount As Integer() = Nothing

        oDataDocFileMc.getListeMc(idTDocFile, bufFilterMc, pdfTextAsciiOri, masterLineOccur, listMcCount)

        ' determine listMcBalise les listes de balise
        Dim ocMcImport As McImporter = New McImporter(oDataMc, oDataDocFileMc)
        ocMcImport.getHighLighMc(pdfTextAsciiOri, masterLineOccur, listMcCount, listMcText, listMcTextOri, listMcOccur)

        ocMcImport.dispose()
    End Sub
    ''' <summary>
    ''' Asks for a new name for the document's file and returns "True" or "False" as text. Whatever
    ''' extension the user types, the current one is kept: typing "report.txt" for "scan.pdf" gives
    ''' "report.pdf". On success the stored file and all its versions are renamed and newFileName is
    ''' set. A cancel or an empty entry leaves newFileName unchanged and returns "True"; "False"
    ''' means renameFileName failed.
    ''' </summary>
    Public Function renameFileDoc(ByRef newFileName As String, ByVal idTDoc As Integer, ByVal odatadoc As DataDoc, ByVal irowDataDoc As Integer, ByVal DbConnection As String, ByVal GdLic As String, ByVal GdLicT As String, ByVal Xclic As String, ByVal OcrPath As String, ByVal TempDirPdf As String, ByVal pwdZipFile As String) As String
        Dim r As Boolean
        Dim labelFile As String
        Dim dlginput1 As DlgInput
        Dim newExt As String
        Dim oDocVer As DocFile
        Dim oDataDocVer As DataDocVer
        Dim rsxName As String
        Dim oDataRsx As DataRsx

        r = False
        rsxName = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(rsxName.ToString(), _gds_chaine1_connection, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        labelFile = CStr(odatadoc.DT.Rows(irowDataDoc).Item(""))
        newExt = IO.Path.GetExtension(labelFile)
        dlginput1 = New DlgInput(oDataRsx.GetDataRsx(138) + labelFile, oDataRsx.GetDataRsx(137), labelFile, 1, 100)
        dlginput1.ShowDialog()
        ' Both conditions are evaluated with And; only OK with some text goes on to rename.
        If dlginput1.DialogResult = Windows.Forms.DialogResult.OK And dlginput1.TbValue.Text > "" Then
            newFileName = IO.Path.GetFileNameWithoutExtension(dlginput1.TbValue.Text) + newExt
            oDocVer = New DocFile(DbConnection, GdLic, GdLicT, Xclic, TempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, OcrPath)
            If oDocVer.renameFileName(odatadoc, irowDataDoc, idTDoc, newFileName) Then
                oDataDocVer = New DataDocVer(CStr(oDataSettings.getSettingsVal("", "", "")))
                oDataDocVer.renameFileNameVersions(idTDoc, newFileName)
                oDataDocVer.dispose()
                oDataDocVer = Nothing
                r = True
            End If
            oDocVer.dispose()
            oDocVer = Nothing
        Else
            r = True
        End If
        Return CStr(r)
    End Function

    ''' <summary>
    ''' Exports the visible columns of the grid, for all rows or only the selected ones, to a
    ''' spreadsheet through CExcel.generateReport. A selection export is first confirmed by the
    ''' user. A file at the target path is deleted when it can be opened for reading; otherwise a
    ''' message is shown and False is returned. Row 0 of the data holds the headers, and the chosen
    ''' folder is saved in the settings once the file exists. The result is True after an export and
    ''' False when the user refuses it or the file is open elsewhere.
    ''' </summary>
    Public Function extractList(oCDgeGen As CDgrGen, enTete As String, filtre As String, Selection As Boolean) As Boolean
        Dim fileAlreadyOpen As Boolean
        Dim c As Integer
        Dim iCol As Integer
        Dim iRow As Integer
        Dim valUnchecked As String
        Dim valChecked As String
        Dim dirExport As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim datarsx As DataRsx
        Dim confirmExport As Boolean
        Dim listData(,) As String
        Dim voSFD As SaveFileDialog
        Dim moreCol As Boolean
        Dim firstAttrib As String
        Dim largeurCol As System.Collections.ArrayList
        Dim rsxName As String
        Dim z As Integer
        Dim lgn As Integer
        Dim voDlgquestion As DlgQuestion
        Dim excel As CExcel
        Dim colh As DataGridViewColumn

        voSFD = New SaveFileDialog()
        ReDim listData(0, 0)
        colh = Nothing
        rsxName = My.Resources.ResourceManager.BaseName
        datarsx = New DataRsx(rsxName.ToString(), _
                    APPLICATION_CULTURE_STR, _
                    GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        ' The current date and time form the default file name and are also passed to the report.
        firstAttrib = Now.ToShortDateString() + "" + Now.ToShortTimeString()
        dirExport = Replace(firstAttrib, "", "")
        dirExport = Replace(dirExport, "", "")
        dirExport = "" + dirExport
        valChecked = datarsx.GetDataRsx("")
        valUnchecked = datarsx.GetDataRsx("")

        If Selection Then
            confirmExport = False
            ' The confirmation text for two or more rows comes from other resources than the text
            ' for a single row, and both show the count.
            If oCDgeGen.SelectedRows.Count > 1 Then
                oDlgQuestion = New DlgQuestion(datarsx.GetDataRsx(476),
                               Replace(datarsx.GetDataRsx(502), "", CStr(oCDgeGen.SelectedRows.Count)) + "", True)
            Else
                oDlgQuestion = New DlgQuestion(datarsx.GetDataRsx(""),
                               Replace(datarsx.GetDataRsx(""), "", CStr(oCDgeGen.SelectedRows.Count)), True)
            End If
            oDlgQuestion.ShowDialog()
            If oDlgQuestion.DialogResult = Windows.Forms.DialogResult.OK Then
                confirmExport = True
            End If
        Else
            confirmExport = True
        End If
        If Not confirmExport Then
            Return False
        End If

        voSFD.InitialDirectory = CStr(oDataSettings.getSettingsVal("", "", ""))
        voSFD.FileName = dirExport
        voSFD.AddExtension = True
        voSFD.CheckPathExists = True
        voSFD.CreatePrompt = False
        voSFD.OverwritePrompt = True
        voSFD.RestoreDirectory = True
        voSFD.Filter = "Calc Files (*.xls) |*.xls"
        voSFD.FilterIndex = 1
        If voSFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            dirExport = voSFD.FileName
        End If
        voSFD.Dispose()
        voSFD = Nothing

        fileAlreadyOpen = False
        ' verifFileClosed returns False when the file cannot be opened for reading, which is taken
        ' to mean another program holds it.
        If Dir(dirExport) > "" Then
            If verifFileClosed(dirExport) Then
                Try
                    Kill(dirExport)
                Catch ex As Exception
                End Try
            Else
                fileAlreadyOpen = True
                voDlgquestion = New DlgQuestion(datarsx.GetDataRsx(""), datarsx.GetDataRsx(""), False)
                voDlgquestion.ShowDialog()
            End If
        End If

        If Not fileAlreadyOpen And dirExport > "" Then
            ' initialisation du nombre de ligne et de col
            For c = 0 To oCDgeGen.Columns.Count - 1
                If oCDgeGen.Columns(c).Visible Then
                    i = i + 1
                End If
            Next c
            j = oCDgeGen.Rows.Count + 1
            k = oCDgeGen.SelectedRows.Count + 1
            If Selection Then
                ReDim listData(k - 1, i - 1)
            Else
                ReDim listData(j - 1, i - 1)
            End If

            largeurCol = New System.Collections.ArrayList()
            z = 0
            moreCol = True
            If oCDgeGen.Columns.Count > 0 Then
                ' The visible columns are walked in display order, so column z of the data follows
                ' the order on screen, not the index order of Columns.
                While moreCol
                    If z = 0 Then
                        colh = oCDgeGen.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                    Else
                        colh = oCDgeGen.Columns.GetNextColumn(colh, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                    End If
                    If IsNothing(colh) Then
                        moreCol = False
                    Else
                        ' si colonne visible
                        iCol = colh.Index
                        largeurCol.Add(oCDgeGen.Columns(iCol).Width)
                        lgn = 0
                        listData(lgn, z) = oCDgeGen.Columns(iCol).HeaderText
                        ' Grid row iRow − 1 is read for each iRow; in selection mode lgn grows
                        ' only for selected rows, so the exported rows follow each other without
                        ' gaps.
                        For iRow = 1 To j - 1
                            If Selection Then
                                If oCDgeGen.Rows(iRow - 1).Selected Then ' on prend la ligne selectionnée
                                    lgn = lgn + 1
                                    ' In the column whose name matches this resource, a value of 1
                                    ' becomes the checked text and any other value the unchecked
                                    ' text; other columns export their displayed text.
                                    If colh.Name = "" Then
                                        If oCDgeGen.Rows(iRow - 1).Cells(iCol).Value = 1 Then
                                            listData(lgn, z) = valChecked
                                        Else
                                            listData(lgn, z) = valUnchecked
                                        End If
                                    Else
                                        listData(lgn, z) = CStr(oCDgeGen.Rows(iRow - 1).Cells(iCol).FormattedValue)
                                    End If
                                End If
                            Else
                                lgn = lgn + 1
                                If colh.Name = "" Then
                                    If oCDgeGen.Rows(iRow - 1).Cells(iCol).Value = 1 Then
                                        listData(lgn, z) = valChecked
                                    Else
                                        listData(lgn, z) = valUnchecked
                                    End If
                                Else
                                    listData(lgn, z) = CStr(oCDgeGen.Rows(iRow - 1).Cells(iCol).FormattedValue)
                                End If
                            End If
                        Next iRow
                        z = z + 1
                    End If
                End While
            End If

            excel = New CExcel()
            If Selection Then
                ' The row count given to the report matches the first size of listData, header row
                ' included.
                excel.generateReport(dirExport, k, i, listData, largeurCol, filtre, enTete, firstAttrib)
            Else
                excel.generateReport(dirExport, j, i, listData, largeurCol, filtre, enTete, firstAttrib)
            End If
            ' The folder is saved only when the report file exists afterwards, so a failed export
            ' keeps the previous default folder.
            If Dir(dirExport) > "" Then
                oDataSettings.setDataSettings("", "", "", System.IO.Path.GetDirectoryName(dirExport))
            End If
            largeurCol.Clear()
            largeurCol = Nothing
            excel = Nothing
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True when the file does not exist or can be opened for reading and closed again, and
    ''' False when opening throws, as it does for a file another process has locked.
    ''' </summary>
    Public Function verifFileClosed(ByVal filename As String) As Boolean
        Dim _retourverif As Boolean = True
        Dim ofs As FileStream
        If My.Computer.FileSystem.FileExists(filename) Then
            Try
                ofs = My.Computer.FileSystem.GetFileInfo(filename).Open(FileMode.Open, FileAccess.Read)
                ofs.Close()
            Catch ex As Exception
                _retourverif = False
            End Try
        End If
        Return _retourverif

    End Function

    ''' <summary>
    ''' Returns True for zero or one selected row; with two or more it shows a message and returns
    ''' False.
    ''' </summary>
    Public Function isOnlyOneDocSelected(ByVal nbSelectedRows As Integer) As Boolean
        Dim datarsx As DataRsx
        Dim rsxName As String
        rsxName = My.Resources.ResourceManager.BaseName
        datarsx = New DataRsx(rsxName.ToString(), _
            APPLICATION_CULTURE_STR, _
            GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        If nbSelectedRows > 1 Then
            oDlgQuestion = New DlgQuestion(datarsx.GetDataRsx(395), _
                  datarsx.GetDataRsx(448), False)
            oDlgQuestion.ShowDialog()
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Toggles a non-modal viewer for a file on disk. A visible viewer passed in is closed and
    ''' disposed, and the method returns without opening anything; otherwise the file is read into
    ''' bytes and shown in a new sizeable window that appears in the taskbar. oViewDocPdf is ByRef,
    ''' so the caller keeps the new window for the next call. When the file cannot be read, a
    ''' message with its name is shown.
    ''' </summary>
    Friend Sub viewDocPdf(ByRef owner As System.Windows.Forms.Control, ByRef oViewDocPdf As DlgViewDoc, ByVal filename As String, ByVal DbConnection As String, ByVal GdLic As String, ByVal GdLicT As String, ByVal OcrPath As String, ByVal _lvmd3d As LicenseValidator)
        Dim odocfile As DocFile
        Dim buffer() As Byte
        Dim MaxHeightF As Integer
        Dim MaxWidthF As Integer
        Dim rs As Rectangle
        Dim OpenPdfWait As String
        Dim oDataRsx As DataRsx
        Dim texteConf As String

        buffer = Nothing
        ' A viewer that exists but is hidden does not stop a new one from being created and
        ' replacing the caller's reference.
        If Not IsNothing(oViewDocPdf) Then
            If oViewDocPdf.Visible Then
                oViewDocPdf.Close()
                oViewDocPdf.Dispose()
                Exit Sub
            End If
        End If

        OpenPdfWait = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(OpenPdfWait.ToString(), APPLICATION_CULTURE_STR, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        ' redimensionnement
        MaxWidthF = CInt(oDataSettings.getSettingsVal("", "", "").Trim)
        ' As in viewFileDoc, a stored size of 0 means the primary screen's working area minus 30
        ' pixels.
        MaxHeightF = CInt(oDataSettings.getSettingsVal("", "", "").Trim)
        If MaxWidthF = 0 Then
            rs = Screen.PrimaryScreen.WorkingArea
            MaxWidthF = rs.Width - 30
        End If
        If MaxHeightF = 0 Then
            rs = Screen.PrimaryScreen.WorkingArea
            MaxHeightF = rs.Height - 30
        End If

        odocfile = New DocFile(DbConnection, GdLic, GdLicT, My.Application.Culture.EnglishName, OcrPath)
        odocfile.setFileDoc(filename)
        If odocfile.convertFileToBytes(buffer) Then
            oViewDocPdf = New DlgViewDoc(1, GdLic, GdLicT, _lvmd3d, buffer, MaxWidthF, MaxHeightF, IO.Path.GetFileName(filename))

            oViewDocPdf.Width = MaxWidthF
            oViewDocPdf.Height = MaxHeightF
            oViewDocPdf.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            oViewDocPdf.ShowInTaskbar = True
            oViewDocPdf.SizeGripStyle = Windows.Forms.SizeGripStyle.Show
            oViewDocPdf.MaximizeBox = True
            oViewDocPdf.MinimizeBox = True
            oViewDocPdf.Text = IO.Path.GetFileName(filename)

            ' Show does not wait, so the DocFile below is disposed while the viewer stays open.
            oViewDocPdf.Show()
            buffer = Nothing
            owner.Cursor = System.Windows.Forms.Cursors.Default
        Else
            owner.Cursor = System.Windows.Forms.Cursors.Default
            texteConf = Replace(oDataRsx.GetDataRsx(60), "", IO.Path.GetFileName(filename))
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(460),
                texteConf, False)
            oDlgQuestion.ShowDialog()
        End If
        odocfile.dispose()
        odocfile = Nothing
    End Sub

    ''' <summary>
    ''' Writes the file of each selected grid row, either the original or its PDF, to a folder from
    ''' the settings, and puts the written paths on the clipboard as a file-drop list, ready to
    ''' paste in a file manager. A non-empty labelVersion is added to each file name. A progress
    ''' window lets the user stop between rows, and rows that give no bytes are skipped. Nothing
    ''' happens when the grid is empty or has no current row.
    ''' </summary>
    Public Sub copyOfCopyPast(ByVal labelVersion As String, ByVal dgv As DataGridView, ByVal xDlg As Integer, ByVal yDlg As Integer, TempDirPdf As String, pwdZipFile As String, GdLic As String, GdLicT As String, ByVal OriginFile As Boolean)
        Dim ocfrm As dlgInfoProgress
        Dim org() As Byte
        Dim fileName As String
        Dim outputfilename As String
        Dim idTDocFile As Integer
        Dim dataObj As DataObject
        Dim fileListInClip As ArrayList
        Dim rows As DataGridViewRow
        Dim ofile As DocFile

        ' A file named by the settings is deleted before the copy; a deletion error is ignored.
        If Dir(CStr(oDataSettings.getSettingsVal("", "", "") & "" & "")) > "" Then
            Try
                Kill(CStr(oDataSettings.getSettingsVal("", "", "") & "" & ""))
            Catch ex As Exception
            End Try
        End If

        If dgv.Rows.Count > 0 And Not IsNothing(dgv.CurrentRow) Then

            ocfrm = New dlgInfoProgress(2, "", "")
            ocfrm.Left = xDlg
            ocfrm.Top = yDlg
            ocfrm.Height = 150
            ocfrm.btnOk.Text = ""
            ocfrm.StartPosition = Windows.Forms.FormStartPosition.Manual
            ocfrm.pBarSource.Minimum = 1
            ocfrm.pBarSource.Maximum = dgv.SelectedRows.Count
            ocfrm.pBarSource.Step = 1
            ocfrm.pBarSource.Value = 1
            ocfrm.Show()

            fileListInClip = New ArrayList

            ofile = New DocFile(CStr(oDataSettings.getSettingsVal("", "", "")), _
                          GdLic, _
                          GdLicT, _
                          CStr(oDataSettings.getSettingsVal("", "", "")), _
                          TempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, CStr(oDataSettings.getSettingsVal("", "", "")))
            ' Rows are handled in the order of SelectedRows, which need not match the order on
            ' screen, and that order is kept in the clipboard list.
            For Each rows In dgv.SelectedRows

                If ocfrm.arret Then
                    Exit For
                End If

                ocfrm.pBarSource.PerformStep()
                Application.DoEvents()

                idTDocFile = CInt(rows.Cells("").Value)
                If OriginFile Then
                    org = ofile.getOriginBytes(idTDocFile, 0)
                Else
                    org = ofile.getPdfBytes(idTDocFile, 0, Nothing, False)
                End If

                ' A row that gives no bytes adds nothing to the list.
                If IsNothing(org) Then
                Else
                    ' An original keeps its own extension, with the label placed between the base
                    ' name and the extension; the PDF branch builds the name from the base name,
                    ' the label and a fixed suffix.
                    If OriginFile Then
                        If Not IsNothing(labelVersion) AndAlso labelVersion > "" Then
                            fileName = IO.Path.GetFileNameWithoutExtension(ofile.fileName) + "" + _
                                    labelVersion + IO.Path.GetExtension(ofile.fileName)
                        Else
                            fileName = ofile.fileName
                        End If
                        outputfilename = CStr(oDataSettings.getSettingsVal("", "", "") & "" & fileName)
                    Else
                        If Not IsNothing(labelVersion) AndAlso labelVersion > "" Then
                            fileName = IO.Path.GetFileNameWithoutExtension(ofile.fileName) + "" + labelVersion + ""
                        Else
                            fileName = IO.Path.GetFileNameWithoutExtension(ofile.fileName) + ""
                        End If
                        outputfilename = CStr(oDataSettings.getSettingsVal("", "", "") & "" & fileName)
                    End If

                    ofile.convertBytesToFile(org, outputfilename)
                    fileListInClip.Add(outputfilename)
                End If
                org = Nothing
            Next

            ocfrm.Close()

            dataObj = New DataObject()
            ' FileDrop data must be an array of strings, so the ArrayList is converted with its
            ' element type; autoConvert False keeps the data in this one format.
            dataObj.SetData(DataFormats.FileDrop, False, CType(fileListInClip.ToArray(GetType(String)), String()))
            Clipboard.SetDataObject(dataObj)
            ofile.dispose()

            ofile = Nothing
            org = Nothing
            ' The DocFile is disposed and a collection forced once the clipboard is set, to
            ' release the byte buffers read in the loop.
            GC.Collect()
            Application.DoEvents()
        End If
    End Sub

End Module
