''' <summary>
''' Column whose template cell is DataGridViewCellTag, so every cell paints tag names.
''' </summary>
Public Class DataGridViewColumnTag
	Inherits DataGridViewColumn
	Public Sub New()
		MyBase.New(New DataGridViewCellTag())
		Me.SortMode = DataGridViewColumnSortMode.Automatic
	End Sub
End Class
