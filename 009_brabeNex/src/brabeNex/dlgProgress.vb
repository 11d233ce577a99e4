Namespace brabeNex
Public Class dlgProgress
    ''' <summary>
    ''' Starts False; clicking OK sets it, and nothing in this class resets it.
    ''' </summary>
    Public exitAsked As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        exitAsked = True

    End Sub

End Class
End Namespace
