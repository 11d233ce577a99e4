' Draws the search-result view into an off-screen bitmap and turns mouse and timer events on pb1
' into scrolling, selection, context menus and document opening. Every handler works on the shared
' MData.oSearchTComb, whose current comb and face are set by hit-testing in MouseDown and then
' read by MouseUp, DoubleClick and getCurrentFileName. Scrolling changes offsetX and index state,
' recomputes layout with calculPosGraphic and repaints through pb1_Paint. The rowDocFile and
' rowDoc fields are shared scratch results that each lookup overwrites. The lockShowDoc flag makes
' the mouse-down and mouse-up handlers return at once while a comb is being moved.
Imports Projet2Library
Imports System.Drawing.Drawing2D

Partial Public Class frmSearchResult
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the doc-file row for the current comb, then its parent doc row, and builds a display
    ''' name from their columns. Returns Nothing when no doc-file row matches. Overwrites the shared
    ''' rowDocFile and rowDoc fields.
    ''' </summary>
    Public Function getCurrentFileName(ByVal mainFile As Boolean) As String
        Dim rs As String
        Dim sFilter As String

        rs = Nothing
        sFilter = getTitre_ID(6) & CStr(MData.oSearchTComb.getCurrentIdDocFile())
        rowDocFile = Nothing

        rowDocFile = MData.oDataDocFile.dt.Select(sFilter)

        If (rowDocFile.Length <= 0) Then
            Return rs
        End If

        rs = getTitre_ID(3)
        rowDoc = Nothing
        rowDoc = MData.oDataDoc.dt.Select(getTitre_ID(1) & rowDocFile(0)(getTitre_ID(2)))

        ' A flag column value of 1 takes the name from the parent doc row, using its own column
        ' when mainFile is True, otherwise parent column, separator, file column and suffix. Any
        ' other flag value, or a missing parent row, takes the name from the doc-file row itself.
        If rowDocFile(0)(getTitre_ID(24)) = 1 Then
            If rowDoc.Length > 0 Then
                If mainFile = True Then
                    rs = rowDoc(0)(getTitre_ID(5))
                Else
                    rs = rowDoc(0)(getTitre_ID(7)) & getTitre_ID(10) & rowDocFile(0)(getTitre_ID(5)) & getTitre_ID(11)
                End If
            Else
                rs = rowDocFile(0)(getTitre_ID(9))
            End If
        Else
            rs = rowDocFile(0)(getTitre_ID(8))
        End If

        ' A suffix is added only when a parent row exists and the tested column is not DBNull.
        ' With column 14 at 2 the first suffix form is used, at 0 the second, and a negative value
        ' leaves the name unchanged.
        If rowDoc.Length <= 0 OrElse IsDBNull(rowDoc(0)(getTitre_ID(12))) Then
            Return rs
        End If

        If rowDoc(0)(getTitre_ID(13)) >= 0 Then
            If rowDoc(0)(getTitre_ID(14)) > 0 Then
                rs = rs & getTitre_ID(15) & rowDoc(0)(getTitre_ID(16)) & getTitre_ID(17)
            ElseIf rowDoc(0)(getTitre_ID(14)) = 0 Then
                rs = rs & getTitre_ID(18) & rowDoc(0)(getTitre_ID(16))
            End If
        End If

        Return rs
    End Function

    ''' <summary>
    ''' Writes newFileNAme into the first doc-file row matching idTdocFile, changing only the
    ''' in-memory DataTable row. Returns False and changes nothing when no row matches.
    ''' </summary>
    Public Function modifyFileNameInList(ByVal idTdocFile As Integer, ByVal newFileNAme As String) As Boolean
        Dim rs As String
        Dim sFilter As String

        rs = getTitre_ID(19)
        sFilter = getTitre_ID(20) & CStr(idTdocFile)
        rowDocFile = MData.oDataDocFile.dt.Select(sFilter)
        If (rowDocFile.Length <= 0) Then
            Return False
        End If

        rowDocFile(0)(getTitre_ID(7)) = newFileNAme

        Return True
    End Function

    Private Sub pb1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb1.Paint
        Dim nodebeg, nodeEnd As Integer
        Dim bmpBuf As Graphics

        ' Painting is skipped until enablePaint is set and a header exists, because the header's
        ' geometry supplies the depth range below.
        If Not enablePaint Then
            Exit Sub
        End If

        If oSearchHeader Is Nothing Then
            Exit Sub
        End If
        ' The z values of vertices 0 and 3 on face 3 of the header volume are converted to Integer
        ' and bound the range passed to affihTCombVol.
        nodebeg = oSearchHeader.Vol.faces(3).sommets(0).p3d.z
        nodeEnd = oSearchHeader.Vol.faces(3).sommets(3).p3d.z

        ' The bitmap from the previous paint is disposed before a new one is sized to the form's
        ' client area, so each paint starts from a blank buffer.
        If bmpSearch IsNot Nothing Then
            bmpSearch.Dispose()
            bmpSearch = Nothing
        End If

        bmpSearch = New Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        bmpBuf = Graphics.FromImage(bmpSearch)
        bmpBuf.SmoothingMode = SmoothingMode.AntiAlias

        ' Later layers draw over earlier ones: header first, then the scrollbar if shown, then the
        ' combs, then the grid on top.
        oSearchHeader.affichGraphic(bmpBuf, DisplayCode)

        If (oScrollbar.showscrollbar) Then
            oScrollbar.affichgraphic(bmpBuf)
        End If

        MData.oSearchTComb.affihTCombVol(bmpBuf, DisplayCode, nodebeg, nodeEnd)

        oSearchGrid.affichGraphic(bmpBuf)

        e.Graphics.DrawImage(bmpSearch, 0, 0, ClientRectangle, GraphicsUnit.Pixel)

        bmpBuf.Dispose()

    End Sub

    Private Sub pb1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb1.MouseDown
        Dim indexdocFile As Integer
        Dim rs As String
        Dim typeDoc As Integer
        Dim pt As Point

        ' Ignores presses while moveCurrentComb is running in pb1_MouseUp.
        If lockShowDoc = True Then
            Exit Sub
        End If

        moveMouse = False

        xMouse = e.X
        yMouse = e.Y

        If e.Button = MouseButtons.Left Then
            ' An interval of 1 marks that the first tick has not yet run. The first tick scrolls
            ' at once and pb1_MouseUp reads this marker to decide whether it still has to scroll
            ' one step itself.
            If oScrollbar.setCurrentArrow(xMouse, yMouse) > 0 Then
                MData.oSearchTComb.pushAllPulledCombTrouv(pb1, oSearchHeader, offsetX)
                timer1.Tag = -1
                timer1.Interval = 1
                timer1.Enabled = True
            Else
                If MData.oSearchTComb.setCurrentCombVolFace(xMouse, yMouse) Then
                    MData.oSearchTComb.resetPushPull(pb1, oSearchHeader, offsetX)
                End If
            End If
        Else
            ' Any button other than left hit-tests a comb and, when one is hit, opens the cms2
            ' context menu at the comb's top-right corner.
            If MData.oSearchTComb.setCurrentCombVolFace(e.X, e.Y) Then
                indexdocFile = MData.oSearchTComb.getCurrentIdDocFile()
                If indexdocFile >= 0 Then
                    typeDoc = MDoc.getTypeDoc(indexdocFile)

                    ' Document types 13 and 31 get a different set of menu captions and show the
                    ' four extra items, which are hidden for every other type.
                    If typeDoc = 13 Or typeDoc = 31 Then
                        Me.cms2Item6.Text = oDataRsx.GetDataRsx(getTitre_ID(21))
                        Me.cms2Item8.Text = oDataRsx.GetDataRsx(getTitre_ID(22))
                        Me.cms2Item9.Text = oDataRsx.GetDataRsx(getTitre_ID(23))
                        Me.cms2Item10.Text = oDataRsx.GetDataRsx(getTitre_ID(25))

                        Me.cms2Item61.Visible = True
                        Me.cms2Item81.Visible = True
                        Me.cms2Item91.Visible = True
                        Me.cms2Item101.Visible = True
                    Else
                        Me.cms2Item6.Text = oDataRsx.GetDataRsx(getTitre_ID(26))
                        Me.cms2Item8.Text = oDataRsx.GetDataRsx(getTitre_ID(27))
                        Me.cms2Item9.Text = oDataRsx.GetDataRsx(getTitre_ID(28))
                        Me.cms2Item10.Text = oDataRsx.GetDataRsx(getTitre_ID(29))

                        Me.cms2Item61.Visible = False
                        Me.cms2Item81.Visible = False
                        Me.cms2Item91.Visible = False
                        Me.cms2Item101.Visible = False
                    End If

                    ' The four items are enabled by default and disabled again only when the
                    ' parent doc row has a value above 0 in column 14. That is the same column
                    ' that picks the name suffix in getCurrentFileName.
                    Me.cms2Item4.Enabled = True
                    Me.cms2Item11.Enabled = True
                    Me.cms2Item7.Enabled = True
                    Me.cms2Item5.Enabled = True

                    rs = getTitre_ID(30) & CStr(indexdocFile)
                    rowDocFile = Nothing
                    rowDocFile = MData.oDataDocFile.dt.Select(rs)

                    If (rowDocFile.Length > 0) Then
                        rowDoc = Nothing
                        rowDoc = MData.oDataDoc.dt.Select(getTitre_ID(31) & rowDocFile(0)(getTitre_ID(32)))

                        If rowDoc.Length > 0 AndAlso Not IsDBNull(rowDoc(0)(getTitre_ID(14))) Then
                            If rowDoc(0)(getTitre_ID(14)) > 0 Then
                                Me.cms2Item4.Enabled = False
                                Me.cms2Item11.Enabled = False
                                Me.cms2Item7.Enabled = False
                                Me.cms2Item5.Enabled = False
                            End If
                        End If
                    End If
                End If

                pt = MData.oSearchTComb.getRectTopRightPoint()
                cms2.Show(Me, pt)
            End If
        End If

    End Sub

    Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer1.Tick
        ' Builds auto-repeat: the 1 ms first tick scrolls at once, the next tick comes 500 ms
        ' later, then every 100 ms. Holding for one second gives steps near 0, 500, 600, 700, 800
        ' and 900 ms.
        If timer1.Interval = 1 Then
            timer1.Interval = 500
        Else
            timer1.Interval = 100
        End If

        ' Arrow 1 moves forward and shifts offsetX left by one mcWidth, and the other arrow does
        ' the reverse. The offset changes only when the index call returns True.
        If (oScrollbar.getCurrentArrow() = 1) Then
            If (MData.oSearchTComb.incTCombIndex()) Then
                offsetX += (-mcWidth)
            End If
        Else
            If (MData.oSearchTComb.decTCombIndex()) Then
                offsetX += (+mcWidth)
            End If
        End If
        MData.oSearchTComb.calculPosGraphic(alpha, offsetX)
        oScrollbar.calculPosGraphic(alpha, MData.oSearchTComb.getfirstIndTComb())
        oSearchGrid.calculPosGraphic(alpha, 0, MData.oSearchTComb.getfirstIndTComb())

        pb1.Refresh()
    End Sub

    Private Sub pb1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb1.MouseUp
        If lockShowDoc = True Then
            Exit Sub
        End If

        ' Stops auto-repeat before any other check, so a release always ends scrolling.
        timer1.Enabled = False

        ' If moveMouse is set, the flag is cleared and the release does nothing else.
        If moveMouse Then
            moveMouse = False
            Exit Sub
        End If

        If e.Button <> MouseButtons.Left Then
            Exit Sub
        End If

        If (oScrollbar.getCurrentArrow() > 0) Then
            ' The interval is still 1 only if no tick ran, so a quick click scrolls exactly one
            ' step here instead of in the timer.
            If timer1.Interval = 1 Then
                If (oScrollbar.getCurrentArrow() = 1) Then
                    If (MData.oSearchTComb.incTCombIndex()) Then
                        offsetX += (-mcWidth)
                    End If
                Else
                    If (MData.oSearchTComb.decTCombIndex()) Then
                        offsetX += (+mcWidth)
                    End If
                End If
                MData.oSearchTComb.calculPosGraphic(alpha, offsetX)
                oScrollbar.calculPosGraphic(alpha, MData.oSearchTComb.getfirstIndTComb())
                oSearchGrid.calculPosGraphic(alpha, 0, MData.oSearchTComb.getfirstIndTComb())
                pb1.Refresh()
            End If
        ElseIf (MData.oSearchTComb.getCurrentFace() = 0 And MData.oSearchTComb.getCurrentElemFace() = 0) Then
            If (MData.oSearchTComb.selectCombAllDocFiles()) Then
                pb1.Refresh()
            End If
        ElseIf (MData.oSearchTComb.getCurrentFace() = 4 And MData.oSearchTComb.getCurrentElemFace() = 0) Then
            If (MData.oSearchTComb.selectCombDocFile()) Then
                pb1.Refresh()
            End If
        ElseIf (MData.oSearchTComb.getCurrentFace() = 0 And MData.oSearchTComb.getCurrentElemFace() = -1) Then
            ' lockShowDoc stays set for the whole move so that press and release handlers return
            ' at once until it finishes.
            lockShowDoc = True
            MData.oSearchTComb.moveCurrentComb(pb1, oSearchHeader, offsetX)
            lockShowDoc = False
        End If

    End Sub

    Private Sub pb1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb1.MouseDoubleClick
        Dim numElem As Integer

        ' Only face 3 opens a document, with the non-main name from getCurrentFileName. This
        ' handler does not check lockShowDoc.
        If MData.oSearchTComb.getCurrentFace() = 3 Then
            numElem = MData.oSearchTComb.getCurrentIdDocFile()

            If (numElem >= 0) Then
                MDoc.viewFileDoc(Me, numElem, bufFilterMc, Me.getCurrentFileName(False), Me._lvmd3d)
            End If
        End If

    End Sub

End Class
