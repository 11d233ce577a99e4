' Drives the settings context menu of frmDocChoice and the dialogs it opens. CmsSettings_Opening
' looks up the control the menu was opened from and shows, hides or enables the help, settings and
' choice-list items from that control's name, user-right checks and licence feature checks. The
' settings item opens a DlgParam placed beside that control and saves the settings afterwards. The
' choice-list item either shows a message, when the level above has no selection, or calls
' setListex, which edits a choice table and writes the new id back into m_oDocChoice. showDocList
' creates the document list child form on first use and only refreshes it after that.
Imports System.Data.OleDb
Imports Projet2Library
Imports QlmLicenseLib
Imports win = System.Windows.Forms

Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

    Private Sub CmsSettings_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CmsSettings.Opening
        Dim c As Object
        ' The menu is cancelled outright unless m_allowSetQQQ is set, and also when it was opened
        ' from a control not named below.
        If m_allowSetQQQ Then
            c = getSourceParentWithName(CmsSettings)
            If CType(c, Control).Name = "PictureBox1" Or CType(c, Control).Name = "bFindImportScan" Then
                CmsSettingsAide.Visible = True
                CmssettingsParametrage.Visible = False
                ' When getIdTPU returns -1, the choice list is enabled with no right or licence
                ' check. Otherwise it needs both the gapu value and licence feature (0, 2).
                If oCtrPrf.getIdTPU() = -1 Then
                    CmsSettingsListeDeChoix.Enabled = True
                Else
                    CmsSettingsListeDeChoix.Enabled = CBool(oCtrPrf.gapu("dlg:frmEntitiesFindAttach")) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 2)
                End If
                CmsSettingsListeDeChoix.Visible = True
            ElseIf CType(c, Control).Name = "PictureBoxSettings" Then
                CmsSettingsAide.Visible = True
                ' The settings item is offered only when the form is used neither as a dialog nor
                ' as a control. Even then it stays disabled without the frmSettings right and
                ' licence feature (2, 32).
                If Not (m_useAsDlg Or m_useAsCtrl) Then
                    CmssettingsParametrage.Visible = True
                    CmssettingsParametrage.Enabled = CBool(oCtrPrf.gapu("frm:frmSettings")) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 32)
                Else
                    CmssettingsParametrage.Visible = False
                End If
                CmsSettingsListeDeChoix.Visible = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = True
        End If

    End Sub

    Private Sub CmsSettingsAide_Click(sender As Object, e As System.EventArgs) Handles CmsSettingsAide.Click
        showHelp(Me, "frmDocChoice")
    End Sub

    Private Sub CmssettingsParametrage_Click(sender As Object, e As System.EventArgs) Handles CmssettingsParametrage.Click
        Dim oCtrl As Control
        Dim x As Integer
        Dim oCtrlParent As Control
        Dim oDlgParam As DlgParam
        Dim hMax, xForm As Integer
        Dim oDlgParamLoc As DlgParam
        Dim loc, loc2 As Point

        oCtrl = getSourceParentWithName(CmsSettings)
        ' sender is late-bound here, so it must expose Owner, the menu strip whose screen position
        ' is converted into form client coordinates.
        loc = New Point(sender.Owner.Left, sender.Owner.Top)
        loc2 = Me.PointToClient(loc)
        ' The dialog is placed 20 px to the right of the source control. For example, with client
        ' X 1400, Left 100 and Width 200, x is 1720.
        x = loc2.X + oCtrl.Left + oCtrl.Width + 20

        ' This assumes the dialog is 400 px wide. In the example, 1720 + 400 > 1920, so x moves to
        ' the left side: 1400 + 100 - 420 = 1080. If that is negative, the dialog is pushed
        ' against the right screen edge instead.
        If x + 400 > Screen.PrimaryScreen.Bounds.Width Then
            loc2 = New Point(sender.Owner.Left, sender.Owner.Top)
            loc = Me.PointToClient(loc2)
            x = loc.X + oCtrl.Left - 400 - 20
            If x < 0 Then
                x = Screen.PrimaryScreen.Bounds.Width - 400
            End If
        End If

        ' The panel cases place the dialog beside the panel's container rather than using x for
        ' placement alone. The dialog is pinned to the top and its height is cut to fit the
        ' primary screen.
        If oCtrl.Name = "fmPanel1" Or oCtrl.Name = "fmPanel2" Or oCtrl.Name = "fmPanel3" Then
            oDlgParam = New DlgParam(x, oCtrl, Me.Name, oDataFrmSettings, My.Application.OpenForms, _
                                              MData.oDataSettings.getSettingsVal("frmMain", My.Settings.dlgParam, My.Settings.colorName), _
                                              MData.oDataSettings.getSettingsVal("frmMain", My.Settings.dlgParam, My.Settings.colorParentName), _
                                              MData.oDataSettings.getSettingsVal("frmMain", My.Settings.ColSize, My.Settings.colorName), _
                                              MData.oDataSettings.getSettingsVal("frmMain", My.Settings.ColSize, My.Settings.colorParentName))
            oDlgParam.Top = 0
            hMax = Screen.PrimaryScreen.Bounds.Height
            If oDlgParam.Height > hMax Then
                oDlgParam.Height = hMax - 10
            End If

            oCtrlParent = oCtrl.Parent
            loc2 = New Point(oCtrlParent.Bounds.Left, oCtrlParent.Bounds.Top)
            loc = Me.PointToScreen(loc2)
            xForm = loc.X

            ' The dialog goes to the left of the container if it fits there. Otherwise it goes to
            ' the right if it stays on screen, and otherwise it sits flush against the right
            ' screen edge.
            If xForm - Me.Parent.Left - 5 > oDlgParam.Width Then
                oDlgParam.Left = xForm - Me.Parent.Left - oDlgParam.Width - 5
            ElseIf (xForm + oCtrlParent.Parent.Width + oDlgParam.Width + 5) < Screen.PrimaryScreen.Bounds.Width Then
                oDlgParam.Left = xForm + oCtrlParent.Parent.Width + 5
            Else
                oDlgParam.Left = Screen.PrimaryScreen.Bounds.Width - oDlgParam.Width
            End If

            oDlgParam.ShowDialog()
            ' After the modal dialog closes, the form takes the panel background layout from the
            ' settings. It then reapplies the settings and raises updateSettingsfSearch so the
            ' search side refreshes.
            Me.BackgroundImageLayout = MGen.ofrmSettings.frmMain_fmPanel1_BackgroundImageLayout
            oDlgParam.Dispose()

            updateSettings()
            updateSettingsfSearch = True
        Else
            oDlgParamLoc = New DlgParam(x, oCtrl, Me.Name, oDataFrmSettings, My.Application.OpenForms, _
                                        MData.oDataSettings.getSettingsVal("frmMain", My.Settings.dlgParam, My.Settings.colorName), _
                                        MData.oDataSettings.getSettingsVal("frmMain", My.Settings.dlgParam, My.Settings.colorParentName), _
                                        MData.oDataSettings.getSettingsVal("frmMain", My.Settings.ColSize, My.Settings.colorName), _
                                        MData.oDataSettings.getSettingsVal("frmMain", My.Settings.ColSize, My.Settings.colorParentName))
            oDlgParamLoc.ShowDialog()
            oDlgParamLoc.Dispose()
        End If
        ' Settings are saved on both paths, whatever the dialog returned.
        MGen.ofrmSettings.Save()
    End Sub

    Private Sub CmsSettingsListeDeChoix_Click(sender As Object, e As System.EventArgs) Handles CmsSettingsListeDeChoix.Click
        Dim cAttach As Control
        Dim showMsg As Boolean
        Dim msg, filter As String
        Dim oMSDial As DlgInfo

        cAttach = getSourceParentWithName(CmsSettings)
        msg = Nothing
        showMsg = False

        ' A level cannot be listed while its parent id is -1. In that case a resource message
        ' names the missing level and no list is opened.
        If cAttach.Name = My.Settings.frmDocChoice_lblPicEntityType And m_oDocChoice.idTentityDocType = -1 Then
            showMsg = True
            msg = getRsxMsg(oDataRsx, "tEntityType")
        ElseIf cAttach.Name = My.Settings.frmDocChoice_lblPicEntity And m_oDocChoice.idTentityDoc = -1 Then
            showMsg = True
            msg = getRsxMsg(oDataRsx, "tEntity")
        ElseIf cAttach.Name = My.Settings.frmDocChoice_lblPicDocType And m_oDocChoice.idTDocType = -1 Then
            showMsg = True
            msg = getRsxMsg(oDataRsx, "tDocType")
        ElseIf cAttach.Name = My.Settings.frmDocChoice_lblPicDocClass1 And m_oDocChoice.idTDocClass1 = -1 Then
            showMsg = True
            msg = getRsxMsg(oDataRsx, "tDocClass1")
        End If

        If showMsg Then
            oMSDial = New DlgInfo(msg, getRsxMsg(oDataRsx, "ScanItemDefaultName"))
            oMSDial.Location = CmsSettingsListeDeChoix.Owner.Location
            oMSDial.ShowDialog()
            oMSDial.Close()
            oMSDial.Dispose()
            oMSDial = Nothing
        Else
            ' Each case passes the list's grid, its data, the parent id that filters it and the
            ' m_oDocChoice field that receives the chosen id by reference.
            Select Case cAttach.Name
                Case "PictureBoxPwd"
                    setListex(dgr1, MData.oDataEntityType, My.Settings.frmMain_GroupBoxPanel, _
                              0, My.Settings.EntityTypeName, Label1.Text, _
                              m_oDocChoice.idTentityDocType)
                Case "PictureBoxPwd1"
                    setListex(dgr2, MData.oDataEntity, My.Settings.EntityDocList, m_oDocChoice.idTentityDocType, My.Settings.EntityName, _
                              Label1.Text, m_oDocChoice.idTentityDoc)
                Case "PictureBoxPwd2"
                    setListex(dgr21, MData.oDataContact, My.Settings.ContactFindAttach, m_oDocChoice.idTentityDoc, My.Settings.ContactDocList, _
                              Label1.Text, m_oDocChoice.idTContactDoc)
                Case "Label2"
                    ' The binding source filter is replaced for the duration of the dialog and
                    ' then restored, so the grid shows its usual rows again afterwards.
                    filter = bindingSource3.Filter
                    bindingSource3.Filter = My.Settings.documentDefName
                    setListex(dgr3, MData.oDataDocType, _
                              My.Settings.frmMain_GroupBoxPanel, _
                              0, _
                              My.Settings.DocTypeName, _
                              Label2.Text, m_oDocChoice.idTDocType)
                    bindingSource3.Filter = filter
                Case "PictureBoxPwd5"
                    setListex(dgr4, MData.oDataDocClass1, _
                              My.Settings.frmMain_TableLayoutPanel2, _
                              m_oDocChoice.idTDocType, _
                              My.Settings.DocClass1, _
                              Label2.Text, _
                              m_oDocChoice.idTDocClass1)
                ' The document class 2 case is recognised by passing frmMain_TableLayoutPanel4 as
                ' idName. This makes setListex also filter on the current class 1 id.
                Case My.Settings.PictureBoxPwd6
                    setListex(dgr5, MData.oDataDocClass2, _
                              My.Settings.DocTypeName, _
                              m_oDocChoice.idTDocType, _
                              My.Settings.frmMain_TableLayoutPanel4, _
                              Label2.Text, _
                              m_oDocChoice.idTDocClass2)
                Case Else
            End Select
        End If

    End Sub

#Region "Doc List"

    Private Sub showDocList()
        Me.Cursor = Cursors.WaitCursor
        lastFormNameDrop = My.Settings.DocList

        ' The document list form is created once as an MDI child filling the parent and kept in
        ' m_fDocList. Later calls only refresh it with updateForm and bring it forward.
        If IsNothing(m_fDocList) Then
            m_fDocList = New frmDocList(_lvmd3d, Me.Width)
            m_fDocList.MdiParent = Me.MdiParent
            m_fDocList.Refresh()
            m_fDocList.Dock = DockStyle.Fill
            ' The cursor is reset before Show, since showing the form can take time. It is reset
            ' again below for the refresh path.
            Me.Cursor = Cursors.Default
            m_fDocList.Show()
            m_fDocList.BringToFront()
        Else
            m_fDocList.updateForm()
            m_fDocList.BringToFront()
        End If

        Me.Cursor = Cursors.Default

    End Sub

#End Region

    Private Sub setListex(dgrx As DataGridView, oDataChoix As Object, idNameSup As String, idValueSup As String, idName As String, titre As String, ByRef idValue As Integer)
        Dim oDlgListe As DlgListeChoix
        Dim colFiltre As String
        Dim idNew As Integer
        Dim idFiltre As Integer

        ' Only the class 2 call uses the extra filter column and id overload. Every other caller
        ' gets the plain dialog.
        If idName = My.Settings.frmMain_TableLayoutPanel4 Then
            colFiltre = "idTDocClass1"
            idFiltre = m_oDocChoice.idTDocClass1
            oDlgListe = New DlgListeChoix(idNameSup, idValueSup, colFiltre, idFiltre, oDataChoix, titre)
        Else
            colFiltre = "idTDocType"
            idFiltre = 0
            oDlgListe = New DlgListeChoix(idNameSup, idValueSup, oDataChoix, titre)
        End If

        dgrx.Refresh()
        ' The grid is refreshed before and after the modal dialog so it reflects any rows the
        ' dialog changed.
        oDlgListe.ShowDialog()
        dgrx.Refresh()

        ' On OK, the profile is notified around the update through memoNewDocChoice and then
        ' addNewDocChoice plus majPrf, but only when getIdTPU is not -1. setMajQQQ returns a row
        ' index, or -1 when there is no row to select.
        If oDlgListe.DialogResult = win.DialogResult.OK Then
            If oCtrPrf.getIdTPU() <> -1 Then
                oCtrPrf.memoNewDocChoice(oDataChoix)
            End If
            idNew = setMajQQQ(oDataChoix, idName)
            refreshBindingSource(CType(dgrx.DataSource, BindingSource))
            If oCtrPrf.getIdTPU() <> -1 Then
                oCtrPrf.addNewDocChoice(oDataChoix)
                oCtrPrf.majPrf()
                updateAutofDocList = True
            End If
            If idNew <> -1 Then
                ' Because idValue is passed ByRef, this writes the new row's id straight into the
                ' caller's m_oDocChoice field. With -1 the previous selection is kept.
                idValue = oDataChoix.dt.Rows(idNew)(idName)
            End If
            refreshData(0)
            refreshTableaux()
        Else
            ' On Cancel, RejectChange is called on the data object so edits made in the dialog are
            ' not kept.
            oDataChoix.RejectChange()
        End If

        oDlgListe.Dispose()
    End Sub
End Class
