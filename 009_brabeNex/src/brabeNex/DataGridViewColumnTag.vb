' Grid column whose cells are cloned from a DataGridViewCellTag template, with automatic
' header-click sorting.
Imports System.Windows.Forms

Namespace brabeNex
Public Class DataGridViewColumnTag
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New()
        MyBase.CellTemplate = New DataGridViewCellTag()
        MyBase.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

End Class
End Namespace
