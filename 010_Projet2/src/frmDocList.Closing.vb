' Handles the document list form's deletion of selected rows, its layout on resize, its cleanup on
' close, and opening a document as PDF in a viewer dialog. Deletion and resizing both end with
' showDoc(-1) to redisplay, and deletion sets lockShowDoc while rows are being removed and the
' database is updated. Everything works on the shared grid oCDgeGen and reuses the form-level
' oDlgQuestion for its prompts. On closing, temporary files are purged and the splitter position
' is saved; once closed, the grid, data objects and menu items are disposed.
Imports Projet2Library
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for confirmation, removes every selected row from the grid, then calls UpdateDelete to
    ''' persist the deletion and stamps three last-date settings with the same current time before
    ''' refreshing.
    ''' </summary>
    Private Sub remDoc()
        Dim i As Integer
        Dim myRow As DataGridViewRow

        ' With no row selected, nothing is asked or deleted.
        If oCDgeGen.SelectedRows.Count <= 0 Then
            Exit Sub
        End If
        ' A single selection puts that row's cell value into the prompt; several selections put
        ' the selection count there instead.
        If oCDgeGen.SelectedRows.Count = 1 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx("") & "" & oCDgeGen.SelectedRows(0).Cells("").Value & "", True)
        Else
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx("") & oCDgeGen.SelectedRows.Count & "" & oDataRsx.GetDataRsx("") & "", True)
        End If

        dlgScanChoice.PanelHide(oDlgQuestion)
        If oDlgQuestion.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' Lets pending window messages, such as the repaint after the dialog closes, run before
        ' the removal work starts.
        Application.DoEvents()
        ' Stays True from the first removal until the database and dates are updated, and is
        ' cleared just before the explicit showDoc(-1) call.
        lockShowDoc = True
        ' The loop runs from the last row backwards so a removal never shifts rows still to be
        ' visited; with rows 2 and 3 selected, removing 3 first leaves row 2 at index 2.
        For i = oCDgeGen.Rows.Count - 1 To 0 Step -1
            If oCDgeGen.Rows(i).Selected Then
                myRow = oCDgeGen.Rows(i)
                oCDgeGen.Rows.Remove(myRow)
            End If
        Next
        Me.Cursor = Cursors.WaitCursor

        ' Runs only after the grid rows are gone; getDbGen is called before the three
        ' setLastDateDatabase calls, which all receive the same DateTime.Now value.
        MData.oDataDoc.UpdateDelete()
        MData.oDataDbGen.getDbGen()
        MData.oDataDbGen.setLastDateDatabase(_lastDateDatabase, DateTime.Now)
        MData.oDataDbGen.setLastDateDatabase(_lastDateDoc, DateTime.Now)
        MData.oDataDbGen.setLastDateDatabase(_lastDateDocFile, DateTime.Now)
        Me.Cursor = Cursors.Default

        lockShowDoc = False
        showDoc(-1)

    End Sub

    ''' <summary>
    ''' During a resize this only sets enableBGI, and only once beginDisplay is True; the layout
    ''' itself is recomputed in ResizeEnd and ClientSizeChanged.
    ''' </summary>
    Private Sub frmDocList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If beginDisplay = True Then
            enableBGI = True
        End If

    End Sub
    ''' <summary>
    ''' Grid height is the panel height minus panel1DeltaHeight minus the label height, so a
    ''' 500-pixel panel with a delta of 40 and a 20-pixel label gives 440.
    ''' </summary>
    Private Sub frmDocList_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        If IsNothing(oCDgeGen) = False Then
            MDoc.setColSortMode(oCDgeGen, Me.SplitContainer1.Panel1.Width)
            oCDgeGen.Height = Me.SplitContainer1.Panel1.Height - panel1DeltaHeight - lbCdgeGen.Height
            lbCdgeGen.Width = Me.SplitContainer1.Panel1.Width

            ' Unlike ClientSizeChanged, the end of a drag resize also redisplays the document.
            showDoc(-1)
        End If
    End Sub

    ''' <summary>
    ''' Repeats the layout without redisplaying, which also covers maximize and restore, since those
    ''' do not raise ResizeEnd.
    ''' </summary>
    Private Sub frmDocList_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged

        If IsNothing(oCDgeGen) = False Then
            MDoc.setColSortMode(oCDgeGen, Me.SplitContainer1.Panel1.Width)

            oCDgeGen.Height = Me.SplitContainer1.Panel1.Height - panel1DeltaHeight - lbCdgeGen.Height

            lbCdgeGen.Width = Me.SplitContainer1.Panel1.Width
        End If

    End Sub

    Private Sub frmDocList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs before the form is closed, so temporary files are purged and the current
        ' SplitterDistance is saved as a user setting.
        MDoc.purgeTempFiles(Me.TempDirFile)
        MData.oDataSettings.setDataSettings(_splitDist, SETTING_USER, SETTING_USER, Me.SplitContainer1.SplitterDistance)

    End Sub

    Private Sub frmDocList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim i As Integer

        ' Once the form is closed, the grid is closed first, then each data object and menu item
        ' is disposed and set to Nothing.
        oCDgeGen.CDgrClose()

        oDataDocImg.dispose()
        oDataDocImg = Nothing

        oDataDocSub1.dispose()
        oDataDocSub1 = Nothing
        oDataDocSub2.dispose()
        oDataDocSub2 = Nothing
        oDataDocSub3.dispose()
        oDataDocSub3 = Nothing
        oDataDocSub4.dispose()
        oDataDocSub4 = Nothing

        cms1.Dispose()
        cms1 = Nothing
        cms1Item1.Dispose()
        cms1Item1 = Nothing
        cms1Item11.Dispose()
        cms1Item11 = Nothing
        cms1Item2.Dispose()
        cms1Item2 = Nothing
        cms1Item3.Dispose()
        cms1Item3 = Nothing
        cms1Item4.Dispose()
        cms1Item4 = Nothing
        cms1Item5.Dispose()
        cms1Item5 = Nothing

        cms2.Dispose()
        cms2 = Nothing

        cms2Item1.Dispose()
        cms2Item1 = Nothing
        cms2Item2.Dispose()
        cms2Item2 = Nothing
        cms2Item3.Dispose()
        cms2Item3 = Nothing
        cms2Item4.Dispose()
        cms2Item4 = Nothing
        cms2Item5.Dispose()
        cms2Item5 = Nothing
        cms2Item6.Dispose()
        cms2Item6 = Nothing
        cms2Item7.Dispose()
        cms2Item7 = Nothing
        cms2Item8.Dispose()
        cms2Item8 = Nothing
        cms2Item9.Dispose()
        cms2Item9 = Nothing
        cms2Item10.Dispose()
        cms2Item10 = Nothing
        cms2Item11.Dispose()
        cms2Item11 = Nothing
        cms2Item111.Dispose()
        cms2Item111 = Nothing
        cms2Item12.Dispose()
        cms2Item12 = Nothing
        cms2Item13.Dispose()
        cms2Item13 = Nothing
        cms2Item14.Dispose()
        cms2Item14 = Nothing
        cms2Item15.Dispose()
        cms2Item15 = Nothing
        cms2Item171.Dispose()
        cms2Item171 = Nothing
        cms2Item172.Dispose()
        cms2Item172 = Nothing
        cms2Item17.Dispose()
        cms2Item17 = Nothing
        cms2Item18.Dispose()
        cms2Item18 = Nothing

        ' These item arrays may never have been built, so each one is checked for Nothing before
        ' each element is disposed.
        If IsNothing(tcsm2Item5) = False Then
            For i = 0 To tcsm2Item5.Length - 1
                tcsm2Item5(i).Dispose()
                tcsm2Item5(i) = Nothing
            Next
        End If
        If IsNothing(tcsm2Item6) = False Then
            For i = 0 To tcsm2Item6.Length - 1
                tcsm2Item6(i).Dispose()
                tcsm2Item6(i) = Nothing
            Next
        End If
        If Not IsNothing(tcsm2Item9) Then
            For i = 0 To tcsm2Item9.Length - 1
                tcsm2Item9(i).Dispose()
                tcsm2Item9(i) = Nothing
            Next
        End If
        If Not IsNothing(tcsm2Item111) Then
            For i = 0 To tcsm2Item111.Length - 1
                tcsm2Item111(i).Dispose()
                tcsm2Item111(i) = Nothing
            Next
        End If
        If Not IsNothing(firstImgSize) Then
            firstImgSize = Nothing
        End If

        tSpecialSort = Nothing
        lbCdgeGen.Dispose()
        lbCdgeGen = Nothing
    End Sub

    ''' <summary>
    ''' Passing -1 converts the current row's document by its DOC_ID; any other value converts that
    ''' single document file through getPdfBytes2.
    ''' </summary>
    Private Sub viewDoc(ByVal idTDocFile As Integer)
        Dim oDocFile As DocFile
        Dim pwdDoc As String
        Dim pageImgWIdth As Integer
        Dim pageImgHeight As Integer
        Dim pdfBA() As Byte = Nothing
        Dim result As Integer
        Dim oDlgViewDoc As DlgViewDoc

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        pageImgWIdth = CInt(MData.oDataSettings.getSettingsVal("", "", "").Width)
        pageImgHeight = CInt(MData.oDataSettings.getSettingsVal("", "", "").Height)
        ' A stored size of 0 falls back to the screen working area less 30 pixels, so a
        ' 1920-pixel-wide working area gives 1890.
        If pageImgWIdth = 0 Then
            pageImgWIdth = Screen.PrimaryScreen.WorkingArea.Width - 30
        End If
        If pageImgHeight = 0 Then
            pageImgHeight = Screen.PrimaryScreen.WorkingArea.Height - 30
        End If

        oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal("", "", "")), GdLn1, GdLn2, liZipFile, TempDirPdf, pwdZipFile, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal("", "", "")))

        ' An empty password cell is passed on as Nothing rather than as an empty string.
        If String.IsNullOrEmpty(oCDgeGen.CurrentRow.Cells("").Value.ToString) Then
            pwdDoc = Nothing
        Else
            pwdDoc = CStr(oCDgeGen.CurrentRow.Cells("").Value)
        End If

        result = MGen.waitInitAspose()

        If idTDocFile = -1 Then

            pdfBA = oDocFile.getPdfBytes(CInt(oCDgeGen.CurrentRow.Cells(DOC_ID).Value), 0, pwdDoc, False)

        Else
            pdfBA = oDocFile.getPdfBytes2(idTDocFile, pwdDoc, True, False)

        End If

        ' When no bytes come back, a message dialog is shown instead of the viewer; both branches
        ' dispose oDocFile and restore the default cursor.
        If IsNothing(pdfBA) = False Then
            oDlgViewDoc = New DlgViewDoc(1, GdLn1, GdLn2, _lvmd3d, pdfBA, pageImgWIdth, pageImgHeight, CStr(oCDgeGen.CurrentRow.Cells(DOC_NAME).Value))
            oDlgViewDoc.Width = pageImgWIdth
            oDlgViewDoc.Height = pageImgHeight
            oDlgViewDoc.ShowDialog()
            oDlgViewDoc.Dispose()
            oDocFile.dispose()
            oDocFile = Nothing
            pdfBA = Nothing
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.Default
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(CONVERT), oDataRsx.GetDataRsx(WAIT), False)
            oDlgQuestion.ShowDialog()
            oDlgQuestion.Dispose()
            oDocFile.dispose()
            oDocFile = Nothing
        End If
    End Sub

End Class
