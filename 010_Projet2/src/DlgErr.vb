' An error dialog that stays on top, takes its button captions from localized resources and lets
' the user toggle a second message label. The Shown handler records the form's starting size. The
' detail button either enlarges the form to fit the second label below the first or restores that
' recorded size, and OK closes with DialogResult.OK.
Imports Projet2Library
Imports System.Windows.Forms
Public Class DlgErr
    ''' <summary>
    ''' Caption lookup used by the detail button to switch its text at each toggle.
    ''' </summary>
    Dim oDataRsx As DataRsx
    Dim wwInit As Integer
    Dim hhInit As Integer
    Public Sub New()
        MyBase.New()
        '---------------------------------------------------------------------------
        ' This call is required by the Windows Form Designer.
        '---------------------------------------------------------------------------
        InitializeComponent()
        Me.TopMost = True
        Me.Icon = My.Resources.myDoc3D_icon
        '---------------------------------------------------------------------------
        ' Traduction des messages
        '---------------------------------------------------------------------------
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.btnDetail)
        Dim MdataRsx As String = MForm.setString(My.Resources.ResourceManager)
        ' Built from the resource string, the form's path, the assembly of frmLogin and the
        ' application's current culture name.
        oDataRsx = New DataRsx(Trim(MdataRsx), MForm.getPath(Me), GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.Culture.Name))
        Me.btnDetail.Text = oDataRsx.GetDataRsx("dettch")
        Me.lbMes2.Visible = False
    End Sub

    Private Sub DlgErr_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Recorded once the form is shown, so hiding the details returns to this size.
        wwInit = Me.Width
        hhInit = Me.Height
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnDetail_Click(sender As System.Object, e As System.EventArgs) Handles btnDetail.Click
        Dim DlgWidth As Integer
        ' Takes the wider label, e.g. 300 and 420 give 420, so the form becomes 460 wide.
        If Me.lbMes2.Width > Me.lbMes1.Width Then
            DlgWidth = Me.lbMes2.Width
        Else
            DlgWidth = Me.lbMes1.Width
        End If
        If Me.lbMes2.Visible = False Then
            Me.btnDetail.Text = oDataRsx.GetDataRsx("dlgerr")
            ' Puts the second label 10 pixels below the first and leaves 70 pixels under it for
            ' the buttons.
            Me.lbMes2.Top = Me.lbMes1.Top + Me.lbMes1.Height + 10
            Me.lbMes2.Visible = True
            Me.Height = Me.lbMes2.Top + Me.lbMes2.Height + 70
            Me.Width = DlgWidth + 40
            Me.Refresh()
        Else
            Me.btnDetail.Text = oDataRsx.GetDataRsx("details")
            Me.lbMes2.Visible = False
            Me.Height = hhInit
            Me.Width = wwInit
            Me.Refresh()
        End If
    End Sub

    ' Proxy (key1 Xor key2 = 61): shows or hides a control.
    Friend Shared Sub SetControlVisible(ByVal ctl As Control, ByVal visible As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ctl.Visible = visible
    End Sub
End Class
