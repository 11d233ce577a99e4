Imports System.Windows.Forms

Public Class DlgSourceWebConfirm

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)

    End Sub


    ''' <summary>
    ''' Enter also runs this handler, because OK_Button is the form's AcceptButton.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.ShowIcon = True

        Me.Icon = My.Resources.myDoc3D_icon
        Me.Close()
    End Sub

    ''' <summary>
    ''' Esc also runs this handler, because Cancel_Button is the form's CancelButton.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgSourceWebConfirm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.tbTitre.Select()
    End Sub


    ' Proxy (key1 Xor key2 = 16): the folder of a path.
    Friend Shared Function GetDirectoryName(ByVal path As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return System.IO.Path.GetDirectoryName(path)
    End Function

End Class
