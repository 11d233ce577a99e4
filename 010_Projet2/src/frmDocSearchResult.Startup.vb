' Builds the search-result form's content: a generated grid of matching documents in the left
' pane, an image box in the right pane, a title label and a context menu. frmLoad does the whole
' build and is run again by resetDocList after the old grid is released, so it must leave the form
' usable from any state. It then restores a saved column sort and shows the first document when
' rows exist. A flag shared by the Shown and splitter handlers controls whether OnPaintBackground
' paints the background.
Imports Projet2Library
Partial Public Class frmDocSearchResult
    Inherits System.Windows.Forms.Form


    'doc choice Sub 

    '/doc choice Sub'

#Region "load form"

    ''' <summary>
    ''' Order matters here: the grid must exist and be populated before the sort, title width and
    ''' showDoc steps that read its columns and rows.
    ''' </summary>
    Private Sub frmLoad()

        ' The image-data object takes the "tDocImg" setting saved under this form's name joined
        ' with the settings name, falling back to colDisplaytDocImg.
        Me.oDataDocImg = New DataDocImg(CStr(MData.oDataSettings.getSettingsVal("tDocImg", My.Settings.colDisplaytDocImg, Me.Name & "." & My.Settings.mySettingsName)))

        ' The grid is bound to the search result's table name and DataTable, so it shows whatever
        ' oDataDocSearchRes currently holds.
        Me.oCDgeGen = New CDgrGen(Me.Name, Me.oDataDocSearchRes.dbTableName, oDataDocSearchRes.dt, Me.dbParamTableName, Me.dbParamTypeColName, Me.dsParamTableName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.oCDgeGen)

        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox1)

        initCMS1(My.Settings)
        initCMS2(My.Settings)

        Me.oCDgeGen.initGrid1()
        Me.oCDgeGen.Left = 0

        ' Places the grid 5 pixels below the title label; these sizes only apply until Dock is set
        ' to Fill further down.
        Me.oCDgeGen.Top = 5 + Me.lbTitre.Height
        Me.oCDgeGen.Width = Me.Width - 40

        Me.oCDgeGen.Height = Me.Height - 100
        Me.oCDgeGen.Anchor = AnchorStyles.Top Or AnchorStyles.Left

        Me.oCDgeGen.ScrollBars = ScrollBars.Both
        Me.oCDgeGen.BackgroundColor = SystemColors.Control

        Me.oCDgeGen.Columns("").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.oCDgeGen.Columns("").SortMode = DataGridViewColumnSortMode.NotSortable

        ' Columns listed in tSpecialSort cannot be sorted by clicking their header; their order is
        ' applied only through setTempSort below.
        For i = 0 To Me.tSpecialSort.Length - 1

            Me.oCDgeGen.Columns(Me.tSpecialSort(i)).SortMode = DataGridViewColumnSortMode.NotSortable

        Next

        'oData Sub
        Me.oDataDocSub1 = New DataDocSub(CStr(MData.oDataSettings.getSettingsVal("", "", "")), Me.dbDocSub1TableName, Me.dbDocSub1ColName, Me.dsDocSub1TableName)
        ' Each of the four sub-document lists loads the subtypes of the document type currently
        ' chosen in MData.oDocChoice, each from its own table and column.
        Me.oDataDocSub1.getDocSubType(MData.oDocChoice.idTDocType)

        Me.oDataDocSub2 = New DataDocSub(CStr(MData.oDataSettings.getSettingsVal("", "", "")), Me.dbDocSub2TableName, Me.dbDocSub2ColName, Me.dsDocSub2TableName)
        Me.oDataDocSub2.getDocSubType(MData.oDocChoice.idTDocType)

        Me.oDataDocSub3 = New DataDocSub(CStr(MData.oDataSettings.getSettingsVal("", "", "")), Me.dbDocSub3TableName, Me.dbDocSub3ColName, Me.dsDocSub3TableName)
        Me.oDataDocSub3.getDocSubType(MData.oDocChoice.idTDocType)

        Me.oDataDocSub4 = New DataDocSub(CStr(MData.oDataSettings.getSettingsVal("", "", "")), Me.dbDocSub4TableName, Me.dbDocSub4ColName, Me.dsDocSub4TableName)
        Me.oDataDocSub4.getDocSubType(MData.oDocChoice.idTDocType)


        'creation tri temporaire

        Dim tTypeSort As String
        Dim tOrderSort As String

        ' Reads the saved sort direction, defaulting to OrderSSC; tTypeSort names the column to
        ' sort.
        tOrderSort = MData.oDataSettings.getSettingsVal(Me.Name, "tOrderSort", CStr(My.Settings.OrderSSC))

        tTypeSort = CStr(MData.oDataSettings.getSettingsVal(Me.Name, "", ""))

        ' Skips restoring a sort when the saved direction is Nothing or empty.
        If Not IsNothing(tOrderSort) Then

            If tOrderSort > "" Then

                ' A special column goes through setTempSort, ascending only when the saved value
                ' equals orderSSA and descending for any other value; other columns use the grid's
                ' own setOrder.
                If Me.tSpecialSort.Contains(tTypeSort) Then

                    If tOrderSort = My.Settings.orderSSA Then

                        Me.setTempSort(tTypeSort, System.ComponentModel.ListSortDirection.Ascending)

                    Else

                        Me.setTempSort(tTypeSort, System.ComponentModel.ListSortDirection.Descending)

                    End If

                Else

                    Me.oCDgeGen.setOrder(tTypeSort, tOrderSort)

                End If

            End If

        End If

        Me.Controls.Add(Me.lbTitre)
        Me.oCDgeGen.initTitleLabel(Me.lbTitre, Me.oDataRsx.GetDataRsx("frmContainer"))

        Me.oCDgeGen.getDataParam(-1, 1)

        ' Matches the title to the total width of the displayed columns; the block below then
        ' replaces this with the form width whenever the grid exists.
        Me.lbTitre.Width = Me.oCDgeGen.Columns.GetColumnsWidth(DataGridViewElementStates.Displayed)

        If Not IsNothing(Me.oCDgeGen) Then
            Me.oCDgeGen.Width = Me.ClientSize.Width()
            Me.oCDgeGen.Height = Me.ClientSize.Height - Me.lbTitre.Height - Me.Margin.Vertical

            Me.lbTitre.Width = Me.Width
        End If

        ' Fill docking makes the grid track its pane from now on, superseding the explicit Left,
        ' Top, Width and Height set above.
        Me.oCDgeGen.Dock = DockStyle.Fill
        ' showDoc runs only when there is at least one row, so an empty result leaves the image
        ' pane untouched.
        Me.lockShowDoc = False
        If Me.oCDgeGen.Rows.Count > 0 Then

            showDoc()

        End If

    End Sub

#End Region

#Region "paintbg"

    ''' <summary>
    ''' Background painting stays off until the form is first shown.
    ''' </summary>
    Private Sub frmDocSearchResult_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        Me.enableBGI = True

    End Sub


    Private Sub frmDocSearchResult_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

        showHelp(Me, My.Settings.hlp13)

    End Sub

    ''' <summary>
    ''' While enableBGI is False the base background is not painted at all.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        If Me.enableBGI Then
            MyBase.OnPaintBackground(pevent) 'ou bien sans cette ligne, bug mais revenir erreur si trop grand 11000*11000
        End If
    End Sub

    ''' <summary>
    ''' Background painting is turned off for the whole splitter drag and turned back on once the
    ''' splitter has moved.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoving(sender As Object, e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer1.SplitterMoving
        Me.enableBGI = False
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved

        Me.enableBGI = True

    End Sub

#End Region

#Region "reset"

    ''' <summary>
    ''' Calls prepareToDispose on the current grid and drops it, then rebuilds everything through
    ''' frmLoad, which creates a new grid and reloads the settings and menus.
    ''' </summary>
    Public Sub resetDocList() 'utiliser seulement pour trouver de nouveau nouveaux docs 
        oCDgeGen.prepareToDispose()
        oCDgeGen = Nothing
        frmLoad()
    End Sub

#End Region

    ''' <summary>
    ''' Recreates every menu item on each call, so a reload never reuses the previous items; the
    ''' menu order is Item1 (holding the Item11 text box), Item2, Item6, Item5.
    ''' </summary>
    Private Function initCMS1(vSettings As Object) As ContextMenuStrip

        Me.cms1 = New ContextMenuStrip()
        Me.cms1Item1 = New ToolStripMenuItem()
        Me.cms1Item11 = New ToolStripTextBox()
        Me.cms1Item2 = New ToolStripMenuItem()
        Me.cms1Item4 = New ToolStripMenuItem()
        Me.cms1Item5 = New ToolStripMenuItem()

        Me.cms1Item6 = New ToolStripMenuItem()
        Me.cms1.Items.AddRange(New ToolStripItem() {Me.cms1Item1, Me.cms1Item2, Me.cms1Item6, Me.cms1Item5})

        ' Resets the stored column index to -1 on every rebuild.
        Me.cms1IndexColumn = -1

        Me.cms1Item1.Text = ""
        Me.cms1Item1.AccessibleDescription = Nothing
        Me.cms1Item1.AccessibleName = Nothing
        Me.cms1Item1.BackgroundImage = Nothing
        Me.cms1Item1.ShortcutKeyDisplayString = Nothing
        Me.cms1Item1.Text = Me.oDataRsx.GetDataRsx("")
        Me.cms1Item1.DropDownItems.AddRange(New ToolStripItem() {Me.cms1Item11})

        Me.cms1Item11.Text = ""
        Me.cms1Item11.AccessibleDescription = Nothing
        Me.cms1Item11.AccessibleName = Nothing
        Me.cms1Item11.BackgroundImage = Nothing
        Me.cms1Item11.ToolTipText = Me.oDataRsx.GetDataRsx("")
        Me.cms1Item11.TextBox.Text = ""

        Me.cms1Item2.Text = ""
        Me.cms1Item2.AccessibleDescription = Nothing
        Me.cms1Item2.AccessibleName = Nothing
        Me.cms1Item2.BackgroundImage = Nothing
        Me.cms1Item2.ShortcutKeyDisplayString = Nothing
        Me.cms1Item2.Text = Me.oDataRsx.GetDataRsx("")

        Me.cms1Item5.Text = ""
        Me.cms1Item5.AccessibleDescription = Nothing
        Me.cms1Item5.AccessibleName = Nothing
        Me.cms1Item5.BackgroundImage = Nothing
        Me.cms1Item5.ShortcutKeyDisplayString = Nothing
        Me.cms1Item5.Text = Me.oDataRsx.GetDataRsx("")

        Me.cms1Item6.Text = ""
        Me.cms1Item6.AccessibleDescription = Nothing
        Me.cms1Item6.AccessibleName = Nothing
        Me.cms1Item6.BackgroundImage = Nothing
        Me.cms1Item6.ShortcutKeyDisplayString = Nothing
        Me.cms1Item6.Text = Me.oDataRsx.GetDataRsx("")

        ' Applies this form's per-form menu setup before the license check, so the And below can
        ' only keep or remove the enabled state that setCms leaves.
        MData.oCtrPrf.setCms(Me.Name, Me.cms1)

        ' An item stays enabled only if it was already enabled and the license feature check on
        ' _lvmd3d passes.
        Me.cms1Item1.Enabled = Me.cms1Item1.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 4)
        Me.cms1Item11.Enabled = Me.cms1Item11.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 4)
        Me.cms1Item2.Enabled = Me.cms1Item2.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 4)
        Me.cms1Item4.Enabled = Me.cms1Item4.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 4)
        Me.cms1Item5.Enabled = Me.cms1Item5.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 4)
        Me.cms1Item6.Enabled = Me.cms1Item6.Enabled And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 4)

        Return Me.cms1

    End Function

End Class
