Public Class dlgImportOption
    ''' <summary>
    ''' Stays 0 when the dialog closes without a button, for example from the title bar, so callers
    ''' must handle 0 as well as 1 to 4.
    ''' </summary>
    Public Choix As Integer = 0 ' 1 =remplacer 2 =annuler 3 =dupliquer 4 =nouvelle version
    ''' <summary>
    ''' Set only by btnVersion_Click, so it is Nothing for every other choice.
    ''' </summary>
    Public labelVersion As String
    Dim oDataRsx As Projet2Library.DataRsx
    Public Sub New(ByVal Code As Integer, ByVal newLabelVersion As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oDataRsx = New Projet2Library.DataRsx(My.Resources.ResourceManager.GetString("ProfilResourceManager"), "dlgImportFile", frmDocChoice.getCulture(), New Globalization.CultureInfo(My.Resources.Language))

        ' Any Code other than 1 or 2 keeps the designer texts and visibility.
        If Code = 1 Then
            btnCancel.tag = 347
            btnReplace.tag = 347
            btnDuplicate.Tag = 347
            btnVersion.Tag = 347
            btnVersion.Text = oDataRsx.GetDataRsx("btnNewVersionName")
            tbVersion.Text = newLabelVersion
        ElseIf Code = 2 Then
            lbTitre.Text = oDataRsx.GetDataRsx("lbTitre2")
            lbQuestion1.Text = oDataRsx.GetDataRsx("lbQuestion11")
            lbVersion.visible = False
            tbVersion.visible = False
        End If
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Choix = 1
        Call Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Choix = 2
        Call Close()
    End Sub

    Private Sub btnDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicate.Click
        Choix = 3
        Call Close()
    End Sub

    Private Sub btnVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersion.Click
        Choix = 4
        ' Read at click time so the user's edits to the proposed label are returned.
        labelVersion = Me.tbVersion.Text
        Me.Close()
    End Sub


    ' Proxy 004's QuestionDialog calls (key1 Xor key2 = 0): the dialog belongs to the window of
    ' the given control.
    Public Shared Sub AttachOwner(ByVal frm As Form, ByVal owner As Control, ByVal key1 As Integer, ByVal key2 As Integer)
        frm.Owner = owner.FindForm()
    End Sub

    ' Proxy (key1 Xor key2 = 102): two strings end to end.
    Friend Shared Function Ⴄ(ByVal a As String, ByVal b As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return a & b
    End Function

End Class
