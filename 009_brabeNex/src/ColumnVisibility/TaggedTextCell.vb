Imports System.Windows.Forms
Imports Projet2Library
Namespace ColumnVisibility
''' <summary>
''' Text cell whose drawing is replaced: the grid still holds the bound value, but the cell shows a
''' name taken from its row item's Tag, alongside shared helpers that pass straight through to
''' controls and libraries.
''' </summary>
Public Class TaggedTextCell
    Inherits DataGridViewTextBoxCell
    ''' <summary>
    ''' Run by the grid on every repaint, so the name is rebuilt from the row's Tag each time rather
    ''' than kept in the cell.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        Dim dataTagValue As Projet2Library.DataTag
        Dim displayName As String
        ' Rows at or beyond the data source's Count paint blank instead of indexing past its end.
        If rowIndex < Me.DataGridView.DataSource.Count Then
            ' The row item is reached late-bound by index on the grid's DataSource, and its Tag is
            ' turned into a string with CStr before being wrapped in a DataTag.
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

    Friend Shared Function PickCellColor(ByVal key1 As Integer, ByVal key2 As Integer) As Color
        ' Only the XOR of the two keys decides, so any pair sharing the same XOR picks the same
        ' colour, and every XOR outside the three cases gives Navy.
        Select Case key1 Xor key2
            Case 58
                Return Color.White
            Case 59
                Return SystemColors.Window
            Case 61
                Return Color.Transparent
            Case Else
                Return Color.Navy
        End Select
    End Function

    Friend Shared Sub ApplyLabelFlag(ByVal label As Label, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        label.AutoSize = value
    End Sub

    Friend Shared Sub SetProgressLimit(ByVal bar As ProgressBar, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Same XOR test: the one matching value sets Minimum, and every other result sets Maximum.
        If (key1 Xor key2) = 13 Then
            bar.Minimum = value
        Else
            bar.Maximum = value
        End If
    End Sub

    Friend Shared Sub LoadFolders(ByVal mail As Projet2LibMAil.WebMail, ByVal tree As TreeView, ByVal key1 As Integer, ByVal key2 As Integer)
        mail.getFolders(tree)
    End Sub

    Friend Shared Function SplitText(ByVal text As String, ByVal separator As String, ByVal limit As Integer, ByVal compare As CompareMethod, ByVal key1 As Integer, ByVal key2 As Integer) As String()
        ' A limit of -1 splits at every separator; a positive limit caps the pieces, with the last
        ' keeping the rest, so Split("a_b_c", "_", 2) gives "a" and "b_c".
        Return Split(text, separator, limit, compare)
    End Function

    Friend Shared Function GetStartupPath(ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Application.StartupPath
    End Function

    Friend Shared Sub DisposeMail(ByVal mails As Projet2Library.DataMail, ByVal key1 As Integer, ByVal key2 As Integer)
        mails.dispose()
    End Sub

End Class
End Namespace
