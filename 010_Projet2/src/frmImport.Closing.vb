' Handles two of the import form's buttons and its shutdown. One button either starts the mail
' process and shows a confirmation, or shows why it cannot run, based on two user settings. The
' other opens a web-source dialog and, on OK, reloads the document list into the grid. Closing
' saves the splitter position or, when the form runs as a dialog, its location; FormClosed then
' disposes the grid, binding source and context menu.
Imports Projet2Library

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form


    Private Sub pb13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb13.Click
        'demande de confirmation
        Dim attribution As Integer
        Dim userActif As Integer
        Dim rsp As String

        rsp = Nothing
        With dataRessources
            ' Both values are read from the User section with the same default key, then converted
            ' with CInt.
            userActif = CInt(oDataSettings.getSettingsVal(dataSetting.cst_SECTION_USER, dataSetting.cst_USER_ACTIF, dataSetting.cst_USER_ACTIF_DEFAULT))
            attribution = CInt(oDataSettings.getSettingsVal(dataSetting.cst_SECTION_USER, .cst_IDD_ATT_ACT, dataSetting.cst_USER_ACTIF_DEFAULT))
            If userActif <> 0 Then
                ' For an active user the mail process starts first, so the confirmation dialog
                ' appears only after startEmailProcess returns.
                startEmailProcess(_lvmd3d)
                rsp = oDataRsx.GetDataRsx(.cst_IDD_ATT_ACT_CONFIRM_NEW3)
            Else
                ' An attribution outside 0 to 2 leaves rsp as Nothing, so the handler returns
                ' below without showing a dialog.
                Select Case attribution
                    Case 0
                        rsp = oDataRsx.GetDataRsx(.cst_IDD_ATT_ACT_NOT_LOGGED)
                    Case 1
                        rsp = oDataRsx.GetDataRsx(.cst_IDD_ATT_ACT_NOT_ATTRIB1) & .cst_IDD_ATT_ACT_NOT_ATTRIB2
                    Case 2
                        rsp = oDataRsx.GetDataRsx(.cst_IDD_ATT_ACT_NOT_ATTRIB3) & .cst_IDD_ATT_ACT_NOT_ATTRIB4
                End Select
            End If
            If IsNothing(rsp) Then
                Exit Sub
            End If

            'affiche dlg
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(.cst_IDD_ATT_ACT_HEAD2), rsp, False)

            oDlgQuestion.StartPosition = FormStartPosition.Manual
            ' Places the dialog 2 pixels under the clicked control. For example, a control at Left
            ' 10, Top 20, Height 30 gives the screen point of (10, 20) with 32 added to Y. sender
            ' is read late-bound, so it must expose Left, Top and Height.
            oDlgQuestion.Left = Me.PointToScreen(New Point(sender.Left, sender.Top)).X
            oDlgQuestion.Top = Me.PointToScreen(New Point(sender.Left, sender.Top)).Y + sender.Height + 2
        End With
        oDlgQuestion.ShowDialog()
        oDlgQuestion.Dispose()
    End Sub

    Private Sub pb14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb14.Click

        Dim oDlgSourceWeb As DlgSourceWeb
        oDlgSourceWeb = New DlgSourceWeb(Me.GdLn1, Me.GdLn2, m_changeUsed, oDataDocFileTemp, m_fileBytesWeb) 'DataDocFileTemp

        oDlgSourceWeb.ShowDialog()
        If oDlgSourceWeb.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Reloads the documents for the current login and change mode; ResetBindings(False)
            ' signals changed rows without rebuilding the grid's columns.
            oDataDocFileTemp.getDocFilesMain(idTLogin, m_changeUsed)
            bs1.ResetBindings(False)

            dgr1.Refresh()
            ' Lets the refreshed grid process pending messages before showDoc, setIhm and the row
            ' selection use it.
            Application.DoEvents()
            showDoc()
            setIhm()
            dgr1SelectAllRows()
        End If
        oDlgSourceWeb.Dispose()
        ' Forces a collection once the dialog, which was given m_fileBytesWeb, has been disposed.
        GC.Collect()
    End Sub

    Private Sub frmImport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a form not shown as a dialog clears the shared drag-drop flag, stores its splitter
        ' distance and disposes targetToolStrip3.
        If m_useAsDlg = False Then
            If dragDropEnCours = True Then
                MGen.dragDropInEnCours = False
            End If
            oDataSettings.setDataSettings(dataRessources.cst_PANEL_NO_TEXT, dataSetting.cst_FRM_DOC_FILE_FOCUS_SEARCHTEXT, MGen.aucunFocus, SplitContainer1.SplitterDistance)
            targetToolStrip3.Dispose() 'mx
        Else
            oDataSettings.setDataSettings(dataSetting.cst_LAYOUT_DOC_FILE_VERTICAL, dataSetting.cst_LAYOUT_DOC_FILE_HORIZONTAL, dataSetting.cst_FRM_DOC_FILE_FOCUS_SEARCHTEXT, Me.Location)
        End If
    End Sub

    Private Sub frmImport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dgr1.Dispose() 'mx
        openfiledialog1.Dispose() 'mx
        bs1.Dispose() 'mx
        bs1 = Nothing
        ' The temporary document data is disposed only when m_changeUsed is 0; otherwise it stays
        ' alive.
        If m_changeUsed = 0 Then
            If Not IsNothing(oDataDocFileTemp) Then
                oDataDocFileTemp.Dispose()
                oDataDocFileTemp = Nothing
            End If
        End If

        'menu contextuel afficher propriétés fichiers
        Me.cms2.Dispose()
        Me.cms2 = Nothing
        Me.cms2Item1.Dispose()
        Me.cms2Item1 = Nothing
        Me.cms2Item2.Dispose()
        Me.cms2Item2 = Nothing
        Me.cms2Item3.Dispose()
        Me.cms2Item3 = Nothing
        Me.cms2Item4.Dispose()
        Me.cms2Item4 = Nothing
        Me.cms2Item5.Dispose()
        Me.cms2Item5 = Nothing
    End Sub

    ' Named stand-ins for lost constants: resource keys of the mail import's messages, and parts of
    ' setting names (frmImport_Splitter_SplitterDistance as My.Settings spells it; the others keep
    ' their own names).
    ' pb13_Click reads the keys in a With block, so they stand on an object.
    Private Shared ReadOnly dataRessources As New DataRessourcesKeys()
    Private Class DataRessourcesKeys
        Public Const cst_IDD_ATT_ACT As String = "IDD_ATT_ACT"
        Public Const cst_IDD_ATT_ACT_CONFIRM_NEW3 As String = "IDD_ATT_ACT_CONFIRM_NEW3"
        Public Const cst_IDD_ATT_ACT_NOT_LOGGED As String = "IDD_ATT_ACT_NOT_LOGGED"
        Public Const cst_IDD_ATT_ACT_NOT_ATTRIB1 As String = "IDD_ATT_ACT_NOT_ATTRIB1"
        Public Const cst_IDD_ATT_ACT_NOT_ATTRIB2 As String = ""
        Public Const cst_IDD_ATT_ACT_NOT_ATTRIB3 As String = "IDD_ATT_ACT_NOT_ATTRIB3"
        Public Const cst_IDD_ATT_ACT_NOT_ATTRIB4 As String = ""
        Public Const cst_IDD_ATT_ACT_HEAD2 As String = "IDD_ATT_ACT_HEAD2"
        Public Const cst_PANEL_NO_TEXT As String = "frmImport"
    End Class
    ''' <summary>
    ''' cst_LAYOUT_DOC_FILE_VERTICAL and DataRessourcesKeys.cst_PANEL_NO_TEXT share the value
    ''' frmImport, so both closing paths write under the same first name.
    ''' </summary>
    Private Class dataSetting
        Public Const cst_SECTION_USER As String = "User"
        Public Const cst_USER_ACTIF As String = "Actif"
        Public Const cst_USER_ACTIF_DEFAULT As String = "Value"
        Public Const cst_FRM_DOC_FILE_FOCUS_SEARCHTEXT As String = "Splitter"
        Public Const cst_LAYOUT_DOC_FILE_VERTICAL As String = "frmImport"
        Public Const cst_LAYOUT_DOC_FILE_HORIZONTAL As String = "Screen"
    End Class
End Class
