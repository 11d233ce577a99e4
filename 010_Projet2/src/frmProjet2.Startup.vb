' Starts the main MDI window. Load seeds the settings and loads the general database record. It
' then checks the command line to choose an unattended run or, for an interactive one, goes
' through licence activation, help-file lookup, the evaluation notice, login and toolbar setup
' before calling startApp. Shown then reveals the toolbars and opens frmMain as a docked child.
' startApp starts a low-priority background thread (initAspose) while the document choices,
' tooltip, window placement and database cache are prepared on the UI thread.
Imports Projet2Library
Imports System.Threading
Imports System.IO

Partial Public Class frmProjet2
	Inherits System.Windows.Forms.Form

	#Region "form"
	''' <summary>
	''' Load has two branches: the first runs when the command line holds the runApp setting
	''' (bStarted stays False here), and the second runs whenever it does not.
	''' </summary>
	Private Sub frmProjet2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		Dim path() As String
		Dim msg As String
		Dim sql As String
		Dim activate As Boolean
		Dim oDialog As DlgInfo
		Dim bUrgTask As Boolean
		Dim cyneroLicence As Microsoft.Win32.RegistryKey
		Dim cInst As String
		Dim cKey As String
		Dim licenceReg As Microsoft.Win32.RegistryKey
		Dim oFrmLic As frmLic
		Dim frmLogin1 As frmLogin
		Dim helpPath As String
		Dim bStarted As Boolean

		oDialog = Nothing
		Me.IsMdiContainer = True
		Me.Icon = My.Resources.myDoc3D_icon
		Me.Cursor = Cursors.WaitCursor
		' The settings object gets the product version before anything below reads settings.
		MData.oDataSettings.setDataSettings("", "", "", Application.ProductVersion)

		bStarted = False
		' Any exception while reading the licence subkey, for example when OpenSubKey returns
		' Nothing and the next call fails, is caught so startup continues.
		Try
			''# Setting
			cInst = My.Settings.cInst
			cKey = Environment.MachineName & My.Settings.cKey
			licenceReg = Microsoft.Win32.Registry.CurrentUser

			''# License check RegistryKey
			cyneroLicence = licenceReg.OpenSubKey("SOFTWARE\Cynero\licence", True)

			If cyneroLicence.GetValue(cInst) = Nothing Then
			End If

			cyneroLicence.Close()

		Catch ex As Exception

		End Try

		''# Check command line
		startup = False
		' Element 0 is the executable path, so Length > 1 means at least one real argument. The
		' runApp value may sit at any position: for arguments exe, x, runApp, IndexOf gives 2 and
		' startup becomes True.
		path = System.Environment.GetCommandLineArgs()
		If path.Length > 1 Then
			If Array.IndexOf(path, My.Settings.runApp) <> -1 Then
				startup = True
			End If
		End If

		' Builds the general database object from a settings value and loads it, and gives
		' alReturnIdTDoc a new empty list.
		MData.oDataDbGen = New DataDbGen(CStr(MData.oDataSettings.getSettingsVal("", "", "")))
		MData.oDataDbGen.getDbGen()
		MGen.alReturnIdTDoc = New ArrayList()

		If startup Or bStarted Then
			If bStarted And Not startup Then
				oDialog = New DlgInfo(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), 1)
				oDialog.StartPosition = FormStartPosition.CenterScreen
				oDialog.Show()
				Application.DoEvents()
			End If

			msg = String.Empty
			computerID = String.Empty
			' The command-line start ends, as the interactive one does, when the licence is refused.
			If Not lvmd3d.ValidateLicenseAtStartup(computerID, activate, msg) Then
				Me.Close()
				Exit Sub
			End If

			MData.oCtrPrf = New MGen.CtrPrf(-1)

			' An unattended run calls startApp without the wait display and hides the window
			' afterwards.
			If startup Then
				startApp(False)
			Else
				startApp(True)
			End If

			If Not IsNothing(oDialog) Then
				oDialog.Hide()
				oDialog.Dispose()
			End If

			Me.Cursor = Cursors.Default
			If startup Then
				Me.Hide()
			End If
		End If

		If Not startup Then
			' The menu strip texts are localised to the current UI culture.
			MForm.ApplyLocaleToMenuStrip(MenuStrip1, New System.ComponentModel.ComponentResourceManager(Me.GetType()), Thread.CurrentThread.CurrentUICulture)

			''# param menu labels
			CmsSettingsEng.Text = oDataRsx.GetDataRsx(myDoc3DLibRsx.General.CmsSettingsEngIdRsx)
			CmsSettingsFre.Text = oDataRsx.GetDataRsx(myDoc3DLibRsx.General.CmsSettingsFreIdRsx)
			activate = False

			''# key check
			msg = String.Empty
			' This branch takes the licence ID from the saved settings, whereas the command-line
			' branch passes an empty ID.
			computerID = My.Settings.myDoc3DLicenseID
			bUrgTask = False
			If lvmd3d.ValidateLicenseAtStartup(computerID, activate, msg) Then
				bUrgTask = True
			Else ''# Activation Dlg
				' When validation fails, the activation dialog is shown; only an OK result lets
				' startup continue.
				oFrmLic = New frmLic(lvmd3d, computerID)
				oFrmLic.StartPosition = FormStartPosition.CenterParent
				oFrmLic.BringToFront()
				If oFrmLic.ShowDialog() = DialogResult.OK Then
					bUrgTask = True
				End If
				oFrmLic.Dispose()
			End If

			If bUrgTask Then
				' The licence is validated again after activation, so an OK from the dialog
				' without a valid licence still closes the window.
				If lvmd3d.ValidateLicenseAtStartup(computerID, activate, msg) Then
					''# help files
					helpPath = Application.StartupPath & "" & MData.oDataSettings.getSettingsVal(myDoc3DLibGsx.myDoc3DGsx.SettingsRsxCat, "", "")
					' Help paths are set only when the help folder exists and contains files;
					' otherwise both are cleared to Nothing.
					If Directory.Exists(helpPath) AndAlso Directory.GetFiles(helpPath).Length > 0 Then
						MHelp.helpfile = helpPath & "" & oDataRsx.GetDataRsx("")
						MHelp.helpStartfile = helpPath & "" & oDataRsx.GetDataRsx("")
					Else
						MHelp.helpfile = Nothing
						MHelp.helpStartfile = Nothing
					End If

					''# Evaluation check
					If lvmd3d.IsEvaluation Then
						' Trim(Str(n)) drops the leading space Str gives positive numbers, so 5
						' days becomes "5" before it replaces the placeholder. The branch below
						' depends on whether more than one day remains.
						sql = Replace(oDataRsx.GetDataRsx(myDoc3DLibRsx.General.DaysLeft01IdRsx), myDoc3DLibRsx.General.DaysLeftVarIdRsx, Trim(Str(lvmd3d.EvaluationRemainingDays)))
						If lvmd3d.EvaluationRemainingDays > 1 Then
							sql = Replace(sql, "", "")
						Else
							sql = Replace(sql, "", "")
						End If
						oDialog = New DlgInfo(sql, oDataRsx.GetDataRsx(myDoc3DLibRsx.General.myDoc3DSetupIdRsx))
						oDialog.StartPosition = FormStartPosition.CenterScreen
						oDialog.ShowDialog()
						oDialog.Dispose()
					End If

					MGen.initGenSettings(oDataRsx)
					MData.zoomScreen = CInt(MData.oDataSettings.getSettingsVal(myDoc3DLibGsx.myDoc3DGsx.SettingsRsxCat, MData.prfName, myDoc3DLibGsx.myDoc3DGsx.SettingsZoomScreen))
					' The splash screen is closed before the modal login dialog appears.
					oSplashScreen1.Close()

					frmLogin1 = New frmLogin(False, False, lvmd3d)
					frmLogin1.StartPosition = FormStartPosition.CenterParent
					frmLogin1.ShowDialog()
					' After a valid login, the three toolbars are built and startApp runs with the
					' wait display. A refused login closes the window.
					If frmLogin1.pwdValide Then
						''# Menu | Toolbar
						IniTSMain1()
						IniTSMain2()
						IniTSMain3()
						setAU()
						If Not bStarted Then
							startApp(True)
						End If
						' A saved size under 100 pixels in either dimension, such as 80 by 600,
						' moves the window to the origin and maximises it.
						If Me.Size.Height < 100 Or Me.Size.Width < 100 Then
							Me.Location = New System.Drawing.Point(0, 0)
							Me.WindowState = FormWindowState.Maximized
						End If
						Me.Cursor = Cursors.Default
					Else
						Me.Close()
					End If
					frmLogin1.Dispose()
					frmLogin1 = Nothing
				Else
					Me.Close()
				End If
			Else
				Me.Close()
			End If
		End If

		' A window closed above (licence or login refused) has nothing left to prepare.
		If Me.IsDisposed Then Exit Sub
		' The toolbars stay hidden until Shown makes them visible again.
		Me.TSMain1.Visible = False
		Me.TSMain2.Visible = False
		Me.TSMain3.Visible = False
		MDoc.UnlockOpenOffice()
	End Sub


	''' <summary>
	''' MGen.setCreateParams receives the design-mode flag and modifies the base parameters before
	''' they are returned.
	''' </summary>
	Protected Overrides ReadOnly Property CreateParams() As CreateParams
		Get
			Dim cp As CreateParams = MyBase.CreateParams

			MGen.setCreateParams(Me.DesignMode, cp)

			Return cp
		End Get
	End Property

	''' <summary>
	''' Ctrl+Tab, Ctrl+Shift+Tab, Ctrl+F6 and Ctrl+Shift+F6, the keys MDI uses to cycle child
	''' windows, are consumed by returning True. Every other key goes to the base handler, and
	''' combinations such as Ctrl+Alt+Tab do not match.
	''' </summary>
	Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
		Dim ctrlF6 As Integer
		Dim ctrlShiftF6 As Integer
		Dim ctrlShiftTab As Integer
		Dim ctrlTab As Integer

		ctrlTab = Keys.Control Or Keys.Tab
		ctrlShiftTab = Keys.Control Or Keys.Shift Or Keys.Tab
		ctrlF6 = Keys.Control Or Keys.F6
		ctrlShiftF6 = Keys.Control Or Keys.Shift Or Keys.F6

		If keyData = ctrlTab Or keyData = ctrlShiftTab Or keyData = ctrlF6 Or keyData = ctrlShiftF6 Then
			Return True
		End If
		Return MyBase.ProcessCmdKey(msg, keyData)
	End Function

	Private Sub frmProjet2_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		Dim oDialogQuestion As DlgQuestion

		' Mono still raises Shown when Load has closed the window (licence or login refused).
		If Me.IsDisposed Then Exit Sub

		''# toolstrip layout
		Me.TSMain1.Visible = True
		Me.TSMain2.Visible = True
		Me.TSMain3.Visible = True

		''# Child form class
		fMain = New frmMain(lvmd3d)
		fMain.MdiParent = Me
		fMain.Dock = DockStyle.Fill

		Call majTSMAIN2(True)
		' After majTSMAIN2(True), the first TSMain2 item is hidden.
		TSMain2.Items(0).Visible = False
		TSMain2.Cursor = Cursors.Default
		fMain.Show()
		' DoEvents lets the child window paint before any modal question opens.
		Application.DoEvents()

		''# check First usage myDo3D
		If MGen.fisrtUseBdmyDoc3D Then
			' The flag is cleared before asking, so the help offer appears only once.
			MGen.fisrtUseBdmyDoc3D = False
			oDialogQuestion = New DlgQuestion(oDataRsx.GetDataRsx(myDoc3DLibRsx.General.OnlineHelpNewIdRsx), _
			oDataRsx.GetDataRsx(myDoc3DLibRsx.General.OnlineHelpQuestIdRsx), True)
			oDialogQuestion.StartPosition = FormStartPosition.CenterScreen
			oDialogQuestion.BringToFront()
			If oDialogQuestion.ShowDialog() = DialogResult.OK Then
				' Opens the start help file as PDF in fMain, passing the web-help language, page,
				' search and URL values read from the help settings section.
				MDoc.viewDocPdf(fMain, _
				oViewDocPdf, MHelp.helpStartfile, _
				CStr(MData.oDataSettings.getSettingsVal(myDoc3DLibGsx.myDoc3DGsx.SettingsHelpWebSection, myDoc3DLibGsx.myDoc3DGsx.SettingsHelpLang, myDoc3DLibGsx.myDoc3DGsx.SettingsHelpLangEng)), _
				CStr(MData.oDataSettings.getSettingsVal(myDoc3DLibGsx.myDoc3DGsx.SettingsHelpWebSection, myDoc3DLibGsx.myDoc3DGsx.SettingsHelpHTml, myDoc3DLibGsx.myDoc3DGsx.SettingsHelpHTmlVal)), _
				CStr(MData.oDataSettings.getSettingsVal(myDoc3DLibGsx.myDoc3DGsx.SettingsHelpWebSection, myDoc3DLibGsx.myDoc3DGsx.SettingsHelpSearch, myDoc3DLibGsx.myDoc3DGsx.SettingsHelpHTmlVal)), _
				CStr(MData.oDataSettings.getSettingsVal(myDoc3DLibGsx.myDoc3DGsx.SettingsHelpWebSection, myDoc3DLibGsx.myDoc3DGsx.SettingsHelpHTml, myDoc3DLibGsx.myDoc3DGsx.SettingsHelpURLVal)), lvmd3d)
			End If
		End If
	End Sub

	Public Sub startApp(ByVal showWait As Boolean)
		Dim connectionString As String
		Dim dbPwd As String
		Dim dataPath As String
		Dim screens() As System.Windows.Forms.Screen

		''# background init
		MGen.thStartInit = New ThreadStart(AddressOf initAspose)
		MGen.thInit = New Thread(MGen.thStartInit)
		MGen.thInit.Priority = ThreadPriority.Lowest
		MGen.thInit.IsBackground = True
		MGen.thInit.Start()

		MData.oDocChoice = New DocChoice(oDataRsx)
		MData.oDocChoice.init(True)

		tooltip1 = New System.Windows.Forms.ToolTip()
		tooltip1.AutoPopDelay = 5000
		tooltip1.InitialDelay = 1
		tooltip1.ReshowDelay = 1
		tooltip1.ShowAlways = True

		screens = Screen.AllScreens
		' The window location and size are read from the settings as Point and Size values.
		Me.Location = CType(MData.oDataSettings.getSettingsVal(myDoc3DLibGsx.myDoc3DGsx.SettingsRsxCat, MData.prfName, ""), System.Drawing.Point)
		Me.Size = CType(MData.oDataSettings.getSettingsVal("", "", ""), System.Drawing.Size)

		dataPath = Application.StartupPath & ""
		' The data path setting is overwritten only when that folder exists and holds files.
		If Directory.Exists(dataPath) AndAlso Directory.GetFiles(dataPath).Length > 0 Then
			MData.oDataSettings.setDataSettings(myDoc3DLibGsx.myDoc3DGsx.SettingsRsxCat, "", "", dataPath)
		End If

		' The connection string is built from the database name and password in the settings; the
		' cache setup also receives the window's left and top position.
		bLogOk = True
		MSql.DataBaseName = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
		dbPwd = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
		connectionString = MSql.majConnectionString(MSql.DataBaseName, dbPwd)
		MSql.initDbCache(MData.oDataSettings, connectionString, showWait, Me.Left, Me.Top)
	End Sub

	Public Sub initAspose()
		Dim licStream As System.IO.MemoryStream
		Dim oPdfFile As Projet2LibPdf.PdfFile

		oPdfFile = New Projet2LibPdf.PdfFile()
		' The licence bytes come from an embedded resource and are passed as a memory stream. The
		' stream is closed after setLicenses, and the PdfFile is disposed once the components are
		' initialised.
		licStream = New System.IO.MemoryStream(My.Resources.Aspose_Total)
		oPdfFile.setLicenses(licStream)
		licStream.Close()

		Projet2LibPdf.CAspose.initComponents()
		oPdfFile.Dispose()
		oPdfFile = Nothing
	End Sub
	#End Region
End Class
