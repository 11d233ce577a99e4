' Custom text cell that ignores its own value and instead draws a display name for its row, looked
' up from the array stored in the grid's Tag. A separate helper pulls a display name out of a tag
' string split on "---".
Imports Projet2Library

Namespace brabeNex
Public Class DataGridViewCellTag
    Inherits DataGridViewTextBoxCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        Dim myDataTag As DataTag
        Dim myDisplayName As String
        ' Indexes 0 to Length-1 match entries in the grid's Tag array; the index equal to Length
        ' has no entry, so it shows a dash.
        If rowIndex <> Me.DataGridView.Tag.Length Then
            myDataTag = New DataTag(CStr(Me.DataGridView.Tag(rowIndex).DirectoryName))
            myDisplayName = myDataTag.getFirstDisplayName
        Else
            myDisplayName = "-"
        End If
        ' The name is passed as both value and formatted value, so the base painter draws it
        ' instead of the cell's contents.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, myDisplayName, myDisplayName, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

    Function getTagFirstDisplayName(ByVal tag As String) As String
        Dim parts() As String
        Dim displayName As String

        parts = Split(tag, "---")
        ' For example, "a---b---c" gives "b"; a string without "---" gives "-".
        If parts.Length > 1 Then
            displayName = parts(1)
        Else : displayName = "-"
        End If
        Return displayName

    End Function

End Class
End Namespace
