''' <summary>
''' A modal question dialog that shows a caller-supplied title and question, offers OK and Cancel or
''' only OK, and sizes itself to fit the text. The second constructor differs only by also passing
''' the dialog and oParent to SetParent. Each button sets DialogResult before closing, so the caller
''' reads the answer from ShowDialog.
''' </summary>
Public Class DlgQuestion

    Public Sub New(ByVal Title As String, ByVal Question As String, ByVal OkCancel As Boolean)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        SetFormTitle(Me, True)

        Me.Icon = My.Resources.myDoc3D_icon
        Me.Text = Title
        lbQuestion.Text = Question
        MForm.setButton(btnOk)
        MForm.setButton(btnCancel)

        ' With one button, OK takes Cancel's spot and Cancel is hidden.
        If OkCancel = False Then
            'Only one button
            btnOk.Left = btnCancel.Left
            btnOk.Top = btnCancel.Top
            btnCancel.Visible = False
        End If

        Dim g As System.Drawing.Graphics
        g = Me.CreateGraphics
        ' The title width, measured in the form's font, competes with the label width: a 300-pixel
        ' label against a 200-pixel title gives a width of 350, while a 150-pixel label gives 200
        ' + 80 = 280.
        Dim iWidth As Integer = CInt(g.MeasureString(Me.Text, Me.Font).Width())
        g.Dispose()
        If lbQuestion.Width > iWidth Then Me.Width = lbQuestion.Width + 50 Else Me.Width = iWidth + 80
        ' The designer height grows by the whole label height, so a multi-line question stays
        ' visible.
        Me.Height = Me.Height + lbQuestion.Height
    End Sub

    Public Sub New(ByVal oParent As System.Windows.Forms.Control, ByVal Title As String, ByVal Question As String, ByVal OkCancel As Boolean)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        SetFormTitle(Me, True)

        Me.Icon = My.Resources.myDoc3D_icon
        SetParent(Me, oParent)
        Me.Text = Title
        lbQuestion.Text = Question
        MForm.setButton(btnOk)
        MForm.setButton(btnCancel)

        If OkCancel = False Then
            'Only one button
            btnOk.Left = btnCancel.Left
            btnOk.Top = btnCancel.Top
            btnCancel.Visible = False
        End If

        Dim g As System.Drawing.Graphics
        g = Me.CreateGraphics
        Dim iWidth As Integer = CInt(g.MeasureString(Me.Text, Me.Font).Width())
        g.Dispose()
        If lbQuestion.Width > iWidth Then Me.Width = lbQuestion.Width + 50 Else Me.Width = iWidth + 80
        Me.Height = Me.Height + lbQuestion.Height
    End Sub

    ' ##########################################################################
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' DialogResult is set before Close, so the caller of ShowDialog receives OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ' ##########################################################################
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' This button is hidden when OkCancel is False, so only two-button dialogs return Cancel
        ' here.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
