Imports GdPicture

Namespace Projet2LibScan
''' <summary>
''' The small window that ScanViewDoc shows, on a thread of its own, while a WIA scanner acquires a
''' page: its title and one line of message.
''' </summary>
Friend Class DlgWait
    Inherits Form

    Public Sub New(ByVal title As String, ByVal message As String)
        Me.Text = title
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.ClientSize = New Size(360, 90)
        Me.Controls.Add(New Label With {.Text = message, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub

    Friend Shared Sub SetAutoSize(ByVal target As Control, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        target.AutoSize = value
    End Sub

    ''' <summary>
    ''' With key2 Xor key1, 108 sets BackColor and 109 ForeColor.
    ''' </summary>
    Friend Shared Sub ApplyColor(ByVal target As Control, ByVal value As Color, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 108
                target.BackColor = value
            Case 109
                target.ForeColor = value
        End Select
    End Sub

    ''' <summary>
    ''' With key2 Xor key1, 36 disposes the viewer, 38 clears it and 39 prints its document.
    ''' </summary>
    Friend Shared Sub RunViewerCommand(ByVal viewer As GdViewer, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 36
                viewer.Dispose()
            Case 38
                viewer.Clear()
            Case 39
                viewer.Print()
        End Select
    End Sub
End Class
End Namespace
