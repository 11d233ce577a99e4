' Switches the main window among its MDI child screens from the two tool strips and the logo
' label. Each handler first reads the name of the child at getLastFormIndex, leaves that child
' with exitFromLastForm, then shows the chosen screen and records it in lastFormNameDrop. Each
' screen form is built on first use and kept in its field, and later visits refresh it instead.
' The first TSMain2 item is enabled with a hand cursor while a section screen is shown, and
' disabled when the window returns home. showSelectedTSMain1Item keeps the TSMain1 highlight in
' step with the screen that is shown.
Imports myDoc3D.CVol
Imports myDoc3D
Imports myDoc3D.CDocState
Imports myDoc3D.GLb
Imports myDoc3D.CLg
Imports myDoc3D.CSc
Imports myDoc3D.C3DButton
Imports myDoc3D.CTSButton
Imports myDoc3D.CTable
Imports myDoc3DLibrary
Imports System.IO

Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form

#Region "Validation licence "
#End Region


    ''' <summary>
    ''' Saves the current zoomScreen value in the settings store, then returns to home: it leaves
    ''' the current child, highlights the home item, disables the first TSMain2 item and raises
    ''' fMain.
    ''' </summary>
    Private Sub majZoom()
        MData.oDataSettings.setDataSettings(C_FILE_ZOOM, C_LIBELLE, C_NONE, MData.zoomScreen)
        exitFromLastForm()
        showSelectedTSMain1Item(mySettings.Home)
        TSMain2.Items(0).Enabled = False
        TSMain2.Cursor = Cursors.Default

        fMain.BringToFront()
    End Sub

    Private Sub AccesWebsite()
        Dim msg As DlgQuestion
        Dim pt As Point
        ' One resource string, found with mySettings.GoWeb, is both the dialog text and the target
        ' given to Process.Start once the user answers OK.
        msg = New DlgQuestion(mySettings.ExitApp, oDataRsx.GetDataRsx(mySettings.GoWeb), True)
        ' StartPosition must be Manual, or WinForms would ignore the Left and Top taken from
        ' frmSearchResult.GetPtR when the dialog opens.
        msg.StartPosition = FormStartPosition.Manual
        pt = frmSearchResult.GetPtR()
        msg.Left = pt.X
        pt = frmSearchResult.GetPtR()
        msg.Top = pt.Y
        msg.ShowDialog()
        If msg.DialogResult = Windows.Forms.DialogResult.OK Then
            Process.Start(oDataRsx.GetDataRsx(mySettings.GoWeb))
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here by
        ' hand.
        msg.Dispose()
    End Sub


    ''' <summary>
    ''' Opens one of the four main sections. The current child name is read before anything changes,
    ''' so each case can skip its work when its own screen is already on top.
    ''' </summary>
    Private Sub TSMain1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TSMain1.ItemClicked
        Dim indFrm As Integer
        Dim frmName, sCourant As String
        frmName = Nothing
        indFrm = getLastFormIndex()
        If indFrm >= 0 Then
            frmName = getFrmCtrlName(MdiChildren(indFrm))
            ' The document list of the visualization screen, when it was opened, is closed before
            ' any other screen is shown.
            If frmName = mySettings.Visualization Then
                MForm.m_fDocList?.closeForm()
            End If
        End If
        ' The highlight and the majTSMAIN2 call come before the case checks, so they run even when
        ' the chosen screen is already showing.
        showSelectedTSMain1Item(e.ClickedItem.Name)
        majTSMAIN2(True)
        sCourant = e.ClickedItem.Name
        Select Case sCourant
            Case TS_IMPORT ' 
                ' Every case keeps the same order: leave the current child, record the target in
                ' lastFormNameDrop, enable the first TSMain2 item, then create or refresh the
                ' form.
                If frmName <> mySettings.IMPORT Then
                    exitFromLastForm(indFrm)
                    lastFormNameDrop = mySettings.IMPORT
                    TSMain2.Items(0).Enabled = True
                    TSMain2.Cursor = Cursors.Hand
                    ' On first use the import form is built, docked to fill the parent and framed
                    ' through DlgClose.InitForm. On later visits it is refreshed with updateForm,
                    ' and the same beforeDisplay, Show, afterDisplay sequence is run again.
                    If IsNothing(fImport) Then
                        fImport = New frmImport(0, False, MData.oDocChoice, lvmd3d, Nothing)
                        fImport.MdiParent = Me
                        fImport.MBorderNo()
                        DlgClose.InitForm(fImport)
                        fImport.Dock = DockStyle.Fill
                        fImport.Left = 0
                        fImport.Top = 0
                        fImport.beforeDisplay()
                        fImport.Show()
                        fImport.afterDisplay()
                    Else
                        fImport.updateForm()
                        fImport.beforeDisplay()
                        fImport.Show()
                        fImport.afterDisplay()
                    End If
                End If
            Case TS_DOC ' 
                If frmName <> mySettings.Visualization Then
                    exitFromLastForm(indFrm)
                    lastFormNameDrop = mySettings.Visualization
                    TSMain2.Items(0).Enabled = True
                    TSMain2.Cursor = Cursors.Hand
                    If IsNothing(fDoc) Then
                        ' The zoom for a new document form comes from the stored default
                        ' visualization setting, converted by frmExport.zoomDataScreen. updateData
                        ' runs before loadForm shows it.
                        fDoc = New frmDocChoice(False, False, False, True, True, True, True, False, False, MData.oDocChoice, _
                                    frmExport.zoomDataScreen(DlgColDisplay.GetVisDefaultInBase(MData.oDataSettings, mySettings.direct, C_VIS_DEFAULT, mySettings.screen)), lvmd3d, -1, Nothing)
                        fDoc.updateData()
                        loadForm(fDoc)
                    Else
                        fDoc.updateData()
                        fDoc.Show()
                        fDoc.updateForm()
                        If Not fDoc.Visible Then
                            fDoc.Visible = True
                        End If
                    End If
                End If
            Case TS_SEARCH ' 
                If frmName <> mySettings.Search Then
                    exitFromLastForm(indFrm)
                    lastFormNameDrop = mySettings.ExitApp
                    TSMain2.Items(0).Enabled = True
                    TSMain2.Cursor = Cursors.Hand
                    ' The wait cursor covers both building and refreshing the search form, and it
                    ' is reset after either branch.
                    Me.Cursor = Cursors.WaitCursor
                    If IsNothing(fSearch) Then
                        fSearch = New frmSearch(MData.oDocChoice, lvmd3d)
                        loadForm(fSearch)
                    Else
                        fSearch.updateForm()
                        fSearch.Show()
                        fSearch.BringToFront()
                    End If
                    Me.Cursor = Cursors.Default
                End If
            Case TS_EXPORT '
                If frmName <> mySettings.Export Then
                    exitFromLastForm(indFrm)
                    lastFormNameDrop = mySettings.ExitApp
                    TSMain2.Items(0).Enabled = True
                    TSMain2.Cursor = Cursors.Hand
                    If IsNothing(fExport) Then
                        fExport = New frmExport(False, lvmd3d)
                        loadForm(fExport)
                    Else
                        fExport.updateForm()
                        fExport.Show()
                        fExport.BringToFront()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Maps the name of the child at indFrm to its TSMain1 item name. Names with no case here, such
    ''' as the search screen, fall back to the home item. indFrm is used without a check, so it must
    ''' be a valid MdiChildren index.
    ''' </summary>
    Private Function getTSMainName(ByVal indFrm As Integer) As String
        Dim frmName, tsMainName As String
        tsMainName = mySettings.Home
        frmName = getFrmCtrlName(MdiChildren(indFrm))
        Select Case frmName
            Case mySettings.FILE
                tsMainName = mySettings.Home
            Case mySettings.direct
                tsMainName = TS_SEARCH1
            Case mySettings.Login
                tsMainName = mySettings.Home
            Case mySettings.IMPORT
                tsMainName = TS_IMPORT
            Case mySettings.Visualization
                tsMainName = TS_DOC
            Case mySettings.Zoom
                tsMainName = mySettings.Home
            Case mySettings.Export
                tsMainName = TS_EXPORT
        End Select
        Return tsMainName
    End Function
    Private Sub TSLogoLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSLogoLabel1.Click
        Dim frmName As String
        Dim indFrm As Integer
        ' frmName starts with the home name, so when no child is open the test below compares that
        ' name.
        frmName = mySettings.Home
        indFrm = getLastFormIndex()
        If indFrm >= 0 Then
            frmName = getFrmCtrlName(MdiChildren(indFrm))
        End If

        ' Nothing happens while the FILE screen is current. Otherwise the child is left, and if it
        ' was the visualization screen, its document list is closed and fDoc's data refreshed.
        ' fMain is then updated and raised.
        If frmName <> mySettings.FILE Then
            exitFromLastForm(indFrm)
            Select Case frmName
                Case mySettings.Visualization
                    MForm.m_fDocList?.closeForm()
                    fDoc.updateData()
                Case mySettings.Export
                Case mySettings.Search
                Case mySettings.IMPORT
                Case mySettings.Login1
            End Select
            lastFormNameDrop = mySettings.Home
            TSMain2.Items(0).Enabled = False
            TSMain2.Cursor = Cursors.Default
            Me.fMain.updateForm()
            Me.fMain.BringToFront()
            showSelectedTSMain1Item(mySettings.Home)
        End If
    End Sub

    ''' <summary>
    ''' Handles the secondary strip. The close-list item's name comes from a resource lookup, not a
    ''' constant. The tool-panel item opens a dialog.
    ''' </summary>
    Private Sub TSMain2_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TSMain2.ItemClicked
        Dim indFrm As Integer
        Dim typFrame As String
        Dim dlg As DlgTool
        typFrame = mySettings.FILE
        indFrm = getLastFormIndex()
        Select Case e.ClickedItem.Name
            Case oDataRsx.GetDataRsx(TS_CLOSE_LIST) ' 
                If indFrm >= 0 Then
                    typFrame = getFrmCtrlName(MdiChildren(indFrm))
                End If
                ' Closing from the visualization screen goes back to fDoc itself, with TS_DOC
                ' highlighted and the first TSMain2 item still enabled. Closing from export,
                ' search or import goes home with fMain.Show, and closing from login goes home
                ' with BringToFront.
                If typFrame <> mySettings.FILE Then
                    exitFromLastForm(indFrm)
                    Select Case typFrame
                        Case mySettings.Visualization
                            lastFormNameDrop = mySettings.Visualization
                            MForm.m_fDocList?.closeForm()
                            fDoc.updateData()
                            TSMain2.Items(0).Enabled = True
                            TSMain2.Cursor = Cursors.Hand
                            fDoc.Visible = True
                            fDoc.Show()
                            showSelectedTSMain1Item(TS_DOC)
                        Case mySettings.Export, mySettings.Search, mySettings.IMPORT
                            lastFormNameDrop = mySettings.Home
                            TSMain2.Items(0).Enabled = False
                            TSMain2.Cursor = Cursors.Default
                            fMain.updateForm()
                            fMain.Show()
                            showSelectedTSMain1Item(mySettings.Home)
                        Case mySettings.Login1
                            lastFormNameDrop = mySettings.Home
                            TSMain2.Items(0).Enabled = False
                            TSMain2.Cursor = Cursors.Default
                            fMain.updateForm()
                            fMain.BringToFront()
                            showSelectedTSMain1Item(mySettings.Home)
                    End Select
                End If
            Case TS_PANEL_TOOL
                dlg = New DlgTool()
                ' sender is the TSMain2 strip, read through late binding, so the dialog is given
                ' the strip's location.
                dlg.Left = sender.Location.X
                dlg.Top = sender.Location.Y
                dlg.ShowDialog()
                dlg.Dispose()
                ' After the modal dialog closes, the top child, if any, is refreshed.
                If indFrm >= 0 Then
                    MdiChildren(indFrm).Refresh()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Marks the current screen on TSMain1. The item whose name equals itemName gets opaque white,
    ''' and every other item gets white with alpha 0, which is fully transparent. If no name
    ''' matches, nothing is highlighted; if several match, all are.
    ''' </summary>
    Private Sub showSelectedTSMain1Item(ByVal itemName As String)
        Dim i, indEnd As Integer
        i = 0
        ' The last index is read once before the loop, so the strip must not gain or lose items
        ' while the loop runs.
        indEnd = TSMain1.Items.Count - 1
        While i <= indEnd
            If TSMain1.Items(i).Name = itemName Then
                TSMain1.Items(i).BackColor = Color.FromArgb(255, 255, 255, 255)
            Else
                TSMain1.Items(i).BackColor = Color.FromArgb(0, 255, 255, 255)
            End If
            i = i + 1
        End While
    End Sub

End Class
