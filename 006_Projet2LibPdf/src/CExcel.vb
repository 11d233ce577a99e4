' Builds an Excel workbook from a two-dimensional string array and saves it to the given path.
' Title strings go in row 0 and the grid is imported from row 2. A single Style object is reused:
' alignment, bold and borders are changed for each row before it is applied to that row's cells.
Imports Aspose.Cells

Public Class CExcel


    Public Function generateReport(ByVal namefile As String, ByVal nbRows As Integer, ByVal nbColumns As Integer, ByVal tData(,) As String, ByVal tWidth As ArrayList, _
                                   ByVal searchFilterTitle As String, ByVal searchMcTitle As String, ByVal timeStr As String) As Boolean


        Dim xlsWorkbook As New Workbook()
        Dim xlsSheet = xlsWorkbook.Worksheets(0)
        xlsSheet.Name = ""


        'Access the cells of the worksheet
        Dim sheetCells = xlsSheet.Cells

        'Put values in certain cells
        sheetCells.ImportArray(tData, 2, 0)
        Dim dataRange = sheetCells.CreateRange(2, 0, nbRows - 1, nbColumns - 1)


        ' set width
        For col = 0 To nbColumns - 1
            ' tWidth needs at least nbColumns entries that CInt can convert; otherwise this throws
            ' before anything is saved.
            sheetCells.SetColumnWidth(col, CInt(tWidth.Item(col)))
        Next

        ' get a non-existing cell style from the workbook
        Dim id = xlsWorkbook.Styles.Add()

        Dim cellStyle As Style
        cellStyle = xlsWorkbook.Styles(id)

        cellStyle.Font.Size = 8
        cellStyle.Font.Name = "Calibri"


        '-------------------------Titres---------------------------------

        cellStyle.HorizontalAlignment = TextAlignmentType.Left
        cellStyle.IndentLevel = 1
        cellStyle.Font.IsBold = True

        '---------------------------inserer titre ---------------------

        sheetCells(0, 0).SetStyle(cellStyle)
        ' The titles sit in row 0, columns 0, 1 and 8. Column 8 is fixed and does not depend on
        ' nbColumns.
        sheetCells(0, 0).PutValue(timeStr)

        sheetCells(0, 1).SetStyle(cellStyle)
        sheetCells(0, 1).PutValue(searchMcTitle)

        sheetCells(0, 8).SetStyle(cellStyle)
        sheetCells(0, 8).PutValue(searchFilterTitle)

        '-------------------------Contour---------------------------------

        cellStyle.Font.Size = 8
        cellStyle.Font.Name = "Calibri"

        cellStyle.VerticalAlignment = TextAlignmentType.Center
        cellStyle.IndentLevel = 1

        ' Array row r is styled on sheet row r + 2, matching the ImportArray offset. Example with
        ' nbRows = 3: row 0 gets thin top and bottom borders, row 1 gets hair top and bottom, and
        ' row 2 gets hair top and thin bottom, which closes the frame. With nbRows = 1, the header
        ' branch wins and both borders are thin.
        For row = 0 To nbRows - 1
            If row = 0 Then
                ' header row
                cellStyle.HorizontalAlignment = TextAlignmentType.Center
                cellStyle.Font.IsBold = True
            Else
                cellStyle.HorizontalAlignment = TextAlignmentType.Left
                cellStyle.Font.IsBold = False
            End If

            If row = 0 Then
                cellStyle.Borders(BorderType.TopBorder).LineStyle = CellBorderType.Thin
                cellStyle.Borders(BorderType.BottomBorder).LineStyle = CellBorderType.Thin
            ElseIf row = nbRows - 1 Then
                cellStyle.Borders(BorderType.TopBorder).LineStyle = CellBorderType.Hair
                cellStyle.Borders(BorderType.BottomBorder).LineStyle = CellBorderType.Thin
            Else
                cellStyle.Borders(BorderType.TopBorder).LineStyle = CellBorderType.Hair
                cellStyle.Borders(BorderType.BottomBorder).LineStyle = CellBorderType.Hair
            End If

            ' border filter style
            cellStyle.Borders(BorderType.LeftBorder).LineStyle = CellBorderType.Thin
            cellStyle.Borders(BorderType.RightBorder).LineStyle = CellBorderType.Thin

            ' add styles to the cells
            For col = 0 To nbColumns - 1
                sheetCells(row + 2, col).SetStyle(cellStyle)
            Next
        Next

        Dim filename = namefile

        'Save the workbook
        xlsWorkbook.Save(filename)

        dataRange = Nothing
        xlsSheet = Nothing
        xlsWorkbook = Nothing
        ' This returns True whenever it is reached; any failure surfaces as an exception instead.
        Return True

    End Function

End Class
