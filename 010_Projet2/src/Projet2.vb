Imports System.Threading
Imports Projet2Library
Imports Projet2.My.Resources

Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form



#Region "Declarations"
#End Region


End Class

'http://social.msdn.microsoft.com/forums/en-US/vbgeneral/thread/13d8391e-5341-4159-9dfb-4a9e5bd6c150/
Public Class MyRenderer

    Inherits ToolStripProfessionalRenderer

    Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)

        ' Selected items keep their current ForeColor, so the pressed and drop-down checks only
        ' apply to unselected items.
        If e.Item.Selected Then
        ElseIf e.Item.Pressed Or e.Item.IsOnDropDown Then
            e.Item.ForeColor = Color.Black
        Else
            e.Item.ForeColor = Color.White
        End If

        ' The base renderer still draws the text after the colour is set.
        MyBase.OnRenderItemText(e)

    End Sub



    ' Proxy (key1 Xor key2 = 63): the value of a boxed object.
    Friend Shared Function Ⴓ(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Return System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(value)
    End Function
End Class
