' Drives the document search result grid. CellFormatting swaps raw id values for readable names
' taken from lookup DataTables, and CellPainting draws an icon in non-zero "com" cells. Header
' clicks either open the cms1 menu or sort a column listed in tSpecialSort through setTempSort,
' then store the sorted field in the form's settings. Selection changes refresh the preview
' through showDoc, guarded by lockShowDoc and enableBGI. Double-click opens the current row's
' document.
Imports System.ComponentModel
Imports Projet2Library

Partial Public Class frmDocSearchResult
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The first Select picks the lookup table for the column. Its rows are filtered by the column
    ''' name, a settings operator and the cell value, and the first match's "CombName" is shown. For
    ''' example, "DocTId" with value 12 shows the first DocType row matching 12. A null value or no
    ''' matching row shows "Inconnu". An empty table shows a string from settings.
    ''' </summary>
    Private Sub oCDgeGen_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles oCDgeGen.CellFormatting
        Dim dataPropertyName As String
        Dim dt As DataTable
        Dim entityId As Integer
        Dim entityTypeId As Integer

        ' dt stays Nothing for columns not listed, so the lookup block is skipped and the value is
        ' left unchanged.
        dt = Nothing
        dataPropertyName = oCDgeGen.Columns(e.ColumnIndex).DataPropertyName
        Select Case dataPropertyName
            Case CVol.Ⴈ(1709634555)
                dt = MData.oDataEntity.dt
            Case "ComId"
                dt = MData.oDataContact.dt
            Case "DocTId"
                dt = MData.oDataDocType.dt
            Case "DocClass1Id"
                dt = MData.oDataDocClass1.dt
            Case "DocClass2Id"
                dt = MData.oDataDocClass2.dt
            Case "DocSub1Id"
                dt = oDataDocSub1.dt
            Case "DocSub2Id"
                dt = oDataDocSub2.dt
            Case "DocSub3Id"
                dt = oDataDocSub3.dt
            Case "DocSub4Id"
                dt = oDataDocSub4.dt
        End Select

        If Not IsNothing(dt) Then

            If dt.Rows.Count > 0 Then

                If Not IsDBNull(e.Value) Then
                    Try
                        ' The value is appended unquoted, so it is read as a literal inside the
                        ' filter expression. When no row matches, indexing (0) throws and the
                        ' Catch shows "Inconnu".
                        e.Value = dt.Select(dataPropertyName & My.MySettingsProperty.Ⴗ(1378149150) & e.Value)(0)("CombName")
                    Catch exp As Exception
                        e.Value = "Inconnu"
                    End Try
                Else
                    e.Value = "Inconnu"
                End If

            Else
                e.Value = My.MySettingsProperty.Ⴜ(303915129)
            End If

        End If

        ' This second Select runs independently of the first and works on e.Value as the first
        ' pass left it.
        Select Case dataPropertyName

            Case "entity"
                If IsNothing(MData.oDataEntity.dt) Then Exit Sub

                If MData.oDataEntity.dt.Rows.Count > 0 Then

                    Try
                        ' The id is resolved in three steps. The cell value finds a search result
                        ' row, which gives entityId. That id finds an entity row, which gives
                        ' entityTypeId. That id finds an entity type row, whose field is
                        ' displayed. A missing row at any step throws and falls to "Inconnu".
                        entityId = oDataDocSearchRes.dt.Select(My.MySettingsProperty.Ⴃ(512233737) & e.Value)(0)(CVol.Ⴃ(1062258286))

                        entityTypeId = MData.oDataEntity.dt.Select(My.MySettingsProperty.Ⴃ(512233940) & entityId)(0)(My.MySettingsProperty.Ⴜ(303915472))

                        e.Value = MData.oDataEntityType.dt.Select(My.MySettingsProperty.Ⴓ(63152317) & entityTypeId)(0)(My.MySettingsProperty.Ⴓ(63152241))
                    Catch exp As Exception
                        e.Value = "Inconnu"
                    End Try
                Else
                    e.Value = "Inconnu"
                End If

            Case My.MySettingsProperty.Ⴓ(63152583)
                ' A late-bound comparison, so a zero value of any numeric form is replaced with a
                ' fixed CVol string.
                If e.Value = 0 Then
                    e.Value = CVol.Ⴈ(1709634513)
                End If

        End Select

    End Sub


    ''' <summary>
    ''' Custom painting only applies to non-zero "com" cells. For null, zero or other columns, and
    ''' on any exception, Handled stays False and the grid paints the cell itself.
    ''' </summary>
    Private Sub oCDgeGen_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles oCDgeGen.CellPainting

        Dim s1 As String
        Dim ico As Bitmap
        Dim f As Image
        Dim pencadre As Pen
        Dim x As Single, y As Single, width As Single, imageheight As Single
        Dim ratio As Single
        Dim dRect As Rectangle

        ' Negative indexes are header cells, which keep default painting.
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then

            s1 = oCDgeGen.Columns(e.ColumnIndex).DataPropertyName

            Select Case s1
                Case "com"
                    If Not IsDBNull(e.Value) Then
                        Try
                            If e.Value <> 0 Then
                                ico = My.Resources.Tromb6
                                ratio = ico.Width / ico.Height

                                f = ico
                                ' The background must be filled here because setting Handled
                                ' suppresses the grid's own background and border.
                                Using backBrush As New SolidBrush(e.CellStyle.BackColor)
                                    e.Graphics.FillRectangle(backBrush, e.CellBounds)
                                End Using

                                pencadre = New Pen(oCDgeGen.GridColor)

                                e.Graphics.DrawRectangle( _
                                 pencadre, _
                                 e.CellBounds.X, _
                                 e.CellBounds.Y - 1, _
                                 e.CellBounds.Width - 1, _
                                 e.CellBounds.Height - 1)

                                e.Graphics.DrawLine( _
                                 pencadre, _
                                 e.CellBounds.Right - 1, _
                                 e.CellBounds.Top, _
                                 e.CellBounds.Right - 1, _
                                 e.CellBounds.Bottom)

                                ' The image height is the cell height minus 4, its width follows
                                ' the icon's aspect ratio, and it is centred horizontally. For a
                                ' 100x24 cell and a ratio of 2, the image is 40x20, drawn at X+31,
                                ' Y+1.
                                x = e.CellBounds.X + 1 + (e.CellBounds.Width - (e.CellBounds.Height - 4) * ratio) / 2
                                y = e.CellBounds.Y + 1
                                width = e.CellBounds.Width - 4
                                imageheight = e.CellBounds.Height - 4

                                dRect = New Rectangle(CInt(x), CInt(y), _
                                    CInt(imageheight * ratio), CInt(imageheight))

                                e.Graphics.DrawImage(f, dRect)
                                pencadre.Dispose()
                                ico.Dispose()
                                e.Handled = True
                            End If
                        Catch exp As Exception
                        End Try
                    End If
            End Select

        End If

    End Sub

    Private Sub oCDgrGen_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles oCDgeGen.ColumnDisplayIndexChanged

        ' Reordering a column only sets the grid's paramChange flag.
        oCDgeGen.paramChange = True

        Dim colName As String
        Dim colIndex As Integer

        colName = e.Column.Name
        colIndex = CInt(e.Column.DisplayIndex)

    End Sub

    Private Sub oCDgrGen_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles oCDgeGen.ColumnWidthChanged

        oCDgeGen.paramChange = True

        ' Keeps the title label exactly as wide as the displayed columns together.
        lbTitre.Width = oCDgeGen.Columns.GetColumnsWidth(DataGridViewElementStates.Displayed)

    End Sub

    ''' <summary>
    ''' Opens the current row's document. Ids below zero, or having no current row, do nothing.
    ''' </summary>
    Private Sub oCDgeGen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oCDgeGen.DoubleClick

        Dim bufiddocColumn As Integer

        If IsNothing(Me.oCDgeGen.CurrentRow) Then
            Exit Sub
        End If

        bufiddocColumn = CInt(Me.oCDgeGen.CurrentRow.Cells(My.MySettingsProperty.Ⴓ(63152221)).Value)

        If bufiddocColumn < 0 Then
            Exit Sub
        End If

        ' Passes the form's m_bufFilterMc, the text of a second cell and _lvmd3d along with the
        ' id.
        MDoc.viewFileDoc(Me, bufiddocColumn, m_bufFilterMc, _
                       CStr(Me.oCDgeGen.CurrentRow.Cells(CVol.Ⴃ(1062258663)).Value), _
                       _lvmd3d)
    End Sub


    ''' <summary>
    ''' While lockShowDoc is set, selection changes are ignored.
    ''' </summary>
    Private Sub oCDgeGen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles oCDgeGen.SelectionChanged

        If lockShowDoc Then
            Exit Sub
        End If

        ' enableBGI is cleared while the panel refreshes and showDoc runs, then set again
        ' afterwards.
        enableBGI = False

        If Not IsNothing(oCDgeGen.CurrentCell) AndAlso Not IsNothing(oCDgeGen.CurrentCell.Value) Then

            SplitContainer1.Panel1.Refresh()
            oCDgeGen.InvalidateRow(Me.oCDgeGen.CurrentRow.Index)
            showDoc()
        End If

        enableBGI = True

    End Sub

    ''' <summary>
    ''' A right click records the column in cms1IndexColumn and opens cms1 at the click point. A
    ''' left click sorts only columns listed in tSpecialSort.
    ''' </summary>
    Private Sub CDgrGen_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles oCDgeGen.ColumnHeaderMouseClick
        Dim strFieldName As String
        Dim direction As ListSortDirection
        Dim currentColumnDataPropertyName As String
        Dim r As Rectangle

        If oCDgeGen.Rows.Count > 0 Then

            If e.Button = MouseButtons.Right Then

                cms1IndexColumn = e.ColumnIndex

                ' sender is late-bound here, so getindexcolumn is resolved at run time on the
                ' grid.
                r = CType(sender.getindexcolumn(e.ColumnIndex, e.RowIndex, True), Rectangle)

                cms1.Show(Me, New Point(r.X + e.X, r.Y + e.Y))

                Exit Sub

            End If

            strFieldName = oCDgeGen.Columns(e.ColumnIndex).DataPropertyName

            If tSpecialSort.Contains(strFieldName) Then

                ' Finds which field is currently sorted. When the sorted column is the one
                ' matching the CVol key, the field is read from the form's saved settings instead
                ' of from the column.
                If IsNothing(oCDgeGen.SortedColumn) Then
                    currentColumnDataPropertyName = Nothing
                ElseIf oCDgeGen.SortedColumn.DataPropertyName = CVol.Ⴃ(1062258287) Then
                    currentColumnDataPropertyName = CStr(MData.oDataSettings.getSettingsVal(Me.Name, My.MySettingsProperty.Ⴜ(303915113), CVol.Ⴃ(1062258438)))
                Else
                    currentColumnDataPropertyName = oCDgeGen.SortedColumn.DataPropertyName
                End If

                ' Clicking the field that is already sorted ascending switches it to descending.
                ' Any other case, including nothing sorted yet, sorts ascending.
                If IsNothing(currentColumnDataPropertyName) Then
                    direction = ListSortDirection.Ascending
                ElseIf currentColumnDataPropertyName = strFieldName Then
                    If oCDgeGen.SortOrder = SortOrder.Ascending Then
                        direction = ListSortDirection.Descending
                    Else
                        direction = ListSortDirection.Ascending
                    End If
                Else
                    direction = ListSortDirection.Ascending
                End If

                Me.SuspendLayout()

                Me.setTempSort(strFieldName, direction)

                Me.ResumeLayout()

                ' Saves the chosen field under this form's name so it persists in the settings.
                MData.oDataSettings.setDataSettings(Me.Name, My.MySettingsProperty.Ⴗ(1378148971), My.MySettingsProperty.Ⴃ(512233523), strFieldName)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps the column to its lookup table, the same way CellFormatting does plus one extra
    ''' entity-type key. It then hands that table and the entity table to the grid's own
    ''' setTempSort. Unlisted columns pass Nothing as the table.
    ''' </summary>
    Private Sub setTempSort(ByVal columnName As String, ByVal direction As ListSortDirection)
        Dim dt As DataTable
        Dim buffColumnName As String

        dt = Nothing
        buffColumnName = columnName
        Select Case buffColumnName
            Case My.MySettingsProperty.Ⴗ(1378149231)
                dt = MData.oDataEntityType.dt
            Case CVol.Ⴈ(1709634555)
                dt = MData.oDataEntity.dt
            Case "ComId"
                dt = MData.oDataContact.dt
            Case "DocTId"
                dt = MData.oDataDocType.dt
            Case "DocClass1Id"
                dt = MData.oDataDocClass1.dt
            Case "DocClass2Id"
                dt = MData.oDataDocClass2.dt
            Case "DocSub1Id"
                dt = oDataDocSub1.dt
            Case "DocSub2Id"
                dt = oDataDocSub2.dt
            Case "DocSub3Id"
                dt = oDataDocSub3.dt
            Case "DocSub4Id"
                dt = oDataDocSub4.dt
        End Select

        oCDgeGen.setTempSort(columnName, dt, MData.oDataEntity.dt, direction)
    End Sub

End Class
