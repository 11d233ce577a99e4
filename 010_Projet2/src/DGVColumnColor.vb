' Draws a DataGridView text cell as an inset gradient box whose look comes from a settings object
' stored in the grid's RowsDefaultCellStyle.Tag, and supplies a column type that uses that cell as
' its template. Painting first clears the whole cell with the grid background. It then shrinks the
' bounds by the Tag's Margin on every side, fills them with either a selection color or a
' horizontal StartColor-to-EndColor gradient, and draws the formatted text on top. The Tag members
' are read late-bound on each paint, so the Tag must be set before the grid paints.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class DataGridViewCellColor2
   Inherits DataGridViewTextBoxCell

   Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
      Dim c1 As Color
      Dim c2 As Color
      Dim marge As Integer
      Dim lgbrush As Drawing2D.LinearGradientBrush
      Dim Brush As Brush
      Dim myFormat As StringFormat

      Brush = New SolidBrush(Me.DataGridView.BackgroundColor)
      graphics.FillRectangle(Brush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height))

      ' The margin is taken off both sides, so a 40x20 cell with Margin 3 paints its box at 34x14,
      ' offset 3 pixels right and down.
      marge = CInt(Me.DataGridView.RowsDefaultCellStyle.Tag.Margin)
      cellBounds.X = cellBounds.X + marge
      cellBounds.Y = cellBounds.Y + marge
      cellBounds.Width = cellBounds.Width - 2 * marge
      cellBounds.Height = cellBounds.Height - 2 * marge

      c1 = Me.DataGridView.RowsDefaultCellStyle.Tag.StartColor
      c2 = Me.DataGridView.RowsDefaultCellStyle.Tag.EndColor

      myFormat = New StringFormat
      ' A TextAlign of 1 centers the text both ways; any other value left-aligns it but still
      ' centers it vertically.
      If Me.DataGridView.RowsDefaultCellStyle.Tag.TextAlign = 1 Then
         myFormat.Alignment = StringAlignment.Center
         myFormat.LineAlignment = StringAlignment.Center
      Else
         myFormat.Alignment = StringAlignment.Near
         myFormat.LineAlignment = StringAlignment.Center
      End If

      ' The comparison needs exactly these three flags and no others, so a selected cell that
      ' carries any further state flag takes the gradient branch.
      If elementState = (DataGridViewElementStates.Displayed Or DataGridViewElementStates.Selected Or DataGridViewElementStates.Visible) Then
         Brush.Dispose()
         Brush = New SolidBrush(cellStyle.SelectionBackColor)
         graphics.FillRectangle(Brush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height))
         Using textBrush As New SolidBrush(Color.White)
            graphics.DrawString(formattedValue, cellStyle.Font, textBrush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height), myFormat)
         End Using
      Else
         ' An angle of 0 runs the gradient left to right across the inset rectangle, from
         ' StartColor to EndColor.
         lgbrush = New Drawing2D.LinearGradientBrush(New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height), c1, c2, 0.0F)
         graphics.FillRectangle(lgbrush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height))
         lgbrush.Dispose()
         Using textBrush As New SolidBrush(Me.DataGridView.RowsDefaultCellStyle.Tag.TextColor)
            graphics.DrawString(formattedValue, cellStyle.Font, textBrush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height), myFormat)
         End Using
      End If

      Brush.Dispose()
      Brush = Nothing
   End Sub

   Function inversBrightness(ByVal vColor As Color, ByVal percent As Double) As Color

      Dim c2 As Color
      Dim cHsl As HSL
      Dim r As Double
      'Brightness inversion
      If percent > 0 Then
         cHsl = RGB_to_HSL(vColor)
         ' The amount is the lightness headroom left above the current value, scaled by percent;
         ' with L 0.4 and percent 0.5, r is 0.3. A zero or negative percent returns the color
         ' unchanged.
         r = (1 - cHsl.L) * percent
         c2 = SetBrightness(vColor, r)

      Else
         c2 = vColor

      End If

      Return c2
   End Function
End Class

Public Class DataGridViewColumnColor2
   Inherits DataGridViewColumn

   Sub New()
      ' This DataGridViewCellColor2 instance is the cell template that the column clones for each
      ' new row.
      MyBase.New(New DataGridViewCellColor2)
      Me.SortMode = DataGridViewColumnSortMode.Automatic
   End Sub


    ' Proxy (key1 Xor key2 = 109): an object converted to Integer.
    Friend Shared Function ObjectToInteger(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' Follows Visual Basic conversion rules, so a string such as "12" yields 12 and
        ' non-numeric input throws.
        Return Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(value)
    End Function

    ''' <summary>
    ''' The form under which the OCR dictionary choice (MForm.getOcrInfo) reads its strings.
    ''' </summary>
    Public NotInheritable Class DgrColSource
        Public Const Column As String = "DlgListeValues"
    End Class
End Class
