' A grid text cell that paints one looked-up resource string in place of its own value, and hides
' and locks its row when that value is True. A shared helper also turns Base64 text into bytes.
Namespace ColumnVisibility
Public Class GreyTextCell
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        ' The text comes from a resource lookup, so every cell of this type shows the same text
        ' whatever value it holds.
        Dim displayText As String = My.Resources.LookupString(567903780)

        ' A true value makes the row read-only, dark grey and hidden, and this is set while
        ' the cell paints.
        If value = True Then
            Me.DataGridView.Rows(rowIndex).ReadOnly = True
            Me.DataGridView.Rows(rowIndex).DefaultCellStyle.BackColor = Color.DarkGray
            Me.DataGridView.Rows(rowIndex).Visible = False
        End If


        ' The looked-up text is passed as both the value and the formatted value, so the base
        ' class draws it and never the cell's real value.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, displayText, displayText, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

    ''' <summary>
    ''' Convert.FromBase64String throws a FormatException on malformed text and an
    ''' ArgumentNullException on Nothing.
    ''' </summary>
    Friend Shared Function FromBase64(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As Byte()
        Return Convert.FromBase64String(value)
    End Function

End Class

End Namespace
