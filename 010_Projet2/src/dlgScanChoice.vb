''' <summary>
''' How the import and document screens show their questions (frmImport, frmDocList), and the
''' storing of a licence validated with its complementary key (frmMlv).
''' </summary>
Module dlgScanChoice

    ''' <summary>
    ''' A question box kept out of the taskbar, as a panel of its owner window.
    ''' </summary>
    Public Sub PanelHide(ByVal frm As Form)
        frm.ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' After the licence library has validated the complementary key (dlgSearchMc.ValidKeyMess),
    ''' its keys are stored so that the next start validates them.
    ''' </summary>
    Public Sub ValidPwdScanComb(ByVal valQ As Projet2LibUtil.CValQ, ByVal computerID As String, ByVal needsActivation As Boolean, ByVal message As String)
        valQ.QlmL.StoreKeys(valQ.ActivationKey, valQ.ComputerKey)
    End Sub

    ' Proxy (key1 Xor key2 = 79): a dialog shown modally.
    Friend Sub ShowFormModal(ByVal frm As Form, ByVal key1 As Integer, ByVal key2 As Integer)
        frm.ShowDialog()
    End Sub

End Module
