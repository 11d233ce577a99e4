' Runs OCR, rotation, note editing and removal on the documents listed in the dgr1 grid. Each grid
' row is matched to a row of MData.oDataDocFileTemp.dt by filtering on its file-name cell, and
' that row's index is handed to a Projet2Library.DocFile built from settings and form fields.
' Context-menu handlers route to these actions, and OCR starts only after MForm.getOcrInfo returns
' 1. Changes are committed through UpdateChange only when a DocFile call returns True, and
' btnStopProcess, passed into each DocFile call, also ends the multi-document loop once it is no
' longer enabled.
Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True at the first selected row whose CgIdPdfOcr cell equals 2, the same test the OCR
    ''' loops use; unselected rows are ignored and an empty grid gives False.
    ''' </summary>
    Public Function isSelectedPdfToOcr() As Boolean
        Dim i As Integer
        Dim ret As Boolean = False
        Dim iEnd As Integer = (Me.dgr1.Rows.Count - 1)
        For i = 0 To iEnd
            If (Me.dgr1.Rows(i).Selected) Then
                If (Me.dgr1.Rows(i).Cells(MData.CgIdPdfOcr).Value = 2) Then
                    ret = True
                    Exit For
                End If
            End If
        Next

        Return ret
    End Function
    ''' <summary>
    ''' Same scan as isSelectedPdfToOcr, but every row counts whether selected or not.
    ''' </summary>
    Public Function isPdfToOcr() As Boolean
        Dim i As Integer
        Dim ret As Boolean = False
        Dim iEnd As Integer = (Me.dgr1.Rows.Count - 1)
        For i = 0 To iEnd
            If (Me.dgr1.Rows(i).Cells(MData.CgIdPdfOcr).Value = 2) Then
                ret = True
                Exit For
            End If
        Next

        Return ret
    End Function


    Public Sub setFileNameNotes()
        Dim dlg As DlgNotes

        Dim indx1 As Integer
        ' The filter is CgId3DName followed by the current row's file-name cell; (0) takes the
        ' first match, so a row with no match throws rather than returning an index.
        Dim dr As DataRow = MData.oDataDocFileTemp.dt.Select(MData.CgId3DName & dgr1.CurrentRow.Cells(MData.CgIdFileName).Value)(0)
        indx1 = MData.oDataDocFileTemp.dt.Rows.IndexOf(dr)

        dlg = New DlgNotes(CStr(MData.oDataDocFileTemp.dt.Rows(indx1).Item(MData.CgCnId3DName)),
                           CDate(MData.oDataDocFileTemp.dt.Rows(indx1).Item(MData.CgCnId3DCreation)),
                           CStr(MData.oDataDocFileTemp.dt.Rows(indx1).Item(MData.CgCnId3DNotes)))

        dlg.ShowDialog()
        If (dlg.DialogResult = Windows.Forms.DialogResult.OK) Then
            MData.oDataDocFileTemp.dt.Rows(indx1).Item(MData.CgCnId3DName) = dlg.tbFilename.Text
            MData.oDataDocFileTemp.dt.Rows(indx1).Item(MData.CgCnId3DCreation) = dlg.dtpCreation.Value
            ' Keeps the modification date from falling before the creation date: if creation is
            ' moved past the stored modification date, that date is raised to match.
            If (dlg.dtpCreation.Value.CompareTo(MData.oDataDocFileTemp.dt.Rows(indx1).Item(MData.CgCnId3DModif)) > 0) Then
                MData.oDataDocFileTemp.dt.Rows(indx1).Item(MData.CgCnId3DModif) = dlg.dtpCreation.Value
            End If
            MData.oDataDocFileTemp.dt.Rows(indx1).Item(MData.CgCnId3DNotes) = dlg.TbNotes.Text

            ' Reached only on OK, so a cancelled dialog leaves the data row untouched.
            MData.oDataDocFileTemp.UpdateChange()
        End If

        dlg.Dispose()
        dlg = Nothing
    End Sub


    ''' <summary>
    ''' Removes by grid position, then setIhm and showDoc refresh the form from the new state.
    ''' </summary>
    Private Sub cms2Item2_Click(sender As Object, e As EventArgs) Handles cms2Item2.Click
        Dim indx As Integer

        indx = Me.dgr1.CurrentRow.Index
        Me.remDoc(indx)
        Me.setIhm()
        Me.showDoc()
    End Sub
    Private Sub cms2Item3_Click(sender As Object, e As EventArgs) Handles cms2Item3.Click
        Dim indxTemp As Integer
        Dim bits As Byte()
        Dim dlg As DlgRotateView

        ' Rotation runs only when isOnlyOneDocSelected accepts the current selection count.
        If (MDoc.isOnlyOneDocSelected(Me.dgr1.SelectedRows.Count)) Then

            Dim dr As DataRow = MData.oDataDocFileTemp.dt.Select(MData.CgId3DName & dgr1.CurrentRow.Cells(MData.CgIdFileName).Value)(0)
            indxTemp = MData.oDataDocFileTemp.dt.Rows.IndexOf(dr)

            ' The first-page image is looked up by the file-name cell converted to Integer;
            ' Nothing skips the dialog and the rotation entirely.
            bits = MData.oDataDocFileTemp.getFirstPageImg(CInt(dgr1.CurrentRow.Cells(MData.CgIdFileName).Value))
            If (Not IsNothing(bits)) Then
                dlg = New DlgRotateView(bits)
                ' lockShowDoc stays True while the dialog and the rotation run and is cleared
                ' before the final showDoc call.
                Me.lockShowDoc = True

                dlg.ShowDialog()
                Application.DoEvents()

                ' A Rotation of zero or less means nothing is applied and no DocFile is created.
                If (0 < dlg.Rotation) Then
                    Me.btnStopProcess.Enabled = True
                    Me.btnStopProcess.Text = oDataRsx.GetDataRsx(MData.CgRsxStop)

                    Dim doc As New Projet2Library.DocFile(CStr(MData.oDataSettings.getSettingsVal(CgSetting, MData.CgIdDefaultDir, CgEmpty)),
                                                          GdLn1, GdLn2, liZipFile, tempDirPdf, CStr(dgr1.CurrentRow.Cells(oDataRsx.GetDataRsx(MData.Cg48_Name)).Value), pwdZipFile, My.Application.Culture.EnglishName,
                                                          CStr(MData.oDataSettings.getSettingsVal(CgSetting, MData.CgIdMaxpages, CgEmpty)))
                    ' UpdateChange is called only when rotateDocFileTemp reports success.
                    If (doc.rotateDocFileTemp(indxTemp, MData.oDataDocFileTemp, dlg.Rotation, Me.lbPageOcr, Me.pBarSource, Me.PictureBox1.Width, Me.PictureBox1.Height, Me.btnStopProcess)) Then
                        MData.oDataDocFileTemp.UpdateChange()
                    End If
                    doc.dispose()
                    doc = Nothing
                End If

                dlg.Dispose()
                dlg = Nothing
                Me.lockShowDoc = False
                Me.showDoc()
            End If
            bits = Nothing
        End If
    End Sub
    Private Sub cms2Item4_Click(sender As Object, e As EventArgs) Handles cms2Item4.Click
        ' With more than one selected row the batch path runs limited to the selection; otherwise
        ' only the current row is processed.
        If (Me.dgr1.SelectedRows.Count > 1) Then Me.ocrSeveralPdf(False) Else Me.ocrOnePdf()
    End Sub
    Private Sub cms2Item5_Click(sender As Object, e As EventArgs) Handles cms2Item5.Click
        ' Passing True makes the batch path consider every row, selected or not.
        Me.ocrSeveralPdf(True)
    End Sub

    Private Sub ocrOnePdf()
        ' Both values are seeded with gLanguage2 before being handed to getOcrInfo.
        Dim lang As String = MData.gLanguage2
        Dim userWord As String = MData.gLanguage2

        Dim indxTemp As Integer
        Dim bits As Byte()

        Dim dr As DataRow = MData.oDataDocFileTemp.dt.Select(MData.CgId3DName & dgr1.CurrentRow.Cells(MData.CgIdFileName).Value)(0)
        indxTemp = MData.oDataDocFileTemp.dt.Rows.IndexOf(dr)

        ' The image bytes are only tested for presence here and are not used further.
        bits = MData.oDataDocFileTemp.getFirstPageImg(CInt(dgr1.CurrentRow.Cells(MData.CgIdFileName).Value))

        If (Not IsNothing(bits)) Then
            ' Any result from getOcrInfo other than 1 leaves the cursor and the stop button
            ' unchanged.
            If (MForm.getOcrInfo(lang, userWord, MData.oDataSettings) = 1) Then
                Me.Cursor = Cursors.WaitCursor
                Me.btnStopProcess.Visible = True
                Me.btnStopProcess.Enabled = True
                Me.btnStopProcess.Text = oDataRsx.GetDataRsx(MData.CgRsxStop)

                Dim doc = New Projet2Library.DocFile(CStr(MData.oDataSettings.getSettingsVal(CgSetting, MData.CgIdDefaultDir, CgEmpty)),
                                                      GdLn1, GdLn2, liZipFile, tempDirPdf, CStr(dgr1.CurrentRow.Cells(oDataRsx.GetDataRsx(MData.Cg28_Name)).Value), pwdZipFile, My.Application.Culture.EnglishName,
                                                      CStr(MData.oDataSettings.getSettingsVal(CgSetting, MData.CgIdMaxpages, CgEmpty)))

                ' The page limit setting is converted with CInt, so a non-numeric value throws
                ' before OCR starts.
                If (doc.OcrDocFileTemp(indxTemp, MData.oDataDocFileTemp, Me.lbPageOcr, Me.pBarSource, Me.btnStopProcess, lang, userWord, CInt(MData.oDataSettings.getSettingsVal(CgSetting, MData.CgIdMaxpagesToOcr, CgEmpty)))) Then
                    MData.oDataDocFileTemp.UpdateChange()
                End If

                doc.dispose() : doc = Nothing
                Me.btnStopProcess.Visible = False
                Me.Cursor = Cursors.Default
            End If
        End If
        bits = Nothing
    End Sub
    ''' <summary>
    ''' Makes two passes over the grid: one counts the qualifying rows for the confirmation message,
    ''' the other OCRs the same rows.
    ''' </summary>
    Private Sub ocrSeveralPdf(allPdf As Boolean)
        Dim lang As String
        Dim userWord As String

        Dim i, j, nbrDocToOcr, indxTemp As Integer
        Dim doc As Projet2Library.DocFile
        Dim dr As DataRow
        Dim msg As String, dlg As DlgQuestion, indx, indxEnd As Integer

        lang = CgEmpty
        userWord = CgEmpty

        nbrDocToOcr = 0
        indxEnd = (Me.dgr1.Rows.Count - 1)
        ' Example: three selected rows, two with CgIdPdfOcr equal to 2, give nbrDocToOcr = 2; with
        ' allPdf set, unselected rows count too.
        For i = 0 To indxEnd
            If (Me.dgr1.Rows(i).Selected Or allPdf) Then
                If (Me.dgr1.Rows(i).Cells(MData.CgIdPdfOcr).Value = 2) Then nbrDocToOcr += 1
            End If
        Next

        If (nbrDocToOcr > 0) Then
            ' With a count of 2 the plural tag becomes CgPlural; with 1 it is removed.
            msg = Replace(oDataRsx.GetDataRsx(MData.CgRsxOcrPdf), MData.CgTagNbr, CStr(nbrDocToOcr))
            If (nbrDocToOcr > 1) Then
                msg = Replace(msg, MData.CgTagPlural, MData.CgPlural)
            Else
                msg = Replace(msg, MData.CgTagPlural, CgEmpty)
            End If

            dlg = New DlgQuestion(oDataRsx.GetDataRsx(MData.CgRsxOcr), msg, True)

            dlg.ShowDialog()
            If (dlg.DialogResult = Windows.Forms.DialogResult.OK) Then
                If (MForm.getOcrInfo(lang, userWord, MData.oDataSettings) = 1) Then

                    Me.Cursor = Cursors.WaitCursor
                    Me.btnStopProcess.Enabled = True
                    Me.btnStopProcess.Text = oDataRsx.GetDataRsx(MData.CgRsxStop)
                    Me.btnStopProcess.Visible = True

                    Me.lbSource.Visible = True
                    j = 0

                    ' The range runs from 1 to n+1 and the value is set to j+1 after each
                    ' document, so with 2 documents it ends at 3, the Maximum.
                    Me.pBarSource.Maximum = (nbrDocToOcr + 1)
                    Me.pBarSource.Minimum = 1
                    Me.pBarSource.Tag = 0
                    Me.pBarSource.Visible = True
                    Me.pBarSource.Refresh()

                    indxEnd = (Me.dgr1.Rows.Count - 1)
                    For indx = 0 To indxEnd
                        If (Me.dgr1.Rows(indx).Selected Or allPdf) Then
                            If (Me.dgr1.Rows(indx).Cells(MData.CgIdPdfOcr).Value = 2) Then
                                j += 1
                                ' j counts qualifying rows in grid order, so the label reads as
                                ' position out of total; Str adds a leading space to each number.
                                Me.lbSource.Text = oDataRsx.GetDataRsx(MData.CgRsxOcrProgress) & Str(j) & MData.SLASH & Str(nbrDocToOcr)

                                dr = MData.oDataDocFileTemp.dt.Select(MData.CgId3DName & dgr1.Rows(indx).Cells(MData.CgIdFileName).Value)(0)
                                indxTemp = MData.oDataDocFileTemp.dt.Rows.IndexOf(dr)

                                ' A row without a first-page image is skipped but still advances j
                                ' and the progress bar.
                                If (Not IsNothing(MData.oDataDocFileTemp.getFirstPageImg(CInt(dgr1.Rows(indx).Cells(MData.CgIdFileName).Value)))) Then

                                    doc = New Projet2Library.DocFile(CStr(MData.oDataSettings.getSettingsVal(CgSetting, MData.CgIdMaxoctetsFtp, CgEmpty)), GdLn1, GdLn2, liZipFile, tempDirPdf, CStr(dgr1.Rows(indx).Cells(oDataRsx.GetDataRsx(MData.Cg48_Name)).Value), pwdZipFile, My.Application.Culture.EnglishName,
                                                                      CStr(MData.oDataSettings.getSettingsVal(CgSetting, MData.CgIdMaxpages, CgEmpty)))

                                    ' Nothing is passed instead of pBarSource because the bar here
                                    ' tracks documents, not pages.
                                    If (doc.OcrDocFileTemp(indxTemp, MData.oDataDocFileTemp, Me.lbPageOcr, Nothing, Me.btnStopProcess, lang, userWord, CInt(MData.oDataSettings.getSettingsVal(CgSetting, MData.CgIdMaxpagesToOcr, CgEmpty)))) Then
                                        MData.oDataDocFileTemp.UpdateChange()
                                    End If
                                    doc.dispose() : doc = Nothing
                                End If

                                Me.pBarSource.Value = (j + 1)
                                Me.pBarSource.Invalidate()
                            End If
                        End If
                        ' Checked after every row, qualifying or not, so the batch ends once
                        ' btnStopProcess is no longer enabled.
                        If (Not Me.btnStopProcess.Enabled) Then Exit For
                    Next
                    Me.pBarSource.Visible = False
                    Me.btnStopProcess.Visible = False

                    Me.lbSource.Visible = False

                    Me.Cursor = Cursors.Default

                End If
            End If
            ' The question dialog is disposed whether or not it was confirmed, and exists only
            ' when at least one row qualified.
            dlg.Dispose()
            dlg = Nothing
        End If

    End Sub
End Class
