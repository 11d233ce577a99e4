Imports System.Threading
Imports Projet2Library
Imports Projet2.My.Resources

Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form



#Region "Declarations"
    ' Named stand-ins for lost constants: the names of the toolbar items, the parts of the setting
    ' App_Screen_Zoom, the right that DragOver reads as TxtImport, path separators, the resource
    ' culture; the others keep their own names.
    Private Const TS_IMPORT As String = "TS_IMPORT", TS_DOC As String = "TS_DOC", TS_SEARCH As String = "TS_SEARCH", TS_SEARCH1 As String = "TS_SEARCH"
    Private Const TS_EXPORT As String = "TS_EXPORT", TS_CLOSE_LIST As String = "TS_CLOSE_LIST", TS_PANEL_TOOL As String = "TS_PANEL_TOOL"
    Private Const C_FILE_ZOOM As String = "App", C_LIBELLE As String = "Screen", C_NONE As String = "Zoom", C_VIS_DEFAULT As String = "C_VIS_DEFAULT"
    Private Const sImport As String = "TxtImport", sLicense As String = "sLicense", sDocFileRecu As String = "sDocFileRecu"
    Private Const Backslash As String = "\", StartPage As String = "\"
    Private Const VolPdvDefautId As String = "frmProjet2", BdLangue As String = "fr-FR"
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
    Friend Shared Function GetObjectValue(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Return System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(value)
    End Function

    ' Proxy (key1 Xor key2 = 63): three texts joined.
    Friend Shared Function JoinThreeTexts(ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return s1 & s2 & s3
    End Function

    ' Proxy (key1 Xor key2 = 12): the order of two texts, ignoring case when asked.
    Friend Shared Function CompareTexts(ByVal s1 As String, ByVal s2 As String, ByVal ignoreCase As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return String.Compare(s1, s2, ignoreCase)
    End Function
End Class
