Namespace ColumnVisibility
Public Class TemplatedColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' New rows get their cells in this column by cloning this template.
        Me.CellTemplate = New GreyTextCell
        ' Header clicks sort by the stored cell values, not the shown text.
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub


    ''' <summary>
    ''' The grid settings MailGridView.ConfigureGrid makes one after the other.
    ''' </summary>
    Friend Shared Sub ApplyGridOptions(ByVal grid As DataGridView, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The XOR of both keys, not either key alone, picks the property, and any result outside
        ' 122 to 126 sets RowHeadersVisible.
        Select Case key1 Xor key2
            Case 122
                grid.ReadOnly = value
            ' Two results, 123 and 124, set the same property.
            Case 123, 124
                grid.AllowUserToOrderColumns = value
            Case 125
                grid.AllowUserToDeleteRows = value
            Case 126
                grid.MultiSelect = value
            Case Else
                grid.RowHeadersVisible = value
        End Select
    End Sub

    ''' <summary>
    ''' The keys are ignored, and the strings are joined in the given order.
    ''' </summary>
    Friend Shared Function Concatenate(ByVal first As String, ByVal second As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return first & second
    End Function

    ''' <summary>
    ''' The collection indexer throws if index is outside the column range.
    ''' </summary>
    Friend Shared Function GetColumnAt(ByVal columns As DataGridViewColumnCollection, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewColumn
        Return columns(index)
    End Function

    Friend Shared Function GetRowCount(ByVal rows As DataRowCollection, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return rows.Count
    End Function

    ''' <summary>
    ''' CStr throws InvalidCastException when value is DBNull, as unset DataRow fields are.
    ''' </summary>
    Friend Shared Function ToText(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return CStr(value)
    End Function

    ''' <summary>
    ''' The keys play no part in the result.
    ''' </summary>
    Friend Shared Function GetMessageCount(ByVal mail As Projet2LibMAil.WebMail, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return mail.getNbMessages()
    End Function

End Class
End Namespace
