Imports System.Drawing
Imports System.Windows.Forms


Public Class DataGridViewCellColor
    Inherits DataGridViewTextBoxCell


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Dim bgColor As System.Drawing.Color 'Fond
        Dim marge As Integer
        Dim myBrush As Brush  'MyBrush peut avoir plusieurs couleurs. On aime bien réutiliser une variable qui existe déjà à défaut de créer une variable pour chaque couleur sur notre ligne
        Dim mode As Drawing2D.LinearGradientBrush

        ' Filling the whole cell first leaves the margin strip in the grid's background colour.
        myBrush = New SolidBrush(Me.DataGridView.BackgroundColor)
        'On redessine le fond de couleur fixe
        graphics.FillRectangle(myBrush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height))

        'On réduit la zone de la cellule de la marge
        ' The grids carry their MForm.DatagridViewTag in RowsDefaultCellStyle.Tag, or in
        ' DefaultCellStyle.Tag. With CellMargin 3, a 100×20 cell is painted as 94×14, starting 3
        ' pixels in.
        marge = CInt(If(Me.DataGridView.RowsDefaultCellStyle.Tag, Me.DataGridView.DefaultCellStyle.Tag).CellMargin)
        cellBounds.X = cellBounds.X + marge
        cellBounds.Y = cellBounds.Y + marge
        cellBounds.Width = cellBounds.Width - 2 * marge
        cellBounds.Height = cellBounds.Height - 2 * marge

        'Fond de ligne
        'On donne une couleur de fond. le type est différent pour le dégradé, donc pour la couleur de fond on utilise bgColor
        bgColor = Me.DataGridView.DefaultCellStyle.BackColor
        ' Brightness runs from 0 to 1. The text colour follows the grid's default background, not
        ' this cell's.
        If bgColor.GetBrightness > 0.6 Then ' Si la couleur est claire on écrit en foncé
            cellStyle.ForeColor = Color.Black
            'Sinon si la couleur est sombre on écrit en clair
        Else
            cellStyle.ForeColor = Color.White
        End If

        'Texte lorsque selectionné
        If cellStyle.BackColor.GetBrightness > 0.6 Then
            cellStyle.SelectionForeColor = Color.Black
        Else
            cellStyle.SelectionForeColor = Color.White
        End If

        'À partir de là, tout ce qui va suivre concerne l'affichage de la cellule
        'Appel de la class StringFormat
        Dim format As New StringFormat
        'OK pour le grid, pour alignement vertical centré
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center

        ' The sum must match exactly, so any extra state flag, such as Frozen, draws the
        ' unselected gradient.
        If elementState = DataGridViewElementStates.Selected + DataGridViewElementStates.Visible + DataGridViewElementStates.Displayed Then
            'Fond lorsque selectionné
            myBrush.Dispose()
            myBrush = New SolidBrush(cellStyle.SelectionBackColor)
            graphics.FillRectangle(myBrush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height))

            Using textBrush As New SolidBrush(cellStyle.SelectionForeColor)
                graphics.DrawString(CStr(formattedValue), cellStyle.Font, textBrush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height), format)
            End Using
        Else
            'Ici comme nous voulons un dégradé, cela nécessite deux couleurs.
            mode = New Drawing2D.LinearGradientBrush(New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width * 2, cellBounds.Height), cellStyle.BackColor, bgColor, 0)
            graphics.FillRectangle(mode, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height))
            mode.Dispose()
            'Le texte
            'Puis on affiche les textes
            Using textBrush As New SolidBrush(cellStyle.ForeColor)
                graphics.DrawString(CStr(formattedValue), cellStyle.Font, textBrush, New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width, cellBounds.Height), format)
            End Using

        End If
        myBrush.Dispose()
        myBrush = Nothing

    End Sub

    Public Function inversBrightness(ByVal vColor As Color, ByVal percent As Double) As Color
        Dim vluma As Double
        ' A zero or negative percent returns the colour unchanged.
        If percent > 0 Then
            ' With L at 0.2 and percent at 1, the brightness passed is 0.8; percent 0.5 gives 0.4.
            vluma = MForm.RGB_to_HSL(vColor).L
            inversBrightness = MForm.SetBrightness(vColor, (1 - vluma) * percent)
        Else
            inversBrightness = vColor
        End If
    End Function

    ' Proxy (key1 Xor key2 = 127): the wait cursor.
    Friend Shared Function GetWaitCursor(ByVal key1 As Integer, ByVal key2 As Integer) As Cursor
        Return Cursors.WaitCursor
    End Function
End Class
