' Runs a password check dialog for a CValQ value and shows each outcome in localized labels. The
' constructor stores the CValQ and an identifier string and builds the DataRsx resource lookup.
' Load clears the entry, reads an attempt limit from btnClose.Tag and hides the complementary key
' fields. Each click on btnEnreg runs vok, which counts the attempt and then takes either the
' complementary key path or the plain password path. Closing returns OK once any check was tried,
' and Cancel otherwise.
Imports Projet2Library
Imports Projet2LibUtil

Partial Class frmMlv

    ''' <summary>
    ''' Resource lookup keyed by this form's name; every message passed to GetDataRsx is resolved
    ''' through it.
    ''' </summary>
    Dim oDataRsx As DataRsx
    Private m_valQ As CValQ
    Private idpu As String

    ''' <summary>
    ''' Set by vok and cleared only in Load, so after one attempt btnCancel_Click reports OK even if
    ''' every check failed.
    ''' </summary>
    Private registerAction As Boolean
    ''' <summary>
    ''' Attempt counter, compared against _lesl before the checks it guards.
    ''' </summary>
    Private _cesl As Integer
    Private _lesl As Integer

    Public Sub New(ByRef valQ As CValQ, ByVal vidpu As String)
        MyBase.New()

        'REMARQUE : l'appel à cette procédure est requis par le Concepteur Windows Form.
        InitializeComponent()

        Me.KeyPreview = True
        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(btnEnreg)
        MForm.setButton(btnClose)

        Dim strResxBase As String = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(System.IO.Path.GetFileNameWithoutExtension(strResxBase), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        m_valQ = valQ
        idpu = vidpu
    End Sub

    Private Sub frmMlv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tbPwd.Text = ""
        registerAction = False
        ' Example: with a Tag of 3, the first and second clicks satisfy _cesl < _lesl, and the
        ' third and later clicks do not.
        Me._lesl = CInt(btnClose.Tag)

        lbCompKey.Visible = False
        tbCompKey.Visible = False
    End Sub

#Region " Aide contextuelle"
    Private Sub frmMlv_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        MHelp.showHelp(Me, Me.Name)
    End Sub
#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnreg.Click
        Me.vok()
    End Sub

#Region "binding events"
    Private Sub vok()
        Dim resOk As Integer
        Dim strMsg As String = vbNullString
        Dim vkey As String = vbNullString
        Dim verMode As Boolean
        Dim bcryp As Boolean

        Me.Cursor = Cursors.WaitCursor
        registerAction = True
        Dim strData As String = vbNullString
        bcryp = False
        ' The counter rises before any comparison, so the click that reaches the limit is already
        ' refused.
        _cesl += 1
        ' The complementary path needs the fields made visible by a -2 result and some text typed
        ' in the key box.
        If tbCompKey.Visible And tbCompKey.Text > "" Then
            'vérification avec la clé complémentaire
            If _cesl < _lesl AndAlso dlgSearchMc.ValidKeyMess(m_valQ, Trim(Me.tbPwd.Text), Trim(Me.tbCompKey.Text), idpu, verMode, vkey) Then
                dlgScanChoice.ValidPwdScanComb(m_valQ, idpu, verMode, vkey)
                lbResult.Text = Me.oDataRsx.GetDataRsx("Validé")
                lblStatus.Text = "Transaction achevée normalement"
            Else
                lbResult.Text = Me.oDataRsx.GetDataRsx("Non validé")
                lblStatus.Text = Me.oDataRsx.GetDataRsx("Vous pouvez relancer la vérification du mot de passe") & vbCrLf & Me.oDataRsx.GetDataRsx("ou utiliser le code d'authentification")
            End If
        Else
            ' A valid keyword ends here, without the attempt limit and without opening a session.
            If CSearchTComb.verifMotCle(m_valQ, Trim(Me.tbPwd.Text)) Then
                lbResult.Text = Me.oDataRsx.GetDataRsx("Mot clé valide")
            Else
                ' Past the limit, resOk is forced to -1, so the client error message shows without
                ' calling ackewe.
                If _cesl < _lesl Then
                    ' SourceScanner is read before ackewe so that unackewe later receives this
                    ' same value.
                    strData = m_valQ.SourceScanner
                    resOk = frmProjet2.ackewe(m_valQ, Trim(Me.tbPwd.Text), strMsg, bcryp)
                Else
                    resOk = -1
                End If

                ' Any result other than 1, -1 or -2 leaves both labels unchanged.
                If resOk = 1 Then
                    If dlgSearchMc.estMultiUtilisateur(m_valQ) Then
                        ' Example: with 3 users, "%n" becomes "3" and "%s" becomes "s"; with 1
                        ' user, "%s" is removed. Trim drops the leading space that Str puts before
                        ' a positive number.
                        strMsg = Replace(Me.oDataRsx.GetDataRsx("Session ouverte pour %n utilisateur%s"), "%n", Trim(Str(frmSettings.getNbUtilisateurs(m_valQ))), 1, -1, CompareMethod.Binary)
                        If frmSettings.getNbUtilisateurs(m_valQ) > 1 Then
                            strMsg = Replace(strMsg, "%s", "s", 1, -1, CompareMethod.Binary)
                        Else
                            strMsg = Replace(strMsg, "%s", "", 1, -1, CompareMethod.Binary)
                        End If
                    Else
                        strMsg = Me.oDataRsx.GetDataRsx("Session ouverte")
                    End If
                    lbResult.Text = strMsg
                    lblStatus.Text = "Transaction achevée normalement"

                    ' Hiding the button stops vok from running again after the session opens.
                    Me.btnEnreg.Visible = False
                    Me.btnClose.Text = Me.oDataRsx.GetDataRsx("Clore")

                    If Information.IsNothing(strData) Then
                    Else
                        m_valQ.unackewe(strData, bcryp)
                    End If
                ElseIf resOk = -1 Then
                    lbResult.Text = Me.oDataRsx.GetDataRsx("Erreur Client, rappeler l'opérateur")
                    lblStatus.Text = Me.oDataRsx.GetDataRsx("Pb lecture scanner") & vbCrLf & Me.oDataRsx.GetDataRsx("Après un clic sur ""Clore"" il est possible de relancer le logiciel même avant la rétablissement .")
                ElseIf resOk = -2 Then
                    lbResult.Text = Me.oDataRsx.GetDataRsx("Mot de passe incorrect")
                    lblStatus.Text = Me.oDataRsx.GetDataRsx("Vous pouvez relancer la vérification du mot de passe") & vbCrLf & Me.oDataRsx.GetDataRsx("Veuillez relancer le logiciel et sélectionner ""Clore"" si cela se produit à nouveau.")
                    ' Showing these fields lets the next click take the complementary key path.
                    lbCompKey.Visible = True
                    tbCompKey.Visible = True
                End If
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub
#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Select Case registerAction
            Case True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Case Else
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select
        Me.Close()
    End Sub
End Class
