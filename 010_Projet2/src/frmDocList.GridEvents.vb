' Event handlers for the document-list grid oCDgeGen. CellFormatting swaps stored ID values for
' text looked up in the MData tables and the form's oDataDocSub tables. CellPainting draws the
' resource image in "White" cells with a nonzero value. SelectionChanged and DoubleClick pass the
' current row to showDoc or viewDoc. Header clicks either open the cms1 menu or toggle a manual
' sort through setTempSort, saving the sort column in oDataSettings. The handlers share the form
' fields lockShowDoc, enableBGI, beginDisplay, cms1IndexColumn and bmpTromb.
Imports Projet2Library

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form


    Private Sub oCDgeGen_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles oCDgeGen.CellFormatting
        Dim tColumn As String
        Dim dt As DataTable = Nothing
        Dim idDoc As Integer
        Dim idEnt As Integer

        ' The choice of lookup table depends on the column's bound field name, not its header text
        ' or position, so moving or renaming columns does not change the lookup.
        tColumn = oCDgeGen.Columns(e.ColumnIndex).DataPropertyName


        ' Any other bound name leaves dt Nothing, so the lookup block below is skipped and the
        ' value passes through unchanged.
        Select Case tColumn
            Case "Profil"
                dt = MData.oDataEntity.dt
            Case "MC"
                dt = MData.oDataContact.dt
            Case "Type"
                dt = MData.oDataDocType.dt
            Case "Classeur"
                dt = MData.oDataDocClass1.dt
            Case "Sous Classeur1"
                dt = MData.oDataDocClass2.dt
            Case "Sous Classeur2"
                dt = oDataDocSub1.dt
            Case "Sous Classeur3"
                dt = oDataDocSub2.dt
            Case "Sous Classeur4"
                dt = oDataDocSub3.dt
            Case "Sous Classeur5"
                dt = oDataDocSub4.dt
        End Select

        ' Inside this block, an empty lookup table, a DBNull value and a failed lookup all end
        ' with a blank cell, so the grid never shows a raw ID for these columns.
        If IsNothing(dt) = False Then
            If dt.Rows.Count > 0 Then
                If Not IsDBNull(e.Value) Then
                    Try
                        ' Select returns the matching rows and (0) takes the first one; when
                        ' nothing matches, indexing the empty array throws and the Catch blanks
                        ' the cell.
                        e.Value = dt.Select(tColumn & "" & e.Value)(0)("")
                    Catch ex As Exception
                        e.Value = ""
                    End Try
                Else
                    e.Value = ""
                End If
            Else
                e.Value = ""
            End If
        End If


        ' This branch chains three lookups: a document row gives its entity, the entity row gives
        ' its type, and the type row gives the text shown. It shows "?" on any failure or when the
        ' entity table is empty, and leaves the value unchanged when that table is Nothing.
        If tColumn = "" Then
            If IsNothing(MData.oDataEntity.dt) = False Then
                If MData.oDataEntity.dt.Rows.Count > 0 Then
                    Try
                        ' For example, value 12 finds the oDataDoc row with id 12 and entity 5,
                        ' then entity 5 with type 2, and the cell shows type 2's description.
                        ' idDoc therefore holds the entity id and idEnt the type id.
                        idDoc = CInt((MData.oDataDoc.dt.Select("id = " & e.Value)(0)("entity")))
                        idEnt = CInt((MData.oDataEntity.dt.Select("id = " & idDoc)(0)("type")))
                        e.Value = MData.oDataEntityType.dt.Select("id = " & idEnt)(0)("description")
                    Catch ex As Exception
                        e.Value = "?"
                    End Try
                Else
                    e.Value = "?"
                End If
            End If
        End If


        ' In the "Lundi" column a zero is shown blank and a DBNull is shown as "0".
        If tColumn = "Lundi" Then
            If Not IsDBNull(e.Value) Then
                If e.Value = 0 Then
                    e.Value = ""
                End If
            Else
                e.Value = "0"
            End If
        End If


    End Sub

    ''' <summary>
    ''' Flags the grid's column layout as changed when a column is moved; nothing in these handlers
    ''' clears the flag.
    ''' </summary>
    Private Sub oCDgrGen_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles oCDgeGen.ColumnDisplayIndexChanged
        oCDgeGen.paramChange = True
    End Sub

    Private Sub oCDgrGen_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles oCDgeGen.ColumnWidthChanged
        oCDgeGen.paramChange = True
        ' Keeps the label lbCdgeGen as wide as the grid's panel after a column is resized.
        lbCdgeGen.Width = SplitContainer1.Panel1.Width
    End Sub

    Private Sub oCDgeGen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oCDgeGen.DoubleClick
        If oCDgeGen.Rows.Count > 0 Then
            ' Both conditions are evaluated, because And does not short-circuit.
            If MData.oCtrPrf.gapu("15") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 4) Then
                viewDoc(-1)
            End If
        End If

    End Sub

    Private Sub oCDgeGen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles oCDgeGen.SelectionChanged
        ' While lockShowDoc is set the handler does nothing at all, so enableBGI keeps its current
        ' value.
        If lockShowDoc Then Exit Sub

        ' enableBGI stays off while the document is shown and comes back on only if beginDisplay
        ' is set; otherwise it remains False after the selection change.
        enableBGI = False

        If IsNothing(oCDgeGen.CurrentRow) = False Then
            If IsNothing(oCDgeGen.CurrentRow.DataBoundItem) = False Then
                ' The panel is refreshed and the current row invalidated so they repaint before
                ' showDoc runs.
                SplitContainer1.Panel1.Refresh()

                oCDgeGen.InvalidateRow(oCDgeGen.CurrentRow.Index)
                showDoc(-1)
            End If
        End If

        If beginDisplay Then
            enableBGI = True
        End If

    End Sub

    ''' <summary>
    ''' Holds the image loaded by the most recent painted "White" cell; it is disposed and replaced
    ''' each time such a cell is painted.
    ''' </summary>
    Private bmpTromb As Bitmap

    ''' <summary>
    ''' A nonzero "White" cell is painted entirely here and marked Handled, which skips the default
    ''' painting. Zero, DBNull, other columns and header cells keep the default painting.
    ''' </summary>
    Private Sub oCDgeGen_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles oCDgeGen.CellPainting
        Dim v As String
        Dim pen1 As Pen = Nothing
        Dim imgTromb As Image
        Dim posX As Single
        Dim posY As Single
        Dim ratio As Single
        Dim rectTromb As Rectangle
        Dim hCell As Single
        Dim wCell As Single

        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            v = oCDgeGen.Columns(e.ColumnIndex).DataPropertyName
            If v = "White" Then
                If Not IsDBNull(e.Value) Then
                    Try
                        If e.Value <> 0 Then
                            If IsNothing(bmpTromb) = False Then
                                bmpTromb.Dispose()
                                bmpTromb = Nothing
                            End If
                            ' Each read of a My.Resources image property creates a new Bitmap,
                            ' which is why the previous one is disposed first.
                            bmpTromb = My.Resources.Tromb6
                            ratio = bmpTromb.Width / bmpTromb.Height
                            imgTromb = bmpTromb
                            Using brBack As New SolidBrush(e.CellStyle.BackColor)
                                e.Graphics.FillRectangle(brBack, e.CellBounds)
                            End Using
                            pen1 = New Pen(oCDgeGen.GridColor)
                            ' Because Handled suppresses the default painting, the bottom and
                            ' right grid lines are drawn by hand.
                            e.Graphics.DrawLine(pen1, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
                            e.Graphics.DrawLine(pen1, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)
                            ' The image takes the cell height minus 4 and keeps its aspect ratio,
                            ' centred horizontally. For a 100x24 cell and a 40x20 image (ratio 2)
                            ' it is 40x20 at X+31, Y+1.
                            posX = e.CellBounds.X + 1 + (e.CellBounds.Width - (e.CellBounds.Height - 4) * ratio) / 2
                            posY = e.CellBounds.Y + 1
                            wCell = e.CellBounds.Width - 4
                            hCell = e.CellBounds.Height - 4
                            rectTromb = New Rectangle(posX, posY, hCell * ratio, hCell)
                            e.Graphics.DrawImage(imgTromb, rectTromb)
                            rectTromb = Nothing
                            e.Handled = True
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If

        ' A pen exists only when the image path ran, so the check avoids disposing Nothing.
        If IsNothing(pen1) = False Then pen1.Dispose()

    End Sub

    Private Sub CDgrGen_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles oCDgeGen.ColumnHeaderMouseClick
        Dim newSortColumn As String
        Dim newSortOrder As System.ComponentModel.ListSortDirection
        Dim oldSortColumn As String

        If oCDgeGen.Rows.Count > 0 Then

            ' A right click enables cms1Item3 only for certain columns and stores the column index
            ' in cms1IndexColumn for the menu items. It then opens the menu at the click point
            ' inside the header cell.
            If e.Button = MouseButtons.Right Then
                If oCDgeGen.Columns(e.ColumnIndex).DataPropertyName = "" Or oCDgeGen.Columns(e.ColumnIndex).DataPropertyName = "" Or oCDgeGen.Columns(e.ColumnIndex).DataPropertyName = "" Or oCDgeGen.Columns(e.ColumnIndex).DataPropertyName = "" Then
                    Me.cms1Item3.Enabled = True
                Else
                    Me.cms1Item3.Enabled = False
                End If

                cms1IndexColumn = e.ColumnIndex

                Dim location As Rectangle
                location = sender.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)

                Me.cms1.Show(Me, New Point(location.X + e.X, location.Y + e.Y))

            Else

                newSortColumn = oCDgeGen.Columns(e.ColumnIndex).DataPropertyName

                ' Only columns listed in tSpecialSort are sorted here.
                If tSpecialSort.Contains(newSortColumn) Then

                    ' The previous sort column comes from the grid's SortedColumn. For one bound
                    ' name it is read back from the saved "gPaSn" setting, and it is Nothing when
                    ' the grid is unsorted.
                    If IsNothing(oCDgeGen.SortedColumn) = False Then
                        If oCDgeGen.SortedColumn.DataPropertyName = "" Then
                            oldSortColumn = MData.oDataSettings.getSettingsVal(Me.Name, "gPaSn", "")
                        Else
                            oldSortColumn = oCDgeGen.SortedColumn.DataPropertyName
                        End If
                    Else
                        oldSortColumn = Nothing
                    End If

                    ' Clicking the same column again flips the order: Ascending becomes
                    ' Descending, and any other order becomes Ascending. A different column, or no
                    ' previous sort, starts Ascending.
                    If IsNothing(oldSortColumn) = False Then
                        If oldSortColumn = newSortColumn Then
                            If oCDgeGen.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                                newSortOrder = System.ComponentModel.ListSortDirection.Descending
                            Else
                                newSortOrder = System.ComponentModel.ListSortDirection.Ascending

                            End If
                        Else
                            newSortOrder = System.ComponentModel.ListSortDirection.Ascending
                        End If

                    Else
                        newSortOrder = System.ComponentModel.ListSortDirection.Ascending
                    End If
                    Me.SuspendLayout()
                    setTempSort(newSortColumn, newSortOrder)
                    Me.ResumeLayout()
                    ' Saves the chosen column under this form's name so that a later click can
                    ' recover it through the settings lookup above.
                    MData.oDataSettings.setDataSettings(Me.Name, "gPaSn", "", newSortColumn)
                End If
            End If
        End If

    End Sub


End Class
