' A modal dialog that runs one of five database administration actions, chosen by the integer code
' passed to the constructor. The constructor sets the captions and visible controls for that code,
' btnAction_Click performs the action, and the OK button closes the dialog. Code 1 builds the
' databases on a BackgroundWorker whose completion handler restores the buttons. Codes 2 and 3
' check and apply an encryption key, code 4 purges through MData.purgeMC and code 5 runs version
' updates, all on the UI thread. The busy state is carried by OK_Button.Enabled, which FormClosing
' reads to block closing.
Option Strict On
Option Explicit On
Imports System.Globalization
Imports Projet2Library

Public Class DlgBdAdmin

    ''' <summary>
    ''' Selects the action. A value outside 1 to 5 keeps the designer captions, and the action
    ''' button then does nothing.
    ''' </summary>
    Dim m_code As Integer
    Dim m_ConnectionString As String
    Dim oDataRsx As DataRsx
    ''' <summary>
    ''' Declared WithEvents so the DoWork and RunWorkerCompleted handlers attach to each new worker
    ''' assigned in btnAction_Click.
    ''' </summary>
    Private WithEvents bw As System.ComponentModel.BackgroundWorker

    Public Sub New(ByVal code As Integer, ByVal ConnectionString As String)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        Me.ShowIcon = True
        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(btnAction)
        MForm.setButton(OK_Button)

        'Initialisation des variables
        m_code = code
        m_ConnectionString = ConnectionString

        Dim rsxBaseName As String = My.Resources.ResourceManager.BaseName
        ' Texts are looked up under this form's name in the resources of frmLogin's assembly, in
        ' the current UI culture.
        oDataRsx = New DataRsx(Trim(rsxBaseName), Me.Name, GetType(frmLogin).Assembly, New CultureInfo(My.Application.UICulture.Name))
        lbWait.Visible = False

        If code = 1 Then
            'Chargement des RSX
            Me.Text = oDataRsx.GetDataRsx("")
            btnAction.Text = oDataRsx.GetDataRsx("")
            lbWait.Text = oDataRsx.GetDataRsx("")
            lbCryptKey.Visible = False
            tbCryptKey.Visible = False

        ElseIf code = 2 Or code = 3 Then
            'Chargement des RSX
            If code = 2 Then
                Me.Text = oDataRsx.GetDataRsx("")
            Else
                Me.Text = oDataRsx.GetDataRsx("")
            End If
            btnAction.Text = oDataRsx.GetDataRsx("")
            lbWait.Text = oDataRsx.GetDataRsx("")

            'Initialisation
            lbCryptKey.Left = lbWait.Left
            lbCryptKey.Top = lbWait.Top
            tbCryptKey.Left = lbCryptKey.Left + lbCryptKey.Width
            tbCryptKey.Top = lbCryptKey.Top + 3
            lbCryptKey.Visible = True
            tbCryptKey.Visible = True

        ElseIf code = 4 Then
            'Initialisation
            lbCryptKey.Visible = False
            tbCryptKey.Visible = False
            ' For codes 4 and 5 the wait label is visible from the start but empty until the
            ' action runs.
            lbWait.Visible = True

            'Chargement des RSX
            Text = oDataRsx.GetDataRsx("")
            lbWait.Text = ""
            btnAction.Text = oDataRsx.GetDataRsx("")

        ElseIf code = 5 Then
            'Initialisation
            lbCryptKey.Visible = False
            tbCryptKey.Visible = False
            lbWait.Visible = True

            'Chargement des RSX
            Text = oDataRsx.GetDataRsx("")
            lbWait.Text = ""
            btnAction.Text = oDataRsx.GetDataRsx("")

        End If

    End Sub


    Private Sub DlgBdAdmin_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'Form loaded and ready for inputs

        If m_code = 2 Or m_code = 3 Then
            ' Focus moves to the key box once the form is shown, so the user can type the key
            ' straight away.
            tbCryptKey.Select() 'Set focus
        End If

    End Sub

    Private Sub DlgBdAdmin_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Each code opens its own help topic, and any other code opens none.
        If m_code = 1 Then
            MHelp.showHelp(Me, "")
        ElseIf m_code = 2 Then
            MHelp.showHelp(Me, "")
        ElseIf m_code = 3 Then
            MHelp.showHelp(Me, "")
        ElseIf m_code = 4 Then
            MHelp.showHelp(Me, "")
        ElseIf m_code = 5 Then
            MHelp.showHelp(Me, "")
        End If
    End Sub


    Private Sub DlgBdAdmin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' OK_Button is disabled while an action runs, so every close request, including the title
        ' bar button, is cancelled until it is enabled again.
        If Not OK_Button.Enabled Then
            e.Cancel = True
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAction.Click
        Dim connString As String
        Dim curBd As DbAdmin = Nothing
        Dim oDlgQuestion As DlgQuestion
        Dim oDataBaseUpdate As DataBaseUpdate

        ' Code 1 asks for confirmation first. Any answer other than OK leaves the form unchanged.
        If m_code = 1 Then
            'Demande de confirmation
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), True)
            oDlgQuestion.ShowDialog()
            If oDlgQuestion.DialogResult = Windows.Forms.DialogResult.OK Then

                'Affiche le "Please wait ..."
                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                lbWait.Visible = True
                btnAction.Enabled = False
                OK_Button.Enabled = False
                ' Pumps pending messages so the wait label and cursor repaint before the work
                ' starts.
                Application.DoEvents()

                'Creation des BD
                bw = New ComponentModel.BackgroundWorker
                bw.WorkerReportsProgress = False
                bw.WorkerSupportsCancellation = False
                If Not bw.IsBusy Then
                    bw.RunWorkerAsync()
                End If

            End If

        ElseIf m_code = 2 Or m_code = 3 Then
            ' Keys longer than 16 characters only raise a warning and the form stays editable. For
            ' example, 17 characters warns and 16 proceeds.
            If Len(tbCryptKey.Text) > 16 Then
                'Clé trop longue => avertit l'utilisateur
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
                oDlgQuestion.ShowDialog()
            Else
                'Verrouille les dialogues de la fenêtre
                lbCryptKey.Visible = False
                tbCryptKey.Visible = False
                Me.Cursor = Windows.Forms.Cursors.WaitCursor

                'Affiche le "Please wait ..."
                lbWait.Visible = True
                btnAction.Enabled = False
                OK_Button.Enabled = False
                Application.DoEvents()

                curBd = New DbAdmin(m_ConnectionString)
                ' With a valid key, code 2 also rebuilds the connection string with that key and
                ' stores both values in the settings before setCryptKey. Code 3 only calls
                ' setCryptKey.
                If curBd.checkCryptKey(tbCryptKey.Text) Then
                    lbWait.Text = oDataRsx.GetDataRsx("")
                    If m_code = 2 Then
                        connString = MSql.majConnectionString(MSql.DataBaseName, tbCryptKey.Text)
                        MData.oDataSettings.setSettingsVal("", "", "", tbCryptKey.Text)
                        MData.oDataSettings.setSettingsVal("", "", "", connString)
                    End If
                    curBd.setCryptKey(MData.oDataSettings, tbCryptKey.Text)
                Else
                    lbWait.Text = oDataRsx.GetDataRsx("")
                End If

                ' curBd is disposed and cleared here, which the final check at the end of the
                ' method relies on to skip it.
                curBd.dispose()
                curBd = Nothing
                ' The action button is hidden after one run, so repeating the action needs a new
                ' dialog.
                btnAction.Visible = False
                OK_Button.Enabled = True
                Me.Cursor = Windows.Forms.Cursors.Default
            End If

        ElseIf m_code = 4 Then
            'Affiche le "Please wait ..."
            lbWait.Visible = True
            lbWait.Text = oDataRsx.GetDataRsx("")
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            OK_Button.Enabled = False
            btnAction.Enabled = False
            Application.DoEvents()

            ' The purge argument is read from the settings as a string.
            MData.purgeMC(CStr(MData.oDataSettings.getSettingsVal("", "", "")))

            'Désaffiche le "Please wait ..."
            lbWait.Text = oDataRsx.GetDataRsx("")
            Me.Cursor = Windows.Forms.Cursors.Default
            btnAction.Visible = False
            OK_Button.Enabled = True

        ElseIf m_code = 5 Then
            'Affiche le "Please wait ..."
            lbWait.Visible = True
            lbWait.Text = oDataRsx.GetDataRsx("")
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            OK_Button.Enabled = False
            btnAction.Enabled = False
            Application.DoEvents()

            'Ajourne la base de données
            oDataBaseUpdate = New DataBaseUpdate(CStr(MData.oDataSettings.getSettingsVal("", "", "")))
            ' Finally restores the cursor and the OK button even if ctrlVersions throws. The
            ' exception then propagates, and the closing caption and hiding of btnAction are
            ' skipped.
            Try
                oDataBaseUpdate.ctrlVersions()
            Finally
                oDataBaseUpdate.dispose()
                oDataBaseUpdate = Nothing
                Me.Cursor = Windows.Forms.Cursors.Default
                OK_Button.Enabled = True
            End Try

            'Désaffiche le "Please wait ..."
            lbWait.Text = oDataRsx.GetDataRsx("")
            btnAction.Visible = False
        End If

        If Not IsNothing(curBd) Then 'libère les ressources.
            curBd.dispose()
        End If
    End Sub


    ''' <summary>
    ''' Runs on a worker thread and touches no controls. Finally disposes the admin object even if
    ''' load throws, and that exception reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Dim oDbadmin As DbAdmin = Nothing
        oDbadmin = New DbAdmin(m_ConnectionString)
        Try
            oDbadmin.load()
        Finally
            oDbadmin.dispose()
        End Try
        oDbadmin = Nothing
    End Sub


    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        ' Runs back on the UI thread and shows either the error message or the success text. Both
        ' buttons are re-enabled, so unlike the other codes, code 1 can be run again.
        If e.Error IsNot Nothing Then
            Me.lbWait.Text = e.Error.Message
        Else
            Me.lbWait.Text = oDataRsx.GetDataRsx("")
        End If
        Me.btnAction.Enabled = True
        Me.OK_Button.Enabled = True
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    ' Proxy (key1 Xor key2 = 113): whether a file dialog follows shortcuts.
    Friend Shared Sub SetDereferenceLinks(ByVal dlg As FileDialog, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Sets whether the dialog resolves shortcut files to their targets; only dlg and value are
        ' used.
        dlg.DereferenceLinks = value
    End Sub
End Class
