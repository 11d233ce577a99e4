Imports System.Windows.Forms
Imports Projet2Library
Namespace ColumnVisibility
Public Class TemplateColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' Every cell in this column paints the row's tag display name instead of its bound value.
        Me.CellTemplate = New TaggedTextCell
        ' Header clicks sort through the bound values, not the display names each cell paints, so
        ' the order need not match what is shown.
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

    Friend Shared Function GetTableRows(ByVal table As DataTable, ByVal key1 As Integer, ByVal key2 As Integer) As DataRowCollection
        Return table.Rows
    End Function

    Friend Shared Function GetFirstDisplayedCell(ByVal grid As DataGridView, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewCell
        ' Returns Nothing when the grid shows no cell, so callers must check before use.
        Return grid.FirstDisplayedCell
    End Function

    Friend Shared Function GetMouseButton(ByVal e As MouseEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As MouseButtons
        Return e.Button
    End Function

End Class
End Namespace
