Imports System.Windows.Forms
Imports Projet2Library
Namespace ColumnVisibility
Public Class TaggedTextCell
    Inherits DataGridViewTextBoxCell
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        Dim dataTagValue As Projet2Library.DataTag
        Dim displayName As String
        ' Rows at or beyond the data source's Count paint blank instead of indexing past its end.
        If rowIndex < Me.DataGridView.DataSource.Count Then
            dataTagValue = New DataTag(CStr(Me.DataGridView.DataSource(rowIndex).Tag))
            displayName = dataTagValue.getFirstDisplayName
        Else
            displayName = ""
        End If
        ' Passed as both value and formatted value, so the cell's bound value is never drawn.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, displayName, displayName, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

    Public Function ExtractSecondPart(ByVal text As String) As String
        ' Only the segment between the first and second underscore comes back: "a_b_c" gives "b",
        ' and text without an underscore gives "".
        Dim parts As String() = Split(text, "_")
        If parts.Length > 1 Then
            Return parts(1)
        Else
            Return ""
        End If
    End Function
End Class
End Namespace
