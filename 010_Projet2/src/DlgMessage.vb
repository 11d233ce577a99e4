' Shows a titled message window with the program icon and a caller-given size, optionally placed
' at given screen coordinates, and centres the message label once the window is visible. Two
' shared helpers return a file dialog's chosen file name and a collection's item count.
Imports System.Windows.Forms

Public Class DlgMessage
    Public Sub New(ByVal ww As Integer, ByVal hh As Integer, ByVal titre As String, ByVal message As String)
        InitializeComponent()

        'positionnement
        Me.ShowInTaskbar = True
        Me.Icon = My.Resources.myDoc3D_icon
        Me.Width = ww : Me.Height = hh
        Me.Text = titre
        lbMessage.Text = message
    End Sub

    Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal ww As Integer, ByVal hh As Integer, ByVal titre As String, ByVal message As String)
        InitializeComponent()

        'positionnement
        Me.ShowInTaskbar = True
        Me.Icon = My.Resources.myDoc3D_icon
        ' Manual start position makes the form use the Left and Top set next instead of its
        ' default placement.
        Me.StartPosition = FormStartPosition.Manual
        Me.Left = left : Me.Top = top : Me.Width = ww : Me.Height = hh
        Me.Text = titre
        lbMessage.Text = message
    End Sub

    Private Sub DlgMessage_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Centring runs on Shown, after the label holds its text; for example, a 400-wide form and
        ' a 120-wide label give Left 140.
        lbMessage.Left = CInt((Me.Width - lbMessage.Width) / 2)
        lbMessage.Top = (Me.Height - lbMessage.Height) / 2
        lbMessage.Refresh()
    End Sub

    ' Proxy (key1 Xor key2 = 0): the file a file dialog chose.
    Friend Shared Function GetDialogFileName(ByVal dlg As FileDialog, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return dlg.FileName
    End Function

    ' Proxy (key1 Xor key2 = 24): the number of items of a collection.
    Friend Shared Function CountItems(ByVal items As ICollection, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return items.Count
    End Function
End Class
