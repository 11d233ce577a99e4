''' <summary>
''' Choice of one line of two parallel lists (DlgSourceWeb: the browsers' addresses and their
''' versions); selecting in either list selects the same line in the other.
''' </summary>
Public Class DlgListe
    Inherits Form

    Friend WithEvents ListBox1 As New ListBox With {.Dock = DockStyle.Left, .Width = 280, .IntegralHeight = False}
    Friend WithEvents ListBox2 As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private ReadOnly Cancel_Button As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {Cancel_Button, OK_Button})
        ' ListBox2 is added first so it is docked last: docking runs from the last-added control,
        ' so the button panel takes the bottom, ListBox1 the left, and the filling list only what
        ' remains.
        Controls.AddRange(New Control() {ListBox2, ListBox1, buttons})
        ClientSize = New Size(440, 260)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
        Icon = My.Resources.myDoc3D_icon
    End Sub

    Private Sub ListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox1.SelectedIndexChanged, ListBox2.SelectedIndexChanged
        Dim other As ListBox = If(sender Is ListBox1, ListBox2, ListBox1)
        Dim index As Integer = CType(sender, ListBox).SelectedIndex
        ' The equality test stops the echo: setting the other list raises its own handler, which
        ' finds this list already at that index. The count test skips lines the shorter list
        ' lacks; -1 passes, so clearing one clears both.
        If other.SelectedIndex <> index AndAlso index < other.Items.Count Then other.SelectedIndex = index
    End Sub

    Private Sub ListBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox1.DoubleClick, ListBox2.DoubleClick
        DialogResult = DialogResult.OK
    End Sub

End Class
