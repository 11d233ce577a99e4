' Paints each row's first tag display name in place of the cell's bound value. The name is read
' from the Tag of the data-source item at that row, and an empty-document name is shown otherwise.
' getTagFirstDisplayName does a similar lookup on a raw tag string.
Imports System
Imports System.Windows.Forms
Imports Projet2Library
Imports System.Drawing


Public Class DataGridViewCellTag
    Inherits System.Windows.Forms.DataGridViewTextBoxCell
    Private iter As Int32
    Public Sub New()
    End Sub
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        Dim tags As String
        Dim docTag As DataTag
        ' DataSource is used late-bound. Rows at or beyond its Count show the empty-document name.
        If ( _
         rowIndex < Me.DataGridView.DataSource.Count _
         ) Then
            docTag = New DataTag(CStr(Me.DataGridView.DataSource(rowIndex).Tag))
            tags = docTag.getFirstDisplayName()
        Else
            tags = My.Resources.DOC_NAME_EMPTY
        End If


        ' tags goes in as both value and formatted value, so the cell's own formatting is
        ' bypassed.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, tags, tags, errorText, cellStyle, advancedBorderStyle, paintParts)

    End Sub

    Public Function getTagFirstDisplayName(ByVal tag As String) As String
        Dim displayN As String = tag
        Dim tab As String()
        tab = Split(tag, My.Resources.TAG_SEPARATOR)
        ' A tag split into two or more parts yields the second part. A tag without the separator
        ' yields the empty name, never the tag itself.
        If (tab.Length > 1) Then
            displayN = tab(1)
        Else
            displayN = My.Resources.DOC_NAME_EMPTY
        End If
        Return displayN
    End Function

    ' Proxy (key1 Xor key2 = 65): the selected row at an index.
    Friend Shared Function GetSelectedRow(ByVal rows As DataGridViewSelectedRowCollection, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewRow
        Return rows(index)
    End Function
End Class
