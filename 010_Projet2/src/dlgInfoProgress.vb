Imports Projet2Library
Public Class dlgInfoProgress
    ''' <summary>
    ''' Polled by the running task; True asks it to stop.
    ''' </summary>
    Public arret As Boolean
    Public Sub New(code As Integer, message As String, titre As String)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        MyTool.setMainIcon(Me, True)
        MRenderer.RoundMainForm(Me, My.Resources.myDoc3D_icon)
        MForm.setTitle(Me, titre)
        ' Only code 1 shows the OK button; any other value hides it.
        If code = 1 Then
            MForm.setButton(btnOk)
        Else
            btnOk.Visible = False
        End If
        lbOut.Text = message
        arret = False
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        arret = True
    End Sub
End Class
