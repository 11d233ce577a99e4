' Runs a scanning dialog around a Projet2LibScan.ScanViewDoc viewer that Load builds inside
' PanelScan, and setScanner then opens a scan source on that viewer. The scan, save and OK buttons
' move the viewer through capturing pages, saving them and ending the session. Stored content
' becomes a temporary document through DocFile.addNewDocFileTemp, using the login id, the change
' counter and the DataDocFileTemp given to the constructor. Button visibility holds the session
' state: scan buttons hide while a page waits to be saved, and save buttons appear only after
' ScanPageDoc returns 1 or 2. Window position and size are saved on closing and restored by the
' constructor.
Imports Projet2Library

Public Class DlgSourceScanner


    ''' <summary>
    ''' Target data object passed unchanged to every addNewDocFileTemp call, both in EndScan and in
    ''' SavePageNextDoc.
    ''' </summary>
    Private m_oDataDocFileTemp As DataDocFileTemp
    ''' <summary>
    ''' Created in Load and disposed in FormClosed; every scan, save, zoom and rotate action goes
    ''' through it, so it is Nothing before Load has run.
    ''' </summary>
    Private oScanViewDoc As Projet2LibScan.ScanViewDoc
    Private oDataRsx As DataRsx
    ''' <summary>
    ''' Filled in Load from the settings store together with the next four fields, then reused for
    ''' the viewer and for each DocFile built when content is stored.
    ''' </summary>
    Private tempDirPdf As String
    Private pwdZipFile As String
    Private GdLicense As String
    Private GdTessaraLicense As String
    Private liZipFile As String
    ''' <summary>
    ''' Constructor flag that sets the initial visibility of btnSavePageNextDoc.
    ''' </summary>
    Private m_multiImport As Boolean
    Private init As Integer
    ''' <summary>
    ''' Forced to True when no source is found, otherwise read from settings; DlgParamScan shows it
    ''' in chkDisplay and its result is written back to settings.
    ''' </summary>
    Private scanChoice As Boolean
    ''' <summary>
    ''' 0 until the first scan, then 1 for a single-page scan or 2 for a multi-page scan. It is
    ''' never reset, so if multi-scan is pressed first, later saves bring back only btnMultiScan
    ''' even after single-page scans.
    ''' </summary>
    Private scanModeChoice As Integer
    Protected _lvmd3d As LicenseValidator
    Private oDlgQuestion As DlgQuestion
    ''' <summary>
    ''' True when StartScan gave no source description; cleared once DlgParamScan returns OK.
    ''' </summary>
    Private noScan As Boolean

    ''' <summary>
    ''' Counter supplied by the caller and forwarded unchanged to addNewDocFileTemp.
    ''' </summary>
    Private m_changeUsed As Integer
    ''' <summary>
    ''' These three values are read only by EndScan when shrinking the final PDF: scale 1, JPEG
    ''' quality 20 for colour and 50 for grey.
    ''' </summary>
    Private scaleFactor As Single = 1
    Private jpegQualColor As Integer = 20
    Private jpegQualGray As Integer = 50

    ''' <summary>
    ''' Only stores the arguments and prepares the window; the viewer and scan source are set up
    ''' later in Load.
    ''' </summary>
    Public Sub New(ByVal changeUsed As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, multiImport As Boolean, lvmd3d As LicenseValidator)

        InitializeComponent()
        DlgTool.setAcrobatLookAndFeel(Me, True)
        Me.Icon = My.Resources.myDoc3D_icon
        ' Instancie lobjet Data dans cette existence 
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)

        m_changeUsed = changeUsed
        m_oDataDocFileTemp = oDataDocFileTemp
        m_multiImport = multiImport
        _lvmd3d = lvmd3d
        ' get langue 
        ' Récupére langue
        Dim _ci As String = My.Resources.ResourceManager.BaseName
        ' Init Objet Rsx
        oDataRsx = New DataRsx(_ci.ToString, Me.Name, GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.Culture.Name))
        ' Load hides this button again, so after a scan its visibility comes from ScanAlreadyStarted.
        If m_multiImport Then
            btnSavePageNextDoc.Visible = True
        Else
            btnSavePageNextDoc.Visible = False
        End If

        'multiScan check licence 
        If Not (MData.oCtrPrf.gapu("") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 128)) Then
            Me.btnMultiScan.Enabled = False
            ' Darkens the disabled button by 50 on each colour channel, e.g. a background of (240,
            ' 240, 240) becomes (190, 190, 190).
            Me.btnMultiScan.BackColor = Color.FromArgb(Me.btnMultiScan.BackColor.R - 50, Me.btnMultiScan.BackColor.G - 50, Me.btnMultiScan.BackColor.B - 50)
        End If

        ' Set Langue

        mnuParamScan.Text = oDataRsx.GetDataRsx("")

        init = 1


        ' Holds the Point saved by FormClosing; when nothing is stored the form centres on its
        ' parent instead.
        Dim lastSetting = MData.oDataSettings.getSettingsVal("DlgSourceScanner", "", "")

        If IsNothing(lastSetting) Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Location = lastSetting
        End If

        ' The Size saved by FormClosing is applied only when present; otherwise the designer size
        ' stays.
        Dim lastSizeSetting = MData.oDataSettings.getSettingsVal("DlgSourceScanner", "", "")

        If Not IsNothing(lastSizeSetting) Then
            Size = lastSizeSetting
        End If

        MenuStrip1.Visible = False
    End Sub
    ''' <summary>
    ''' Builds and places the viewer, then opens the source; setScanner must come last because it
    ''' calls StartScan on the viewer created here.
    ''' </summary>
    Private Sub DlgSourceScanner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim hwndParent As IntPtr

        RegisterEventHandler()

        ' Init pour Se connecter  DataConnexion 

        tempDirPdf = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        pwdZipFile = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        GdLicense = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        GdTessaraLicense = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        liZipFile = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        ' Sizes are taken from the panel, e.g. a panel 600 high and 800 wide gives the arguments
        ' 470 and 790.
        oScanViewDoc = New Projet2LibScan.ScanViewDoc(GdLicense, GdTessaraLicense, hwndParent, PanelScan.Height - 130, PanelScan.Width - 10, tempDirPdf)
        oScanViewDoc.setWiaOffset(CBool(MData.oDataSettings.getSettingsVal("", "", "")), CDbl(MData.oDataSettings.getSettingsVal("", "", "")))
        PanelScan.Controls.Add(oScanViewDoc)
        oScanViewDoc.BorderStyle = BorderStyle.None
        ' Anchored on all four sides so it follows the panel; frmResizeEnd then calls setNewSize
        ' on it.
        oScanViewDoc.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        oScanViewDoc.Left = 120
        oScanViewDoc.AutoSize = False


        ' Save buttons come back only after a scan that returns 1 or 2 in btnScan_Click.
        btnSavePage.Visible = False
        btnSavePageNextDoc.Visible = False
        btnLanguage.Visible = True
        btnLanguage.Text = oDataRsx.GetDataRsx("") & "" & MData.oDataSettings.getSettingsVal("POCRL", "", "français")
        setScanner()

    End Sub


    Private Sub DlgSourceScanner_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked

        MHelp.showHelp(Me, "askDlgScan")
    End Sub


    ''' <summary>
    ''' Opens the scan source through StartScan with values from the settings store. A Nothing
    ''' description means no source: scan buttons are hidden, a message is shown and the form closes
    ''' while still in Load. Otherwise lbCurrentScan shows the description and scanChoice is read
    ''' from settings.
    ''' </summary>
    Private Sub setScanner()
        ' Verification du mode scan (NTWAIN ou ISIS ou ...)
        ' fonction paramétré
        Dim giIconSize As Integer = CInt(MData.oDataSettings.getSettingsVal("", "paramScan", ""))
        Dim gsScanMessage As String = CStr(MData.oDataSettings.getSettingsVal("", "Projet2_Source", ""))
        Dim gsDefaultScanner As String = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        Dim idAutomatique As Boolean = CBool(MData.oDataSettings.getSettingsVal("", "paramScan", ""))
        Dim giOcrLanguage As Integer = CInt(MData.oDataSettings.getSettingsVal("POCRL", "", ""))
        Dim iRes As Integer = CInt(MData.oDataSettings.getSettingsVal("", "", ""))
        Dim gsIcons As String = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        Dim sScanDesc As String

        sScanDesc = oScanViewDoc.StartScan(giIconSize, gsScanMessage, gsDefaultScanner, idAutomatique, giOcrLanguage, iRes, gsIcons)
        If IsNothing(sScanDesc) Then

            noScan = True
            btnScan.Visible = False
            btnMultiScan.Visible = False
            lbCurrentScan.Text = ""
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
            oDlgQuestion.ShowDialog()
            scanChoice = True
            Close()
        Else
            noScan = False

            btnScan.Visible = True
            btnMultiScan.Visible = True

            Me.lbCurrentScan.Text = oDataRsx.GetDataRsx("") & "" & sScanDesc

            scanChoice = CBool(MData.oDataSettings.getSettingsVal("", "", ""))
        End If

        ' Reapplies the rule from noScan so both branches end with the same scan button
        ' visibility.
        btnScan.Visible = Not noScan
        btnMultiScan.Visible = Not noScan

    End Sub
    Private Sub RegisterEventHandler()
        AddHandler ResizeEnd, AddressOf Me.frmResizeEnd

    End Sub
    ''' <summary>
    ''' ResizeEnd fires once when a user resize finishes, so the viewer lays out again once per
    ''' resize rather than at every intermediate size.
    ''' </summary>
    Public Sub frmResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)
        oScanViewDoc.setNewSize()
    End Sub

    ''' <summary>
    ''' A page still waiting to be saved (btnSavePage visible) is saved first so that EndScan
    ''' includes it in the stored document.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If btnSavePage.Visible Then
            savePage()
        End If
        ' The form's EndScan must run before the viewer's, because it still reads the scanned
        ' bytes and file name from the viewer.
        EndScan()
        oScanViewDoc.EndScan()
        DialogResult = DialogResult.OK
        Close()

    End Sub

    ''' <summary>
    ''' Ends the viewer scan without storing anything; setting DialogResult on a form shown with
    ''' ShowDialog closes it, and FormClosing and FormClosed still run.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        oScanViewDoc.EndScan()
        DialogResult = DialogResult.Cancel

    End Sub


    ''' <summary>
    ''' Runs for OK, Cancel and the early Close in setScanner alike, so the position and size read
    ''' by the constructor are saved in every case.
    ''' </summary>
    Private Sub DlgSourceScanner_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        MData.oDataSettings.setDataSettings("", "", "", CType(Me.Location, Point))

        MData.oDataSettings.setDataSettings("", "", "", CType(Me.Size, Size))

    End Sub

    ''' <summary>
    ''' The Nothing check skips disposal when the viewer was never created.
    ''' </summary>
    Private Sub DlgSourceScanner_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not IsNothing(oScanViewDoc) Then
            oScanViewDoc.Dispose()
            oScanViewDoc = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Opens the scan parameters dialog preset with the current display choice. On OK the label
    ''' shows the viewer's default source name and noScan is cleared; the checkbox value is kept and
    ''' saved whether or not the dialog returned OK.
    ''' </summary>
    Private Sub mnuParamScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuParamScan.Click

        Dim pform = New DlgParamScan(oScanViewDoc, _lvmd3d, noScan)
        pform.chkDisplay.Checked = scanChoice

        If pform.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            lbCurrentScan.Text = oDataRsx.GetDataRsx("") & oScanViewDoc.getDefaultSourceName()
            noScan = False
        End If
        scanChoice = pform.chkDisplay.Checked
        MData.oDataSettings.setSettingsVal("", "", "", scanChoice)
    End Sub


    ''' <summary>
    ''' Scans one page with the scan buttons hidden during the call. Results 1 and 2 show the save
    ''' buttons; any other result brings the scan buttons back. 0, -1 and -2 each show their own
    ''' message, -1 adding the viewer's file name, and other values show nothing.
    ''' </summary>
    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click

        Dim iR As Integer

        ' Only the first scan sets the mode; see scanModeChoice.
        If scanModeChoice = 0 Then

            scanModeChoice = 1
        End If
        Me.Cursor = Cursors.AppStarting

        Me.btnScan.Visible = False
        Me.btnMultiScan.Visible = False
        Me.btnLanguage.Visible = False

        ' handle error 
        iR = oScanViewDoc.ScanPageDoc(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""))

        If iR = 1 Or iR = 2 Then
            btnSavePage.Visible = True
            btnLanguage.Visible = True
            btnLanguage.Text = CStr(oDataRsx.GetDataRsx("") & "" & MData.oDataSettings.getSettingsVal("", "", ""))
            ' Decides between the two save labels and whether saving into a next document is
            ' offered.
            If oScanViewDoc.ScanAlreadyStarted() Then
                btnSavePage.Text = oDataRsx.GetDataRsx("")
                btnSavePageNextDoc.Visible = True
            Else
                btnSavePage.Text = oDataRsx.GetDataRsx("")
                btnSavePageNextDoc.Visible = False
            End If
        Else
            btnScan.Visible = True
            btnMultiScan.Visible = True
            If iR = 0 Then
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
                oDlgQuestion.ShowDialog()
            ElseIf iR = -1 Then
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx("") & "" & oScanViewDoc.getFileName, False)
                oDlgQuestion.ShowDialog()
            ElseIf iR = -2 Then
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
                oDlgQuestion.ShowDialog()
            End If

        End If

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs a multi-page scan, handing a DlgMessage to the viewer. Afterwards both scan buttons
    ''' stay hidden whatever the result; 0 also ends the viewer scan after its message, while -1 and
    ''' -2 only show messages.
    ''' </summary>
    Private Sub btnMultiScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMultiScan.Click

        Dim iR As Integer
        Dim di As DlgMessage


        Me.Cursor = Cursors.AppStarting
        If scanModeChoice = 0 Then

            scanModeChoice = 2
        End If
        Me.btnScan.Visible = False
        Me.btnMultiScan.Visible = False
        Me.btnLanguage.Visible = False
        di = New DlgMessage(450, 150, oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""))
        ' handle error 
        iR = oScanViewDoc.ScanMultiPagesDoc(CStr(MData.oDataSettings.getSettingsVal("", "paramScan", "")), CStr(MData.oDataSettings.getSettingsVal("", "paramScan", "")), di, oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""))
        btnScan.Visible = False
        btnMultiScan.Visible = False
        Me.Cursor = Cursors.Default

        If iR = 0 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
            oDlgQuestion.ShowDialog()
            oScanViewDoc.EndScan()
        ElseIf iR = -1 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
            oDlgQuestion.ShowDialog()
        ElseIf iR = -2 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
            oDlgQuestion.ShowDialog()
        End If


    End Sub


    ''' <summary>
    ''' Hides all action buttons, then saves the pending page. On 1 only the scan button matching
    ''' scanModeChoice comes back; on any other result every action button stays hidden, leaving OK
    ''' and Cancel.
    ''' </summary>
    Private Sub btnSavePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePage.Click
        btnSavePage.Visible = False
        btnSavePageNextDoc.Visible = False
        btnLanguage.Visible = False
        If savePage() = 1 Then
            If scanModeChoice = 1 Then
                Me.btnScan.Visible = True
            ElseIf scanModeChoice = 2 Then
                Me.btnMultiScan.Visible = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same button handling as btnSavePage_Click, but the save goes through SavePageNextDoc.
    ''' </summary>
    Private Sub btnSavePageNextDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePageNextDoc.Click

        Me.btnSavePage.Visible = False
        Me.btnSavePageNextDoc.Visible = False
        Me.btnLanguage.Visible = False
        If SavePageNextDoc() = 1 Then
            If scanModeChoice = 1 Then
                Me.btnScan.Visible = True
            ElseIf scanModeChoice = 2 Then
                Me.btnMultiScan.Visible = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' The label is refreshed only when getOcrInfo returns 1; both locals are passed in empty.
    ''' </summary>
    Private Sub btnLanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLanguage.Click

        Dim nameLanguage As String = ""
        Dim tempdir As String = ""

        If MForm.getOcrInfo(nameLanguage, tempdir, MData.oDataSettings) = 1 Then

            btnLanguage.Text = oDataRsx.GetDataRsx("") & "" & MData.oDataSettings.getSettingsVal("POCRL", "", "français")
        End If
    End Sub
    ''' <summary>
    ''' Returns the SavePageDoc result through the function name. The DlgMessage is shown
    ''' non-modally and DoEvents lets it paint before the blocking save. On 1 the viewer display is
    ''' reset, on -1 and -2 a message is shown, and the dialog is closed in every case.
    ''' </summary>
    Public Function savePage() As Integer

        ' Vue pour progress bar
        Dim oDialogInProgress = New DlgMessage(450, 150, oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""))
        oDialogInProgress.Show(Me)
        My.Application.DoEvents()
        Me.Cursor = Cursors.AppStarting
        savePage = oScanViewDoc.SavePageDoc(CStr(MData.oDataSettings.getSettingsVal("", "paramScan", "")), CStr(MData.oDataSettings.getSettingsVal("", "paramScan", "")))

        If savePage = 1 Then
            oScanViewDoc.resetShowDoc()
        ElseIf savePage = -1 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx("") & "" & oScanViewDoc.getFileName, False)
            oDlgQuestion.ShowDialog()
        ElseIf savePage = -2 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
            oDlgQuestion.ShowDialog()
        End If
        Me.Cursor = Cursors.Default
        oDialogInProgress.Close()

    End Function
    ''' <summary>
    ''' When the viewer holds content and EndScanDoc gives 1, the current image is stored first
    ''' as a new temporary document. The page is then saved through SavePageDoc, whose result is
    ''' returned.
    ''' </summary>
    Public Function SavePageNextDoc() As Integer

        ' Vue pour progress bar
        Dim di = New DlgMessage(450, 150, oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""))


        Dim savePageThisDoc As Integer
        Dim iAddDoc As Integer
        Dim oDocFile As DocFile
        ' Shown without an owner, unlike in savePage, and pumped with DoEvents so it paints before
        ' the blocking work.
        di.Show()
        My.Application.DoEvents()
        Me.Cursor = Cursors.AppStarting
        ' The raw scan bytes are stored here as they are, unlike in EndScan, which passes them
        ' through reducePdf first.
        If oScanViewDoc.EndScanDoc() = 1 Then
            If Not IsNothing(Me.oScanViewDoc.getScanBytes()) Then
                oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal("", "Projet2_Source", "")), GdLicense, GdTessaraLicense,
                                       liZipFile, tempDirPdf, Me.oScanViewDoc.getFileName(), pwdZipFile, My.Application.Culture.LCID, CStr(MData.oDataSettings.getSettingsVal("", "", "")))
                oDocFile.setCreaDate(Now)
                oDocFile.setMajDate(Now)

                ' Login id, change counter and target object are the same values EndScan uses.
                iAddDoc = oDocFile.addNewDocFileTemp(MGen.idTLogin, m_changeUsed, m_oDataDocFileTemp, Me.oScanViewDoc.getScanBytes(), 0, 0, "", -1)
            End If
        End If

        ' This save runs even when EndScanDoc did not return 1 or no bytes were present.
        savePageThisDoc = oScanViewDoc.SavePageDoc(CStr(MData.oDataSettings.getSettingsVal("", "", "")), CStr(MData.oDataSettings.getSettingsVal("", "", "")))

        If savePageThisDoc = 1 Then
            oScanViewDoc.resetShowDoc()
        ElseIf savePageThisDoc = -1 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx("") & "" & oScanViewDoc.getFileName, False)
            oDlgQuestion.ShowDialog()
        ElseIf savePageThisDoc = -2 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
            oDlgQuestion.ShowDialog()
        End If
        Me.Cursor = Cursors.Default
        di.Close()

        Return savePageThisDoc
    End Function
    ''' <summary>
    ''' Closes a scan session: when EndScanDoc returns 1 and bytes exist, the content is reduced and
    ''' stored as a temporary document. The viewer scan is then ended, all action buttons are hidden
    ''' and the display is reset. OK_Button_Click calls it before the viewer's own EndScan.
    ''' </summary>
    Public Sub EndScan()

        ' Init objet DocFile temp
        Dim tempPdf As Byte()
        Dim docFileTemp As DocFile
        Dim iNewDocFile As Integer

        tempPdf = Nothing
        If oScanViewDoc.EndScanDoc() = 1 Then
            If Not IsNothing(Me.oScanViewDoc.getScanBytes()) Then
                docFileTemp = New DocFile(CStr(MData.oDataSettings.getSettingsVal("POCRL", "", "")), GdLicense, GdTessaraLicense,
                                          liZipFile, tempDirPdf, Me.oScanViewDoc.getFileName(), pwdZipFile, My.Application.Culture.LCID, CStr(MData.oDataSettings.getSettingsVal("", "", "")))

                docFileTemp.setCreaDate(Now)
                docFileTemp.setMajDate(Now)
                ' Both the raw bytes and tempPdf go to reducePdf with scale 1 and JPEG qualities
                ' 20 and 50; the next line stores tempPdf, not the raw bytes.
                oScanViewDoc.reducePdf(scaleFactor, jpegQualColor, jpegQualGray, Me.oScanViewDoc.getScanBytes(), tempPdf)

                iNewDocFile = docFileTemp.addNewDocFileTemp(MGen.idTLogin, m_changeUsed, m_oDataDocFileTemp, tempPdf, 0, 0, "", -1)

                ' Drops the reference to the stored PDF bytes once addNewDocFileTemp has them.
                tempPdf = Nothing
            End If
        End If

        oScanViewDoc.EndScan()

        btnScan.Visible = False
        btnMultiScan.Visible = False
        btnSavePage.Visible = False
        btnSavePageNextDoc.Visible = False
        btnLanguage.Visible = False
        oScanViewDoc.resetShowDoc()
        ' Forces a collection so the scan and PDF buffers released above are reclaimed before the
        ' dialog returns.
        GC.Collect()


    End Sub
    ''' <summary>
    ''' Zoom and rotate buttons only forward to the viewer; the form keeps no view state of its own.
    ''' </summary>
    Private Sub btnZoomPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomPlus.Click
        oScanViewDoc.zoomIn()

    End Sub

    Private Sub btnZoomMoins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomMoins.Click
        oScanViewDoc.zoomOUT()

    End Sub

    Private Sub btnZoom100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom100.Click
        oScanViewDoc.zoom100p100()

    End Sub

    Private Sub btnZoomBestFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomBestFit.Click
        oScanViewDoc.zoomBestFit()


    End Sub

    Private Sub btnRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRotate.Click
        oScanViewDoc.rotate90()
    End Sub


    ' Proxies (key1 Xor key2 = 76): the rows of a table.
    Friend Shared Function GetTableRows(ByVal dt As DataTable, ByVal key1 As Integer, ByVal key2 As Integer) As DataRowCollection
        ' key1 and key2 are not read; any values give dt.Rows.
        Return dt.Rows
    End Function
    ''' <summary>
    ''' Same result as GetTableRows: the keys are ignored and dt.Rows is returned.
    ''' </summary>
    Friend Shared Function GetRows(ByVal dt As DataTable, ByVal key1 As Integer, ByVal key2 As Integer) As DataRowCollection
        Return dt.Rows
    End Function

    ' Proxy (key1 Xor key2 = 91): the result a form closed with.
    Friend Shared Function GetDialogResult(ByVal frm As Form, ByVal key1 As Integer, ByVal key2 As Integer) As DialogResult
        ' Keys are ignored; returns the DialogResult the form holds, e.g. OK after
        ' OK_Button_Click.
        Return frm.DialogResult
    End Function
End Class
