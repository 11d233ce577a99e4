' Event handlers and helpers of the import form that change the set of pending documents held in
' MData.oDataDocFileTemp and shown in dgr1. They remove selected grid rows after confirmation,
' pick a document type, run an import of the pending rows, reload rows after a scanner-source
' dialog, and start an external program on chosen files. Most handlers end by calling setIhm
' and/or showDoc so the form matches the changed data. The shared state they read and write
' includes m_changeUsed, m_oDocChoice, listFileName, typeImport and lockShowDoc.
Imports prj = Projet2
Imports prjlib = Projet2Library
Imports System.IO
Imports System.Text
Imports System.Drawing.Drawing2D
Imports System.Environment
Imports System.Math

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes grid rows after a yes/no question; iRow is used only to build the message text when
    ''' exactly one row is selected.
    ''' </summary>
    Private Sub remDoc(ByVal iRow As Integer)

        Dim index As Integer

        ' Held True while rows are removed and reset near the end, so code that checks lockShowDoc
        ' can tell a removal is in progress.
        lockShowDoc = True

        ' With exactly one selected row, the question names that row and only that row is removed;
        ' otherwise the count of selected rows goes into the message and all of them are removed.
        If DlgMessage.CountItems(DlgChangeFile.GetSelectedRows(dgr1, 9, 38), 883, 875) = 1 Then

            oDlgQuestion = New DlgQuestion(DlgBdPwd.GetRsxText(oDataRsx, CVol.Ⴃ(1062258255), 772, 798), dlgMcBuild.ObjectToString(MData.SubtractOrJoin(MData.SubtractOrJoin(dlgImportOption.JoinText(DlgBdPwd.GetRsxText(oDataRsx, CVol.Ⴈ(1709634520), 112, 106), My.MySettingsProperty.Ⴃ(512233600), 792, 894), CSearchHeader.GetCellValue(frmLic.Ⴓ(LicenseValidator.Ⴓ(DlgListeChoix.GetRowAt(DlgInput.GetGridRows(dgr1, 105, 6), iRow, 1008, 911), 477, 449), DlgBdPwd.GetRsxText(oDataRsx, CVol.Ⴈ(1709634065), 679, 701), 440, 422), 841, 816), 111, 66), My.MySettingsProperty.Ⴓ(63152356), 133, 168), 1012, 962), True)

            dlgScanChoice.ShowFormModal(oDlgQuestion, 75, 4)

            If DlgSourceScanner.GetDialogResult(oDlgQuestion, 697, 738) = Windows.Forms.DialogResult.OK Then

                DlgRotateView.SetFormCursor(Me, DataGridViewCellColor.GetWaitCursor(160, 223), 159, 141)
                My.MyApplication.DoEventsOrCollectGarbage(728, 664)
                frmLogin.RemoveGridRow(DlgInput.GetGridRows(dgr1, 956, 979), DataGridViewCellTag.GetSelectedRow(DlgChangeFile.GetSelectedRows(dgr1, 964, 1003), 0, 774, 839), 36, 116)

            End If

        Else

            oDlgQuestion = New DlgQuestion(DlgBdPwd.GetRsxText(oDataRsx, My.MySettingsProperty.Ⴜ(303915034), 433, 427), DlgBdPwd.GetRsxText(oDataRsx, My.MySettingsProperty.Ⴃ(512233826), 500, 494) & My.MySettingsProperty.Ⴗ(1378149003) & Str(dgr1.SelectedRows.Count) & CVol.Ⴈ(1709634513) & oDataRsx.GetDataRsx(CVol.Ⴃ(1062258259)), True)
            oDlgQuestion.ShowDialog()

            If oDlgQuestion.DialogResult = Windows.Forms.DialogResult.OK Then

                Cursor = Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()

                ' Walks SelectedRows from the last index down to 0, because each Remove shrinks
                ' the collection. With 3 selected rows, the indexes used are 2, 1 and 0, and each
                ' one is still valid when it is used.
                index = dgr1.SelectedRows.Count - 1

                Do While index >= 0

                    dgr1.Rows.Remove(dgr1.SelectedRows.Item(index))

                    index = index - 1

                Loop

            End If

        End If
        ' Disposes whichever question dialog was built in the branch above.
        oDlgQuestion.Dispose()

        ' Runs whatever the user answered, so UpdateDelete sees the table after any removals.
        MData.oDataDocFileTemp.UpdateDelete()
        lockShowDoc = False
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Only disables the stop button; no other work is done here.
    ''' </summary>
    Private Sub btnStopProcess_Click(sender As Object, e As EventArgs) Handles btnStopProcess.Click

        DlgProfClass.SetControlEnabled(btnStopProcess, False, 643, 721)

    End Sub

    ''' <summary>
    ''' When m_changeUsed is 1 and pending rows remain, an informational message is shown and setIhm
    ''' is skipped. VB's And evaluates both sides even when the first is False.
    ''' </summary>
    Private Sub pb1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pb1.Click

        If (m_changeUsed = 1 And DlgExtractEmail.CountRows(DlgSourceScanner.GetTableRows(MData.oDataDocFileTemp.dt, 196, 136), 910, 911) > 0) Then

            oDlgQuestion = New DlgQuestion(DlgBdPwd.GetRsxText(oDataRsx, My.MySettingsProperty.Ⴃ(512233652), 6, 28), DlgBdPwd.GetRsxText(oDataRsx, CVol.Ⴃ(1062258671), 440, 418), False)
            oDlgQuestion.ShowDialog()
            oDlgQuestion.Dispose()

        Else

            setIhm()

        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless pb3OK is set. frmDocChoice receives m_oDocChoice and works on it, and
    ''' after OK its ids are checked.
    ''' </summary>
    Private Sub pb3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pb3.Click

        If (pb3OK) Then

            Dim oFrmDocChoice = New frmDocChoice(False, True, True, False, True, True, True, True, False, m_oDocChoice, False, _lvmd3d, -1, Nothing)

            CMcTrouv.SetFormText(oFrmDocChoice, DlgBdPwd.GetRsxText(oDataRsx, My.MySettingsProperty.Ⴗ(1378149319), 338, 328), 595, 560)
            dlgScanChoice.ShowFormModal(oFrmDocChoice, 239, 160)

            If DlgSourceScanner.GetDialogResult(oFrmDocChoice, 580, 543) = Windows.Forms.DialogResult.OK Then

                setIhm()

                ' Both ids must be positive. For example, idTentityDoc = 5 with idTDocType = 0
                ' still triggers the prompt, and confirming it opens help.
                If Not (m_oDocChoice.idTentityDoc > 0 And m_oDocChoice.idTDocType > 0) Then

                    oDlgQuestion = New DlgQuestion(DlgBdPwd.GetRsxText(oDataRsx, My.MySettingsProperty.Ⴃ(512233971), 490, 496), DlgBdPwd.GetRsxText(oDataRsx, CVol.Ⴃ(1062258631), 440, 418), True)
                    oDlgQuestion.ShowDialog()

                    If oDlgQuestion.DialogResult = Windows.Forms.DialogResult.OK Then

                        MHelp.showHelp(Me, CVol.Ⴃ(1062258648))

                    End If
                    oDlgQuestion.Dispose()

                End If

            End If

            oFrmDocChoice.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Imports only when pb4OK is set and the pending table has rows. showDoc and the dialog-close
    ''' check run in every case.
    ''' </summary>
    Private Sub pb4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pb4.Click

        If (pb4OK) Then

            If DlgExtractEmail.CountRows(DlgSourceScanner.GetTableRows(MData.oDataDocFileTemp.dt, 402, 478), 259, 258) > 0 Then

                C3DScrool.SetLabelText(lbImport, DlgBdPwd.GetRsxText(oDataRsx, My.MySettingsProperty.Ⴓ(63152518), 798, 772), 323, 322)

                DlgErr.SetControlVisible(PBarImport, True, 487, 474)

                DlgErr.SetControlVisible(pb4bis, True, 183, 138)
                ' Visible flags are set and the controls refreshed before saveImport, so the
                ' progress panel is painted before the import begins.
                DlgClose.RefreshControl(pb4bis, 387, 503)

                DlgErr.SetControlVisible(PanelImport, True, 921, 932)

                DlgClose.RefreshControl(PanelImport, 543, 619)
                saveImport(-1) 'automat import

                lbImport.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915449))

                PBarImport.Visible = False

                PanelImport.Refresh()

                setIhm()

            End If

        End If

        showDoc()

        If (m_useAsDlg = True) Then

            ' When the form is used as a dialog and the import left no pending rows, it closes
            ' itself.
            If (MData.oDataDocFileTemp.dt.Rows.Count = 0) Then

                Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the scanner-source dialog on the shared pending data, then reloads that data for the
    ''' current login and m_changeUsed.
    ''' </summary>
    Private Sub pb11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pb11.Click

        Dim myDlgSourceScanner As New DlgSourceScanner(m_changeUsed, MData.oDataDocFileTemp, True, _lvmd3d)
        dlgScanChoice.ShowFormModal(myDlgSourceScanner, 782, 833)
        DlgBdChoice.DisposeObject(myDlgSourceScanner, 143, 189)

        My.MyApplication.DoEventsOrCollectGarbage(443, 506)
        DlgBdNew.LoadMainDocFiles(MData.oDataDocFileTemp, MGen.idTLogin, m_changeUsed, 310, 267)
        ' ResetBindings(False) makes the grid re-read values without a schema change, so the grid
        ' shows the reloaded rows before showDoc, setIhm and the select-all run.
        bs1.ResetBindings(False)

        dgr1.Refresh()
        System.Windows.Forms.Application.DoEvents()
        showDoc()
        setIhm()

        dgr1SelectAllRows()

    End Sub

    ''' <summary>
    ''' Lets the user pick files, saves their folder in settings, writes the file names to a temp
    ''' file, then runs an external program with a command line built from settings and waits for it
    ''' to exit.
    ''' </summary>
    Private Sub pb12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pb12.Click

        Dim dir As String
        Dim nbFile As Integer

        Dim fileTemp As String

        Dim dlg As OpenFileDialog
        Dim sb As StringBuilder
        Dim clientApp As Process
        Dim pi As ProcessStartInfo
        Dim ret As Integer
        Dim Index As Integer

        dlg = New OpenFileDialog()
        CSearchTComb.SetFileDialogFlag(dlg, True, 705, 642)
        CSearchTComb.SetFileDialogFlag(dlg, True, 192, 132)
        DlgBdAdmin.SetDereferenceLinks(dlg, True, 143, 254)

        frmDocSearchResult.SetFileDialogOption(dlg, True, 32, 43)
        frmSettings.SetAutoUpgradeEnabled(dlg, True, 392, 387)
        frmDocSearchResult.SetFileDialogOption(dlg, True, 647, 653)

        DlgVersions.SetFileDialogText(dlg, My.MySettingsProperty.Ⴜ(303915448), 258, 315)
        My.Resources.Resources.Ⴈ(dlg, 1, 846, 793)

        dir = dlgMcBuild.ObjectToString(DlgColDisplay.ReadSettingsValue(MData.oDataSettings, My.MySettingsProperty.Ⴓ(63152522), CVol.Ⴈ(1709634064), My.MySettingsProperty.Ⴗ(1378149312), 339, 284), 635, 589)

        ' Falls back to the desktop folder when the stored directory's comparison result is not
        ' positive.
        If (MyRenderer.CompareTexts(dir, My.MySettingsProperty.Ⴃ(512233942), False, 148, 152) <= 0) Then

            dir = CVolEtMc.GetSpecialFolderPath(Environment.SpecialFolder.Desktop, 933, 920)

        End If

        DlgVersions.SetFileDialogText(dlg, dir, 97, 89)

        If (DlgDoc.ShowFileDialog(dlg, 470, 505) = Windows.Forms.DialogResult.OK) Then

            ' Stores the chosen file's folder so the next dialog opens there.
            dir = DlgSourceWebConfirm.GetDirectoryName(DlgMessage.GetDialogFileName(dlg, 239, 239), 102, 118)
            frmSearchResult.SaveSettingValue(MData.oDataSettings, My.MySettingsProperty.Ⴃ(512233510), My.MySettingsProperty.Ⴜ(303915451), CVol.Ⴃ(1062258649), dir, 245, 150)

            ' Only when this check passes are the selected names copied; otherwise nbFile stays 0
            ' and the Sub exits below.
            If (MyRenderer.CompareTexts(DlgBdChoice.FindFirstFile(DlgMessage.GetDialogFileName(dlg, 896, 896), FileAttribute.Normal, 577, 566), CVol.Ⴃ(1062258272), False, 522, 518) > 0) Then

                nbFile = DlgChangeFile.GetFileNames(dlg, 384, 499).Length

                ' ReDim resizes listFileName to exactly the selection; with 3 files, the indexes
                ' run from 0 to 2.
                ReDim listFileName(nbFile - 1)

                For Index = 0 To nbFile - 1

                    Dim fieldInit As String = DlgChangeFile.GetFileNames(dlg, 405, 486)(Index)

                    listFileName(Index) = fieldInit

                Next

            End If

        End If

        DlgBdChoice.DisposeObject(dlg, 469, 487)

        If (nbFile <= 0) Then
            Exit Sub
        End If

        ' typeImport is set to 1, so the following If is always entered.
        typeImport = 1

        If (typeImport > 0) Then

            CDgrGen.RefreshForm(Me, 780, 804)

            pi = New ProcessStartInfo(dlgImportOption.JoinText(DlgParamConnexion.GetStartupPath(386, 485), My.MySettingsProperty.Ⴃ(512234450), 139, 237))

            CSearchTComb.SetWindowStyle(pi, ProcessWindowStyle.Normal, 914, 911)

            sb = New StringBuilder()
            DlgFileExport.AppendText(sb, MData.SubtractOrJoin(MData.SubtractOrJoin(CVol.Ⴃ(1062258665), DlgColDisplay.ReadSettingsValue(MData.oDataSettings, CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233619), 741, 682), 500, 473), My.MySettingsProperty.Ⴓ(63152638), 777, 804), 600, 570)

            ' Both branches append two pieces, so the argument string has the same number of parts
            ' whether or not a help file is set.
            If (Not frmDocChoice.IsNothingValue(MHelp.helpfile, 324, 314) AndAlso MyRenderer.CompareTexts(MHelp.helpfile, My.MySettingsProperty.Ⴃ(512233941), False, 247, 251) > 0) Then

                DlgInfo.AppendText(sb, MyRenderer.JoinThreeTexts(CVol.Ⴃ(1062258650), MHelp.helpfile, CVol.Ⴈ(1709634129), 194, 253), 562, 632)
                DlgInfo.AppendText(sb, CVol.Ⴈ(1709634063), 870, 812)

            Else

                DlgInfo.AppendText(sb, My.MySettingsProperty.Ⴜ(303915450), 956, 1014)
                DlgInfo.AppendText(sb, My.MySettingsProperty.Ⴃ(512234453), 231, 173)

            End If

            DlgFileExport.AppendText(sb, MData.SubtractOrJoin(My.MySettingsProperty.Ⴗ(1378149003), DlgColDisplay.ReadSettingsValue(MData.oDataSettings, My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258651), My.MySettingsProperty.Ⴓ(63152517), 617, 550), 63, 18), 647, 741)

            DlgInfo.AppendText(sb, dlgImportOption.JoinText(CVol.Ⴈ(1709634513), CGridComb.IntegerToString(MGen.idTLogin, 650, 714), 413, 507), 389, 463)

            DlgInfo.AppendText(sb, dlgImportOption.JoinText(My.MySettingsProperty.Ⴃ(512233941), CGridComb.IntegerToString(m_changeUsed, 736, 672), 148, 242), 819, 889)

            DlgFileExport.AppendText(sb, MData.SubtractOrJoin(MData.SubtractOrJoin(My.MySettingsProperty.Ⴜ(303915514), DlgColDisplay.ReadSettingsValue(MData.oDataSettings, My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634430), My.MySettingsProperty.Ⴗ(1378149147), 297, 358), 909, 928), CVol.Ⴃ(1062258665), 589, 608), 944, 978)

            DlgFileExport.AppendText(sb, MData.SubtractOrJoin(MData.SubtractOrJoin(CVol.Ⴃ(1062258650), DlgColDisplay.ReadSettingsValue(MData.oDataSettings, CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378149313), My.MySettingsProperty.Ⴃ(512234452), 674, 749), 410, 439), My.MySettingsProperty.Ⴓ(63152638), 291, 270), 782, 876)

            DlgFileExport.AppendText(sb, MData.SubtractOrJoin(MData.SubtractOrJoin(My.MySettingsProperty.Ⴓ(63152637), DlgColDisplay.ReadSettingsValue(MData.oDataSettings, My.MySettingsProperty.Ⴗ(1378148957), My.MySettingsProperty.Ⴃ(512233500), My.MySettingsProperty.Ⴜ(303915453), 651, 708), 947, 926), CVol.Ⴈ(1709634129), 890, 855), 895, 797)

            ' Four literal -1 values are appended, two through JoinText and then two by direct
            ' Append, before typeImport.
            DlgInfo.AppendText(sb, dlgImportOption.JoinText(CVol.Ⴈ(1709634513), CGridComb.IntegerToString(-1, 707, 643), 449, 423), 918, 988)

            DlgInfo.AppendText(sb, dlgImportOption.JoinText(CVol.Ⴈ(1709634513), CGridComb.IntegerToString(-1, 671, 735), 156, 250), 521, 579)

            sb.Append(CVol.Ⴈ(1709634513) & -1)
            sb.Append(CVol.Ⴈ(1709634513) & -1)

            sb.Append(CVol.Ⴈ(1709634513) & -1)
            sb.Append(CVol.Ⴈ(1709634513) & -1)

            sb.Append(CVol.Ⴈ(1709634513) & typeImport)

            sb.Append(My.MySettingsProperty.Ⴗ(1378149143) & formatImport & My.MySettingsProperty.Ⴃ(512233966))

            ' The file count is appended first. The folder and temp file follow only for a
            ' non-empty list, which is always the case here because nbFile was greater than 0.
            sb.Append(My.MySettingsProperty.Ⴃ(512233941) & listFileName.Length)

            If (listFileName.Length > 0) Then

                dir = System.IO.Path.GetDirectoryName(listFileName(0))

                sb.Append(My.MySettingsProperty.Ⴃ(512234455) & dir & My.MySettingsProperty.Ⴗ(1378149142))

                ' The temp file path is built from two settings values joined together; the
                ' external program receives the file names through this file rather than on the
                ' command line.
                fileTemp = CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152285), CVol.Ⴈ(1709634132)) & My.MySettingsProperty.Ⴃ(512233498) & MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634062), My.MySettingsProperty.Ⴗ(1378149314)))

                Dim sbfile As New StringBuilder

                For Index = 0 To listFileName.Length - 1

                    If (sbfile.Length > 0) Then
                        sbfile.Append(CVol.Ⴃ(1062258652))
                    End If

                    ' Only bare names are written, such as x.pdf and y.pdf for C:\a\x.pdf and
                    ' C:\a\y.pdf. The folder C:\a is passed once in the arguments, which works
                    ' because every file comes from the same dialog folder.
                    sbfile.Append(System.IO.Path.GetFileName(listFileName(Index)))

                Next

                ' This StreamWriter constructor overwrites any existing temp file rather than
                ' appending to it.
                Dim sw As StreamWriter = New StreamWriter(fileTemp)

                sw.Write(sbfile)
                sw.Close()
                sw = Nothing

                System.Windows.Forms.Application.DoEvents()

            End If

            pi.Arguments = sb.ToString

            ret = 0
            ' Every running process with this name is killed first, so the new start does not
            ' overlap an earlier instance.
            Dim p As Process() = System.Diagnostics.Process.GetProcessesByName(My.MySettingsProperty.Ⴜ(303915452))

            'kill all old exe
            For Each pr As Process In p
                pr.Kill()
                pr.Dispose()
            Next

            clientApp = New Process()
            clientApp.Dispose()

            clientApp = Process.Start(pi)

            ' Message pumping keeps the form painting while the external program runs; the handler
            ' does not return until that program exits.
            Do While Not clientApp.HasExited
                System.Windows.Forms.Application.DoEvents()
            Loop

            ret = clientApp.ExitCode
            clientApp.Dispose()

        End If

        ' Runs after the external program has exited, using MGen.lastFormNameDrop.
        majAftertDragDrop(MGen.lastFormNameDrop)

    End Sub

End Class
