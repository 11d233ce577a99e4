''' <summary>Start-up splash window that frmProjet2 shows while it builds and closes before the login.</summary>
Public Class SplashScreen1
    Inherits Form

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Size = New Size(360, 120)
        Me.Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Text = My.Application.Info.Title})
    End Sub
End Class
