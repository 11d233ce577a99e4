' Defines a grid column whose cells display a string looked up from the resources instead of their
' own value. During painting, a cell hides its row when its value equals True.
Namespace brabeNex
Public Class DataGridViewCellType
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, _
     ByVal elementState As DataGridViewElementStates, ByVal value As Object, _
     ByVal formattedValue As Object, ByVal errorText As String, _
     ByVal cellStyle As DataGridViewCellStyle, _
     ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
     ByVal paintParts As DataGridViewPaintParts)

        ' Fetched on every paint and passed as both value and formatted value, so the bound value
        ' never shows as text.
        Dim userInfo As String = My.Resources.LookupString(567903780)
        If (value = True) Then
            Me.DataGridView.Rows(rowIndex).Visible = True

            ' This back colour stays on the row's style after hiding, so it shows if the row
            ' becomes visible again.
            Me.DataGridView.Rows(rowIndex).DefaultCellStyle.BackColor = Color.DarkGray
            ' Hiding the row removes it from the list.
            Me.DataGridView.Rows(rowIndex).Visible = False
        End If

        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, userInfo, userInfo, _
                errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub
End Class

Public Class DataGridViewColumnType
    Inherits DataGridViewColumn
    Public Sub New()
        ' The column clones this template for its cells, so each one uses the custom Paint.
        Me.CellTemplate = New DataGridViewCellType
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub
End Class
End Namespace
