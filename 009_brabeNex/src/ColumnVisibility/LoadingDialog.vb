Namespace ColumnVisibility
Partial Public Class LoadingDialog
    ''' <summary>
    ''' Nothing here resets it once True.
    ''' </summary>
    Public OkClicked As Boolean = False

    ''' <summary>
    ''' Only records the click; it does not close the dialog.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        OkClicked = True
    End Sub

End Class
End Namespace
