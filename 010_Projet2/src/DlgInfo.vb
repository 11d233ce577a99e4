''' <summary>
''' Shows a message in an always-on-top dialog, with the given title as its caption. Each
''' constructor widens the window to fit the wider of the message label and the measured caption,
''' then adds the label's height. An action code kept in m_Action decides how the dialog closes.
''' Code 0 keeps the OK button. Codes 1 and 2 hide the OK button and the control box, and code 2
''' also closes the dialog when it loses focus. The constructor that takes a parent form also
''' centres the dialog over it.
''' </summary>
Public Class DlgInfo

    ''' <summary>
    ''' Set to 0 by the two-argument constructor; the LostFocus handler checks it for the value 2.
    ''' </summary>
    Private m_Action As Integer

    Public Sub New(ByVal message As String, ByVal titre As String)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.TopMost = True
        Me.BackgroundImage = My.Resources.myDoc3D_icon.ToBitmap()
        MForm.setButton(Me.btnOk)
        m_Action = 0
        Me.Text = titre
        Me.lbOut.Text = message

        Dim sizeForm As Integer
        Dim tailleMsg As New SizeF
        Using g As Graphics = Me.CreateGraphics()
            tailleMsg = g.MeasureString(Me.Text, Me.Font)
        End Using
        ' For example, with a 200-pixel label and a 150-pixel caption the width becomes 250; with
        ' a 300-pixel caption it becomes 380.
        sizeForm = tailleMsg.Width

        If Me.lbOut.Width > sizeForm Then
            Me.Width = Me.lbOut.Width + 50
        Else
            Me.Width = sizeForm + 80
        End If

        Me.Height = Me.Height + Me.lbOut.Height
    End Sub

    Public Sub New(ByVal message As String, ByVal titre As String, ByVal Action As Integer)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.TopMost = True

        Me.BackgroundImage = My.Resources.myDoc3D_icon.ToBitmap()
        MForm.setButton(Me.btnOk)
        m_Action = Action
        Me.Text = titre
        Me.lbOut.Text = message

        Dim sizeForm As Integer
        Dim tailleMsg As New SizeF
        Using g As Graphics = Me.CreateGraphics()
            tailleMsg = g.MeasureString(Me.Text, Me.Font)
        End Using
        sizeForm = tailleMsg.Width

        If Me.lbOut.Width > sizeForm Then
            Me.Width = Me.lbOut.Width + 50
        Else
            Me.Width = sizeForm + 80
        End If

        Me.Height = Me.Height + Me.lbOut.Height

        ' Any other code, including 0, leaves the OK button and control box visible.
        If m_Action = 1 Or m_Action = 2 Then
            Me.ControlBox = False
            btnOk.Visible = False
        End If
    End Sub

    Public Sub New(ByVal oParent As System.Windows.Forms.Form, ByVal message As String, ByVal titre As String, ByVal Action As Integer)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.TopMost = True

        Me.BackgroundImage = My.Resources.myDoc3D_icon.ToBitmap()
        MForm.setButton(Me.btnOk)
        ' Centring uses the dialog's designer size, because the width and height are only
        ' recalculated below. For example, a parent at Left 100 and 800 wide with a 300-wide
        ' dialog gives Left 350.
        Me.Left = oParent.Left + (oParent.Width - Me.Width) / 2
        Me.Top = oParent.Top + (oParent.Height - Me.Height) / 2
        m_Action = Action
        Me.Text = titre
        Me.lbOut.Text = message

        Dim sizeForm As Integer
        Using g As Graphics = Me.CreateGraphics()
            sizeForm = g.MeasureString(Me.Text, Me.Font).Width
        End Using

        If Me.lbOut.Width > sizeForm Then
            Me.Width = Me.lbOut.Width + 50
        Else
            Me.Width = sizeForm + 80
        End If

        Me.Height = Me.Height + Me.lbOut.Height

        If m_Action = 1 Or m_Action = 2 Then
            Me.ControlBox = False
            btnOk.Visible = False
        End If

    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub DlgInfo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Only code 2 closes on focus loss, since that mode has no button to dismiss it.
        If m_Action = 2 Then
            Me.Close()
        End If
    End Sub

    ' Proxy (key1 Xor key2 = 74): appends a text.
    Friend Shared Sub AppendText(ByVal sb As System.Text.StringBuilder, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        sb.Append(text)
    End Sub
End Class
