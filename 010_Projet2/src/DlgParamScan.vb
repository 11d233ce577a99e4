' Runs a modal dialog that sets up a scan and starts it: whether the scanner or the program
' supplies the parameters, the colour mode, the resolution, the paper format and the feeder
' offset. The constructor gets stored defaults into the init* fields and lays out the feeder
' offset controls. Load fills the working Scan* fields either from those defaults (when noScan) or
' from the ScanViewDoc, and initDlgParam then pushes them into the controls. The radio button
' handlers keep the Scan* fields in step with the controls. OK validates the input through the
' ErrorProvider, saves the settings and starts the scan, and it closes the dialog only when
' StartScan returns something other than Nothing.
Imports System.Text.RegularExpressions
Imports Projet2Library
Imports Projet2LibWeb
Imports Projet2LibScan


Partial Public Class DlgParamScan


    ''' <summary>
    ''' Working values that the controls edit and that OK passes to StartScan; ScanColor uses 1 for
    ''' black and white, 2 for grey and 3 for colour, as setColorBW and initDlgParam map them.
    ''' </summary>
    Private ScanResolution As Integer
    Private ScanColor As Integer
    Private ScanParam As Boolean
    Private ScanPaperFormat As String
    Private WiaFeederOffsetAuto As Boolean
    Private oDataRsx As DataRsx
    ''' <summary>
    ''' Defaults that are assigned only through the getDefaultParam call in the constructor; Load
    ''' uses them when noScan is set, and btnDefaultParam restores them.
    ''' </summary>
    Private initBwGrayColor As Integer
    Private initResolution As Integer
    Private initScannerParam As Boolean
    Private initPaperFormat As String

    ''' <summary>
    ''' Shows validation messages next to the resolution and offset boxes; it is created at the end
    ''' of the constructor and disposed in FormClosed.
    ''' </summary>
    Private ep1 As ErrorProvider

    ' Named stand-ins for lost constants: the parts of the scanner settings' names (as My.Settings
    ' spells them), and resource keys, a help id and a profile key, which keep their own names.
    Private Const _DOCSCAN As String = "App"
    Private Const _DOCWEB As String = "App"
    Private Const _SCANSETTINGS As String = "Ocr"
    Private Const _WIASCANNER As String = "Ocr"
    Private Const _FEEDEROFFSET As String = "Ocr"
    Private Const _DEFAULTPARAM As String = "DefaultParam"
    Private Const _SCANNERPARAM As String = "ScannerParam"
    Private Const _RESOLUTION As String = "Resolution"
    Private Const _BWGRAYCOLOR As String = "PixelTypeColor"
    Private Const _PAPERFORMAT As String = "PaperFormat"
    Private Const _PROTOCOL As String = "ScanProtocol"
    Private Const _WIASCANNER_PROTOCOL As String = "ScanProtocol"
    Private Const _WIASCANNER_PROTOCOL_DFT As String = "ScanProtocol"
    Private Const _WIASCANNER_NAME As String = "ScanSourceName"
    Private Const _WIASCANNER_DEVICEID As String = "ScanWiaSourceId"
    Private Const _FEEDEROFFSET_AUTO As String = "WiaFeederOffsetAuto"
    Private Const _FEEDEROFFSET_AUTO_DFT As String = "WiaFeederOffsetAuto"
    Private Const _FEEDEROFFSET_VALUE As String = "WiaFeederOffsetValue"
    Private Const _FEEDEROFFSET_VALUE_DFT As String = "WiaFeederOffsetValue"
    Private Const _FEEDEROFFSETMAX As String = "WiaFeederOffsetMax"
    Private Const _FEEDEROFFSETMAX_DFT As String = "WiaFeederOffsetMax"
    Private Const _SCAN_PAPERFORMAT As String = "SCAN_PAPERFORMAT"
    Private Const _SCAN_VERIFVALRESOLUTION As String = "SCAN_VERIFVALRESOLUTION"
    Private Const _SCAN_VERIFVALFEEDERTIME As String = "SCAN_VERIFVALFEEDERTIME"
    Private Const _SCANCHOICE_NUMERIC As String = "SCANCHOICE_NUMERIC"
    Private Const _SCANCHOICE_FEDDEROFFSET As String = "SCANCHOICE_FEDDEROFFSET"
    Private Const _MSG_ATTENTION_TITRE As String = "MSG_ATTENTION_TITRE"
    Private Const _FENETRE_AJUSTER As String = "FENETRE_AJUSTER"


    ''' <summary>
    ''' Supplied by the caller and used for the defaults, the scanner choice, the scan protocol, the
    ''' offset and the scan itself.
    ''' </summary>
    Private m_oScanViewDoc As ScanViewDoc

    Protected _lvmd3d As LicenseValidator

    Dim m_noScan As Boolean
    ''' <summary>
    ''' Upper bound, read in the constructor, that OK applies to the offset typed in the box.
    ''' </summary>
    Dim WiaFeederOffsetMax As Double

    ''' <summary>
    ''' InitializeComponent must run before any control is touched, and getDefaultParam is given the
    ''' init* fields to fill before Load reads them.
    ''' </summary>
    Public Sub New(ByVal oScanViewDoc As ScanViewDoc, ByVal lvmd3d As LicenseValidator, ByVal noScan As Boolean)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        Me.ShowIcon = True
        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)
        MForm.setButton2(Me.btnDefaultParam)


        m_oScanViewDoc = oScanViewDoc
        m_oScanViewDoc.getDefaultParam(CStr(oDataSettings.getSettingsVal(_DOCSCAN, _SCANSETTINGS, _DEFAULTPARAM)), initBwGrayColor, initResolution, initScannerParam, initPaperFormat)
        _lvmd3d = lvmd3d

        m_noScan = noScan
        m_oScanViewDoc.initPaperFormats(cbPaperFormat)
        ' The paper format combo is enabled only when the profile right and the licence feature
        ' check are both true; And evaluates both sides.
        cbPaperFormat.Enabled = oCtrPrf.gapu(_SCAN_PAPERFORMAT) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 128)
        ' The checkbox sits 10 pixels right of its label, the value box lines up under it, and the
        ' box's label ends 10 pixels left of it; for example, lbFeeder at Left 20 with Width 100
        ' puts both at 130.
        chkFeederOffsetAuto.Left = lbFeeder.Left + lbFeeder.Width + 10

        tbFeederOffsetValue.Left = chkFeederOffsetAuto.Left
        lbFeederOffsetValue.Left = tbFeederOffsetValue.Left - 10 - lbFeederOffsetValue.Width

        WiaFeederOffsetMax = CDbl(oDataSettings.getSettingsVal(_DOCSCAN, _FEEDEROFFSET, _FEEDEROFFSETMAX_DFT))
        WiaFeederOffsetAuto = CBool(oDataSettings.getSettingsVal(_DOCWEB, _WIASCANNER, _FEEDEROFFSET_AUTO))
        ' Changing Checked here can raise chkFeederOffsetAuto_CheckedChanged, which calls
        ' updateOffsetIhm with the ScanViewDoc's protocol.
        chkFeederOffsetAuto.Checked = WiaFeederOffsetAuto
        ' With automatic offset off, the stored protocol decides whether the offset controls show,
        ' and the stored value is copied into the box.
        If Not WiaFeederOffsetAuto Then
            updateOffsetIhm(CInt(oDataSettings.getSettingsVal(_DOCWEB, _WIASCANNER, _WIASCANNER_PROTOCOL_DFT)), WiaFeederOffsetAuto, oDataSettings.getSettingsVal(_DOCWEB, _WIASCANNER, _FEEDEROFFSET_VALUE_DFT).ToString)
        End If

        ep1 = New ErrorProvider()

    End Sub


    ''' <summary>
    ''' Protocol 1 hides all four feeder controls. Any other protocol shows the label and the
    ''' checkbox, and shows the value box and its label only when auto is off, overwriting the box
    ''' text with sOffsetValue.
    ''' </summary>
    Private Sub updateOffsetIhm(ByVal ScanProtocol As Integer, ByVal OffsetAuto As Boolean, ByVal sOffsetValue As String)

        If ScanProtocol = 1 Then

            lbFeeder.Visible = False
            chkFeederOffsetAuto.Visible = False
            lbFeederOffsetValue.Visible = False
            tbFeederOffsetValue.Visible = False

        Else

            lbFeeder.Visible = True
            chkFeederOffsetAuto.Visible = True
            If OffsetAuto Then

                lbFeederOffsetValue.Visible = False
                tbFeederOffsetValue.Visible = False

            Else

                lbFeederOffsetValue.Visible = True
                tbFeederOffsetValue.Visible = True

                tbFeederOffsetValue.Text = sOffsetValue
            End If
        End If

    End Sub


    Private Sub DlgParamScan_FormClosed(ByVal sender As Object, ByVal e As Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ep1.Dispose()
    End Sub

    Private Sub DlgParamScan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim s As String

        ' The localized message reader is keyed by this form's type name and the current culture;
        ' OK depends on it for every error text.
        s = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(Trim(s), MyBase.GetType().Name, GetType(frmLogin).Assembly, _
                                New System.Globalization.CultureInfo(My.Application.Culture.ToString))


        ' With noScan the ScanViewDoc is not queried, and the scanner name stays blank.
        If m_noScan Then

            ScanParam = initScannerParam
            ScanResolution = initResolution
            ScanColor = initBwGrayColor
            ScanPaperFormat = initPaperFormat

            lbCurrentScanner.Text = ""

        Else


            ScanParam = m_oScanViewDoc.GetSourceParam()
            ScanResolution = m_oScanViewDoc.GetScanResolution()
            ScanColor = m_oScanViewDoc.GetScanColor()

            ScanPaperFormat = m_oScanViewDoc.GetScanPaperFormat()

            lbCurrentScanner.Text = m_oScanViewDoc.getDefaultSourceName()

        End If

        ' Setting the radio buttons raises their CheckedChanged handlers, which write the same
        ' ScanParam and ScanColor values back.
        initDlgParam()

    End Sub

    Private Sub DlgBdAdmin_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        MHelp.showHelp(Me, _FENETRE_AJUSTER)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim sMsg As String
        Dim sScanResult As String
        Dim EditOffsetVal As Double
        Dim monREG As Regex
        Dim boolVal As Boolean


        ' boolVal becomes True only when the resolution passes, so an empty resolution box also
        ' keeps the dialog from saving.
        boolVal = False


        ep1.BlinkRate = 200
        ep1.SetError(tbResolution, "")

        If Not String.IsNullOrEmpty(tbResolution.Text) Then

            monREG = New Regex("")

            If monREG.IsMatch(tbResolution.Text) Then

                ' Val reads the leading numeric characters, so "250dpi" gives 250.
                ScanResolution = CInt(Val(tbResolution.Text))

                ' The accepted range is 150 to 300 inclusive: 200 passes and 100 shows the error.
                If ScanResolution < 150 Or ScanResolution > 300 Then
                    sMsg = oDataRsx.GetDataRsx(_SCAN_VERIFVALRESOLUTION)
                    ep1.SetError(tbResolution, sMsg)
                Else
                    boolVal = True
                End If

            Else
                sMsg = oDataRsx.GetDataRsx(_SCANCHOICE_NUMERIC)
                ep1.SetError(tbResolution, sMsg)
            End If

        End If

        ScanPaperFormat = CStr(cbPaperFormat.SelectedItem)
        ep1.SetError(tbFeederOffsetValue, "")

        If tbFeederOffsetValue.Visible Then

            Try
                ' Text that is not numeric makes CDbl throw, and -1 then forces the range check
                ' below to fail; with a maximum of 10, both "12" and "abc" are rejected.
                EditOffsetVal = CDbl(tbFeederOffsetValue.Text)
            Catch ex As Exception
                EditOffsetVal = -1
            End Try

            ' A bad offset clears boolVal even after a valid resolution.
            If EditOffsetVal < 0 Or EditOffsetVal > WiaFeederOffsetMax Then
                boolVal = False
                sMsg = Replace(oDataRsx.GetDataRsx(_SCAN_VERIFVALFEEDERTIME), "", CStr(oDataSettings.getSettingsVal(_DOCWEB, _WIASCANNER, _FEEDEROFFSETMAX)))
                ep1.SetError(tbFeederOffsetValue, sMsg)

            End If

        End If

        If boolVal = True Then
            ' These four settings are written before StartScan, so they persist even when the scan
            ' returns Nothing.
            oDataSettings.setSettingsVal(_DOCSCAN, _SCANSETTINGS, _SCANNERPARAM, ScanParam)
            oDataSettings.setSettingsVal(_DOCSCAN, _SCANSETTINGS, _RESOLUTION, ScanResolution)
            oDataSettings.setSettingsVal(_DOCSCAN, _SCANSETTINGS, _BWGRAYCOLOR, ScanColor)
            oDataSettings.setSettingsVal(_DOCSCAN, _SCANSETTINGS, _PAPERFORMAT, ScanPaperFormat)

            sScanResult = m_oScanViewDoc.StartScan(ScanParam, ScanResolution, ScanColor, ScanPaperFormat)

            ' A Nothing result shows a warning and leaves the dialog open for another try. Any
            ' other result saves the protocol, the source name, the device id and the offset, then
            ' closes with OK.
            If IsNothing(sScanResult) Then

                Dim dlgQ1 As New DlgQuestion(oDataRsx.GetDataRsx(_MSG_ATTENTION_TITRE), oDataRsx.GetDataRsx(_SCANCHOICE_FEDDEROFFSET), False)

                dlgQ1.ShowDialog()

            Else
                oDataSettings.setSettingsVal(_DOCSCAN, _SCANSETTINGS, _PROTOCOL, m_oScanViewDoc.getScanProtocol)
                oDataSettings.setSettingsVal(_DOCWEB, _WIASCANNER, _WIASCANNER_NAME, m_oScanViewDoc.getScanSourceName)
                oDataSettings.setSettingsVal(_DOCWEB, _WIASCANNER, _WIASCANNER_DEVICEID, m_oScanViewDoc.getScanWiaSourceId)
                oDataSettings.setSettingsVal(_DOCWEB, _WIASCANNER, _FEEDEROFFSET_AUTO, chkFeederOffsetAuto.Checked)
                oDataSettings.setSettingsVal(_DOCSCAN, _FEEDEROFFSET, _FEEDEROFFSET_VALUE, EditOffsetVal)
                ' The offset is handed to the ScanViewDoc only after it has been saved.
                m_oScanViewDoc.setWiaOffset(chkFeederOffsetAuto.Checked, EditOffsetVal)

                DialogResult = DialogResult.OK
                Close()
            End If
        End If


    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Restores the init* values, forces automatic offset on, then refreshes the offset controls
    ''' with the stored protocol. Setting Checked can already have raised CheckedChanged once with
    ''' the ScanViewDoc's protocol.
    ''' </summary>
    Private Sub btnDefaultParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultParam.Click
        ScanParam = initScannerParam
        ScanResolution = initResolution
        ScanColor = initBwGrayColor
        ScanPaperFormat = initPaperFormat

        initDlgParam()

        WiaFeederOffsetAuto = True


        chkFeederOffsetAuto.Checked = WiaFeederOffsetAuto

        updateOffsetIhm(CInt(oDataSettings.getSettingsVal(_DOCWEB, _WIASCANNER, _WIASCANNER_PROTOCOL)), WiaFeederOffsetAuto, oDataSettings.getSettingsVal(_DOCWEB, _WIASCANNER, _FEEDEROFFSET_VALUE).ToString)


    End Sub


    ''' <summary>
    ''' setAppliProgramParam sets both radio buttons, so this handler and
    ''' rbscannerParam_CheckedChanged re-enter each other. The calls settle because the target state
    ''' already holds: code 1 means scanner parameters, code 2 means program parameters.
    ''' </summary>
    Private Sub rbAppliParam_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAppliParam.CheckedChanged


        If rbAppliParam.Checked Then

            setAppliProgramParam(2)

        Else
            setAppliProgramParam(1)

        End If

    End Sub

    Private Sub rbscannerParam_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbScannerParam.CheckedChanged

        If rbScannerParam.Checked Then

            setAppliProgramParam(1)

        Else
            setAppliProgramParam(2)

        End If


    End Sub

    ''' <summary>
    ''' Only the button that becomes checked acts; the events from buttons being unchecked are
    ''' ignored.
    ''' </summary>
    Private Sub rbBW_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbBW.CheckedChanged

        If rbBW.Checked Then

            setColorBW(1)
        End If

    End Sub

    Private Sub rbGray_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbGray.CheckedChanged

        If rbGray.Checked Then
            setColorBW(2)
        End If

    End Sub

    Private Sub rbColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbColor.CheckedChanged

        If rbColor.Checked Then
            setColorBW(3)
        End If


    End Sub

    ''' <summary>
    ''' The box's own text is passed back, so toggling only changes visibility and never the value.
    ''' </summary>
    Private Sub chkFeederOffsetAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFeederOffsetAuto.CheckedChanged

        updateOffsetIhm(m_oScanViewDoc.getScanProtocol(), chkFeederOffsetAuto.Checked, tbFeederOffsetValue.Text)

    End Sub

    ''' <summary>
    ''' Any ScanColor other than 1 or 2 selects colour. Str puts a leading space before positive
    ''' numbers, and Trim removes it: Str(200) gives " 200".
    ''' </summary>
    Private Sub initDlgParam()
        If ScanParam Then
            rbScannerParam.Checked = True

        Else
            rbAppliParam.Checked = True

        End If

        If ScanColor = 1 Then
            rbBW.Checked = True

        Else

            If ScanColor = 2 Then
                rbGray.Checked = True

            Else
                rbColor.Checked = True

            End If

        End If

        cbPaperFormat.SelectedItem = ScanPaperFormat
        tbResolution.Text = Trim(Str(ScanResolution))
    End Sub

    ''' <summary>
    ''' Code 1 disables GroupBox1 so the program-side settings can't be edited while the scanner
    ''' supplies them; any other code enables it.
    ''' </summary>
    Private Sub setAppliProgramParam(ByVal code As Integer)
        If code = 1 Then
            rbAppliParam.Checked = False

            GroupBox1.Enabled = False
            rbScannerParam.Checked = True
            ScanParam = True
        Else
            rbAppliParam.Checked = True

            GroupBox1.Enabled = True
            rbScannerParam.Checked = False
            ScanParam = False
        End If


    End Sub


    ''' <summary>
    ''' Sets all three buttons explicitly and stores the code as ScanColor; any code other than 1 or
    ''' 2 selects colour.
    ''' </summary>
    Private Sub setColorBW(ByVal code As Integer)

        If code = 1 Then
            rbBW.Checked = True
            rbGray.Checked = False
            rbColor.Checked = False

        Else
            If code = 2 Then
                rbBW.Checked = False
                rbGray.Checked = True
                rbColor.Checked = False
            Else
                rbBW.Checked = False
                rbGray.Checked = False
                rbColor.Checked = True
            End If

        End If

        ScanColor = code


    End Sub


    ''' <summary>
    ''' Lets the ScanViewDoc pick a scanner, offers its list in a chooser, applies the choice, then
    ''' re-initialises the scanner and refreshes the name and the offset controls for the new
    ''' protocol.
    ''' </summary>
    Private Sub btnSelScanner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelScanner.Click
        Dim i As Integer
        Dim l As ListView
        Dim list1 As ArrayList
        Dim dvl As DlgListeValues


        list1 = New ArrayList

        m_oScanViewDoc.SelectScanner()
        l = m_oScanViewDoc.getListScanners(_DOCWEB, _WIASCANNER, _WIASCANNER_NAME)

        If Not IsNothing(l) Then

            If l.Items.Count > 0 Then

                ' list1 keeps the order of l.Items, so the index chosen in the chooser maps
                ' straight back onto l.
                For i = 0 To l.Items.Count - 1

                    list1.Add(l.Items(i).Text)

                Next

                dvl = New DlgListeValues(1, list1)

                dvl.Width = 400
                dvl.Height = 300
                dvl.ListBox1.Width = 339
                dvl.ListBox1.Height = 190
                dvl.Text = ""
                dvl.lbListe.Text = ""

                dvl.ShowDialog()


                ' Only OK applies the selection; Cancel still reaches the re-initialisation below.
                If dvl.DialogResult = Windows.Forms.DialogResult.OK Then
                    m_oScanViewDoc.selectListScanners(l, dvl.ListBox1.SelectedIndex)
                End If
                dvl.Dispose()

            End If

        End If

        ' Runs whether or not anything was chosen, so the dialog always shows the source that is
        ' currently open.
        m_oScanViewDoc.openDefaultSourceName()

        m_oScanViewDoc.initScanner()
        lbCurrentScanner.Text = m_oScanViewDoc.getDefaultSourceName()

        updateOffsetIhm(m_oScanViewDoc.getScanProtocol(), chkFeederOffsetAuto.Checked, tbFeederOffsetValue.Text)

        ' Pending messages are processed before focus returns to this dialog after the chooser
        ' closes.
        Application.DoEvents()
        Me.Focus()


    End Sub


    ' Proxy (key1 Xor key2 = 71): copies a document choice into another.
    Friend Shared Sub CopyChoiceFrom(ByVal target As DocChoice, ByVal source As DocChoice, ByVal key1 As Integer, ByVal key2 As Integer)
        target.copyFrom(source)
    End Sub

    ' Proxy (key1 Xor key2 = 71), the same copy as CopyChoiceFrom: a document choice copied into another.
    Friend Shared Sub CopyDocChoice(ByVal target As DocChoice, ByVal source As DocChoice, ByVal key1 As Integer, ByVal key2 As Integer)
        target.copyFrom(source)
    End Sub
    ' The saved choice of the program copied into a new one.
    Friend Shared Sub SetParamProjet(ByVal target As DocChoice, ByVal source As DocChoice)
        ' The whole copy is done by DocChoice.copyFrom; no state of this dialog is involved.
        target.copyFrom(source)
    End Sub
End Class
