''' <summary>
''' A confirmation with its text in lbConfirm, answered OK or Cancel (frmArchive).
''' </summary>
Public Class DlgConfirm
    Inherits Form

    ''' <summary>
    ''' The caller writes the question into lbConfirm before calling ShowDialog.
    ''' </summary>
    Friend ReadOnly lbConfirm As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12), .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private ReadOnly Cancel_Button As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        ' With RightToLeft flow, the first control added sits rightmost, so Cancel appears to the
        ' right of OK.
        buttons.Controls.AddRange(New Control() {Cancel_Button, OK_Button})
        ' The label is added first, so it is docked last and the Fill takes whatever space the
        ' bottom button bar leaves.
        Controls.AddRange(New Control() {lbConfirm, buttons})
        ClientSize = New Size(460, 200)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
        Icon = My.Resources.myDoc3D_icon
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)
    End Sub

End Class
