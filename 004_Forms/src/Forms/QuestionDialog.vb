Imports myDoc3DIHD

Namespace Forms
Partial Public Class QuestionDialog
    Public Sub New(ByVal title As String, ByVal question As String, ByVal showCancel As Boolean)

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        FormHelpers.SetFormShowIcon(Me, True, 773, 785)
        FormHelpers.SetFormIcon(Me, My.Resources.Resources.GetIcon, 800, 862)
        My.MyApplication.SetFormStartPosition(Me, System.Windows.Forms.FormStartPosition.CenterParent, 278, 265)
        My.MyApplication.SetFormText(Me, title, 166, 216)
        My.MyApplication.SetLabelText(QuestionLabel, question, 527, 579)
        ' In a single-line If every statement after Then is conditional, so OK takes Cancel's
        ' place and Cancel hides only when showCancel is False.
        If showCancel = False Then OkButton.Left = CancelButton.Left : OkButton.Top = CancelButton.Top : CancelButton.Visible = False
    End Sub

    ''' <summary>
    ''' Overload for callers with a control to centre on; the other overload centres on the parent
    ''' window.
    ''' </summary>
    Public Sub New(ByVal owner As System.Windows.Forms.Control, ByVal title As String, ByVal question As String, ByVal showCancel As Boolean)

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        FormHelpers.SetFormShowIcon(Me, True, 231, 243)
        FormHelpers.SetFormIcon(Me, My.Resources.Resources.GetIcon, 588, 562)
        dlgImportOption.AttachOwner(Me, owner, 103, 103)
        My.MyApplication.SetFormStartPosition(Me, System.Windows.Forms.FormStartPosition.CenterParent, 803, 828)
        My.MyApplication.SetFormText(Me, title, 272, 366)
        My.MyApplication.SetLabelText(QuestionLabel, question, 994, 942)
        ' Same layout rule as the other constructor; keep both in step.
        If showCancel = False Then OkButton.Left = CancelButton.Left : OkButton.Top = CancelButton.Top : CancelButton.Visible = False
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        frmLANNEVEL.SetDialogResult(Me, DialogResult.OK, 976, 991)
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        frmLANNEVEL.SetDialogResult(Me, DialogResult.Cancel, 75, 68)
        Me.Close()
    End Sub

    ' Proxy (key1 Xor key2 = 117 before the import, 118 after it): the window is repainted.
    Friend Shared Sub RefreshControl(ByVal frm As System.Windows.Forms.Form, ByVal key1 As Integer, ByVal key2 As Integer)
        frm.Refresh()
    End Sub
End Class
End Namespace
