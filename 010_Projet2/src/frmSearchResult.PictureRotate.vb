' Handles mouse interaction, document preview and layout refresh for the search-result form, whose
' graphic in pb1 is drawn from shared objects (oSearchTComb, oScrollbar, oSearchHeader,
' oSearchGrid) that all depend on the form-level angle alpha and offsetX. Dragging with the left
' button translates the combinations, dragging with the right button changes alpha through
' rotateTComb and then recomputes every graphic object's position, and hovering drives tooltips
' and the preview in pb2 via showDoc. The result-list button flattens the found documents into a
' DataTable for a modal dialog, then rebuilds the combinations if that dialog removed documents.
Imports Projet2Library

Partial Public Class frmSearchResult
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Label array passed to getInfo, getMcName and getInfoTitle during hover, and indexed by k
    ''' when the result list builds each document's text.
    ''' </summary>
    Private tMcLabel() As Object

    Private Sub pb1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb1.MouseMove
        Dim namePic As String
        Dim infoRet As Integer
        Dim infoRetTitle As Integer
        Dim mcName As String
        ' Work is done only when the pointer really moved, so repeated events at one position
        ' neither redraw nor flicker the tooltip; enablePaint is set even when movement is
        ' disabled.
        If lastx <> e.X Or lasty <> e.Y Then
            If enableMove Then
                If lockShowDoc = False Then
                    lastx = e.X
                    lasty = e.Y
                    ' A left drag moves the combinations vertically by the Y difference; yMouse is
                    ' updated only when translateComb reports that the move was accepted, so
                    ' refused moves keep accumulating from the old anchor.
                    If (e.Button = Windows.Forms.MouseButtons.Left) And ((yMouse <> e.Y) Or (xMouse <> e.X)) Then
                        If oSearchTComb.translateComb(e.Y, yMouse, oSearchHeader, offsetX) Then
                            moveMouse = True
                            yMouse = e.Y
                            pb1.Refresh()
                        End If
                    ElseIf (e.Button = Windows.Forms.MouseButtons.Right) And ((yMouse <> e.Y) Or (xMouse <> e.X)) Then
                        ' A right drag changes alpha, and every graphic object must be
                        ' recalculated with the new angle before the refresh, otherwise scrollbar,
                        ' header and grid would be drawn at the old rotation.
                        If rotateTComb(e.X, xMouse, offsetX) Then
                            oSearchTComb.calculPosGraphic((alpha), offsetX)
                            oScrollbar.calculPosGraphic(alpha, oSearchTComb.getfirstIndTComb)
                            oSearchHeader.calculPosGraphic(alpha, 0)
                            oSearchGrid.calculPosGraphic(alpha, 0, oSearchTComb.getfirstIndTComb)
                            moveMouse = True
                            xMouse = e.X
                            pb1.Refresh()
                        End If
                    Else
                        ' With no button pressed, this hit-tests the pointer; the tooltip is
                        ' rebuilt only when ischangedface reports a new face, so it is not reset
                        ' on every pixel.
                        If oSearchTComb.setCurrentCombVolFace(e.X, e.Y) Then
                            If oSearchTComb.getCurrentFace = 0 Then
                                infoRet = oSearchTComb.getInfo(tMcLabel)
                                mcName = oSearchTComb.getMcName(tMcLabel)
                                If infoRet > 0 Then
                                    If oSearchTComb.ischangedface Then
                                        infoRetTitle = oSearchTComb.getInfoTitle(tMcLabel)
                                        tooltip1.Hide(pb1)
                                        ' The title text chosen depends on whether the title info
                                        ' count exceeds one.
                                        If infoRetTitle > 1 Then
                                            tooltip1.ToolTipTitle = mcName & oDataRsx.GetDataRsx(23792023) & infoRetTitle & oDataRsx.GetDataRsx(1062257223)
                                        Else
                                            tooltip1.ToolTipTitle = mcName & oDataRsx.GetDataRsx(3386599990) & infoRetTitle & oDataRsx.GetDataRsx(1378147577)
                                        End If
                                        If infoRet = 1 Then
                                            tooltip1.SetToolTip(pb1, oDataRsx.GetDataRsx(1062258654))
                                        ElseIf infoRet = 2 Then
                                            tooltip1.SetToolTip(pb1, oDataRsx.GetDataRsx(1378148951))
                                        End If
                                    End If
                                Else
                                    tooltip1.Hide(pb1)
                                End If
                            Else
                                ' Face 3 shows the hovered file name and loads its first page;
                                ' lastOkAffich remembers that a preview is shown so leaving the
                                ' face clears it only once.
                                If oSearchTComb.getCurrentFace = 3 Then
                                    If oSearchTComb.ischangedface Then
                                        namePic = getCurrentFileName(False)
                                        If Not IsNothing(namePic) Then
                                            tooltip1.Hide(pb1)
                                            tooltip1.ToolTipTitle = oDataRsx.GetDataRsx(303915571)
                                            tooltip1.SetToolTip(pb1, namePic)
                                            showDoc(CInt(rowDocFile(0).Item(oDataRsx.GetDataRsx(303915481))))
                                            lastOkAffich = True
                                        End If
                                    End If
                                Else
                                    If lastOkAffich = True Then
                                        tooltip1.Hide(pb1)
                                        showDoc(-2)
                                        lastOkAffich = False
                                    End If
                                End If
                            End If
                        Else
                            tooltip1.Hide(pb1)
                            If lastOkAffich = True Then
                                showDoc(-2)
                                lastOkAffich = False
                            End If
                        End If
                    End If
                End If
            End If
            enablePaint = True
        End If
    End Sub
    ''' <summary>
    ''' Converts horizontal pixel movement into angle at 1/1000 per pixel and accepts it only
    ''' strictly inside 0..1; e.g. alpha 0.5 with a 100-pixel drag right gives 0.6 and returns True,
    ''' while alpha 0.95 with +100 gives 1.05, leaves alpha unchanged and returns False.
    ''' </summary>
    Private Function rotateTComb(ByVal newX As Integer, ByVal oldX As Integer, ByVal offsetX As Integer) As Boolean
        Dim deltaAngle As Single
        Dim newAngle As Single
        deltaAngle = pi / 12
        newAngle = alpha + (newX - oldX) / 1000
        If (newAngle > 0) And (newAngle < 1) Then
            alpha = newAngle
            Return True
        End If
        Return False
    End Function
    Private Sub btnResList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnResList.Click
        Dim col As DataColumn
        Dim row As DataRow
        ' Three-column table whose first column is the primary key, filled with a running counter
        ' so each row stays unique even if documents repeat across combinations.
        Dim tNewDt As New DataTable
        Dim tCol(0) As DataColumn
        Dim i As Integer
        Dim icomb As CSearchComb
        Dim j As Integer
        Dim k As Integer
        col = New DataColumn
        col.ColumnName = oDataRsx.GetDataRsx(1062258454)
        col.DataType = System.Type.GetType(oDataRsx.GetDataRsx(3386599919))
        tNewDt.Columns.Add(col)
        tCol(0) = col
        tNewDt.Columns.Add(New DataColumn(oDataRsx.GetDataRsx(303915570), System.Type.GetType(oDataRsx.GetDataRsx(1062257778))))
        tNewDt.Columns.Add(New DataColumn(oDataRsx.GetDataRsx(3386599923), System.Type.GetType(oDataRsx.GetDataRsx(303915573))))
        tNewDt.PrimaryKey = tCol
        i = 0
        ' Walks every found combination and each of its documents, keeping only those whose
        ' boolean property read through CallByName is true.
        For Each icomb In oSearchTComb.TCombTrouv
            For j = 0 To icomb.TCDocFileTrouv.Count - 1
                If CallByName(icomb.TCDocFileTrouv(j), oDataRsx.GetDataRsx(1378148464), CallType.Get) Then
                    Dim res As New System.Text.StringBuilder
                    ' For each index whose value is nonzero, appends the matching tMcLabel entry
                    ' and the indexed value, so a document lists only its nonzero entries.
                    For k = 0 To CallByName(CallByName(icomb.TCDocFileTrouv(j), oDataRsx.GetDataRsx(1062257779), CallType.Get), oDataRsx.GetDataRsx(512234423), CallType.Get) - 1
                        If CallByName(icomb.TCDocFileTrouv(j), oDataRsx.GetDataRsx(1062257779), CallType.Get, k) <> 0 Then
                            res.Append(tMcLabel(k) + oDataRsx.GetDataRsx(512234422) + CallByName(icomb.TCDocFileTrouv(j), oDataRsx.GetDataRsx(512234425), CallType.Get, k) + oDataRsx.GetDataRsx(63152738))
                        End If
                    Next
                    row = tNewDt.NewRow()
                    row.Item(oDataRsx.GetDataRsx(512234424)) = i
                    row.Item(oDataRsx.GetDataRsx(512233494)) = CallByName(icomb.TCDocFileTrouv(j), oDataRsx.GetDataRsx(1378149082), CallType.Get)
                    row.Item(oDataRsx.GetDataRsx(1378148465)) = res.ToString()
                    tNewDt.Rows.Add(row)
                    i = i + 1
                End If
            Next
        Next

        ' The dialog opens only when at least one document qualified; i counts the rows added.
        If i > 0 Then
            Dim frmDoc As New frmDocSearchResult(tNewDt, bufFilterMc, m_searchFilterTitle, m_searchMcTitle, _lvmd3d)
            Dim currentIndTCombTrouv As Integer
            frmDoc.ShowDialog()
            ' After removals the combinations are rebuilt from scratch; lockShowDoc blocks hover
            ' previews meanwhile, and the first visible index is saved and restored so the view
            ' does not jump back to the start.
            If frmDoc.DocRemoved Then
                Me.lockShowDoc = True
                Cursor = Cursors.WaitCursor
                Me.foundedDoc = False
                currentIndTCombTrouv = oSearchTComb.getfirstIndTComb
                Me.initCombinaisons()
                oSearchTComb.setfirstIndTComb(currentIndTCombTrouv)
                ' initCombinaisons is expected to set foundedDoc; if nothing is left the form
                ' closes, and positions are recalculated only when the saved index was past the
                ' first combination.
                If Me.foundedDoc Then
                    Me.initGraphiques()
                    If currentIndTCombTrouv > 0 Then
                        oSearchTComb.calculPosGraphic(Me.alpha, Me.offsetX)
                        oScrollbar.calculPosGraphic(Me.alpha, oSearchTComb.getfirstIndTComb)
                        oSearchGrid.calculPosGraphic(Me.alpha, 0, oSearchTComb.getfirstIndTComb)
                        pb1.Refresh()
                    End If
                Else
                    Me.Close()
                End If
                Me.Cursor = Cursors.Default
                lockShowDoc = False
            ElseIf frmDoc.NameChanged Then
                initGraphiques()
            End If
            ' Notes and version flags are only ever raised here, never cleared, so they accumulate
            ' across several openings of the dialog.
            If frmDoc.NotesChanged Then
                NotesChanged = True
            End If
            If frmDoc.NewVersion Then
                NewVersion = True
            End If
            frmDoc.Dispose()
        End If
        If Not IsNothing(tNewDt) Then
            tNewDt.Clear()
            tNewDt = Nothing
        End If
        If Not IsNothing(tCol) Then
            tCol = Nothing
        End If
    End Sub
    Private Sub btnDisplayNb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDisplayNb.Click
        ' Toggles between display codes 1 and 2; any other current value becomes 1.
        If DisplayCode = 1 Then
            DisplayCode = 2
            btnDisplayNb.Text = oDataRsx.GetDataRsx(3386599943)
        Else
            DisplayCode = 1
            btnDisplayNb.Text = oDataRsx.GetDataRsx(3386598949)
        End If
        pb1.Refresh()
    End Sub
    ''' <summary>
    ''' Disposes the previous preview image before replacing it; ids of zero or more load the file's
    ''' first page, -2 shows the empty-document image, and any other id or a missing or empty byte
    ''' array shows the unreadable-document image.
    ''' </summary>
    Private Sub showDoc(ByVal idTDocFile As Integer)
        Dim isOk As Boolean
        If Not IsNothing(pb2.Image) Then
            pb2.Image.Dispose()
            pb2.Image = Nothing
        End If
        ' Cleared first so a failed or skipped load cannot leave the previous document's bytes
        ' behind.
        MData.bFirstPage = Nothing
        If idTDocFile > -1 Then
            MData.bFirstPage = oDataDocImg.getImageFile(idTDocFile)
            If Not IsNothing(MData.bFirstPage) Then
                If MData.bFirstPage.Length > 0 Then
                    isOk = True
                Else
                    isOk = False
                End If
            Else
                isOk = False
            End If
        Else
            isOk = False
        End If
        If isOk Then
            ' The DocFile helper is created per preview, writes the resized first page into
            ' pb2.Image, and is disposed right after.
            Dim oDocFile As New DocFile(CStr(MData.oDataSettings.getSettingsVal(oDataRsx.GetDataRsx(1709634523), oDataRsx.GetDataRsx(1378148928), oDataRsx.GetDataRsx(512233619))), GdLicense, GdLicenseTessera, liZipFile, TempDirPdf, pwdZipFile, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal(oDataRsx.GetDataRsx(303915106), oDataRsx.GetDataRsx(1062258338), oDataRsx.GetDataRsx(63152631))))
            oDocFile.getFirstPageResized(MData.bFirstPage, firstImgSize.Width, firstImgSize.Height, pb2.Image)
            pb2.Refresh()
            oDocFile.dispose()
            oDocFile = Nothing
        Else
            If idTDocFile = -2 Then
                pb2.Image = New Bitmap(MData.docVide)
            Else
                pb2.Image = New Bitmap(MData.docIllisible)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Suppresses layout rebuilding during an interactive resize so initGraphiques runs once at
    ''' ResizeEnd rather than on every size step.
    ''' </summary>
    Private Sub frmSearchResult_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        splitterEvtEnable = False
    End Sub
    Private Sub frmSearchResult_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        initGraphiques()
        splitterEvtEnable = True
    End Sub
    ''' <summary>
    ''' Still rebuilds on size changes outside a drag, such as maximize or restore, which do not
    ''' raise ResizeBegin.
    ''' </summary>
    Private Sub frmSearchResult_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If splitterEvtEnable Then
            initGraphiques()
        End If
    End Sub
    ''' <summary>
    ''' Shares the resize flag, so splitter moves reported during a window drag are ignored and
    ''' covered by the rebuild at ResizeEnd.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        If Me.splitterEvtEnable Then
            initGraphiques()
        End If
    End Sub

    ' Proxy (key1 Xor key2 = 99): stores a setting.
    Friend Shared Sub SaveSettingValue(ByVal oDataSettings As DataSettings, ByVal formName As String, ByVal controlName As String, ByVal propertyName As String, ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Shared, so it can store a setting without a form instance; formName, controlName,
        ' propertyName and value are passed straight to setDataSettings.
        oDataSettings.setDataSettings(formName, controlName, propertyName, value)
    End Sub
End Class
