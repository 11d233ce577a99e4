Namespace ColumnVisibility
Public Class TemplatedColumn
    Inherits DataGridViewColumn

    Public Sub New()
        Me.CellTemplate = New GreyTextCell
        ' Header clicks sort by the stored cell values, not the shown text.
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

End Class
End Namespace
