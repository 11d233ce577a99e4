''' <summary>
''' Column whose cells are all DataGridViewCellColor, sortable by clicking the header.
''' </summary>
Public Class DataGridViewColumnColor
    Inherits DataGridViewColumn

    Public Sub New()
        'ici on défini la cellule utilisée comme modèle pour cette colonne
        Me.CellTemplate = New DataGridViewCellColor
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

End Class
