' Handles painting and mouse events for the dgr1 grid of frmImport, and keeps PictureBox1 showing
' the first page of the current row's document. Cell painting gives the CgIdPdfOcr column a status
' fill and, when the row's CgColNumPage value is positive, an icon centred in the cell; once it
' sets e.Handled it also redraws the bottom and right grid lines itself. Current-cell changes call
' showDoc unless lockShowDoc is set, which dgr1SelectAllRows holds while it selects rows.
' Right-clicks open the cms2 menu with items shown or enabled from the selection, and
' double-clicks or cms2Item1 call setFileNameNotes for a single selected document.
Imports Projet2Library
Imports Projet2Library.My.Resources
Imports Projet2.DocumentView
Imports System.Security.AccessControl
Imports System.Data.OleDb
Imports System.Data.Sql

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Color Cells from the DataGridView
    ''' </summary>
    Private Sub dgr1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgr1.CellPainting
        Dim colSetting As Color
        Dim colName As String
        Dim penHover As Pen
        Dim bmp As Image
        Dim x, y, height, width, imgRatio As Single
        Dim imgRect = New Rectangle()
        penHover = Nothing
        bmp = Nothing
        ' Header cells (row or column index -1) are left to the grid's default painting.
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            colName = dgr1.Columns(e.ColumnIndex).Name
            If colName = MData.CgIdPdfOcr Then
                If Not IsDBNull(e.Value) Then
                    Try
                        ' A value of 1 keeps the grid's own painting for the status part; -2, 0
                        ' and 2 get a red fill, a light gray fill with a cross, or an orange fill.
                        If e.Value <> 1 Then
                            If e.Value = -2 Then
                                colSetting = Color.Red
                                Using brCell As New SolidBrush(colSetting)
                                    e.Graphics.FillRectangle(brCell, e.CellBounds)
                                End Using
                            ElseIf e.Value = 0 Then
                                colSetting = Color.LightGray
                                Using brCell As New SolidBrush(colSetting)
                                    e.Graphics.FillRectangle(brCell, e.CellBounds)
                                End Using
                                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                                penHover = New Pen(dgr1.GridColor)
                                ' The two diagonals form an X across the gray cell; antialiasing
                                ' is switched on just for them and reset afterwards.
                                e.Graphics.DrawLine(penHover, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Top - 1)
                                e.Graphics.DrawLine(penHover, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Bottom - 1)
                                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.Default
                            ElseIf e.Value = 2 Then
                                colSetting = Color.FromArgb(255, 125, 0)
                                Using brCell As New SolidBrush(colSetting)
                                    e.Graphics.FillRectangle(brCell, e.CellBounds)
                                End Using
                            End If
                            ' Because e.Handled is set, the grid draws no borders for this cell,
                            ' so the bottom and right grid lines are redrawn here in the grid
                            ' colour.
                            If IsNothing(penHover) Then penHover = New Pen(dgr1.GridColor)
                            e.Graphics.DrawLine(penHover, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
                            e.Graphics.DrawLine(penHover, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
                            e.Handled = True
                        End If
                    Catch ex As Exception
                    End Try
                End If

                ' This reads the CgColNumPage cell of the same row, so the icon can appear in the
                ' CgIdPdfOcr column whatever that column's own value is; sender is the grid
                ' raising the event.
                If Not IsDBNull(sender.Rows(e.RowIndex).Cells(MData.CgColNumPage).Value) Then
                    Try
                        If sender.Rows(e.RowIndex).Cells(MData.CgColNumPage).Value > 0 Then
                            If Not IsNothing(bmpTromb) Then
                                bmpTromb.Dispose()
                                bmpTromb = Nothing
                            End If
                            ' The resource image is loaded again for every painted cell, and its
                            ' white pixels become transparent so the fill shows through.
                            bmpTromb = My.Resources.Tromb6
                            imgRatio = bmpTromb.Width / bmpTromb.Height
                            bmpTromb.MakeTransparent(Color.White)

                            bmp = bmpTromb
                            ' The background is repainted first, since this step draws over any
                            ' fill made above: colSetting repeats the status colour, and a value
                            ' of 1 uses the cell style's back colour.
                            If e.Value <> 1 Then
                                Using brCell As New SolidBrush(colSetting)
                                    e.Graphics.FillRectangle(brCell, e.CellBounds)
                                End Using
                            Else
                                Using brCell As New SolidBrush(e.CellStyle.BackColor)
                                    e.Graphics.FillRectangle(brCell, e.CellBounds)
                                End Using
                            End If
                            If IsNothing(penHover) Then penHover = New Pen(dgr1.GridColor)
                            e.Graphics.DrawLine(penHover, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
                            e.Graphics.DrawLine(penHover, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)

                            ' Centring uses the scaled width of the drawn icon. For example, a 40-wide
                            ' cell and a 12-wide drawn icon give X + 15.
                            x = e.CellBounds.X + 1 + (e.CellBounds.Width - (e.CellBounds.Height - 4) * imgRatio) / 2
                            y = e.CellBounds.Y + 1
                            width = e.CellBounds.Width - 4
                            height = e.CellBounds.Height - 4
                            ' Only the height is fitted to the cell (cell height minus 4); the
                            ' width follows the image's aspect ratio, so a 2:1 image in a 24-high
                            ' cell is drawn 40 by 20.
                            imgRect = New Rectangle(x, y, height * imgRatio, height)
                            e.Graphics.DrawImage(bmp, imgRect)
                            imgRect = New Rectangle()
                            e.Handled = True
                        End If
                    Catch ex As Exception
                    End Try
                End If

                ' The pen and the icon are released at the end of each paint call and created
                ' again on the next.
                If Not IsNothing(penHover) Then
                    penHover.Dispose()
                End If

                If Not IsNothing(bmpTromb) Then
                    bmpTromb.Dispose()
                End If

                If Not IsNothing(bmp) Then
                    bmp.Dispose()
                End If
            End If
        End If
    End Sub

    Private Sub dgr1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr1.CurrentCellChanged
        If Not lockShowDoc Then
            If Not IsNothing(dgr1.CurrentCell) Then
                If Not IsNothing(dgr1.CurrentCell.Value) Then
                    showDoc()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Select All the rows from the DataGridView
    ''' </summary>
    Private Sub dgr1SelectAllRows()
        Dim i As Integer
        ' Setting lockShowDoc keeps dgr1_CurrentCellChanged from calling showDoc during the loop;
        ' the flag is cleared once every row is selected.
        lockShowDoc = True
        For i = 0 To dgr1.Rows.Count - 1
            dgr1.Rows.Item(i).Selected = True
        Next
        lockShowDoc = False
    End Sub
    ''' <summary>
    '''Display the array of bytes in the PictureBox
    ''' </summary>
    Private Sub showDoc()
        Dim fctRet As Integer
        bFirstPage = Nothing

        ' fctRet records the outcome: -1 for no current row, 0 for missing or empty first-page
        ' bytes, 1 for bytes to render.
        If IsNothing(dgr1.CurrentRow) Then
            fctRet = -1
        Else
            ' The row's CgIdFileName cell value is converted with CInt and used as the key for the
            ' first-page image in the temporary document data.
            bFirstPage = oDataDocFileTemp.getFirstPageImg(CInt(dgr1.CurrentRow.Cells(MData.CgIdFileName).Value))
            If IsNothing(bFirstPage) Then
                fctRet = 0
            ElseIf bFirstPage.Length > 0 Then
                fctRet = 1
            Else
                fctRet = 0
            End If
        End If

        If fctRet = 1 Then
            ' A DocFile is built for each preview from two settings values (each read with a 255
            ' length argument) and the form's zip and temp-folder fields, then disposed once the
            ' picture and grid are refreshed.
            Dim infoDoc As New DocFile(
             oDataSettings.getSettingsVal(gl_INDIVIDU, gl_colname_PRSN_LASTNAME, 255),
             GdLn1, GdLn2, liZipFile, tempDirPdf, pwdZipFile,
            My.Application.Info.DirectoryPath, oDataSettings.getSettingsVal(gl_INDEX, gl_colname_DOCID, 255))

            infoDoc.getFirstPageResized(bFirstPage, firstImgSize.Width, firstImgSize.Height, PictureBox1.Image)

            PictureBox1.Refresh()
            dgr1.Refresh()
            infoDoc.dispose()
            infoDoc = Nothing
        ElseIf fctRet = 0 Then
            ' Rows with null or empty page data show a new bitmap made from docIllisible.
            PictureBox1.Image = New Bitmap(docIllisible)
        Else
            PictureBox1.Image = Nothing
        End If

    End Sub

    Private Sub dgr1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgr1.CellMouseClick
        Dim rectDgr As Rectangle
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The clicked column index is stored for the menu items even when the click is on a
            ' header and no menu opens.
            cms2IndexColumn = e.ColumnIndex
            ' The cell rectangle is used when the grid has rows and a current row; otherwise the
            ' column rectangle gives the origin.
            If dgr1.Rows.Count > 0 And Not IsNothing(dgr1.CurrentRow) Then
                rectDgr = sender.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
            Else
                rectDgr = sender.GetColumnDisplayRectangle(e.ColumnIndex, True)
            End If
            ' Item 3 starts disabled on every click and is enabled only when isSelectedPdfToOcr is
            ' true and exactly one row is selected; items 3 and 4 share that visibility.
            cms2Item3.Enabled = False
            If e.RowIndex >= 0 Then
                If isSelectedPdfToOcr() Then
                    cms2Item3.Visible = True
                    If dgr1.SelectedRows.Count = 1 Then
                        cms2Item3.Enabled = True
                    End If
                    cms2Item4.Visible = True
                Else
                    cms2Item3.Visible = False
                    cms2Item4.Visible = False
                End If

                If isPdfToOcr() Then
                    cms2Item5.Visible = True
                Else
                    cms2Item5.Visible = False
                End If

                ' e.X and e.Y are relative to the cell, so the menu point is the cell origin plus
                ' the click offset plus the grid's offset on the form: a cell at (100, 40), a
                ' click at (5, 3) and a grid at (10, 20) give (115, 63).
                cms2.Show(Me, New Point(rectDgr.X + e.X + dgr1.Left, rectDgr.Y + e.Y + dgr1.Top), ToolStripDropDownDirection.BelowRight)
            End If
        End If
    End Sub

    Private Sub dgr1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr1.DoubleClick
        ' Double-click and cms2Item1 take the same path: setFileNameNotes runs only if
        ' isOnlyOneDocSelected accepts the selected-row count.
        If dgr1.SelectedRows.Count > 0 Then
            If isOnlyOneDocSelected(dgr1.SelectedRows.Count) Then
                setFileNameNotes()
            End If
        End If
    End Sub

    Private Sub cms2Item1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item1.Click
        If isOnlyOneDocSelected(dgr1.SelectedRows.Count) Then
            setFileNameNotes()
        End If
    End Sub


    ' Named stand-ins for lost constants: parts of setting names, which keep their own names.
    Private Const gl_INDIVIDU As String = "INDIVIDU"
    ''' <summary>
    ''' These names are passed in pairs to oDataSettings.getSettingsVal in showDoc, and the values
    ''' read become DocFile constructor arguments.
    ''' </summary>
    Private Const gl_colname_PRSN_LASTNAME As String = "PRSN_LASTNAME"
    Private Const gl_INDEX As String = "INDEX"
    Private Const gl_colname_DOCID As String = "DOCID"

End Class
