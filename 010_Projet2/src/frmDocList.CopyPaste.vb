' Handlers for the document grid's context menu. One extracts e-mail addresses from the selected
' cells through MDoc.extractMail. Two copy grid content through MDoc.copyOfCopyPast. One imports
' clipboard files by running the external myDoc3DSearch program. The handlers share the grid
' oCDgeGen, the dialog field oDlgQuestion, the lockShowDoc flag and the settings in
' MData.oDataSettings. The import must write its file-name list before the program starts and read
' the result file only after the program exits, because the two sides exchange data through these
' files.
Imports Projet2Library

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Events"

#Region "ContextMenu"

    '-------------------------Extract e-mail addresses----------------------
    Private Sub cms2Item15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item15.Click

        Dim colName As String
        Dim firstRow As Integer
        Dim msgQuestion As String
        Dim dlgExtract As DlgExtractEmail
        Dim cols As DataGridViewColumnCollection

        ' Every branch needs at least one selected cell; with no selection only an information
        ' dialog is shown.
        If oCDgeGen.SelectedCells.Count > 0 Then

            '########################
            'question message
            '########################
            If oCDgeGen.SelectedCells.Count = 1 Then
                ' The message is made plural by hand: one cell replaces %s with nothing, and
                ' several cells replace it with "s".
                msgQuestion = Replace(oDataRsx.GetDataRsx(10106), "%s", "", 1, -1, CompareMethod.Binary)
            Else
                msgQuestion = Replace(oDataRsx.GetDataRsx(10086), "%s", "s", 1, -1, CompareMethod.Binary)
            End If

            ' Worked example: 3 selected cells use the second resource string with %s set to "s"
            ' and %n set to "3".
            msgQuestion = Replace(msgQuestion, "%n", CStr(oCDgeGen.SelectedCells.Count), 1, -1, CompareMethod.Binary)

            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(10080), msgQuestion, True)
            oDlgQuestion.ShowDialog()

            ' Any result other than OK, including closing the window, stops the extraction before
            ' anything changes.
            If oDlgQuestion.DialogResult <> DialogResult.OK Then
                Exit Sub
            End If

            '########################
            'column choice
            '########################
            cols = oCDgeGen.Columns
            ' The dialog is given the grid's own column collection, so the user can only choose
            ' one of its existing columns.
            dlgExtract = New DlgExtractEmail(cols)
            dlgExtract.ShowDialog()

            colName = dlgExtract.ColName
            dlgExtract.Dispose()

            ' A null or empty ColName means no column was chosen, so nothing is extracted.
            If String.IsNullOrEmpty(colName) Then
                Exit Sub
            End If

            '########################
            'extract
            '########################
            lockShowDoc = True
            ' The scroll position is saved here and set back after the extraction, so the visible
            ' rows stay where they were; lockShowDoc is held True for the same span.
            firstRow = oCDgeGen.FirstDisplayedScrollingRowIndex
            Me.Cursor = Cursors.WaitCursor

            ' The x and y passed are the parent's centre, offset by the parent's and frmProjet2's
            ' positions. Example: Parent.Left 100, frmProjet2.Left 50 and Width 800 give 100 + 50
            ' + 400 = 550.
            MDoc.extractMail(oCDgeGen, _
                             colName, _
                             CInt(Me.Parent.Left + frmProjet2.Left + Me.Parent.Width / 2), _
                             CInt(Me.Parent.Top + frmProjet2.Top + Me.Parent.Height / 2), _
                             oDataRsx.GetDataRsx(10011), _
                             oDataRsx.GetDataRsx(10080))

            oCDgeGen.FirstDisplayedScrollingRowIndex = firstRow
            lockShowDoc = False
            Me.Cursor = Cursors.Default

            ' The completion dialog is owned by this form and also appears in the taskbar.
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(10071), oDataRsx.GetDataRsx(10070), False)
            oDlgQuestion.ShowInTaskbar = True
            oDlgQuestion.ShowDialog(Me)

        Else

            'no selection
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(10081), _
                                            oDataRsx.GetDataRsx(10078), False)
            oDlgQuestion.ShowDialog(Me)

        End If

    End Sub

    ''' <summary>
    ''' The position is the mouse point in client coordinates, shifted by the parent's and
    ''' frmProjet2's offsets. This handler and the next make the same call and differ only in the
    ''' final True/False argument.
    ''' </summary>
    Private Sub cms2Item171_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item171.Click

        MDoc.copyOfCopyPast(Nothing, _
                       oCDgeGen, _
                      Me.PointToClient(MousePosition).X + _
                      Me.Parent.Left + _
                      frmProjet2.Left, _
                      Me.PointToClient(MousePosition).Y + Me.Parent.Top + frmProjet2.Top, _
                      TempDirPdf, _
                      pwdZipFile, _
                      GdLn1, GdLn2, True)

    End Sub

    Private Sub cms2Item172_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item172.Click

        MDoc.copyOfCopyPast(Nothing, _
                        oCDgeGen, _
                       Me.PointToClient(MousePosition).X + _
                       Me.Parent.Left + _
                       frmProjet2.Left, _
                       Me.PointToClient(MousePosition).Y + Me.Parent.Top + frmProjet2.Top, _
                       TempDirPdf, _
                       pwdZipFile, _
                       GdLn1, GdLn2, False)

    End Sub

    '-------------------------Paste files----------------------
    Private Sub cms2Item18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item18.Click

#Region "collect Data"

        Dim aboutComment As System.Text.StringBuilder
        Dim oDataObject As DataObject
        Dim sourceName As String
        Dim idx, firstRow As Integer
        Dim FileNameList() As String 'pasted files
        Dim FileNameEmail() As String 'copies of the pasted files
        Dim nbRecord As Integer
        Dim docTmp As DocChoice
        Dim resultReader As System.IO.StreamReader
        Dim resultText As String
        Dim dropMode As Integer
        Dim dlgDocCh As frmDocChoice
        Dim oldProcesses() As System.Diagnostics.Process
        Dim addonProcess As System.Diagnostics.Process
        Dim paramAddon As System.Diagnostics.ProcessStartInfo
        Dim listFile As String
        Dim fileNames As System.Text.StringBuilder
        Dim fileName, folderName As String
        Dim RecTxtFilemail As System.IO.StreamWriter

        ' The source tag is always "EMAIL" and is sent as a /p: argument whatever kind of drop
        ' this is.
        sourceName = "EMAIL"
        ' A dropMode of 0 means nothing importable was found and the handler exits before running
        ' the program.
        dropMode = 0
        firstRow = oCDgeGen.FirstDisplayedScrollingRowIndex
        oDataObject = CType(Clipboard.GetDataObject(), DataObject)

        ' Only clipboard data in the file-drop format is handled; anything else is ignored without
        ' a message.
        If Not oDataObject.GetDataPresent(DataFormats.FileDrop) Then
            Exit Sub
        End If

#End Region

        '########################
        'remove the previous list file
        '########################
        If Dir(MData.oDataSettings.getSettingsVal("IMPORT", "LIST_DIR", "") & "\" & "list.txt", FileAttribute.Normal) <> "" Then
            Try
                ' A failed delete is swallowed so that the paste still goes ahead.
                Kill(MData.oDataSettings.getSettingsVal("IMPORT", "LIST_DIR", "") & "\" & "list.txt")
            Catch ex As Exception
            End Try
        End If

        '########################
        'files to import
        '########################
        FileNameList = CType(oDataObject.GetData(DataFormats.FileDrop), String())

        If FileNameList.Length > 0 Then

            ' A file-drop that also carries FileGroupDescriptor is handled as mail content: mode 3
            ' when FileContents is present as well, otherwise mode 1. A plain file-drop is always
            ' mode 1.
            If oDataObject.GetDataPresent("FileGroupDescriptor") Then

                If oDataObject.GetDataPresent("FileContents") Then
                    dropMode = 3
                Else
                    dropMode = 1
                End If

                FileNameEmail = New String(FileNameList.Length - 1) {}

                For idx = 0 To FileNameList.Count - 1
                    fileName = System.IO.Path.GetFileName(FileNameList(idx))
                    ' Each file is copied into MAIL_DIR under its own name. For example,
                    ' C:\in\a.eml becomes MAIL_DIR\a.eml.
                    FileNameEmail(idx) = MData.oDataSettings.getSettingsVal("MAIL", "MAIL_DIR", "") & "\" & fileName
                    FileCopy(FileNameList(idx), FileNameEmail(idx))
                Next

                ' The list is replaced by the copies, so all later steps use the files in MAIL_DIR
                ' rather than the originals.
                FileNameList = New String(FileNameEmail.Length - 1) {}
                FileNameEmail.CopyTo(FileNameList, 0)

            Else
                dropMode = 1
            End If

        End If

        If dropMode <= 0 Then
            Exit Sub
        End If

        '########################
        'initial pick
        '########################
        docTmp = New DocChoice(New DataRsx(Trim(My.Resources.ResourceManager.BaseName), _
                                           "Resources", _
                                           GetType(frmLogin).Assembly, _
                                           New System.Globalization.CultureInfo(My.Application.UICulture.Name)))

        ' After this call, an id of -1 for the entity or the document type means there is no
        ' usable choice, and the user is asked to pick one.
        DlgParamScan.SetParamProjet(docTmp, MData.oDocChoice)

        If docTmp.idTentityDoc = -1 Or docTmp.idTDocType = -1 Then

            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(10501), oDataRsx.GetDataRsx(30118), False)
            oDlgQuestion.ShowDialog()

            dlgDocCh = New frmDocChoice(False, True, True, False, True, True, True, True, False, docTmp, False, _lvmd3d, -1, Nothing)
            dlgDocCh.Text = oDataRsx.GetDataRsx(30511)
            dlgDocCh.ShowDialog()

            dlgDocCh.Dispose()

        End If

        ' This is checked again after the dialog, because the user may have closed it without
        ' choosing; in that case nothing is imported.
        If Not (docTmp.idTentityDoc = -1) And Not (docTmp.idTDocType = -1) Then

#Region "process another instance to add result searching"

            nbRecord = 0
            paramAddon = New System.Diagnostics.ProcessStartInfo(Application.StartupPath & "\myDoc3DSearch.exe")
            paramAddon.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal

            aboutComment = New System.Text.StringBuilder
            ' All arguments go into one command line in a fixed order. Paths and settings are
            ' wrapped in double quotes so values with spaces stay as one argument.
            aboutComment.Append("""" & MData.oDataSettings.getSettingsVal("APP", "DB_FILE", "") & """ ")

            If Not String.IsNullOrEmpty(MHelp.helpfile) AndAlso MHelp.helpfile > " /c2:" Then
                aboutComment.Append(" """ & MHelp.helpfile & """")
                aboutComment.Append(" ")
            Else
                aboutComment.Append(" """"")
                aboutComment.Append(" """"")
            End If

            aboutComment.Append(" /s:" & MData.oDataSettings.getSettingsVal("DATABASE", "SERVER", ""))
            aboutComment.Append(" /s:" & MGen.idTLogin)
            aboutComment.Append(" /n:" & nbRecord)
            aboutComment.Append(" /p:""" & MData.oDataSettings.getSettingsVal("IMPORT", "LIST_DIR", "") & """")
            aboutComment.Append(" """ & MData.oDataSettings.getSettingsVal("ADDON", "LANG", "") & """")
            aboutComment.Append(" /w:""" & MData.oDataSettings.getSettingsVal("PATH", "WORK_DIR", "") & """")
            aboutComment.Append(" /n:" & docTmp.idTentityDocType)
            aboutComment.Append(" /e:" & docTmp.idTentityDoc)
            aboutComment.Append(" /c:" & docTmp.idTContactDoc)
            aboutComment.Append(" /s:" & docTmp.idTDocType)
            aboutComment.Append(" /c1:" & docTmp.idTDocClass1)
            aboutComment.Append(" /c2:" & docTmp.idTDocClass2)
            aboutComment.Append(" /n:" & dropMode)
            aboutComment.Append(" /p:""" & sourceName & """")
            ' The file count is passed on the command line, but the names themselves are written
            ' to the list file below.
            aboutComment.Append(" /e:" & FileNameList.Length)

            If FileNameList.Length > 0 Then

                ' Only the first file's folder is passed. After the mail copy all files share
                ' MAIL_DIR; for plain drops the first file's folder is used for all of them.
                folderName = System.IO.Path.GetDirectoryName(FileNameList(0))
                aboutComment.Append(" """ & folderName & """")

                listFile = MData.oDataSettings.getSettingsVal("ADDON", "LIST_DIR", "") & "\" & MData.oDataSettings.getSettingsVal("DATABASE", "LIST_FILE", "")

                '########################
                'command to add several filename
                '########################
                fileNames = New System.Text.StringBuilder

                ' Only bare names are joined, with ";" between them. For example, C:\in\a.pdf and
                ' C:\in\b.doc give "a.pdf;b.doc".
                For idx = 0 To FileNameList.Length - 1
                    If fileNames.Length > 0 Then
                        fileNames.Append(";")
                    End If
                    fileNames.Append(System.IO.Path.GetFileName(FileNameList(idx)))
                Next

                ' The writer replaces any earlier content, and it is closed before the program
                ' starts so the complete list is on disk.
                RecTxtFilemail = New System.IO.StreamWriter(listFile)
                RecTxtFilemail.Write(fileNames)
                RecTxtFilemail.Close()
                RecTxtFilemail = Nothing

                Application.DoEvents()

            End If

            paramAddon.Arguments = aboutComment.ToString

            ' Any running myDoc3DSearch instances are ended first, so only the instance started
            ' here reads the new list and writes the result.
            oldProcesses = System.Diagnostics.Process.GetProcessesByName("myDoc3DSearch")

            For Each oldProcess As System.Diagnostics.Process In oldProcesses
                oldProcess.Kill()
                oldProcess.Dispose()
            Next

            addonProcess = System.Diagnostics.Process.Start(paramAddon)

            ' The loop keeps pumping window messages so the form keeps repainting while it waits
            ' for the program to exit.
            Do Until addonProcess.HasExited
                Application.DoEvents()
            Loop

#End Region

            ' When the exit code is 0 or below, MGen.alReturnIdTDoc is set to an empty list.
            If addonProcess.ExitCode > 0 Then

                ' The result file holds the new document ids separated by commas; it is read only
                ' when the exit code is above 0.
                resultReader = New System.IO.StreamReader(MData.oDataSettings.getSettingsVal("PATH", "TEMP_DIR", "").ToString() & "\" & MData.oDataSettings.getSettingsVal("MAIL", "RESULT_FILE", "").ToString())
                resultText = resultReader.ReadToEnd
                resultReader.Close()
                resultReader = Nothing

                If resultText.Length > 0 Then
                    ' For example, "12,15" becomes an ArrayList holding the strings "12" and "15";
                    ' an empty file gives an empty list.
                    MGen.alReturnIdTDoc = New ArrayList(resultText.Split(","c))
                Else
                    MGen.alReturnIdTDoc = New ArrayList
                End If

            Else
                MGen.alReturnIdTDoc = New ArrayList
            End If

            addonProcess.Dispose()

            MData.lastUpdateDoc = Date.Now

            ' The returned ids are added even when the list is empty, and then the database's
            ' last-change dates are all set to now.
            MData.oCtrPrf.addDocuments(MGen.alReturnIdTDoc)
            MData.oDataDbGen.getDbGen()
            MData.oDataDbGen.setLastDateDatabase("LAST_DOC", Date.Now)
            MData.oDataDbGen.setLastDateDatabase("LAST_FOLDER", Date.Now)
            MData.oDataDbGen.setLastDateDatabase("LAST_ENTITY", Date.Now)
            MData.oDataDbGen.setLastDateDatabase("LAST_CONTACT", Date.Now)

            GC.Collect()

            ' The grid is reloaded first, and then the row position saved at the start is
            ' restored.
            updateData()
            pointIdTDoc(firstRow)

        End If

        docTmp = Nothing

    End Sub

#End Region

#End Region

End Class
