' Form logic that acts on the document picked in the oCDgeGen grid. It edits the document's
' properties, replaces or renames its stored file, opens its version list and previews its first
' page in PictureBox1. The three set methods first find a grid row: the current row, else the
' first selected row, else -1. They then map that row's key value to a DataRow in
' MData.oDataDoc.dt through Select. While setDoc and setDocFile reshape the grid they hold
' lockShowDoc True and suspend layout, and they call showDoc afterwards to redraw the preview.
' Settings read through MData.oDataSettings.getSettingsVal reach the DocFile and MDoc helpers
' together with GdLn1, GdLn2, liZipFile, TempDirPdf and pwdZipFile.
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports Projet2Library
Imports QlmLicenseLib
Imports System.Net.NetworkInformation
Imports myDoc3DLibMail

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the first-page preview; showDoc disposes any previous image before setting a new one.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Runs the property edit for the picked document through MDoc.updateDoc. When that returns 2,
    ''' it reloads the grid, reselects the same document by its key and redraws the preview.
    ''' </summary>
    Private Sub setDoc()
        Dim iMcTrouv As Integer
        Dim k As Integer
        Dim ret As Integer
        Dim r As DataRow
        Dim idType As Integer
        Dim oDataTypeParam2 As DataTypeParam

        ' Row resolution: the current row wins; with no current row the first entry of
        ' SelectedRows is used; with neither, iMcTrouv is -1 and the method does nothing.
        If oCDgeGen.CurrentRow Is Nothing Then
            If oCDgeGen.SelectedRows.Count > 0 Then
                iMcTrouv = oCDgeGen.SelectedRows(0).Index
            Else
                iMcTrouv = -1
            End If
        Else
            iMcTrouv = oCDgeGen.CurrentRow.Index
        End If

        If iMcTrouv >= 0 Then
            ' The flag and the suspended layout cover every grid change below and are both
            ' released once updateDoc and any reload have finished.
            lockShowDoc = True
            oCDgeGen.SuspendLayout()

            k = CInt(oCDgeGen.Rows(iMcTrouv).Cells(My.MySettingsProperty.Ⴜ(303915504)).Value)

            ' Indexing (0) needs at least one matching row; an empty Select result raises an
            ' exception before anything is changed.
            r = MData.oDataDoc.dt.Select(My.MySettingsProperty.Ⴃ(512233737) & k)(0)

            ' idType is the row's position in dt.Rows, not a type code; updateDoc receives it next
            ' to the grid index iMcTrouv and the key k.
            idType = MData.oDataDoc.dt.Rows.IndexOf(r)

            ' With idTDocType at -1 no type parameter set is loaded yet. A new DataTypeParam is
            ' built from settings and filled in mode 3 from the row's own value, and the four
            ' sub-type lists are loaded from four columns of the row.
            If MData.oDocChoice.idTDocType = -1 Then
                oDataTypeParam2 = New DataTypeParam(CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152198), CVol.Ⴈ(1709634527))), dbParamTableName, dbParamTypeColName, dsParamTableName)

                oDataTypeParam2.getDataTypeParam(3, CInt(r(My.MySettingsProperty.Ⴜ(303915015))))

                oDataDocSub1.getDocSubType(CInt(r(CVol.Ⴃ(1062258226))))
                oDataDocSub2.getDocSubType(CInt(r(My.MySettingsProperty.Ⴓ(63152162))))
                oDataDocSub3.getDocSubType(CInt(r(CVol.Ⴈ(1709634315))))
                oDataDocSub4.getDocSubType(CInt(r(My.MySettingsProperty.Ⴗ(1378148879))))

                ret = MDoc.updateDoc(Me, iMcTrouv, idType, k, oDataTypeParam2, MData.oDataDoc, oDataDocSub1, oDataDocSub2, oDataDocSub3, oDataDocSub4, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233619))), CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233963))), GdLn1, GdLn2, liZipFile, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378149035), My.MySettingsProperty.Ⴃ(512233624))), TempDirPdf, pwdZipFile)
            Else
                ' Otherwise the grid's existing oDataTypeParam and sub-type lists are passed as
                ' they stand, with settings read under a different section.
                ret = MDoc.updateDoc(Me, iMcTrouv, idType, k, oCDgeGen.oDataTypeParam, MData.oDataDoc, oDataDocSub1, oDataDocSub2, oDataDocSub3, oDataDocSub4, CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258283), My.MySettingsProperty.Ⴓ(63152217))), CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258283), My.MySettingsProperty.Ⴓ(63152365))), GdLn1, GdLn2, liZipFile, CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258338), My.MySettingsProperty.Ⴓ(63152631))), TempDirPdf, pwdZipFile)
            End If

            ' Only result 2 triggers a reload. updateData rebuilds the grid, so the old index may
            ' be stale, and getDgrIndex looks up key k again. If that search gives a negative
            ' index the selection is left alone, and showDoc(-1) still previews whatever row is
            ' current.
            If ret = 2 Then
                updateData()

                iMcTrouv = MForm.getDgrIndex(oCDgeGen, My.MySettingsProperty.Ⴗ(1378149231), k)

                If iMcTrouv >= 0 Then
                    oCDgeGen.CurrentCell = oCDgeGen(0, iMcTrouv)

                    oCDgeGen.CurrentRow.Selected = True
                End If
                showDoc(-1)
            End If

            lockShowDoc = False
            oCDgeGen.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user replace the stored file of the picked document through DlgChangeFile. The
    ''' dialog receives the current original bytes from DocFile.getOriginBytes, and the scroll
    ''' position and selection are restored after it closes.
    ''' </summary>
    Private Sub setDocFile()
        Dim i As Integer
        Dim iMcTrouv As Integer
        Dim r As DataRow
        Dim idFdoc As Integer
        Dim oDlgDocFile As DlgChangeFile
        Dim bReference() As Byte
        Dim iAjout As Integer
        Dim oDocFile As DocFile
        Dim iFirstRow As Integer
        Dim iFound As Integer

        If oCDgeGen.CurrentRow Is Nothing Then
            If oCDgeGen.SelectedRows.Count > 0 Then
                iMcTrouv = oCDgeGen.SelectedRows(0).Index
            Else
                iMcTrouv = -1
            End If
        Else
            iMcTrouv = oCDgeGen.CurrentRow.Index
        End If

        If iMcTrouv >= 0 Then
            ' The first visible row is saved before the dialog so the view can be put back
            ' afterwards.
            iFirstRow = oCDgeGen.FirstDisplayedScrollingRowIndex
            iAjout = CInt(oCDgeGen.Rows(iMcTrouv).Cells(My.MySettingsProperty.Ⴗ(1378149231)).Value)

            r = MData.oDataDoc.dt.Select(CVol.Ⴈ(1709634125) & iAjout)(0)

            idFdoc = MData.oDataDoc.dt.Rows.IndexOf(r)

            oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴗ(1378148957), My.MySettingsProperty.Ⴃ(512233957), My.MySettingsProperty.Ⴜ(303915218))), GdLn1, GdLn2, liZipFile, TempDirPdf, pwdZipFile, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152287), CVol.Ⴈ(1709634365))))

            bReference = oDocFile.getOriginBytes(CInt(oCDgeGen.CurrentRow.Cells(My.MySettingsProperty.Ⴃ(512233734)).Value))

            oCDgeGen.SuspendLayout()
            lockShowDoc = True

            oDlgDocFile = New DlgChangeFile(1, idFdoc, MData.oDataDoc, _lvmd3d, bReference)

            oDlgDocFile.ShowDialog()
            ' The dialog and the DocFile helper are both disposed as soon as the dialog closes,
            ' and the byte buffer is released.
            oDlgDocFile.Dispose()
            oDocFile.dispose()

            oDocFile = Nothing
            bReference = Nothing

            lastFormNameDrop = CVol.Ⴈ(1709634124)

            ' Finds the row whose key equals iAjout. If no row matches, iFound keeps its default
            ' of 0 and the first row becomes current.
            For i = 0 To oCDgeGen.Rows.Count - 1
                If oCDgeGen.Rows(i).Cells(My.MySettingsProperty.Ⴃ(512233734)).Value = iAjout Then
                    iFound = i
                    Exit For
                End If
            Next

            ' Restores the saved scroll position first, then moves the current cell, and scrolls
            ' to the found row only if it is still off screen.
            oCDgeGen.FirstDisplayedCell = oCDgeGen.Rows(iFirstRow).Cells(oCDgeGen.FirstDisplayedCell.ColumnIndex)
            oCDgeGen.CurrentCell = oCDgeGen.Rows(iFound).Cells(oCDgeGen.FirstDisplayedCell.ColumnIndex)

            If Not oCDgeGen.Rows(iFound).Displayed Then
                oCDgeGen.FirstDisplayedCell = oCDgeGen.Rows(iFound).Cells(oCDgeGen.FirstDisplayedCell.ColumnIndex)
            End If

            oCDgeGen.ResumeLayout()
            lockShowDoc = False

            ' The preview is drawn from the id column of the found row rather than from the
            ' current row.
            showDoc(CInt(oCDgeGen.Rows(iFound).Cells(My.MySettingsProperty.Ⴓ(63152499)).Value))
        End If
    End Sub

    ''' <summary>
    ''' Renames the stored file of the picked document through MDoc.renameFileDoc, using the format
    ''' string held in FormatHisto.
    ''' </summary>
    Private Sub setDocFilename()
        Dim iMcTrouv As Integer
        Dim iAjout As Integer
        Dim r As DataRow
        Dim idFdoc As Integer
        Dim FormatHisto As String

        FormatHisto = My.MySettingsProperty.Ⴓ(63152216)

        If oCDgeGen.CurrentRow Is Nothing Then
            If oCDgeGen.SelectedRows.Count > 0 Then
                iMcTrouv = oCDgeGen.SelectedRows(0).Index
            Else
                iMcTrouv = -1
            End If
        Else
            iMcTrouv = oCDgeGen.CurrentRow.Index
        End If

        If iMcTrouv >= 0 Then
            iAjout = CInt(oCDgeGen.Rows(iMcTrouv).Cells(My.MySettingsProperty.Ⴗ(1378149231)).Value)

            r = MData.oDataDoc.dt.Select(CVol.Ⴈ(1709634125) & iAjout)(0)

            idFdoc = MData.oDataDoc.dt.Rows.IndexOf(r)

            ' On success the general database record is reloaded and its last-change date is
            ' stamped with Date.Now. On failure a message dialog shows two texts from oDataRsx.
            If MDoc.renameFileDoc(FormatHisto, iAjout, MData.oDataDoc, idFdoc, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152198), CVol.Ⴈ(1709634527))), GdLn1, GdLn2, liZipFile, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152287), CVol.Ⴈ(1709634365))), TempDirPdf, pwdZipFile) Then
                MData.oDataDbGen.getDbGen()

                MData.oDataDbGen.setLastDateDatabase(My.MySettingsProperty.Ⴓ(63152625), Date.Now)
            Else
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(CVol.Ⴃ(1062258671)), oDataRsx.GetDataRsx(CVol.Ⴈ(1709634123)), False)
                oDlgQuestion.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passing idTDoc greater than -1 previews that document; -1 takes the id from the current row.
    ''' ier is 1 when image bytes exist, 0 when they are missing or zero-length, and -1 when no row
    ''' is current. For example, a zero-length array from getImage gives 0 and the docIllisible
    ''' placeholder.
    ''' </summary>
    Private Sub showDoc(idTDoc As Integer)
        Dim oDocFile As DocFile
        Dim ier As Integer

        ' Disposing before replacing releases the old bitmap's resources instead of leaving them
        ' to the garbage collector.
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If

        ' MData.bFirstPage is shared state; clearing it first means no bytes from the previous
        ' document remain when there is no current row.
        MData.bFirstPage = Nothing

        If oCDgeGen.CurrentRow IsNot Nothing Then
            If idTDoc > -1 Then
                MData.bFirstPage = oDataDocImg.getImage(idTDoc)
            Else
                MData.bFirstPage = oDataDocImg.getImage(oCDgeGen.CurrentRow.Cells(CVol.Ⴃ(1062258285)).Value)
            End If

            If MData.bFirstPage IsNot Nothing Then
                If MData.bFirstPage.Length > 0 Then
                    ier = 1
                Else
                    ier = 0
                End If
            Else
                ier = 0
            End If
        Else
            ier = -1
        End If

        If ier = 1 Then
            oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152198), CVol.Ⴈ(1709634527))), GdLn1, GdLn2, liZipFile, TempDirPdf, pwdZipFile, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴗ(1378148957), My.MySettingsProperty.Ⴃ(512233784), My.MySettingsProperty.Ⴜ(303915167))))

            With oDocFile
                ' The page is resized to firstImgSize and PictureBox1.Image is handed over as the
                ' target; Refresh then repaints the box before the helper is disposed.
                .getFirstPageResized(MData.bFirstPage, firstImgSize.Width, firstImgSize.Height, PictureBox1.Image)
            End With

            PictureBox1.Refresh()
            oDocFile.dispose()
            oDocFile = Nothing
        ElseIf ier = 0 Then
            PictureBox1.Image = New Bitmap(MData.docIllisible)
        ElseIf ier = -1 Then
            PictureBox1.Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens the version list for one selected document. If the dialog reports lastVersionUpdated,
    ''' that value is written into the document's row, saved with UpdateChange(True), and the
    ''' database's last-change date is stamped.
    ''' </summary>
    Private Sub cms2Item19_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item19.Click
        Dim p As Integer
        Dim rowIndex As Integer
        Dim rx As DataRow
        Dim oDlgVersions As DlgVersions
        Dim prxChangeType As String
        Dim typeBase As Integer

        ' Exactly one selected row is required; otherwise a message is shown and nothing else
        ' runs.
        If Not MDoc.isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233475)), oDataRsx.GetDataRsx(CVol.Ⴃ(1062258670)), False)
            oDlgQuestion.ShowDialog()
            Return
        End If

        If oCDgeGen.CurrentRow Is Nothing Then
            Return
        End If

        p = CInt(oCDgeGen.CurrentRow.Cells(My.MySettingsProperty.Ⴓ(63152499)).Value)

        typeBase = MData.oDataDoc.getMainFileType(p)

        ' Documents whose main file type is 13 or 31 get a message instead of the version dialog.
        If typeBase <> 13 And typeBase <> 31 Then
            prxChangeType = CStr(oCDgeGen.CurrentRow.Cells(My.MySettingsProperty.Ⴗ(1378149136)).Value)

            oDlgVersions = New DlgVersions(_lvmd3d, p, oCDgeGen.CurrentRow.Cells(My.MySettingsProperty.Ⴓ(63152336)).Value, prxChangeType)
            oDlgVersions.ShowDialog()

            If oDlgVersions.lastVersionUpdated IsNot Nothing Then
                rx = MData.oDataDoc.dt.Select(My.MySettingsProperty.Ⴃ(512233737) & p)(0)

                rowIndex = MData.oDataDoc.dt.Rows.IndexOf(rx)

                MData.oDataDoc.dt.Rows(rowIndex).Item(My.MySettingsProperty.Ⴓ(63152498)) = oDlgVersions.lastVersionUpdated

                MData.oDataDoc.UpdateChange(True)

                MData.oDataDbGen.getDbGen()

                MData.oDataDbGen.setLastDateDatabase(My.MySettingsProperty.Ⴃ(512233473), Date.Now)
            End If

            oDlgVersions.Dispose()
        Else
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(CVol.Ⴈ(1709634126)), oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233472)), False)
            oDlgQuestion.ShowDialog()
        End If
    End Sub

End Class
