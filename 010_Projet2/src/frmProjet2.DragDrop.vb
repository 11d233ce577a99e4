' Handles the main window's drag-and-drop import of files and licenses, and sets its menu states,
' localized texts and settings menu. DragEnter decides whether a drop is accepted and records that
' in oDropOutlook.DropOk. DragOver then reuses that decision for the rest of the drag. DragDrop
' passes the event to a background thread through the dragEventArgs field, and dragDropInEnCours
' keeps a second drop out while one is running. oDropOutlook is created when the window handle is
' created and unregistered when it is destroyed.
Imports Projet2Library
Imports Projet2LibMAil

Imports System.IO

Imports System.Threading
Imports System.Globalization
Imports System.Net.Mail

Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form

    '---------------------------------------

    '---------------------------------------
    Private Sub setAU()
        oCtrPrf.setTsm(TSMain1, lvmd3d)
        ' When getIdTPU returns -1, the profile and authorized-user menus depend on a license
        ' feature and on gapu. Otherwise both are forced off. The license registration menu stays
        ' enabled in both branches.
        If oCtrPrf.getIdTPU() = -1 Then
            ' VB's And evaluates both operands, so gapu is called even when the license feature is
            ' off.
            ProfilsDutilisateurToolStripMenuItem.Enabled = lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 128) And _
                                                           oCtrPrf.gapu(My.Resources.TxtGestionProfils)
            UtilisateursAutorisésToolStripMenuItem.Enabled = lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 128) And _
                                                             oCtrPrf.gapu(My.Settings.AAffacherUtilisateurAutorise)
            EnregistrezVotreLicenceToolStripMenuItem.Enabled = True
        Else
            ProfilsDutilisateurToolStripMenuItem.Enabled = False
            UtilisateursAutorisésToolStripMenuItem.Enabled = False
            EnregistrezVotreLicenceToolStripMenuItem.Enabled = True
        End If
        ChangerDeBaseToolStripMenuItem.Enabled = lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 1)
        NettoyageMenuItem.Enabled = lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 16) And _
                                  oCtrPrf.gapu(My.Resources.sNettoyagePostDeveloppementHumain)
        CryptageMenuItem.Enabled = lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 16) And _
                                  oCtrPrf.gapu(My.Resources.TxtCrypter)
        CouleursEtImageToolStripMenuItem.Enabled = lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 32) And _
                                                    oCtrPrf.gapu(My.Settings.TxtAffacherSettings)
    End Sub

    ''' <summary>
    ''' The index in MdiChildren of the screen shown over the home screen (the first visible child
    ''' that is not fMain), or -1 when only home is shown.
    ''' </summary>
    Private Function getLastFormIndex() As Integer
        Dim indLdlg, i As Integer
        indLdlg = -1
        For i = 0 To MdiChildren.Length - 1
            ' Exit For keeps the first visible child other than fMain, not the last one in the
            ' array.
            If MdiChildren(i).Visible And Not MdiChildren(i) Is fMain Then
                indLdlg = i
                Exit For
            End If
        Next
        Return indLdlg
    End Function

    ' Leaves the current screen: it is hidden, and kept for its next opening.
    Private Sub exitFromLastForm()
        exitFromLastForm(getLastFormIndex())
    End Sub
    Private Sub exitFromLastForm(ByVal indFrmFocus As Integer)
        ' An index of -1 (only the home screen shown) makes this a no-op.
        If indFrmFocus >= 0 Then MdiChildren(indFrmFocus).Hide()
    End Sub

    Public Sub updateCI()
        Dim rsxBaseName As String
        rsxBaseName = My.Resources.ResourceManager.BaseName
        ' The resource reader is rebuilt from the current UI culture, so texts fetched below
        ' follow any culture change made before this call.
        oDataRsx = New DataRsx(Trim(rsxBaseName), _
                               Me.Name, _
                               GetType(frmLogin).Assembly, _
                               New CultureInfo(My.Application.UICulture.Name))
        Me.TSLogoLabel1.Text = oDataRsx.GetDataRsx(My.Settings.H9Face)
        ' The item indexes assume a fixed order of items in TSMain1 and TSMain2; reordering those
        ' strips would put texts on the wrong items.
        Me.TSMain1.Items(0).Text = oDataRsx.GetDataRsx(My.Resources.TxtConnecter)
        Me.TSMain1.Items(1).Text = oDataRsx.GetDataRsx(My.Resources.TxtImport)
        Me.TSMain1.Items(2).Text = oDataRsx.GetDataRsx(My.Resources.TxtBarCode)

        Me.TSMain1.Items(3).Text = oDataRsx.GetDataRsx(My.Resources.TxtPcSCan)
        Me.TSMain2.Items(0).Text = oDataRsx.GetDataRsx(My.Resources.ProjetLabel)
        Me.CmsSettingsEng.Text = oDataRsx.GetDataRsx(My.Resources.Culture_Eng)
        Me.CmsSettingsFre.Text = oDataRsx.GetDataRsx(My.Resources.Culture_FR)
        MData.oDocChoice.updateCI(oDataRsx)
        Dim helpStartPath As String = Application.StartupPath & Backslash & MData.oDataSettings.getSettingsVal("helpStartDir", "", sDocFileRecu)
        ' Help paths are set only when the help directory exists and holds at least one file. A
        ' missing or empty directory leaves both as Nothing.
        If (Directory.Exists(helpStartPath)) Then
            If Directory.GetFiles(helpStartPath).Length > 0 Then
                MHelp.helpfile = helpStartPath & Backslash & oDataRsx.GetDataRsx(My.Resources.sIconHelp)
                MHelp.helpStartfile = helpStartPath & StartPage & oDataRsx.GetDataRsx(My.Resources.sStart)
            Else
                MHelp.helpfile = Nothing
                MHelp.helpStartfile = Nothing
            End If
        Else
            MHelp.helpfile = Nothing
            MHelp.helpStartfile = Nothing
        End If
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim pts As Point
        ' The mouse position is relative to PictureBox1, so its Left and Top are added to get the
        ' form's client coordinates. For example, a box at (10, 5) clicked at (3, 4) shows the
        ' menu at (13, 9).
        pts = New Point(PictureBox1.Left + e.X, PictureBox1.Top + e.Y)
        CmsSettings.Show(Me, pts)
    End Sub
    Private Sub CmsSettingsEng_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmsSettingsEng.Click
        MForm.changeCulture(My.Resources.Culture_Eng, MData.oDataSettings, oDataRsx)
    End Sub
    Private Sub CmsSettingsFre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmsSettingsFre.Click
        MForm.changeCulture(My.Resources.Culture_FR, MData.oDataSettings, oDataRsx)
    End Sub
    Private Sub PictureBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseHover
        tooltip1.SetToolTip(PictureBox1, oDataRsx.GetDataRsx(My.Resources.TxtSettings))
    End Sub
    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        tooltip1.Hide(PictureBox1)
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        ' Registration happens before the base call and is redone each time the handle is created,
        ' so a recreated handle is registered again.
        oDropOutlook = New DropOutlook(Me, True, nbMaxFileToImport)
        oDropOutlook.EnsureRegistered(Me)
        MyBase.OnHandleCreated(e)
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        ' Unregistering before the base call is done while the handle is still valid.
        oDropOutlook.EnsureUnRegistered(Me)
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub frmProjet2_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        ' Once no drop is running and gapu allows import, the effect follows the DropOk decision
        ' taken in DragEnter. When DropOk is false, this handler leaves the effect untouched.
        If Not dragDropInEnCours And oCtrPrf.gapu(My.Resources.TxtImport) Then
            If oDropOutlook.DropOk Then
                e.Effect = DragDropEffects.Copy
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub frmProjet2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        Dim formats As String()
        If Not dragDropInEnCours And oCtrPrf.gapu(sImport) Then
            ' DropOk is reset on each entry so a previous drag's decision does not carry over.
            oDropOutlook.DropOk = False
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
                oDropOutlook.DropOk = True
            ElseIf e.Data.GetDataPresent("FileGroupDescriptorW") Then
                e.Effect = DragDropEffects.Copy
                oDropOutlook.DropOk = True
            ElseIf e.Data.GetDataPresent(DataFormats.Serializable) Then
                e.Effect = DragDropEffects.Copy
                oDropOutlook.DropOk = True
            ElseIf e.Data.GetDataPresent(DataFormats.Text) Then
                ' Plain text is accepted only when its format list also contains sLicense; other
                ' text is refused.
                formats = e.Data.GetFormats()
                If formats.Contains(sLicense) Then
                    e.Effect = DragDropEffects.Copy
                    oDropOutlook.DropOk = True
                Else
                    e.Effect = DragDropEffects.None
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
            'pb : le dragDrop ne fonctionne plus avec le revue
            'de l'inversion des threads
            If oDropOutlook.DropOk Then
                ' The drop gets its own DocChoice filled by copyFrom from the current choice,
                ' taken when the drag enters.
                dragDropDocChoice = New DocChoice(oDataRsx)
                dragDropDocChoice.copyFrom(MData.oDocChoice)
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub frmProjet2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim th1 As Thread
        If Not dragDropInEnCours Then
            ' Set on the UI thread before the worker starts, so DragEnter, DragOver and any
            ' further drop refuse new drags until the flag is cleared again.
            dragDropInEnCours = True
            ' The thread is started without arguments, so ths1 gets the drop data from this field.
            dragEventArgs = e
            th1 = New Thread(ths1)
            th1.Priority = ThreadPriority.Highest


            ' A background thread, so a drop that can't go on does not keep the program open
            ' once the window closes.
            th1.IsBackground = True

            th1.Start()

        End If
    End Sub

End Class
