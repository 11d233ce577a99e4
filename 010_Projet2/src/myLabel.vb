''' <summary>Label of frmMain's panels, created with its text.</summary>
Public Class myLabel
    Inherits Label

    Public Sub New(ByVal text As String)
        MyBase.New()
        Me.Text = text
    End Sub
End Class
