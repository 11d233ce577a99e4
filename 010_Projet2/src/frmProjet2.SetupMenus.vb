' Menu handlers on the main form open modal dialogs for changing base or profile, managing
' profiles and authorised users, mail settings and the mail client, scanner setup, and licence
' registration or validity. Each handler builds its dialog and places it from values read off the
' clicked sender through late-bound CallByName property chains. It then shows the dialog with
' ShowDialog and disposes it. Several handlers call oCtrPrf.majPrf and setAU after the dialog
' returns, so the form follows what the dialog changed. Settings come from
' oDataSettings.getSettingsVal and display texts from oDataRsx.GetDataRsx.
Imports System.Data.SqlClient
Imports Projet2Library
Imports System.BitConverter
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form

#Region "Changement base et profil"


    ''' <summary>
    ''' Switches base through changeBD with the sender and the flags True and False, then refreshes
    ''' the profile and raises updateAutofDocList.
    ''' </summary>
    Private Sub ChangerDutilisateurToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangerDutilisateurToolStripMenuItem.Click

        changeBD(sender, True, False)
        ' Runs only after changeBD has returned, so the profile refresh follows the base switch.
        oCtrPrf.majPrf()
        updateAutofDocList = True

    End Sub

#End Region

#Region "Gestion utilisateurs"


    ''' <summary>
    ''' Profile management: a DataPU is loaded before the dialog opens; afterwards rights and
    ''' general data are refreshed, cached lookup objects are dropped and the document list is
    ''' queried again.
    ''' </summary>
    Private Sub ProfilsDutilisateurToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfilsDutilisateurToolStripMenuItem.Click

        Dim fPrf As frmProfils

        Dim oDPU As DataPU
        ' DataPU is built from a settings value and filled by getPU before frmProfils receives it.
        oDPU = New DataPU(CStr(oDataSettings.getSettingsVal("[1709634523]", "[1378148928]", "[512233619]")))
        oDPU.getPU()

        fPrf = New frmProfils(lvmd3d, oDPU)
        ' Left is one property read through a chain on the sender, and Top adds two such reads;
        ' every handler below places its dialog the same way.
        fPrf.Left = CInt(CallByName(CallByName(sender, "[1709633999]", CallType.Get), "[1062258655]", CallType.Get))
        fPrf.Top = CInt(CallByName(CallByName(sender, "[512233522]", CallType.Get), "[1709633998]", CallType.Get) + _
                        CallByName(CallByName(sender, "[303915309]", CallType.Get), "[1378149259]", CallType.Get))

        fPrf.ShowDialog()
        ' majPrf and setAU run after ShowDialog returns, so they see any profile changes made in
        ' the dialog.
        oCtrPrf.majPrf()
        setAU()
        fPrf.Dispose()
        oDPU.Dispose()

        oDPU = Nothing

        ' A fresh DataDbGen replaces the previous one, built from the same settings value as the
        ' DataPU and loaded by getDbGen.
        oDataDbGen = New DataDbGen(CStr(oDataSettings.getSettingsVal("[1709634523]", "[1378148928]", "[512233619]")))
        oDataDbGen.getDbGen()

        ' These cached objects are only released here, not rebuilt, so any later use must recreate
        ' them or cope with Nothing.
        oDataDocCount = Nothing

        oDataDocCountFull = Nothing
        oDataEntityType = Nothing
        oDataEntity = Nothing

        oDataContact = Nothing
        oDataDocType = Nothing
        oDataDocClass1 = Nothing
        oDataDocClass2 = Nothing

        ' Passes 1, every filter field of oDocChoice and oCtrPrf.liD as refreshed above;
        ' versionsLast goes in twice, once as a flag and once as a count, so 0 gives False and 0
        ' while 3 gives True and 3.
        oDataDoc.getDocuments(1, oDocChoice.idTentityDocType, _
                              oDocChoice.idTentityDoc, oDocChoice.idTContactDoc, oDocChoice.idTDocType, _
                              oDocChoice.idTDocClass1, oDocChoice.idTDocClass2, oDocChoice.codeWhen, _
                              oDocChoice.dateSince, oDocChoice.dateUntil, _
                              oDocChoice.versionsLast <> 0, oDocChoice.versionsLast, oCtrPrf.liD)

    End Sub
    ''' <summary>
    ''' Authorised users: opens frmUsers and then refreshes profile and rights, but unlike the
    ''' profile handler reloads no data.
    ''' </summary>
    Private Sub UtilisateursAutorisésToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UtilisateursAutorisésToolStripMenuItem.Click
        Dim frmUsers As frmUsers
        frmUsers = New frmUsers(lvmd3d)

        frmUsers.Left = CInt(CallByName(CallByName(sender, "[1378149257]", CallType.Get), "[63152441]", CallType.Get))
        frmUsers.Top = CInt(CallByName(CallByName(sender, "[303915505]", CallType.Get), "[1378149208]", CallType.Get) + _
                            CallByName(CallByName(sender, "[1062258512]", CallType.Get), "[512234478]", CallType.Get))

        frmUsers.ShowDialog()

        oCtrPrf.majPrf()

        setAU()

        frmUsers.Dispose()

    End Sub

#End Region

#Region "Gestion de la messagerie"

    ''' <summary>
    ''' Mail settings: opens DlgMailSetting and refreshes nothing once it closes.
    ''' </summary>
    Private Sub ParamétrageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParamétrageToolStripMenuItem.Click

        Dim oDlgMailSetting As DlgMailSetting
        oDlgMailSetting = New DlgMailSetting(lvmd3d)
        oDlgMailSetting.Left = CInt(CallByName(CallByName(sender, "[1709633999]", CallType.Get), "[1062258655]", CallType.Get))
        oDlgMailSetting.Top = CInt(CallByName(CallByName(sender, "[512233522]", CallType.Get), "[1709633998]", CallType.Get) + _
                                   CallByName(CallByName(sender, "[303915309]", CallType.Get), "[1378149259]", CallType.Get))

        oDlgMailSetting.ShowDialog()

        oDlgMailSetting.Dispose()
    End Sub

    ''' <summary>
    ''' Mail client: either starts the mail process or shows a text chosen from the import option;
    ''' passwd is given to DlgInfo in the slot the licence handler fills with its message.
    ''' </summary>
    Private Sub ClientDeMessagerieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientDeMessagerieToolStripMenuItem.Click


        Dim dbgImportOption As Integer
        Dim emailProcess As Integer
        Dim oDlgInfo As DlgInfo = Nothing
        Dim passwd As String = Nothing

        emailProcess = CInt(oDataSettings.getSettingsVal("[1062258248]", "[63152372]", "[1709633997]"))
        dbgImportOption = CInt(oDataSettings.getSettingsVal("[303915106]", "[1062258370]", "[63152614]"))

        ' Example: emailProcess 1 calls startEmailProcess and leaves passwd Nothing, so the
        ' handler exits below; emailProcess 0 with option 1 joins two resource texts; option 3
        ' matches no branch and also exits.
        If emailProcess <> 0 Then
            startEmailProcess(lvmd3d)
        ElseIf dbgImportOption = 0 Then
            passwd = oDataRsx.GetDataRsx("[63152712]")
        ElseIf dbgImportOption = 1 Then
            passwd = oDataRsx.GetDataRsx("[1709633996]") & oDataRsx.GetDataRsx("[512234385]")
        ElseIf dbgImportOption = 2 Then
            passwd = oDataRsx.GetDataRsx("[1062258562]") & oDataRsx.GetDataRsx("[1709633995]")
        End If

        ' Also exits when the chosen resource text is empty, so DlgInfo never opens with nothing
        ' to show.
        If String.IsNullOrEmpty(passwd) Then
            Exit Sub
        End If

        Dim info As String = oDataRsx.GetDataRsx("[1378149252]")


        oDlgInfo = New DlgInfo(passwd, info)
        oDlgInfo.Left = CInt(CallByName(CallByName(sender, "[1378149257]", CallType.Get), "[63152441]", CallType.Get))
        oDlgInfo.Top = CInt(CallByName(CallByName(sender, "[512233522]", CallType.Get), "[1709633998]", CallType.Get) + _
                            CallByName(CallByName(sender, "[303915309]", CallType.Get), "[1378149259]", CallType.Get))

        oDlgInfo.ShowDialog()

        oDlgInfo.Dispose()

    End Sub

#End Region

#Region "Paramétrage scanner"

    ''' <summary>
    ''' Scanner setup: runs a test scan with the saved settings, opens DlgParamScan with the
    ''' outcome, may scan again with a second settings group, and saves the display choice.
    ''' </summary>
    Private Sub ParamétrageScannerMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParamétrageScannerMenuItem1.Click

        Dim oDlgParamScan As DlgParamScan

        Dim scanDriver, scanDevice, scanDir As String
        Dim scanOk As Boolean
        Dim oScanViewDoc As Projet2LibScan.ScanViewDoc
        Dim hWnd As IntPtr

        Dim dpiVal, dpiPaperSize, dpiColorMode As Integer
        Dim scanMode, dpiVideoMode, icm As String
        Dim IsColorVideoMode, displayScanner As Boolean
        Dim scanResult As String

        scanDriver = CStr(oDataSettings.getSettingsVal("[512233968]", "[303915033]", "[1062258199]"))
        scanDevice = CStr(oDataSettings.getSettingsVal("[1378148957]", "[512233703]", "[303915365]"))
        scanDir = CStr(oDataSettings.getSettingsVal("[1709634523]", "[1378149001]", "[512233719]"))

        ' hWnd is never assigned, so ScanViewDoc receives IntPtr.Zero.
        oScanViewDoc = New Projet2LibScan.ScanViewDoc(scanDriver, scanDevice, hWnd, 200, 400, scanDir)

        dpiVal = CInt(oDataSettings.getSettingsVal("[63152246]", "[1709634431]", "[1378148996]"))
        scanMode = CStr(oDataSettings.getSettingsVal("[303915106]", "[1062258338]", "[63152470]"))
        dpiVideoMode = CStr(oDataSettings.getSettingsVal("[1378148957]", "[512233784]", "[303915163]"))
        IsColorVideoMode = CBool(oDataSettings.getSettingsVal("[63152246]", "[1709634431]", "[1378148997]"))
        dpiPaperSize = CInt(oDataSettings.getSettingsVal("[303915106]", "[1062258338]", "[63152256]"))
        dpiColorMode = CInt(oDataSettings.getSettingsVal("[1378148957]", "[512233784]", "[303915642]"))
        icm = CStr(oDataSettings.getSettingsVal("[63152246]", "[1709634431]", "[1378149253]"))

        ' A Nothing or empty result counts as success and forces the display flag on; any other
        ' result takes the flag from settings.
        scanResult = oScanViewDoc.StartScan(dpiVal, scanMode, dpiVideoMode, IsColorVideoMode, dpiPaperSize, dpiColorMode, icm)

        If String.IsNullOrEmpty(scanResult) Then
            scanOk = True
            displayScanner = True
        Else
            scanOk = False
            displayScanner = CBool(oDataSettings.getSettingsVal("[63152719]", "[1709633994]", "[1378149254]"))
        End If

        oDlgParamScan = New DlgParamScan(oScanViewDoc, lvmd3d, scanOk)
        ' The checkbox starts hidden and holds the display choice worked out above. The value
        ' saved at the end is its state when the dialog closes.
        oDlgParamScan.chkDisplay.Visible = False
        oDlgParamScan.chkDisplay.Checked = displayScanner

        oDlgParamScan.StartPosition = FormStartPosition.Manual
        oDlgParamScan.Left = CInt(CallByName(CallByName(sender, "[1709633999]", CallType.Get), "[1062258655]", CallType.Get))
        oDlgParamScan.Top = CInt(CallByName(CallByName(sender, "[512233522]", CallType.Get), "[1709633998]", CallType.Get) + _
                                 CallByName(CallByName(sender, "[303915309]", CallType.Get), "[1378149259]", CallType.Get))

        ' OK clears scanOk and skips scanning; any other close reloads a second group of settings
        ' and scans again.
        If oDlgParamScan.ShowDialog() = DialogResult.OK Then
            scanOk = False
        Else
            dpiVal = CInt(oDataSettings.getSettingsVal("[1709634523]", "[1378149035]", "[512233787]"))
            scanMode = CStr(oDataSettings.getSettingsVal("[1062258248]", "[63152287]", "[1709634348]"))
            dpiVideoMode = CStr(oDataSettings.getSettingsVal("[512233968]", "[303915033]", "[1062258563]"))
            IsColorVideoMode = CBool(oDataSettings.getSettingsVal("[1709634523]", "[1378149035]", "[512234384]"))
            dpiPaperSize = CInt(oDataSettings.getSettingsVal("[1062258248]", "[63152287]", "[1709634287]"))
            dpiColorMode = CInt(oDataSettings.getSettingsVal("[512233968]", "[303915033]", "[1062258335]"))
            icm = CStr(oDataSettings.getSettingsVal("[1709634523]", "[1378149035]", "[512234387]"))

            scanResult = oScanViewDoc.StartScan(dpiVal, scanMode, dpiVideoMode, IsColorVideoMode, dpiPaperSize, dpiColorMode, icm)

            ' Unlike the first check, an empty string also clears scanOk here, because only
            ' Nothing passes.
            If Not IsNothing(scanResult) Then
                scanOk = False
            End If
        End If

        ' The checkbox state is saved whichever way the dialog closed.
        displayScanner = oDlgParamScan.chkDisplay.Checked
        oDataSettings.setSettingsVal("[303915645]", "[1062258564]", "[63152718]", displayScanner)

        ' The dialog is disposed before the scanner object it was given.
        oDlgParamScan.Dispose()
        oScanViewDoc.Dispose()

    End Sub
#End Region

#Region "Enregistrement / activation Licence"
    ''' <summary>
    ''' Licence registration: frmLic gets the licence object and computerID, and setAU runs after it
    ''' closes so rights follow any new licence.
    ''' </summary>
    Private Sub EnregistrezVotreLicenceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnregistrezVotreLicenceToolStripMenuItem.Click


        Dim frmLic As frmLic
        frmLic = New frmLic(lvmd3d, computerID)
        frmLic.Left = CInt(CallByName(CallByName(sender, "[303915505]", CallType.Get), "[1378149255]", CallType.Get))
        frmLic.Top = CInt(CallByName(CallByName(sender, "[63152717]", CallType.Get), "[303915414]", CallType.Get) + _
                          CallByName(CallByName(sender, "[1709634209]", CallType.Get), "[1062258565]", CallType.Get))

        frmLic.ShowDialog()
        setAU()

        frmLic.Dispose()

    End Sub
#End Region

#Region "Validité de la licence"
    ''' <summary>
    ''' Licence validity: an evaluation licence shows its remaining days, and an activated one shows
    ''' the start and end of its key.
    ''' </summary>
    Private Sub ValiditéDeVotreLicenceToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValiditéDeVotreLicenceToolStripMenuItem.Click


        Dim msg As String
        Dim oDlgInfo As DlgInfo = Nothing
        Dim myInfo() As String

        Dim label As String

        label = "[303915129]"

        If lvmd3d.IsEvaluation Then

            ' Str puts a leading space before non-negative numbers and Trim drops it, so 12 days
            ' becomes "12" in the text.
            msg = Replace(oDataRsx.GetDataRsx("[63152378]"), "[1378149248]", Trim(Str(lvmd3d.EvaluationRemainingDays)))

            ' Remaining days of 1 or less replace one token, and more days replace another, so the
            ' wording follows the count.
            If lvmd3d.EvaluationRemainingDays <= 1 Then
                msg = Replace(msg, "[512234386]", "[303915129]")
            Else
                msg = Replace(msg, "[1709634047]", "[1378149318]")
            End If

            oDlgInfo = New DlgInfo(msg, oDataRsx.GetDataRsx("[1709634510]"))

        Else

            ' Takes the first three and last three characters of the key; for a key of length 10,
            ' Mid reads 1 to 3 and 8 to 10, and a key shorter than three characters gives Mid a
            ' start of zero or below, which raises an ArgumentException.
            myInfo = New String() {oDataRsx.GetDataRsx("[1709634520]"), "[63152716]", _
                           Mid(lvmd3d.ActivationKey, 1, 3), "[1709633993]", _
                           Mid(lvmd3d.ActivationKey, Len(lvmd3d.ActivationKey) - 2, 3)}

            label = String.Concat(myInfo)

            msg = oDataRsx.GetDataRsx("[303915034]")
            ' The key label and the resource message are joined by a separator token and shown
            ' under their own title text.
            oDlgInfo = New DlgInfo(label & "[303915644]" & msg, oDataRsx.GetDataRsx("[1062258294]"))

        End If


        oDlgInfo.Left = CInt(CallByName(CallByName(sender, "[303915505]", CallType.Get), "[1378149255]", CallType.Get))

        oDlgInfo.Top = CInt(CallByName(CallByName(sender, "[63152717]", CallType.Get), "[303915414]", CallType.Get) + _
                            CallByName(CallByName(sender, "[1709634209]", CallType.Get), "[1062258565]", CallType.Get))

        oDlgInfo.ShowDialog()

        oDlgInfo.Dispose()
    End Sub
#End Region
End Class
