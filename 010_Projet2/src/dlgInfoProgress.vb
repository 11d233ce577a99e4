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
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        arret = True
    End Sub

    ''' <summary>
    ''' With Temporize, the box stays invisible for the delay given to Display after it is shown, so
    ''' a short task shows no box; without it, the box shows at once.
    ''' </summary>
    Public Temporize As Boolean = True
    Private m_delay As Integer

    Public Sub Display(ByVal delayMs As Integer)
        m_delay = delayMs
    End Sub

    Private Sub dlgInfoProgress_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If Temporize AndAlso m_delay > 0 Then
            Opacity = 0
            Dim t As New Timer With {.Interval = m_delay}
            AddHandler t.Tick, Sub()
                                   t.Dispose()
                                   Opacity = 1
                               End Sub
            t.Start()
        End If
    End Sub
End Class
