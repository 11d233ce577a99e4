' Records whether the OK button was pressed, and offers shared one-line helpers for a tree node,
' for strings and for a grid.
Namespace ColumnVisibility
Partial Public Class LoadingDialog
    ''' <summary>
    ''' Starts False and is set to True by the OK button handler.
    ''' </summary>
    Public OkClicked As Boolean = False

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        OkClicked = True
    End Sub

    ''' <summary>
    ''' None of the three helpers reads key1 or key2.
    ''' </summary>
    Friend Shared Function GetNodeName(ByVal node As TreeNode, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return node.Name
    End Function

    Friend Shared Function JoinThreeStrings(ByVal first As String, ByVal second As String, ByVal third As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return first & second & third
    End Function

    Friend Shared Sub SetGridBackgroundColor(ByVal grid As DataGridView, ByVal color As Color, ByVal key1 As Integer, ByVal key2 As Integer)
        grid.BackgroundColor = color
    End Sub

End Class
End Namespace
