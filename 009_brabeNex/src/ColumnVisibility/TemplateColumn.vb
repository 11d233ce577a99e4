Imports System.Windows.Forms
Imports Projet2Library
Namespace ColumnVisibility
Public Class TemplateColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' Every cell in this column paints the row's tag display name instead of its bound value.
        Me.CellTemplate = New TaggedTextCell
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub
End Class
End Namespace
