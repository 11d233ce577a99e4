''' <summary>
''' The connection settings frmLogin offers when the database choice is not licensed: the
''' database (a SQLite file) to connect to, typed in txtServeur.
''' </summary>
Public Class DlgParamConnexion
    Inherits Form

    Friend WithEvents txtServeur As New TextBox With {.Location = New Point(12, 32), .Width = 360}
    Friend WithEvents OK_Button As New Button With {.Text = "OK", .Location = New Point(216, 64), .DialogResult = DialogResult.OK}
    Friend WithEvents Cancel_Button As New Button With {.Text = "Annuler", .Location = New Point(297, 64), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal server As String)
        Me.Text = "Connexion"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(384, 100)
        Me.Icon = My.Resources.myDoc3D_icon
        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button
        txtServeur.Text = server
        Me.Controls.AddRange(New Control() {New Label With {.Text = "Base de données", .Location = New Point(12, 12), .AutoSize = True}, txtServeur, OK_Button, Cancel_Button})
    End Sub

    ' Proxy (key1 Xor key2 = 103): the program's folder.
    Friend Shared Function GetStartupPath(ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Application.StartupPath
    End Function
End Class
