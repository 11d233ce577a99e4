' Custom text cell whose painting hides any row holding a True value after shading it dark gray,
' and which always draws its own text blank.
Imports System.Drawing
Imports Projet2Library

Public Class DataGridViewCellType
    Inherits DataGridViewTextBoxCell

    Private iter As Integer

    ''' <summary>
    ''' Runs whenever the grid repaints this cell, so the row check is applied again on each redraw.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        Dim v As String
        v = ""

        ' Rows with a true value are shaded and hidden; nothing here restores rows whose value
        ' becomes false.
        If value = True Then
            Me.DataGridView.Rows(rowIndex).Visible = True
            Me.DataGridView.Rows(rowIndex).DefaultCellStyle.BackColor = Color.DarkGray
            Me.DataGridView.Rows(rowIndex).Visible = False
        End If
        ' The empty v is passed as both value and formattedValue, so the cell shows no text
        ' whatever it holds.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, v, v, errorText, cellStyle, advancedBorderStyle, paintParts)

    End Sub

End Class
