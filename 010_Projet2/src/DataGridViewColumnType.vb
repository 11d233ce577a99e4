Public Class DataGridViewColumnType
    Inherits DataGridViewColumn

    'Uses DataGridViewCellType as the cell template of the column
    Public Sub New()
        Me.CellTemplate = New DataGridViewCellType
        ' Automatic sorting still orders rows by the stored cell values, even though the cells
        ' paint blank.
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub
End Class
