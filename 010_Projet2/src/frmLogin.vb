' Drives the sign-in step. On load it reads the last database name, password and connection from
' settings, builds a connection string and either opens the database choice or probes the
' connection at once. connexion runs that probe, retries after asking for a database password, and
' prefills the login box. valider checks the typed login, checks the application version against
' the database, then stores the login, builds the profile control and titles the main form.
' ConnectionString and MSql.DataBaseName are rewritten by BdChoiceDisplay and BdConnexion before
' connexion and valider read them, and Cancel writes back the values captured on load.
Imports Projet2Library
Imports System.Globalization
Imports System.Text
Imports System.ComponentModel

Partial Public Class frmLogin
    ''' <summary>
    ''' Set True only in valider, once the credentials and the version check have both passed;
    ''' connexion resets it to False at the start of every probe.
    ''' </summary>
    Public pwdValide As Boolean
    ''' <summary>
    ''' Counts refused logins in valider; the third refusal closes the form, and nothing here resets
    ''' it.
    ''' </summary>
    Private iteration As Integer
    Private oDataRsx As DataRsx
    Private ConnectionString As String
    ''' <summary>
    ''' 0 while frmLogin_Load runs and 1 once it has finished.
    ''' </summary>
    Private init As Integer
    ''' <summary>
    ''' When set, load goes through the database choice, and cancelling that choice closes the form
    ''' instead of leaving it open.
    ''' </summary>
    Private m_BdChoice As Boolean

    Protected _lvmd3d As LicenseValidator

    ''' <summary>
    ''' When set, connexion puts cstNewLogin in the login box and focuses it instead of filling in
    ''' the remembered login.
    ''' </summary>
    Private m_NewLogin As Boolean
    Private oDlgQuestion As DlgQuestion

    ''' <summary>
    ''' Snapshots taken on load, before any settings are rewritten; btnCancel_Click writes them
    ''' back, skipping any that are Nothing.
    ''' </summary>
    Private last_DataBaseName As String
    Private last_login As String
    Private last_bdPwd As String
    Private last_ConnectionString As String

    ''' <summary>
    ''' The license decides which database link is offered, and TopMost keeps the form above others,
    ''' which is why dialogs go through showDlg.
    ''' </summary>
    Public Sub New(ByVal NewLogin As Boolean, ByVal BdChoice As Boolean, ByRef lvmd3d As LicenseValidator)

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        TopMost = True
        Icon = My.Resources.myDoc3D_icon

        setButton(btnOK)
        setButton(btnCancel)

        m_BdChoice = BdChoice
        m_NewLogin = NewLogin

        LogoPictureBox.Visible = False
        _lvmd3d = lvmd3d

        ' Without feature (0,1), lbBdConn takes lbBdChoice's position and lbBdChoice is hidden, so
        ' only one link shows at that spot.
        If _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 1) Then   ' Consultation seule BD
            lbBdChoice.Visible = True
            lbBdConn.Visible = False
        Else
            lbBdConn.Top = lbBdChoice.Top
            lbBdConn.Left = lbBdChoice.Left
            lbBdChoice.Visible = False
            lbBdConn.Visible = True
        End If

    End Sub


    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim resBaseName As String
        Dim bdPwd As String

        iteration = 0
        init = 0

        ' Read first so that Cancel can restore them after later steps change the settings.
        last_DataBaseName = CStr(oDataSettings.getSettingsVal(cstIniSctSyst, cstIniKeyLast, cstIniKeyDBmyDoc3D))
        last_bdPwd = CStr(oDataSettings.getSettingsVal(cstIniSctSyst, cstIniKeyLast, cstIniKeyPasswd))
        last_ConnectionString = CStr(oDataSettings.getSettingsVal(cstIniSctSyst, cstIniKeyLast, cstIniKeyConnectString))

        resBaseName = My.Resources.ResourceManager.BaseName
        ' The texts for titles and messages come from oDataRsx, so it must exist before Text is
        ' set below.
        oDataRsx = New DataRsx(IO.Path.GetFileNameWithoutExtension(resBaseName), Me.Name, GetType(frmLogin).Assembly, New CultureInfo(My.Application.Culture.Name))

        MSql.DataBaseName = CStr(oDataSettings.getSettingsVal(cstIniSctBase, cstIniKeyBase, cstIniKeyName))

        bdPwd = CStr(oDataSettings.getSettingsVal(cstIniSctData, cstIniKeyData, cstDefaultPwd))

        ' The connection string is built from the stored name and password and written back under
        ' the Connection key, so later readers of the settings see the same string.
        ConnectionString = majConnectionString(MSql.DataBaseName, bdPwd)

        oDataSettings.setDataSettings(cstIniSctData, cstIniKeyData, cstIniKeyConnection, ConnectionString)

        Text = oDataRsx.GetDataRsx(107)

        ' The XML base always goes through the choice dialog. With feature (0,1), either the saved
        ' display option or the constructor flag also sends it there. Otherwise the title gets the
        ' base name and the connection is probed directly.
        If MSql.DataBaseName = cstSctmyDoc3dXML Then
            ' *** BD XML ***
            BdChoiceDisplay()
        ElseIf _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 1) And (oDataSettings.getSettingsVal(cstIniSctOpt, cstIniKeySql, cstIniKeyBdChoice) Or m_BdChoice) Then   ' Consultation seule BD
            BdChoiceDisplay()
        Else
            Text = oDataRsx.GetDataRsx(cstDefaultText) & cstAppSuffix & IO.Path.GetFileNameWithoutExtension(MSql.DataBaseName)
            connexion()
        End If

        init = 1

    End Sub

    Private Sub frmLogin_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Activate()
    End Sub


    Private Sub frmLogin_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.HelpButtonClicked
        showHelp(Me, cstHlpLoginForm)
    End Sub


    ''' <summary>
    ''' Loops on testConnexion until a result code ends it: 1 and -1 count as connected, -2 and -4
    ''' end the loop unconnected, and -3 asks for a database password and tries again.
    ''' </summary>
    Private Sub connexion()
        Dim login As String
        Dim rc As Integer
        Dim DoConnect As Boolean
        Dim pwdCreate As Boolean
        Dim oDbAdmin As DbAdmin
        Dim login_connecte As Boolean
        Dim oDlgInput As DlgInput
        Dim msgErr As StringBuilder

        msgErr = New StringBuilder
        ' This variable ends up holding the value typed in the -3 dialog. That value is used as
        ' the password in the connection string and by setBd, and is then saved under the server
        ' name key.
        login = cstSctmyDoc3dXML
        oDbAdmin = New DbAdmin(ConnectionString)

        ' For the XML base, the probe uses the DbGen default connection from the settings instead
        ' of the string built on load.
        If isBDxml(oDbAdmin, oDataSettings, MSql.DataBaseName) Then
            ConnectionString = CStr(oDataSettings.getSettingsVal(cstIniSctDbGen, KeyDbGen, cstKeyDbGenDefaultName))
        End If

        DoConnect = False
        login_connecte = False
        pwdCreate = False

        ' The loop repeats only through -3 with OK. Each repeat uses the rebuilt ConnectionString,
        ' and it continues as long as the user confirms the dialog and the code stays -3.
        Do While Not DoConnect
            pwdValide = False
            Me.Cursor = Cursors.Hand
            txtPwd.Text = cstBlank

            ' The login probed is the one remembered in this form's own settings section.
            rc = testConnexion(oDbAdmin, ConnectionString, CStr(oDataSettings.getSettingsVal(Me.Name, cstIniKeyUser, cstIniKeyLogin)))

            Me.Cursor = Cursors.Default

            Select Case rc
                ' Connected: unless a new login was requested, the remembered login is filled in
                ' and focus goes to the password box.
                Case 1
                    ' Utilisater bien connecté
                    ' Est-ce un nouvel utilisateur
                    If m_NewLogin Then
                        txtLogin.Text = cstNewLogin
                        txtLogin.Focus()
                    Else
                        txtLogin.Text = CStr(oDataSettings.getSettingsVal(Me.Name, cstIniKeyUser, cstIniKeyLogin))
                        txtPwd.Focus()
                    End If
                    DoConnect = True
                    login_connecte = True

                ' Connected but no login was found, so the login box is cleared for typing.
                Case -1
                    txtLogin.Text = cstBlank
                    txtLogin.Focus()
                    DoConnect = True
                    login_connecte = True

                Case -2
                    DoConnect = True

                Case -3
                    oDlgInput = New DlgInput(oDataRsx.GetDataRsx(cstRsxPwd), oDataRsx.GetDataRsx(cstRsxServer), cstIniKeyServer, 2, 16)
                    showDlg(oDlgInput)

                    ' OK rebuilds the connection string with the typed value and saves it as the
                    ' password without leaving the loop. Cancel ends the loop with the form still
                    ' unconnected.
                    If oDlgInput.DialogResult = Windows.Forms.DialogResult.OK Then
                        login = oDlgInput.TbValue.Text

                        ConnectionString = majConnectionString(MSql.DataBaseName, login)
                        pwdCreate = True

                        setBd(oDbAdmin, oDataSettings, login)
                    Else
                        DoConnect = True
                    End If

                    oDlgInput.Dispose()

                Case -4
                    DoConnect = True
            End Select
        Loop

        ' Server and source settings are saved only after a successful connection that needed a
        ' typed password. A failure resets the title and shows one of two messages, chosen by
        ' whether a password was typed.
        If login_connecte Then
            If pwdCreate Then
                oDataSettings.setDataSettings(cstIniSctSrv, cstIniKeySrv, cstIniKeySrvName, login)
                oDataSettings.setDataSettings(cstIniSctBase, cstIniKeyBase, cstIniKeySrc, ConnectionString)
            End If
        Else
            Text = oDataRsx.GetDataRsx(107)

            Me.Cursor = Cursors.Default

            If pwdCreate Then
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(10), oDataRsx.GetDataRsx(303), False)
                oDlgQuestion.ShowDialog()
            Else
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(107), oDataRsx.GetDataRsx(100), False)
                oDlgQuestion.ShowDialog()
            End If
        End If

        ' The DbAdmin is created for this call only and is released on every path.
        oDbAdmin.dispose()
        oDbAdmin = Nothing
    End Sub

    ''' <summary>
    ''' Enter in the password box does the same as the OK button.
    ''' </summary>
    Private Sub txtpwd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPwd.KeyDown
        If e.KeyCode = Keys.Enter Then
            valider()
        End If
    End Sub
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        valider()
    End Sub

    ''' <summary>
    ''' The database name and connection are restored into the "previous" keys, while the password
    ''' goes back to the Pwd key that setBd may have overwritten during a -3 retry.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        If Not IsNothing(last_DataBaseName) Then
            oDataSettings.setDataSettings(cstIniSctPrev, cstIniKeyPrev, cstIniKeyPrevDb, last_DataBaseName)
        End If

        If Not IsNothing(last_bdPwd) Then
            oDataSettings.setDataSettings(cstIniSctData, cstIniKeyData, cstDefaultPwd, last_bdPwd)
        End If

        If Not IsNothing(last_ConnectionString) Then
            oDataSettings.setDataSettings(cstIniSctPrev, cstIniKeyPrev, cstIniKeyPrevConn, last_ConnectionString)
        End If

        Close()
    End Sub

    Private Sub lbBdChoice_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbBdChoice.Click
        BdChoiceDisplay()
    End Sub

    Private Sub lbBdConn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbBdConn.Click
        BdConnexion()
    End Sub


    ''' <summary>
    ''' Opens the database password dialog with the license, offset 20 pixels from this form.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        Dim oDlgBdPwd As New DlgBdPwd(_lvmd3d)
        oDlgBdPwd.Left = Me.Left + 20
        oDlgBdPwd.Top = Me.Top + 20
        oDlgBdPwd.ShowDialog()
        oDlgBdPwd.Dispose()
    End Sub

    ''' <summary>
    ''' Before the choice is shown, a base that is not XML can be saved when a profile exists and
    ''' ctrlDbToSave returns a code other than 1. After OK, the chosen name is stored, the
    ''' connection rebuilt and connexion run again.
    ''' </summary>
    Private Sub BdChoiceDisplay()
        Dim rc As Integer
        Dim bdPwd As String
        Dim oDlgBdChoice As DlgBdChoice
        Dim oDlgClose As DlgClose

        oDlgBdChoice = New DlgBdChoice()

        ' The save prompt and the choice dialog are shown only when the dialog does not already
        ' report OK.
        If oDlgBdChoice.DialogResult = Windows.Forms.DialogResult.OK Then
            fisrtUseBdmyDoc3D = True
        Else
            ' This is an inequality test against cstSctmyDoc3dXML: only the XML base skips the save prompt.
            If MSql.DataBaseName <> cstSctmyDoc3dXML Then
                If Not IsNothing(oCtrPrf) Then

                    rc = ctrlDbToSave(oDataSettings)

                    If rc <> 1 Then
                        ' The flag passed in tells DlgClose whether saving is allowed. The same
                        ' right and feature (0,8) are checked again before saveDb runs.
                        oDlgClose = New DlgClose(1, rc, oCtrPrf.gapu(cstOptgModifBd) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 8))

                        showDlg(oDlgClose)

                        If oDlgClose.DialogResult = Windows.Forms.DialogResult.Yes Then
                            ' *** verifier les droits de creation de la BD ***.
                            If oCtrPrf.gapu(cstOptgModifBd) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 8) Then
                                saveDb(Me)
                            End If
                        End If

                        oDlgClose.Dispose()
                    End If
                End If
            End If

            ' The choice dialog is laid over this form, with the same left, top and width.
            oDlgBdChoice.Width = Me.Width
            oDlgBdChoice.Left = Me.Left
            oDlgBdChoice.Top = Me.Top
            showDlg(oDlgBdChoice)
        End If

        If oDlgBdChoice.DialogResult = Windows.Forms.DialogResult.OK Then

            ' ***maj de oDataSettings
            MSql.DataBaseName = oDlgBdChoice.lbChoice.Text

            oDataSettings.setDataSettings(cstIniSctData, cstIniKeyData, cstIniKeyDataBase, MSql.DataBaseName)

            bdPwd = CStr(oDataSettings.getSettingsVal(cstIniSctData, cstIniKeyData, cstDefaultPwd))

            ConnectionString = majConnectionString(MSql.DataBaseName, bdPwd)

            oDataSettings.setDataSettings(cstIniSctData, cstIniKeyData, cstIniKeyConnection, ConnectionString)

            ' oDataDbGen is rebuilt from the DbGen setting here, so verifAppVersion in valider
            ' works on the base that was just chosen.
            oDataDbGen = New DataDbGen(CStr(oDataSettings.getSettingsVal(cstIniSctDbGen, KeyDbGen, cstKeyDbGenDefaultName)))

            Text = oDataRsx.GetDataRsx(cstDefaultText) & cstAppSuffix & IO.Path.GetFileNameWithoutExtension(MSql.DataBaseName)

            connexion()
        ElseIf m_BdChoice Then
            Close()
        End If

        oDlgBdChoice.Dispose()
    End Sub

    ''' <summary>
    ''' The connection dialog is seeded from the default connect string. On OK, its server text
    ''' becomes the database name, the connection string is rebuilt and connexion runs. On cancel,
    ''' nothing changes.
    ''' </summary>
    Private Sub BdConnexion()
        Dim oDlgParamConnexion As DlgParamConnexion
        Dim bdPwd As String

        oDlgParamConnexion = New DlgParamConnexion(CStr(oDataSettings.getSettingsVal(cstIniSctBase, cstIniKeyBase, cstDefaultConnectString)))

        oDlgParamConnexion.Left = Me.Left + 20
        oDlgParamConnexion.Top = Me.Top + 20

        showDlg(oDlgParamConnexion)

        If oDlgParamConnexion.DialogResult = Windows.Forms.DialogResult.OK Then

            MSql.DataBaseName = oDlgParamConnexion.txtServeur.Text

            oDataSettings.setDataSettings(cstIniSctData, cstIniKeyData, cstIniKeyDataBase, MSql.DataBaseName)

            bdPwd = CStr(oDataSettings.getSettingsVal(cstIniSctData, cstIniKeyData, cstDefaultPwd))

            ConnectionString = majConnectionString(MSql.DataBaseName, bdPwd)

            oDataSettings.setDataSettings(cstIniSctData, cstIniKeyData, cstIniKeyConnection, ConnectionString)

            connexion()
        End If

        oDlgParamConnexion.Dispose()
    End Sub

    ''' <summary>
    ''' Validation order is: update the database, check the credentials, check the version, then
    ''' look up the profile. The form closes only when all of these pass, or after a third refused
    ''' login.
    ''' </summary>
    Private Sub valider()
        Dim errMes As String
        Dim rc As Integer
        Dim oDbAdmin As DbAdmin
        Dim baseName As String

        errMes = Nothing
        oDbAdmin = New DbAdmin(ConnectionString)

        Me.Cursor = Cursors.Hand

        ' The database is updated before the credentials are checked, so the check runs against
        ' the updated base.
        MSql.updateDataBase(oDataSettings)

        Me.Cursor = Cursors.Default

        idTLogin = frmProfils.moduleControl(oDbAdmin, ConnectionString, txtLogin.Text, txtPwd.Text)

        ' -1 means the login or password was refused. Only this case counts toward the limit:
        ' after fail, fail, fail, iteration reaches 3 and the form closes.
        If idTLogin = -1 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(cstDefaultText), oDataRsx.GetDataRsx(256), False)
            oDlgQuestion.ShowDialog()

            iteration += 1
            If iteration = 3 Then
                Close()
            End If
        ElseIf Not verifAppVersion(errMes) Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(451), errMes, False)
            oDlgQuestion.ShowDialog()
        Else
            oDataSettings.setDataSettings(Me.Name, cstIniKeyUser, cstIniKeyLogin, txtLogin.Text)

            pwdValide = True
            ' The last connection is copied into the "previous" connection key.
            setDataFep(oDataSettings, CStr(oDataSettings.getSettingsVal(cstIniSctSyst, cstIniKeyLast, cstIniKeyConnectString)))

            rc = getIdPrf(oDbAdmin, ConnectionString, txtLogin.Text, txtPwd.Text, idTLogin)

            ' -2 is an error, and the form stays open. Any other value is passed as the profile to
            ' CtrPrf.
            If rc = -2 Then
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(10), oDataRsx.GetDataRsx(252), False)
                oDlgQuestion.ShowDialog()
            Else
                oCtrPrf = New MGen.CtrPrf(rc)

                baseName = IO.Path.GetFileNameWithoutExtension(MSql.DataBaseName)
                ' The main window is titled with the base's file name without extension, placed
                ' between the title separators.
                My.Forms.frmProjet2.Text = oDataRsx.GetDataRsx(42) & cstTitleSep & baseName & cstTitleEnd

                Close()
            End If
        End If

        oDbAdmin.dispose()
        oDbAdmin = Nothing
    End Sub

    ' Named stand-ins for lost constants: the parts of the settings App_DataBase_Name/_Pwd/
    ' _Connection, frmLogin_User_Login and frmLogin_BdChoice_Display, the empty name that marks
    ' no database chosen yet, title separators; the others keep their own names.
    Private Const cstIniSctBase As String = "App", cstIniKeyBase As String = "DataBase", cstIniKeyName As String = "Name"
    Private Const cstIniSctData As String = "App", cstIniKeyData As String = "DataBase", cstIniKeyDataBase As String = "Name"
    Private Const cstDefaultPwd As String = "Pwd", cstIniKeyConnection As String = "Connection", cstIniKeySrc As String = "Connection"
    Private Const cstIniSctDbGen As String = "App", KeyDbGen As String = "DataBase", cstKeyDbGenDefaultName As String = "Connection"
    Private Const cstIniKeyUser As String = "User", cstIniKeyLogin As String = "Login"
    Private Const cstIniSctOpt As String = "frmLogin", cstIniKeySql As String = "BdChoice", cstIniKeyBdChoice As String = "Display"
    Private Const cstSctmyDoc3dXML As String = "", cstBlank As String = "", cstNewLogin As String = "", cstIniKeyServer As String = ""
    Private Const cstAppSuffix As String = " - ", cstTitleSep As String = " - ", cstTitleEnd As String = "", cstPts As String = "."
    Private Const cstIniSctSyst As String = "cstIniSctSyst", cstIniKeyLast As String = "cstIniKeyLast", cstIniKeyDBmyDoc3D As String = "cstIniKeyDBmyDoc3D"
    Private Const cstIniKeyPasswd As String = "cstIniKeyPasswd", cstIniKeyConnectString As String = "cstIniKeyConnectString"
    Private Const cstIniSctPrev As String = "cstIniSctPrev", cstIniKeyPrev As String = "cstIniKeyPrev", cstIniKeyPrevDb As String = "cstIniKeyPrevDb", cstIniKeyPrevConn As String = "cstIniKeyPrevConn"
    Private Const cstIniSctSrv As String = "cstIniSctSrv", cstIniKeySrv As String = "cstIniKeySrv", cstIniKeySrvName As String = "cstIniKeySrvName"
    Private Const cstIniKeyVersionNum As String = "cstIniKeyVersionNum", cstSctmyDoc3d As String = "cstSctmyDoc3d", cstIniKeyDataVer As String = "cstIniKeyDataVer"
    Private Const cstIniKeyUpgrade As String = "cstIniKeyUpgrade", cstIniKeyVersion As String = "cstIniKeyVersion", cstIniKeyLastModif As String = "cstIniKeyLastModif"
    Private Const cstDefaultConnectString As String = "cstDefaultConnectString", cstOptgModifBd As String = "cstOptgModifBd"
    Private Const cstRsxPwd As String = "cstRsxPwd", cstRsxServer As String = "cstRsxServer", cstDefaultText As String = "cstDefaultText"
    Private Const cstBdVerErr As String = "cstBdVerErr", cstHlpLoginForm As String = "cstHlpLoginForm"

    ' The login steps, on DataLogin: 1 login found, -1 none, -2 SQL error, -3 not a database or
    ' wrong password, -4 other error.
    Private Function testConnexion(ByVal oDbAdmin As DbAdmin, ByVal cs As String, ByVal login As String) As Integer
        Dim oDataLogin As New DataLogin(cs)
        testConnexion = oDataLogin.tryConnectDb(login)
        oDataLogin.dispose()
    End Function

    ' The profile of the user: -1 all rights, a profile id, or -2 on error.
    Private Function getIdPrf(ByVal oDbAdmin As DbAdmin, ByVal cs As String, ByVal login As String, ByVal pwd As String, ByVal idTLogin As Integer) As Integer
        ' Returns the user's profile. The result codes are the ones valider checks.
        Dim oDataLogin As New DataLogin(cs)
        getIdPrf = oDataLogin.getIdUser(login, pwd, idTLogin)
        oDataLogin.dispose()
    End Function

    ''' <summary>
    ''' Only the database name decides this; the other arguments do not take part in the result.
    ''' </summary>
    Private Function isBDxml(ByVal oDbAdmin As DbAdmin, ByVal oSettings As DataSettings, ByVal dbName As String) As Boolean
        Return dbName = cstSctmyDoc3dXML
    End Function

    ' Keeps the database password typed for the -3 code.
    Private Sub setBd(ByVal oDbAdmin As DbAdmin, ByVal oSettings As DataSettings, ByVal pwd As String)
        oSettings.setDataSettings(cstIniSctData, cstIniKeyData, cstDefaultPwd, pwd)
    End Sub

    ' Keeps the last connection as the previous one, which Cancel restores.
    Private Sub setDataFep(ByVal oSettings As DataSettings, ByVal lastConnection As String)
        oSettings.setDataSettings(cstIniSctPrev, cstIniKeyPrev, cstIniKeyPrevConn, lastConnection)
    End Sub

    ''' <summary>
    ''' Loads the DbGen record, then reads version, upgrade and last update into the ByRef
    ''' arguments. False means no version could be read.
    ''' </summary>
    Private Function getDbGenVer(ByVal oDbGen As DataDbGen, ByRef version As Integer, ByRef upgrade As Integer, ByRef lastUpdate As Integer) As Boolean
        oDbGen.getDbGen()
        Return oDbGen.getAppVersion(version, upgrade, lastUpdate)
    End Function

    ' Shows a dialog above this topmost form.
    Private Sub showDlg(ByVal dlg As Form)
        ' The dialog is made TopMost and owned by this form, so it stays above a form that is
        ' itself TopMost.
        dlg.TopMost = True
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The DbGen base is created first. If it holds no version, the check passes. Otherwise
    ''' version, upgrade and last update from the settings are compared in turn against the base's
    ''' values.
    ''' </summary>
    Private Function verifAppVersion(ByRef errMes As String) As Boolean
        Dim initVersion As Integer
        Dim dbVersion As Integer
        Dim initUpgrade As Integer
        Dim dbUpgrade As Integer
        Dim initLastUpdate As Integer
        Dim dbLastUpdate As Integer
        Dim verif As Boolean

        ' *** creation de la BD SqlDb.DataBaseName
        oDataDbGen.CreateDb()

        ' *** verif des version 
        If Not getDbGenVer(oDataDbGen, dbVersion, dbUpgrade, dbLastUpdate) Then
            verif = True
        Else
            initVersion = CInt(oDataSettings.getSettingsVal(cstIniSctSyst, cstIniKeyVersionNum, cstSctmyDoc3d))
            initUpgrade = CInt(oDataSettings.getSettingsVal(cstIniSctData, cstIniKeyDataVer, cstIniKeyUpgrade))
            initLastUpdate = CInt(oDataSettings.getSettingsVal(cstIniSctBase, cstIniKeyVersion, cstIniKeyLastModif))

            ' The first differing part decides. For example, settings 4.0.0 against base 3.9.9
            ' pass on the version. Settings 3.2.5 against base 3.2.7 tie on version and upgrade,
            ' then fail on last update. Equal values pass.
            If initVersion > dbVersion Then
                verif = True
            ElseIf initVersion < dbVersion Then
                verif = False
            ElseIf initUpgrade > dbUpgrade Then
                verif = True
            ElseIf initUpgrade < dbUpgrade Then
                verif = False
            ElseIf initLastUpdate < dbLastUpdate Then
                verif = False
            Else
                verif = True
            End If
        End If

        ' On failure, errMes is the message text followed by the base's numbers joined by cstPts,
        ' for example 3.2.7 from the case above.
        If Not verif Then
            errMes = oDataRsx.GetDataRsx(cstBdVerErr) & dbVersion & cstPts & dbUpgrade & cstPts & dbLastUpdate
        End If

        Return verif

    End Function


    ' Proxy (key1 Xor key2 = 100): whether a check box is checked.
    Friend Shared Function IsChecked(ByVal box As CheckBox, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return box.Checked
    End Function

    ' Proxy (key1 Xor key2 = 80): removes a row from a grid.
    Friend Shared Sub RemoveGridRow(ByVal rows As DataGridViewRowCollection, ByVal row As DataGridViewRow, ByVal key1 As Integer, ByVal key2 As Integer)
        rows.Remove(row)
    End Sub
End Class
