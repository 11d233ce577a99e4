' Runs a three-step document search in an MDI child form: the first picture box picks the search
' criteria, the third picks the document filters, and the fourth runs the search and opens the
' results. The shared search objects live in MData; the constructor creates them, updateForm
' reloads them, and FormClosed disposes them. idTSearch and the pb flags record how far the user
' has got. setIhm recomputes every step's visibility and enabled state from idTSearch. Each time
' the form becomes visible, updateForm re-applies the zoom, the tool strip merge, and any pending
' settings or culture change.
Imports System.Reflection
Imports Projet2Library
Imports QlmLicenseLib

''' <summary>
''' The form is an MDI child, because IniToolStrip3 reads controls from MdiParent and so fails if
''' the form is shown without a parent.
''' </summary>
Public Class frmSearch
    ''' <summary>
    ''' Wraps MGen.ofrmSettings; updateSettings draws the controls only when this is not Nothing.
    ''' </summary>
    Private oDataFrmSettings As DataSettings
    ''' <summary>
    ''' Looks up localized strings and image resource names for the current culture; updateCI
    ''' rebuilds it when the culture changes.
    ''' </summary>
    Private oDataRsx As DataRsx
    ''' <summary>
    ''' Id of the chosen search. -1 means none, and any value greater than 0 unlocks the filter and
    ''' run steps in setIhm.
    ''' </summary>
    Private idTSearch As Integer
    ''' <summary>
    ''' Binds dgr1 to MData.oDataSearchMc.dt. It is re-pointed after the criteria dialog and when
    ''' updateForm recreates the search objects.
    ''' </summary>
    Private bs1 As New BindingSource
    ''' <summary>
    ''' The parent's tool strip that ToolStrip3's items are merged into.
    ''' </summary>
    Private targetToolStrip3 As ToolStrip
    ''' <summary>
    ''' Step flags. pb2OK selects how pb2_Paint draws the arrow, pb3OK gates pb3_Click, and pb4OK
    ''' gates pb4_Click; pb4_Click also clears pb4OK while a search runs.
    ''' </summary>
    Dim pb1Ok, pb2OK, pb3OK, pb4OK As Boolean
    ''' <summary>
    ''' Document filter object that is shared with frmDocChoice and frmSearchResult; its fields are
    ''' read back after frmDocChoice closes.
    ''' </summary>
    Dim m_oDocChoice As DocChoice
    ''' <summary>
    ''' Connector labels that CellFormatting passes to creaMcLongLabel.
    ''' </summary>
    Dim labelET, labelOU, labelPROXI As String
    ''' <summary>
    ''' Filter and criteria summaries built by pb3_Click and pb1_Click and handed to
    ''' frmSearchResult.
    ''' </summary>
    Dim searchFilterTitle As String
    Dim searchMcTitle As String
    ''' <summary>
    ''' License validator that is only stored here and passed on to the child forms.
    ''' </summary>
    Protected _lvmd3d As LicenseValidator
    ''' <summary>
    ''' True until the first updateForm call, which then skips the reload that the constructor and
    ''' Load have already done.
    ''' </summary>
    Private firstDisplay As Boolean
    ''' <summary>
    ''' Scratch bitmap shared by the four paint handlers; each handler releases the previous one
    ''' before creating its own.
    ''' </summary>
    Private workImage As Bitmap
    ''' <summary>
    ''' Zoom percentage the form is currently scaled to. It starts at 100, the design size, and
    ''' updateZoom scales relative to it.
    ''' </summary>
    Private currentZoom As Integer

    ''' <summary>
    ''' InitializeComponent must run first because every later line touches designer controls. The
    ''' constructor then prepares resources, the shared search objects and the step images that Load
    ''' and the click handlers rely on.
    ''' </summary>
    Public Sub New(ByVal vDocChoice As DocChoice, ByRef lvmd3d As LicenseValidator)
        Me.InitializeComponent()
        Me.firstDisplay = True
        Me.oDataFrmSettings = New DataSettings(MGen.ofrmSettings)
        Dim s As String = My.Resources.ResourceManager.BaseName
        ' The resource reader is keyed by the resource base name, this form's name and the current
        ' UI culture, so the texts and images follow the language.
        Me.oDataRsx = New DataRsx(Trim(s), Me.Name, GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.Culture.Name))
        MData.oDataDbGen.getDbGen()
        Me.m_oDocChoice = vDocChoice
        Me._lvmd3d = lvmd3d
        Me.currentZoom = 100

        Me.idTSearch = -1
        ' Both search objects are built from setting values fetched under the Dim3 and
        ' frmSearch_dgr1 keys. updateForm later rebuilds them with the document keys instead.
        MData.oDataSearch = New DataSearch(CStr(MData.oDataSettings.getSettingsVal(My.Settings.Dim3, My.Settings.frmSearch_dgr1, My.Settings.ctSearch)))
        MData.oDataSearchMc = New DataSearchMc(CStr(MData.oDataSettings.getSettingsVal(My.Settings.Dim3, My.Settings.frmSearch_dgr1, My.Settings.cNameSearch)))
        MData.readDataMc(True, 1)

        Me.labelET = My.Settings.LabelEt
        Me.labelOU = My.Settings.LabelOu
        Me.labelPROXI = My.Settings.labelPROXI


        ' The image is fetched by a resource name that is itself localized, so each picture can
        ' differ per culture; updateCI repeats these three lookups.
        Me.pb1.Image = CType(My.Resources.ResourceManager.GetObject(Me.oDataRsx.GetDataRsx(My.Settings.cSearch)), Drawing.Image)
        Me.pb1.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb1.Cursor = Cursors.Hand
        Me.pb3.Image = CType(My.Resources.ResourceManager.GetObject(Me.oDataRsx.GetDataRsx(My.Settings.cResultSearch)), Drawing.Image)
        Me.pb3.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb3.Cursor = Cursors.Hand
        Me.pb4.Image = CType(My.Resources.ResourceManager.GetObject(Me.oDataRsx.GetDataRsx(My.Settings.cShow)), Drawing.Image)
        Me.pb4.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb4.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Load puts the form into its initial state, with only the criteria step available, then binds
    ''' the grid and applies the first zoom.
    ''' </summary>
    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Places the form far outside the visible screen area.
        Me.Left = -10000
        Me.Top = -10000
        MData.updateSettingsfSearch = True
        ' Each binding is two-way and uses OnPropertyChanged, so later changes to the settings
        ' object reach the form. The assignment after each binding sets the value immediately.
        Me.DataBindings.Add(New Binding(My.Settings.BackColor, MGen.ofrmSettings, My.Settings.frmSearch_frmSearch_BackColor, True, DataSourceUpdateMode.OnPropertyChanged))
        Me.BackColor = MGen.ofrmSettings.frmSearch_frmSearch_BackColor
        Me.DataBindings.Add(New Binding(My.Settings.BackgroundImageLayout, MGen.ofrmSettings, My.Settings.frmSearch_frmSearch_BackgroundImageLayout, True, DataSourceUpdateMode.OnPropertyChanged))
        Me.BackgroundImageLayout = MGen.ofrmSettings.frmSearch_frmSearch_BackgroundImageLayout
        Me.DataBindings.Add(New Binding(My.Settings.Font, MGen.ofrmSettings, My.Settings.frmSearch_frmSearch_Font, True, DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = MGen.ofrmSettings.frmSearch_frmSearch_Font
        Me.DataBindings.Add(New Binding(My.Settings.ForeColor, MGen.ofrmSettings, My.Settings.frmSearch_frmSearch_ForeColor, True, DataSourceUpdateMode.OnPropertyChanged))
        Me.ForeColor = MGen.ofrmSettings.frmSearch_frmSearch_ForeColor
        Me.DataBindings.Add(New Binding(My.Settings.Text, MGen.ofrmSettings, My.Settings.frmSearch_frmSearch_Text, True, DataSourceUpdateMode.OnPropertyChanged))
        Me.Text = MGen.ofrmSettings.frmSearch_frmSearch_Text
        ' Needs MdiParent to be set already, because it looks up the parent's tool strip.
        Me.IniToolStrip3()
        Me.PanelImport.Visible = False
        Me.pb1Ok = False
        Me.pb2OK = False
        Me.pb3OK = False
        Me.pb1bis.Visible = False
        Me.pb3bis.Visible = False
        Me.pb4bis.Visible = False
        Me.PanelChoix1.Visible = False
        Me.PanelChoix2.Visible = False
        Me.PanelChoix3.Visible = False
        Me.PanelChoixVer.Visible = False
        ' The panels are filled from m_oDocChoice even while they are hidden, so they show current
        ' values once made visible.
        Me.setPanelChoix1()
        Me.setPanelChoix2()
        Me.setPanelChoix3()
        ' The criteria step is always available, whatever the other flags say.
        pb1Ok = True
        Me.pb2OK = False
        Me.pb3OK = False
        Me.dgr1.Visible = False
        ' -1 is the same id that idTSearch uses for no selected search.
        MData.oDataSearchMc.getSearchMc(-1)
        ' Must follow the data load because it binds bs1 to oDataSearchMc.dt.
        Me.initDgr1()
        MData.updateSettingsfSearch = True
        ' init = True forces scaling even when zoomScreen equals the starting 100, so the grid
        ' font and row height are still set.
        Me.updateZoom(True)
    End Sub

    ''' <summary>
    ''' VisibleChanged fires both on show and on hide; the form is refreshed only when it is shown.
    ''' </summary>
    Private Sub frmSearch_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Me.updateForm()
        End If
    End Sub

    ''' <summary>
    ''' Re-syncs the form with global state. Each pending-change flag is cleared before its update
    ''' runs, so a change is applied only once. After the first display, the search data is reloaded
    ''' and the steps are reset.
    ''' </summary>
    Public Sub updateForm()
        Me.updateZoom(False)
        Me.IniToolStrip3()
        If MData.updateSettingsfSearch Then
            MData.updateSettingsfSearch = False
            updateSettings()
        End If
        If MData.updateCulturefSearch Then
            MData.updateCulturefSearch = False
            updateCI()
        End If
        Me.IniToolStrip3()
        ' The first display comes right after Load, which already loaded the data and reset the
        ' steps, so only the flag is cleared.
        If Me.firstDisplay Then
            Me.firstDisplay = False
        Else
            ' FormClosed sets the shared objects to Nothing. In that case both are recreated from
            ' the document keys and the grid source is re-pointed to the new table.
            If IsNothing(MData.oDataSearchMc) Then
                MData.oDataSearch = New DataSearch(CStr(MData.oDataSettings.getSettingsVal(My.Settings.Dim3, My.Settings.frmSearch_dgr1, My.Settings.ctDoc)))
                MData.oDataSearchMc = New DataSearchMc(CStr(MData.oDataSettings.getSettingsVal(My.Settings.Dim3, My.Settings.frmSearch_dgr1, My.Settings.cNameDoc)))
                resetIhm()
                Me.bs1.DataSource = MData.oDataSearchMc.dt
            Else
                ' Otherwise the existing object is reloaded with -1 and every step returns to its
                ' start state.
                MData.oDataSearchMc.getSearchMc(-1)
                resetIhm()
            End If
            MData.readDataMc(True, 1)
        End If
        ' Each update resets the version choice to current versions only.
        Me.chkVerCur.Checked = True
        Me.chkVerLast.Checked = False
    End Sub

    Public Sub updateSettings()
        Dim oDrawControl As DrawControl = New DrawControl
        ' The combo-type keys read here tell libDrawControl which controls to style.
        Dim keys As String = CStr(MData.oDataSettings.getSettingsVal(My.Settings.Dim3, My.Settings.frmSearch_CSearchComb, My.Settings.CTypeCombo))
        If Not IsNothing(Me.oDataFrmSettings) Then
            Me.BackgroundImageLayout = MGen.ofrmSettings.frmMain_fmPanel1_BackgroundImageLayout
            oDrawControl.libDrawControl(My.Settings.GridColor, My.Settings.frmDocChoice_frmDocChoice_Text, Me, oDataFrmSettings, keys, True)
        End If
        Me.PanelChoix1.BackColor = MGen.ofrmSettings.frmDocChoice_Panel1_BackColor
        Me.PanelChoix2.BackColor = MGen.ofrmSettings.frmDocChoice_Panel2_BackColor
        Me.PanelChoix3.BackColor = MGen.ofrmSettings.frmDocChoice_Panel3_BackColor
        ' The version panel and its check boxes copy lbCode's colors, so they match the
        ' date-choice labels after libDrawControl has styled lbCode.
        Me.PanelChoixVer.BackColor = Me.lbCode.BackColor
        Me.chkVerCur.ForeColor = Me.lbCode.ForeColor
        Me.chkVerLast.ForeColor = Me.lbCode.ForeColor
    End Sub

    ''' <summary>
    ''' Clears the selected search; setIhm then hides the filter step and disables the run step.
    ''' </summary>
    Public Sub resetDataSearch()
        Me.idTSearch = -1
        Me.setIhm()
    End Sub
    ''' <summary>
    ''' Same reset as in Load, plus pb4OK is cleared. The panel labels are refreshed from
    ''' m_oDocChoice before being hidden.
    ''' </summary>
    Private Sub resetIhm()
        Me.PanelImport.Visible = False
        Me.pb1Ok = False
        Me.pb2OK = False
        Me.pb3OK = False
        Me.pb1bis.Visible = False
        Me.pb3bis.Visible = False
        Me.pb4bis.Visible = False
        Me.PanelChoix1.Visible = False
        Me.PanelChoix2.Visible = False
        Me.PanelChoix3.Visible = False
        Me.PanelChoixVer.Visible = False
        Me.setPanelChoix1()
        Me.setPanelChoix2()
        Me.setPanelChoix3()
        pb1Ok = True
        Me.pb2OK = False
        Me.pb3OK = False
        Me.pb4OK = False
        Me.dgr1.Visible = False
    End Sub
    ''' <summary>
    ''' Disposes the grid before the table it is bound to, then releases the shared search objects.
    ''' Setting them to Nothing lets updateForm's IsNothing check detect this and rebuild them.
    ''' </summary>
    Private Sub frmSearch_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dgr1.Dispose()
        If Not IsNothing(MData.oDataSearch) Then
            MData.oDataSearch.Dispose()
            MData.oDataSearch = Nothing
        End If
        If Not IsNothing(MData.oDataSearchMc) Then
            MData.oDataSearchMc.dispose()
            MData.oDataSearchMc = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Localizes and styles the tool strip label, then merges ToolStrip3 into the parent's strip,
    ''' so the label appears in the parent's tool bar.
    ''' </summary>
    Public Sub IniToolStrip3()
        ToolStrip3Label1.Text = Me.oDataRsx.GetDataRsx(My.Settings.cChoice)
        ToolStrip3Label1.Font = New Font(My.Settings.dcmotclef, 12, CType((FontStyle.Bold + FontStyle.Italic), FontStyle), GraphicsUnit.Point, CType(0, Byte))
        ToolStrip3Label1.ForeColor = CType(MData.oDataSettings.getSettingsVal(My.Settings.Dim3, My.Settings.frmMain_ManagePanel, My.Settings.BackColor), Color)
        ToolStrip3Label1.BackColor = Color.White
        ToolStrip3Label1.MergeAction = MergeAction.Append
        Me.ToolStrip3.Items.Add(Me.ToolStrip3Label1)
        ' The parent's control is found by the name held in the Projet2Main1 setting. The CType
        ' fails if that control is not a ToolStrip.
        Me.targetToolStrip3 = CType(MdiParent.Controls(My.Settings.Projet2Main1), ToolStrip)
        ' Reverting the earlier merge first means that repeated calls from updateForm and updateCI
        ' do not stack merged items.
        ToolStripManager.RevertMerge(targetToolStrip3)
        ToolStripManager.Merge(Me.ToolStrip3, targetToolStrip3)
        ' ToolStrip3 itself is hidden because its items are shown in the parent's strip.
        Me.ToolStrip3.Visible = False
    End Sub
    ''' <summary>
    ''' Sets up dgr1 as a read-only, disabled list of search criteria with one visible fill column.
    ''' Columns are added on each call, and Load is the only caller here.
    ''' </summary>
    Public Sub initDgr1()

        Dim oCol As DataGridViewColumn
        Me.bs1.DataSource = MData.oDataSearchMc.dt
        ' With auto-generation off, only the two columns added below appear, whatever columns the
        ' table has.
        Me.dgr1.AutoGenerateColumns = False
        Me.dgr1.DataSource = bs1
        Me.dgr1.BorderStyle = BorderStyle.Fixed3D
        Me.dgr1.CellBorderStyle = DataGridViewCellBorderStyle.None
        Me.dgr1.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.dgr1.RowHeadersVisible = False
        Me.dgr1.ColumnHeadersVisible = False
        Me.dgr1.ColumnHeadersDefaultCellStyle.ForeColor = Me.dgr1.ForeColor
        Me.dgr1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgr1.DefaultCellStyle.ForeColor = Color.White
        Me.dgr1.DefaultCellStyle.BackColor = Color.SteelBlue
        Me.dgr1.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgr1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Me.dgr1.AllowUserToResizeRows = False
        ' 25 is the base row height that updateZoom multiplies by its zoom factor.
        Me.dgr1.RowTemplate.Height = 25
        Me.dgr1.CellBorderStyle = DataGridViewCellBorderStyle.Single
        Me.dgr1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgr1.Enabled = False
        oCol = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(oCol)
        oCol.DataPropertyName = My.Settings.LongLabel
        oCol.Name = My.Settings.longLabelMc
        oCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oCol.DefaultCellStyle.ForeColor = Color.White
        ' The second column is bound but hidden, so its value stays available on the row without
        ' being shown.
        oCol = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(oCol)
        oCol.DataPropertyName = My.Settings.labelMc
        oCol.Name = My.Settings.cLabel
        oCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.DefaultCellStyle.ForeColor = Color.White
        oCol.Visible = False

    End Sub

    ''' <summary>
    ''' Replaces raw cell values at display time. A criteria key is shown as its code from
    ''' oDataMc.dtMc, and a number cell is shown as the row's long label. The underlying table is
    ''' not changed.
    ''' </summary>
    Private Sub dgr1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgr1.CellFormatting

        Dim pGrSelect As DataRow()
        If Not IsNothing(MData.oDataMc) And Not IsNothing(MData.oDataSearchMc) Then
            If Me.dgr1.Columns(e.ColumnIndex).Name = My.Settings.CMcLabel Then
                If Not IsDBNull(e.Value) Then
                    ' The filter is the keyMc setting text followed by the cell value, so a value
                    ' of 7 gives that prefix plus "7". The first matching row's codeMc replaces
                    ' the value, and no match leaves the raw value.
                    pGrSelect = MData.oDataMc.dtMc.Select(CStr(My.Settings.keyMc & e.Value))
                    If pGrSelect.Length > 0 Then
                        e.Value = pGrSelect(0).Item("codeMc")
                    End If
                End If
            ElseIf Me.dgr1.Columns(e.ColumnIndex).Name = My.Settings.cNum Then
                If Not IsDBNull(e.Value) Then
                    ' e.RowIndex is used as the table row index, which holds because bs1 is
                    ' neither sorted nor filtered here.
                    e.Value = MData.oDataSearchMc.creaMcLongLabel(MData.oDataMc, labelET, labelOU, labelPROXI, e.RowIndex)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a horizontal line through the middle of pb1bis into an off-screen bitmap, then copies
    ''' it to the control. With a height of 21, CInt(10.5) rounds to even, so the line is drawn at y
    ''' = 10.
    ''' </summary>
    Private Sub pb1bis_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb1bis.Paint
        If Not IsNothing(Me.workImage) Then
            Me.workImage.Dispose()
            Me.workImage = Nothing
        End If
        Me.workImage = New Bitmap(pb1bis.Size.Width, pb1bis.Size.Height, e.Graphics)
        Dim g As Graphics = Graphics.FromImage(Me.workImage)
        MForm.TraceDroite(g, New Point(0, CInt(Me.pb1bis.Height / 2)), _
                          New Point(Me.pb1bis.Width, CInt(Me.pb1bis.Height / 2)), Color.FromArgb(50, 50, 128), True)
        e.Graphics.DrawImage(Me.workImage, 0, 0)
        g.Dispose()
        Me.workImage.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the arrow 5 pixels inside the box; its look depends on pb2OK, and setIhm repaints pb2
    ''' whenever that flag changes.
    ''' </summary>
    Private Sub pb2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb2.Paint
        If Not IsNothing(Me.workImage) Then
            Me.workImage.Dispose()
            Me.workImage = Nothing
        End If
        Me.workImage = New Bitmap(pb2.Size.Width, pb2.Size.Height, e.Graphics)
        Dim g As Graphics = Graphics.FromImage(Me.workImage)
        MForm.TraceFlecheVB(g, pb2.Width - 5, pb2.Height - 5, Color.Black, pb2OK)
        e.Graphics.DrawImage(Me.workImage, 0, 0)
        g.Dispose()
        Me.workImage.Dispose()
    End Sub

    ''' <summary>
    ''' Same mid-height line as pb1bis, marking that the filter step is done.
    ''' </summary>
    Private Sub pb3bis_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb3bis.Paint
        If Not IsNothing(Me.workImage) Then
            Me.workImage.Dispose()
            Me.workImage = Nothing
        End If
        Me.workImage = New Bitmap(pb3bis.Size.Width, pb3bis.Size.Height, e.Graphics)
        Dim g As Graphics = Graphics.FromImage(Me.workImage)
        MForm.TraceDroite(g, New Point(0, CInt(Me.pb3bis.Height / 2)), _
                          New Point(Me.pb3bis.Width, CInt(Me.pb3bis.Height / 2)), Color.FromArgb(50, 50, 128), True)
        e.Graphics.DrawImage(Me.workImage, 0, 0)
        g.Dispose()
        Me.workImage.Dispose()
    End Sub

    ''' <summary>
    ''' Same mid-height line as pb1bis, marking that a search is running.
    ''' </summary>
    Private Sub pb4bis_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb4bis.Paint
        If Not IsNothing(Me.workImage) Then
            Me.workImage.Dispose()
            Me.workImage = Nothing
        End If
        Me.workImage = New Bitmap(pb4bis.Size.Width, pb4bis.Size.Height, e.Graphics)
        Dim g As Graphics = Graphics.FromImage(Me.workImage)
        MForm.TraceDroite(g, New Point(0, CInt(Me.pb4bis.Height / 2)), _
                              New Point(Me.pb4bis.Width, CInt(Me.pb4bis.Height / 2)), Color.FromArgb(50, 50, 128), True)
        e.Graphics.DrawImage(Me.workImage, 0, 0)
        g.Dispose()
        Me.workImage.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the criteria dialog at the grid's screen position, 600 wide and as tall as the three
    ''' step boxes minus 50. Afterwards it reads back the chosen search, recomputes the steps, and
    ''' builds the criteria title.
    ''' </summary>
    Private Sub pb1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb1.Click
        Me.pb1Ok = True
        Me.pb1bis.Visible = True
        Dim frmMC As dlgSearchMc = New dlgSearchMc(Me.idTSearch, MData.oDataSearch, MData.oDataSearchMc, 600, _
                                           Me.pb1.Height + Me.pb2.Height _
                                          + Me.pb3.Height - 50)
        frmMC.Left = Me.PointToScreen(New Point(Me.dgr1.Left, Me.dgr1.Top)).X
        frmMC.Top = Me.PointToScreen(New Point(Me.dgr1.Top, Me.dgr1.Top)).Y

        frmMC.ShowDialog()
        ' The chosen id is read before Dispose, and setIhm then uses it to decide the next steps.
        Me.idTSearch = frmMC.idTSearch
        frmMC.Dispose()
        Me.setIhm()
        ' The dialog worked on the shared search objects, so the grid source is re-pointed to the
        ' current table.
        Me.bs1.DataSource = MData.oDataSearchMc.dt
        If Me.idTSearch > 0 Then
            Me.dgr1.Visible = True
        Else
            Me.dgr1.Visible = False
        End If
        Me.dgr1.ClearSelection()
        Dim LabelComplet As New System.Text.StringBuilder()
        LabelComplet.Append(My.Settings.lTypeLabel)
        ' The title starts with the lTypeLabel text and joins each row's short label with lAdd.
        ' Three rows give prefix, L0, lAdd, L1, lAdd, L2.
        For iRow As Integer = 0 To MData.oDataSearchMc.dt.Rows.Count - 1
            If iRow > 0 Then
                LabelComplet.Append(My.Settings.lAdd)
            End If
            LabelComplet.Append(MData.oDataSearchMc.creaMcShortLabel(MData.oDataMc, _
                                My.Settings.keyMc, My.Settings.CodeMc, iRow))
        Next
        searchMcTitle = LabelComplet.ToString
    End Sub

    ''' <summary>
    ''' Runs only after a search has been chosen. It opens the document filter dialog on
    ''' m_oDocChoice and, on OK, builds searchFilterTitle from every filter field that is not -1.
    ''' </summary>
    Private Sub pb3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb3.Click
        If pb3OK Then
            Dim frmdDT As frmDocChoice = New frmDocChoice(False, True, True, True, True, False, _
                                                  True, False, False, m_oDocChoice, True, _lvmd3d, -1, Nothing)
            frmdDT.Text = My.Settings.Search
            frmdDT.updateData()
            frmdDT.ShowDialog()
            If frmdDT.DialogResult = DialogResult.OK Then
                Dim strFilter As New System.Text.StringBuilder()
                ' The header says "filter" when the entity document type or the document type is
                ' set. For example, idTentityDocType = 4 with everything else at -1 yields the
                ' filter text followed by cEntityTypeDoc, lb1's caption, ModeleClass and "4".
                If m_oDocChoice.idTentityDocType <> -1 Or m_oDocChoice.idTDocType <> -1 Then
                    strFilter.Append(oDataRsx.GetDataRsx(My.Settings.cFilter))
                Else
                    strFilter.Append(oDataRsx.GetDataRsx(My.Settings.cNoFilter))
                End If
                If m_oDocChoice.idTentityDocType <> -1 Then
                    strFilter.Append(My.Settings.cEntityTypeDoc & lb1.Text & _
                    My.Settings.ModeleClass & CStr(m_oDocChoice.idTentityDocType))
                End If
                If m_oDocChoice.idTentityDoc <> -1 Then
                    strFilter.Append(My.Settings.cEntityDoc & lb2.Text & _
                    My.Settings.NomClasse & CStr(m_oDocChoice.idTentityDoc))
                End If
                If m_oDocChoice.idTContactDoc <> -1 Then
                    strFilter.Append(My.Settings.cContactDoc & lb21.Text & _
                                    My.Settings.ModeleClass & CStr(m_oDocChoice.idTContactDoc))
                End If
                If m_oDocChoice.idTDocType <> -1 Then
                    strFilter.Append(My.Settings.cTypeDoc & Lb3.Text & _
                                    My.Settings.NomClasse & CStr(m_oDocChoice.idTDocType))
                End If
                If m_oDocChoice.idTDocClass1 <> -1 Then
                    strFilter.Append(My.Settings.cContactDoc & Lb4.Text & _
                                    My.Settings.ModeleClass & CStr(m_oDocChoice.idTDocClass1))
                End If
                If m_oDocChoice.idTDocClass2 <> -1 Then
                    strFilter.Append(My.Settings.cDocClass2 & Lb5.Text & _
                     My.Settings.NomClasse & CStr(m_oDocChoice.idTDocClass2))
                End If
                Me.searchFilterTitle = strFilter.ToString
                Me.pb3bis.Visible = True
                setPanelChoix1()
                setPanelChoix2()
                setPanelChoix3()
                Me.PanelChoix1.Visible = True
                Me.PanelChoix2.Visible = True
                Me.PanelChoix3.Visible = True
                Me.PanelChoixVer.Visible = True
            Else
                Me.pb3bis.Visible = False
                Me.PanelChoix1.Visible = False
                Me.PanelChoix2.Visible = False
                Me.PanelChoix3.Visible = False
                Me.PanelChoixVer.Visible = False
            End If
            frmdDT.Dispose()
            ' setIhm recomputes visibility from idTSearch. Because pb3OK implies idTSearch > 0,
            ' the panels end up visible whichever way the dialog closed.
            Me.setIhm()
        End If
    End Sub

    ''' <summary>
    ''' Runs the search with the current filters and shows the results. pb4OK is cleared for the
    ''' duration so repeated clicks are ignored, and it is restored at the end.
    ''' </summary>
    Private Sub pb4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb4.Click
        Dim frmsr As frmSearchResult
        If pb4OK Then
            pb4OK = False
            pb4bis.Visible = True
            ' The search runs on the UI thread, so Refresh paints the running marker and import
            ' panel at once instead of after the work.
            pb4bis.Refresh()
            lbImport.Text = My.Settings.lImport
            PanelImport.Visible = True
            PanelImport.Refresh()
            ' If neither version box is checked, current versions are forced on, so at least one
            ' version choice always applies. A checked "last" box maps to versionsLast = 100,
            ' otherwise 0.
            If Not chkVerLast.Checked Then
                chkVerCur.Checked = True
            End If
            If chkVerCur.Checked Then
                m_oDocChoice.versionsCurrent = True
            Else
                m_oDocChoice.versionsCurrent = False
            End If
            If chkVerLast.Checked Then
                m_oDocChoice.versionsLast = 100
            Else
                m_oDocChoice.versionsLast = 0
            End If
            MData.readDataDoc(True, m_oDocChoice, True)
            ' Every filter field of m_oDocChoice, plus oCtrPrf.liD, is passed to build the
            ' document list that the result form uses.
            MData.oDataDocFileMc.setlistDoc(m_oDocChoice.idTentityDocType, m_oDocChoice.idTentityDoc, _
                                            m_oDocChoice.idTContactDoc, _
                                            m_oDocChoice.idTDocType, m_oDocChoice.idTDocClass1, _
                                            m_oDocChoice.idTDocClass2, m_oDocChoice.codeWhen, _
                                            m_oDocChoice.dateSince, _
                                            m_oDocChoice.dateUntil, m_oDocChoice.versionsCurrent, _
                                            m_oDocChoice.versionsLast, MData.oCtrPrf.liD)

            ' The import label and progress bar are handed to the result form. foundedDoc is read
            ' right after construction, before any ShowDialog.
            frmsr = New frmSearchResult(Me.idTSearch, MData.oDataSearch, MData.oDataSearchMc, _
                                    Me.lbImport, Me.PBarImport, m_oDocChoice, Me.searchFilterTitle, _
                                    Me.searchMcTitle, _lvmd3d)
            pb4bis.Visible = False
            PanelImport.Visible = False
            If frmsr.foundedDoc Then
                PanelImport.Refresh()
                Dim retour As DialogResult = frmsr.ShowDialog(Me)
                ' Edited notes require the Mc table to be reloaded.
                If frmsr.NotesChanged Then
                    MData.oDataMc.getMcDt()
                End If
                ' A new version stamps the document date with the current time, then updateForm
                ' reloads the search data and resets the steps.
                If frmsr.NewVersion Then
                    MData.oDataDbGen.getDbGen()
                    MData.oDataDbGen.setLastDateDatabase(My.Settings.dDoc, Date.Now)
                    Me.updateForm()
                End If
                GC.Collect()
            Else
                Dim question As DlgQuestion = New DlgQuestion( _
                                            oDataRsx.GetDataRsx(My.Settings.cSearchCriteria), _
                                            oDataRsx.GetDataRsx(My.Settings.cNoDocFound), _
                                            False)
                question.ShowDialog()
            End If
            frmsr.Dispose()
            frmsr = Nothing
            pb4OK = True
        End If
    End Sub

    ''' <summary>
    ''' Derives all step states from idTSearch alone: filter panels, the filter marker, pb2OK, pb3OK
    ''' and pb4OK. It then repaints the boxes whose drawing depends on those flags.
    ''' </summary>
    Public Sub setIhm()
        Dim valueDoc, valueVers As Boolean
        If Me.idTSearch > 0 Then
            Me.pb1bis.Visible = True
            Me.pb2OK = True
            Me.pb3OK = True
            valueDoc = True
        Else
            Me.pb1bis.Visible = False
            Me.pb2OK = False
            Me.pb3OK = False
            valueDoc = False
        End If
        If valueDoc Then
            Me.PanelChoix1.Visible = True
            Me.PanelChoix2.Visible = True
            Me.PanelChoix3.Visible = True
            Me.PanelChoixVer.Visible = True
            Me.pb3bis.Visible = True
        Else
            Me.PanelChoix1.Visible = False
            Me.PanelChoix2.Visible = False
            Me.PanelChoix3.Visible = False
            Me.PanelChoixVer.Visible = False
            Me.pb3bis.Visible = False
        End If
        ' PanelChoix1.Visible was just set from valueDoc, so valueVers always ends up equal to
        ' valueDoc.
        If Me.PanelChoix1.Visible Then
            valueVers = True
        Else
            valueVers = False
        End If
        ' Both branches hide the running marker and import panel; only pb4OK differs.
        If valueDoc And valueVers Then
            pb4OK = True
            Me.pb4bis.Visible = False
            Me.PanelImport.Visible = False
        Else
            pb4OK = False
            Me.pb4bis.Visible = False
            Me.PanelImport.Visible = False
        End If
        pb2.Refresh()
        pb3.Refresh()
        pb4.Refresh()
        pb4bis.Refresh()
    End Sub
    Private Sub setPanelChoix1()
        Me.lbText1.Text = m_oDocChoice.txtTentityDocType
        Me.lbText2.Text = m_oDocChoice.txtTentityDoc
        Me.lbText21.Text = m_oDocChoice.txtTContactDoc
    End Sub
    Private Sub setPanelChoix2()
        Me.lbText3.Text = m_oDocChoice.txtTDocType
        Me.lbText4.Text = m_oDocChoice.txtTDocClass1
        Me.lbText5.Text = m_oDocChoice.txtTDocClass2
    End Sub
    ''' <summary>
    ''' codeWhen 0 hides every date label, and 3 shows both dates with their captions. Any other
    ''' code shows only the since date, without a caption.
    ''' </summary>
    Private Sub setPanelChoix3()
        If m_oDocChoice.codeWhen = 0 Then
            Me.lbTextSince.Visible = False
            Me.lbTextUntil.Visible = False
            Me.lbSince.Visible = False
            Me.lbUntil.Visible = False
        ElseIf m_oDocChoice.codeWhen = 3 Then
            Me.lbTextSince.Visible = True
            Me.lbTextUntil.Visible = True
            Me.lbSince.Visible = True
            Me.lbUntil.Visible = True
        Else
            Me.lbTextSince.Visible = False
            Me.lbTextUntil.Visible = False
            Me.lbSince.Visible = True
            Me.lbUntil.Visible = False
        End If
        ' codeWhen is used as an index into txtCodesWhen, so it must be a valid index there.
        Me.lbCode.Text = m_oDocChoice.txtCodesWhen(m_oDocChoice.codeWhen)
        Me.lbSince.Text = m_oDocChoice.dateSince.ToShortDateString
        Me.lbUntil.Text = m_oDocChoice.dateUntil.ToShortDateString
    End Sub
    ''' <summary>
    ''' Rebuilds the resource reader for the current culture and re-localizes the tool strip, step
    ''' images, captions and check boxes. The panel values are then refilled.
    ''' </summary>
    Public Sub updateCI()
        Dim Ressource As String
        Ressource = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(Trim(Ressource), Me.Name, GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.Culture.Name))

        IniToolStrip3()
        Me.pb1.Image = CType(My.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(My.Settings.cSearch)), Drawing.Image)
        Me.pb3.Image = CType(My.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(My.Settings.cResultSearch)), Drawing.Image)
        Me.pb4.Image = CType(My.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(My.Settings.cShow)), Drawing.Image)

        Me.Label1.Text = oDataRsx.GetDataRsx(My.Settings.lLM3D)
        Me.Label2.Text = oDataRsx.GetDataRsx(My.Settings.lLMCD)


        Me.Label3.Text = oDataRsx.GetDataRsx(My.Settings.lSystemContact)
        Me.lb1.Text = oDataRsx.GetDataRsx(My.Settings.lETdoc)

        Me.lb2.Text = oDataRsx.GetDataRsx(My.Settings.lContactOFdoc)

        Me.lb21.Text = oDataRsx.GetDataRsx(My.Settings.lContactLabel)

        Me.Lb3.Text = oDataRsx.GetDataRsx(My.Settings.lTypeDoc)
        Me.Lb4.Text = oDataRsx.GetDataRsx(My.Settings.lDocClass1)
        Me.Lb5.Text = oDataRsx.GetDataRsx(My.Settings.lDocClass2)
        Me.lbTextSince.Text = oDataRsx.GetDataRsx(My.Settings.LVersionsPer)
        Me.lbTextUntil.Text = oDataRsx.GetDataRsx(My.Settings.Jusquew)
        Me.chkVerCur.Text = oDataRsx.GetDataRsx(My.Settings.LCurrentVers)
        Me.chkVerLast.Text = oDataRsx.GetDataRsx(My.Settings.LLatestVers)
        Me.setPanelChoix1()
        Me.setPanelChoix2()
        Me.setPanelChoix3()
    End Sub
    ''' <summary>
    ''' Scales by the ratio of the new zoom to the current one. For example, init with zoomScreen
    ''' 125 gives a factor of 1.25, font 9 and a row height of CInt(31.25) = 31. Zoom 80 gives a
    ''' factor of 0.8, font 8 and a row height of 20.
    ''' </summary>
    Public Sub updateZoom(ByVal init As Boolean)
        Dim zoomFactor As Single
        ' When init is True and zoomScreen is 100, the factor is 1, so the form keeps its size but
        ' the font and row height are still applied.
        If currentZoom <> MData.zoomScreen Or init Then
            zoomFactor = CSng(MData.zoomScreen / currentZoom)
            Me.Scale(New SizeF(zoomFactor, zoomFactor))
            currentZoom = MData.zoomScreen
            If currentZoom < 100 Then
                Me.dgr1.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Else
                Me.dgr1.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            End If
            Me.dgr1.RowTemplate.Height = CInt(25.0F * zoomFactor)
            Me.dgr1.Refresh()
        End If
    End Sub
End Class
