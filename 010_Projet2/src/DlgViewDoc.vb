' Shows one document in a hosted ViewDoc control and adds page navigation, zoom, rotation, print
' setup and two search modes: free text search, or stepping through a caller-supplied list of
' highlight terms. Both constructors store their arguments and call newDlgViewDoc. That method
' picks the layout (view option 1 adds the thumbnail grid dgr1; touch mode forces option 2),
' builds the viewer and calls loadViewDoc to place it and open the document. On Shown,
' DlgViewDoc_Activated lays out the controls. It may ask DlgViewDocHL whether to keep
' highlighting, and it starts a background thread that builds thumbnails into ImageList1 and posts
' row refreshes back through majDgr1. Closing saves position, size and zoom, stops that thread and
' disposes the viewer.
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Threading

Imports Projet2, Projet2.ClassCollections, Projet2Library, Projet2Library.ClassCollections, Projet2LibScan, Projet2LibScan.ClassLibCollectionsScan

Public Class DlgViewDoc

    ''' <summary>
    ''' WithEvents so the oViewDoc_* Handles clauses receive the viewer's page, mouse and display
    ''' events; created in newDlgViewDoc, disposed in FormClosed.
    ''' </summary>
    Private WithEvents oViewDoc As Projet2LibScan.ViewDoc
    ''' <summary>
    ''' When set, loadViewDoc opens this file and ignores m_fileBytes.
    ''' </summary>
    Private m_filePdfName As String
    ''' <summary>
    ''' Document content; loadViewDoc shows it, and endInitThumbnails reads it again on the
    ''' background thread. When it is Nothing, no thumbnails are built.
    ''' </summary>
    Private m_fileBytes As Byte()
    ''' <summary>
    ''' The three highlight arrays are passed to ViewDoc as received; only m_listHLMcText also fills
    ''' cbSearchMC, with duplicates removed.
    ''' </summary>
    Private m_listHLMcText() As String
    Private m_listHLMcTextOri() As String
    Private m_listHLMcOccur() As Integer
    ''' <summary>
    ''' 1 means viewer plus thumbnail grid, 2 means viewer alone with the form narrowed by
    ''' dgr1Width; touch mode overrides it to 2.
    ''' </summary>
    Private m_viewOption As Integer
    ''' <summary>
    ''' True while the highlight-term search controls are the active search UI; DlgViewDoc_Activated
    ''' offers DlgViewDocHL only in that case and clears it on Cancel.
    ''' </summary>
    Private highLight As Boolean
    ''' <summary>
    ''' Stays 1 until the first DlgViewDoc_Activated run, so the first-time work runs once;
    ''' cbSearchMC_SelectedIndexChanged ignores selection changes while it is still 1.
    ''' </summary>
    Private init As Integer = 1
    Private oDlgQuestion As DlgQuestion
    Private ths1 As ThreadStart
    Private th1 As Thread
    ''' <summary>
    ''' Used in both directions: FormClosing sets it to ask the thumbnail thread to stop, and the
    ''' thread sets it itself when no further thumbnail can be built.
    ''' </summary>
    Private th1End As Boolean
    ''' <summary>
    ''' endInitThumbnails hands this delegate to dgr1.BeginInvoke, so majImgDgr1 runs on the UI
    ''' thread and never on the worker thread.
    ''' </summary>
    Public majDgr1 As majDgr1Handler = New majDgr1Handler(AddressOf majImgDgr1)
    Private _ln1 As String
    Private _ln2 As String
    Private oDataRsx As Projet2Library.DataRsx
    ''' <summary>
    ''' Its QlmLicense feature check is one of the two conditions that enable btnSetupPrint.
    ''' </summary>
    Protected _lvmd3d As LicenseValidator

    ''' <summary>
    ''' Requested size; DlgViewDoc_Activated resets the form to m_ww x m_hh before laying out.
    ''' </summary>
    Private m_ww As Integer
    Private m_hh As Integer
    Private m_filename As String

    ''' <summary>
    ''' Click debounce for zoom and rotate: a click within 400 ms of the previous one is ignored.
    ''' The stamp is updated even on ignored clicks, so clicks at 0, 300 and 600 ms run only the
    ''' first (300 and 300 ms gaps).
    ''' </summary>
    Dim LastTimeClick As DateTime
    Dim MinIntervalClick As Double = 400
    ''' <summary>
    ''' Set when the form becomes minimized, so the next SizeChanged, the restore, lays the viewer
    ''' out again.
    ''' </summary>
    Private formMinimized As Boolean
    ''' <summary>
    ''' Binds dgr1 to ImageList1.Images, so the grid has one row per image.
    ''' </summary>
    Private bs1 As New BindingSource()
    ''' <summary>
    ''' Grid width without its scrollbar; in view option 2 the form is narrowed by this amount
    ''' instead.
    ''' </summary>
    Private dgr1Width As Integer = 132
    Private formSettingName As String
    Private odlginfo As DlgInfo
    ''' <summary>
    ''' Set after a forward search finds nothing more; the next forward miss then restarts from the
    ''' beginning instead of only reporting the end.
    ''' </summary>
    Private searchNextEnd As Boolean
    Private searchPrevEnd As Boolean
    ''' <summary>
    ''' True when the screen-type setting forces touch mode: side buttons hidden, the floating
    ''' ToolStrip1 used for navigation.
    ''' </summary>
    Private targetTouch As Boolean
    ''' <summary>
    ''' Right-click menu built in initCms1; its items share Click handlers with the side buttons.
    ''' </summary>
    Friend WithEvents cms1 As ContextMenuStrip
    Private cms1IndexColumn As Integer
    Friend WithEvents cms1Item1 As ToolStripMenuItem
    Friend WithEvents cms1Item2 As ToolStripMenuItem
    Friend WithEvents cms1Item3 As ToolStripMenuItem
    Friend WithEvents cms1Item4 As ToolStripMenuItem
    Friend WithEvents cms1Item5 As ToolStripMenuItem
    Friend WithEvents cms1Item6 As ToolStripMenuItem
    Friend WithEvents cms1Item7 As ToolStripMenuItem
    Friend WithEvents cms1Item8 As ToolStripMenuItem
    Friend WithEvents cms1Item9 As ToolStripMenuItem
    ''' <summary>
    ''' Created only in touch mode by initToolStrip1; being WithEvents, assigning them connects the
    ''' Handles clauses on the navigation handlers.
    ''' </summary>
    Friend WithEvents toolStripItem1 As ToolStripButton
    Friend WithEvents toolStripItem2 As ToolStripItem
    Friend WithEvents toolStripItem3 As ToolStripItem
    Friend WithEvents toolStripItem4 As ToolStripItem

    ''' <summary>
    ''' Plain viewer without highlight terms; InitializeComponent must run first because
    ''' newDlgViewDoc uses the designer controls.
    ''' </summary>
    Public Sub New(ByVal viewOption As Integer, ByVal ln1 As String, ByVal ln2 As String, ByRef lvmd3d As LicenseValidator, _
                   ByVal fileBytes() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByVal fileName As String)

        InitializeComponent()
        m_viewOption = viewOption
        m_fileBytes = fileBytes
        _ln1 = ln1
        _ln2 = ln2
        _lvmd3d = lvmd3d
        m_ww = ww
        m_hh = hh
        m_filename = fileName
        newDlgViewDoc(False)
    End Sub

    ''' <summary>
    ''' Viewer with highlight terms; the three arrays are expected to be parallel and go to ViewDoc
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal viewOption As Integer, ByVal ln1 As String, ByVal ln2 As String, ByRef lvmd3d As LicenseValidator, _
                ByVal fileBytes() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByVal fileName As String, _
                ByVal listHLMcText() As String, ByVal listHLMcTextOri() As String, ByVal listHLMcOccur() As Integer)

        InitializeComponent()
        m_viewOption = viewOption
        _ln1 = ln1
        _ln2 = ln2
        _lvmd3d = lvmd3d
        m_ww = ww
        m_hh = hh
        m_filename = fileName
        m_fileBytes = fileBytes
        m_listHLMcText = listHLMcText
        m_listHLMcTextOri = listHLMcTextOri
        m_listHLMcOccur = listHLMcOccur
        newDlgViewDoc(True)
    End Sub

    ''' <summary>
    ''' Order matters here: view option and touch mode first, then formSettingName, which is used to
    ''' read settings, then the viewer is built. loadViewDoc needs both the viewer and the setting
    ''' name.
    ''' </summary>
    Private Sub newDlgViewDoc(ByVal viewMC As Boolean)

        Dim rsxBaseName As String = My.Resources.ResourceManager.BaseName
        Dim formPosition As Object

        ' A setting value of 1 forces touch mode, which always uses view option 2 without the
        ' thumbnail grid, whatever the caller passed.
        ' The main window's Standard/Tablette menu stores the type (a String setting).
        If CStr(MData.oDataSettings.getSettingsVal("App", "Screen", "Type")) = "1" Then
            m_viewOption = 2
            targetTouch = True
        Else
            targetTouch = False
        End If
        ' Localized texts for the context menu and the info dialogs come from this resource
        ' reader, so it must exist before loadViewDoc calls initCms1.
        oDataRsx = New Projet2Library.DataRsx(Trim(rsxBaseName), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        Me.Icon = My.Resources.myDoc3D_icon
        Me.Text = Me.Text & My.Settings.lbTitleSep & m_filename & My.Settings.lbTitleEnd
        Me.Width = m_ww
        Me.Height = m_hh
        Me.TopMost = True

        ' formSettingName is the settings section for position and zoom, read here and in
        ' loadViewDoc and written in FormClosing, so each view option keeps its own values.
        If m_viewOption = 1 Then    ' Dgr()
            formSettingName = My.Settings.scSearchCorrectProf
        ElseIf m_viewOption = 2 Then
            formSettingName = My.Settings.scSearchCorrectDoc
            ' The grid is not shown in option 2, so the form loses its width.
            Me.Size = New System.Drawing.Size(Me.Size.Width - Me.dgr1Width, Me.Size.Height)
            Me.Invalidate(True)
        End If

        ' A stored location is applied as it was saved; with none, the form centers on its parent.
        formPosition = MData.oDataSettings.getSettingsVal(formSettingName, My.Settings.LGCONV_CONFIG_FORMPOSITION, My.Settings.lbFormPosition)
        If IsNothing(formPosition) Then
            '  Set position of viewer in center of the caller
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.Location = CType(formPosition, Drawing.Point)
        End If

        ' Both the profile right and the license feature must pass; VB And evaluates both sides.
        btnSetupPrint.Enabled = MData.oCtrPrf.gapu(My.Resources.STsetting) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 8)

        If m_viewOption = 1 Then    ' Dgr()
            initDgr1()
        Else
            Me.dgr1.Visible = False
        End If
        ' Starts the debounce clock, so a zoom or rotate click within 400 ms of construction is
        ' ignored.
        LastTimeClick = Date.Now

        ' viewMC is True only from the highlight-term constructor; without terms it falls back to
        ' plain text search.
        If viewMC Then
            oViewDoc = New Projet2LibScan.ViewDoc(_ln1, _ln2, Me.getViewDocWidth(m_ww), Me.getViewDocHeight(m_hh), m_listHLMcText, m_listHLMcTextOri, m_listHLMcOccur)
            highLight = True

            Me.cbSearchMC.Items.Clear()
            Dim termeSearch As String
            If Not IsNothing(m_listHLMcText) Then
                For indterm As Integer = 0 To m_listHLMcText.Length - 1
                    termeSearch = m_listHLMcText(indterm)
                    ' Add each search term only once into the combo
                    If Not Me.cbSearchMC.Items.Contains(termeSearch) Then
                        Me.cbSearchMC.Items.Add(termeSearch)
                    End If
                Next

                ' The highlight controls take the exact positions of the text-search controls,
                ' which are then hidden, so one search row is visible at a time.
                lbSearchMC.Location = lbSearchText.Location
                Me.btnSearchPrevMC.Location = Me.btnSearchPrevText.Location
                Me.btnSearchNextMC.Location = Me.btnSearchNextText.Location
                cbSearchMC.Location = tbSearchText.Location

                lbSearchText.Visible = False
                Me.btnSearchPrevText.Visible = False
                Me.btnSearchNextText.Visible = False
                Me.tbSearchText.Visible = False
                Me.chkEntireW.Visible = False
            Else
                highLight = False
                Me.lbSearchMC.Visible = False
                Me.btnSearchPrevMC.Visible = False
                Me.btnSearchNextMC.Visible = False
                Me.cbSearchMC.Visible = False
            End If
        Else
            oViewDoc = New Projet2LibScan.ViewDoc(_ln1, _ln2, Me.getViewDocWidth(m_ww), Me.getViewDocHeight(m_hh))
            highLight = False
            Me.lbSearchMC.Visible = False
            Me.btnSearchPrevMC.Visible = False
            Me.btnSearchNextMC.Visible = False
            Me.cbSearchMC.Visible = False
        End If

        ' Touch mode hides the side buttons and uses the floating ToolStrip1 instead; otherwise
        ' ToolStrip1 stays hidden.
        If targetTouch Then
            Me.btnDown.Visible = False
            Me.btnFirst.Visible = False
            Me.btnLast.Visible = False
            Me.btnUp.Visible = False
            Me.btnRotate.Visible = False
            Me.btnSetupPrint.Visible = False

            Me.btnZoom100.Visible = False
            Me.btnZoomBestFit.Visible = False
            Me.btnZoomMoins.Visible = False
            Me.btnZoomPlus.Visible = False
        Else
            Me.ToolStrip1.Visible = False
        End If

        loadViewDoc()

        searchNextEnd = False
        searchPrevEnd = False
    End Sub

    ''' <summary>
    ''' Adds the viewer to the form disabled (Shown enables it), sizes it through the getViewDoc*
    ''' helpers, applies the saved zoom and opens the document.
    ''' </summary>
    Public Sub loadViewDoc()
        Dim img As Image
        With oViewDoc
            .Enabled = False
            Me.Controls.Add(oViewDoc)
            .BorderStyle = BorderStyle.None
            .Left = Me.getViewDocLeft()
            .Top = CInt(Me.getViewDocTop())
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or AnchorStyles.Left
            .AutoScroll = False
            .TabStop = False
            .Width = Me.getViewDocWidth(Me.Width)
            .Height = Me.getViewDocHeight(Me.Height)
            ' Same setting keys that FormClosing writes; on the first run the value is Nothing and
            ' CInt gives 0.
            .zoomType = CInt(MData.oDataSettings.getSettingsVal(formSettingName, My.Settings.LGCONV_CONFIG_FORMPOSITION, My.Settings.lbViewZoom))
            ' Called after size and zoom are set so the viewer lays out with both.
            .setNewSize()

            If targetTouch Then
                .Focus()
            End If

            ' The file name wins over the bytes; if both are Nothing, no document is opened.
            If Not IsNothing(m_filePdfName) Then
                .showDoc(m_filePdfName)
            ElseIf Not IsNothing(m_fileBytes) Then
                .showDoc(m_fileBytes)
            End If
        End With

        ' One placeholder image per page gives the grid its rows at once; endInitThumbnails later
        ' refreshes them row by row as thumbnails are built.
        If m_viewOption = 1 Then    ' Dgr()
            img = New Bitmap(My.Resources.Fenetre1)
            For j As Integer = 1 To oViewDoc.getPageCount()
                Me.ImageList1.Images.Add(My.Settings.lbWord1, img)
            Next
            ' Needed because adding to ImageList1.Images does not notify the grid through bs1.
            Me.bs1.ResetBindings(False) 'This will rebind and reset the control.
            dgr1.Refresh() ' need to refresh the control.
        End If

        ' Touch mode creates the floating toolstrip; the context menu is built in both modes.
        If targetTouch Then
            Me.initToolStrip1()
        End If
        initCms1()
    End Sub

    ''' <summary>
    ''' Creates four buttons in the order first, previous, next, last; setPosItemToolStrip1 relies
    ''' on that order through Items(0) to Items(3).
    ''' </summary>
    Public Sub initToolStrip1()

        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.ToolStrip1.BackColor = Color.Transparent
        Me.ToolStrip1.Size = New System.Drawing.Size(30, 30)
        Me.ToolStrip1.GripStyle = ToolStripGripStyle.Hidden

        ' Assigning the WithEvents fields routes their clicks to btnFirst_Click, btnUp_Click,
        ' btnDown_Click and btnLast_Click.
        toolStripItem1 = New ToolStripButton()
        toolStripItem2 = New ToolStripButton()
        toolStripItem3 = New ToolStripButton()
        toolStripItem4 = New ToolStripButton()
        toolStripItem1.Image = My.Resources.Arrow_All_H1_first
        toolStripItem2.Image = My.Resources.Arrow_All_H1_prev
        toolStripItem3.Image = My.Resources.Arrow_All_H1_next
        toolStripItem4.Image = My.Resources.Arrow_All_H1_last
        toolStripItem1.Name = "toolStripItem1"
        toolStripItem2.Name = "toolStripItem2"
        toolStripItem3.Name = "toolStripItem3"
        toolStripItem4.Name = "toolStripItem4"

        ToolStrip1.Items.Add(toolStripItem1)
        ToolStrip1.Items.Add(toolStripItem2)
        ToolStrip1.Items.Add(toolStripItem3)
        ToolStrip1.Items.Add(toolStripItem4)

        toolStripItem1.ToolTipText = My.Settings.lbVisualiser
        toolStripItem2.ToolTipText = My.Settings.lbRotateLeft
        toolStripItem3.ToolTipText = My.Settings.lbRotateRight
        toolStripItem4.ToolTipText = My.Settings.lbDigitalizeMD
        ToolStrip1.Cursor = Cursors.Hand

    End Sub

    ''' <summary>
    ''' Menu order: four page items, separator, zoom in, zoom out, best fit, separator, rotate,
    ''' separator, print setup. Item numbers follow the Handles clauses, not this order.
    ''' </summary>
    Private Sub initCms1()

        Dim ToolStripSeparator0 As New Windows.Forms.ToolStripSeparator
        Dim ToolStripSeparator1 As New Windows.Forms.ToolStripSeparator
        Dim ToolStripSeparator2 As New Windows.Forms.ToolStripSeparator
        Dim ToolStripSeparator3 As New Windows.Forms.ToolStripSeparator

        Me.cms1 = New System.Windows.Forms.ContextMenuStrip()
        Me.cms1Item1 = New System.Windows.Forms.ToolStripMenuItem
        Me.cms1Item2 = New System.Windows.Forms.ToolStripMenuItem
        Me.cms1Item3 = New System.Windows.Forms.ToolStripMenuItem
        Me.cms1Item4 = New System.Windows.Forms.ToolStripMenuItem
        Me.cms1Item5 = New System.Windows.Forms.ToolStripMenuItem
        Me.cms1Item6 = New System.Windows.Forms.ToolStripMenuItem
        Me.cms1Item7 = New System.Windows.Forms.ToolStripMenuItem
        Me.cms1Item8 = New System.Windows.Forms.ToolStripMenuItem
        Me.cms1Item9 = New System.Windows.Forms.ToolStripMenuItem
        ' cms1Item9 (best fit) sits between items 6 and 7, so its position differs from its
        ' number.
        Me.cms1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms1Item1, Me.cms1Item2, Me.cms1Item3, Me.cms1Item4, ToolStripSeparator0, Me.cms1Item5, Me.cms1Item6, Me.cms1Item9, ToolStripSeparator1, Me.cms1Item7, _
                                              ToolStripSeparator2, Me.cms1Item8})
        Me.cms1IndexColumn = -1
        '
        'cms1Item1
        '
        Me.cms1Item1.Name = "cms1Item1"
        Me.cms1Item1.AccessibleDescription = Nothing
        Me.cms1Item1.AccessibleName = Nothing
        Me.cms1Item1.BackgroundImage = Nothing
        Me.cms1Item1.ShortcutKeyDisplayString = Nothing
        Me.cms1Item1.Text = oDataRsx.GetDataRsx(My.Settings.lbFirstPage)
        '
        'cms1Item2
        '
        Me.cms1Item2.Name = "cms1Item2"
        Me.cms1Item2.AccessibleDescription = Nothing
        Me.cms1Item2.AccessibleName = Nothing
        Me.cms1Item2.BackgroundImage = Nothing
        Me.cms1Item2.ShortcutKeyDisplayString = Nothing
        Me.cms1Item2.Text = oDataRsx.GetDataRsx(My.Settings.lbPrevPage)
        '
        'cms1Item3
        '
        Me.cms1Item3.Name = "cms1Item3"
        Me.cms1Item3.AccessibleDescription = Nothing
        Me.cms1Item3.AccessibleName = Nothing
        Me.cms1Item3.BackgroundImage = Nothing
        Me.cms1Item3.ShortcutKeyDisplayString = Nothing
        Me.cms1Item3.Text = oDataRsx.GetDataRsx(My.Settings.lbNextPage)
        '
        'cms1Item4
        '
        Me.cms1Item4.Name = "cms1Item4"
        Me.cms1Item4.AccessibleDescription = Nothing
        Me.cms1Item4.AccessibleName = Nothing
        Me.cms1Item4.BackgroundImage = Nothing
        Me.cms1Item4.ShortcutKeyDisplayString = Nothing
        Me.cms1Item4.Text = oDataRsx.GetDataRsx(My.Settings.lbLastPage)
        '
        'cms1Item5
        '
        Me.cms1Item5.Name = "cms1Item5"
        Me.cms1Item5.AccessibleDescription = Nothing
        Me.cms1Item5.AccessibleName = Nothing
        Me.cms1Item5.BackgroundImage = Nothing
        Me.cms1Item5.ShortcutKeyDisplayString = Nothing
        Me.cms1Item5.Text = oDataRsx.GetDataRsx(My.Settings.lbZoomPlus)
        '
        'cms1Item6
        '
        Me.cms1Item6.Name = "cms1Item6"
        Me.cms1Item6.AccessibleDescription = Nothing
        Me.cms1Item6.AccessibleName = Nothing
        Me.cms1Item6.BackgroundImage = Nothing
        Me.cms1Item6.ShortcutKeyDisplayString = Nothing
        Me.cms1Item6.Text = oDataRsx.GetDataRsx(My.Settings.lbZoomMoins)
        '
        'cms1Item7
        '
        Me.cms1Item7.Name = "cms1Item7"
        Me.cms1Item7.AccessibleDescription = Nothing
        Me.cms1Item7.AccessibleName = Nothing
        Me.cms1Item7.BackgroundImage = Nothing
        Me.cms1Item7.ShortcutKeyDisplayString = Nothing
        Me.cms1Item7.Text = oDataRsx.GetDataRsx(My.Settings.lbRotateGauche)
        '
        'cms1Item8
        '
        Me.cms1Item8.Name = "cms1Item8"
        Me.cms1Item8.AccessibleDescription = Nothing
        Me.cms1Item8.AccessibleName = Nothing
        Me.cms1Item8.BackgroundImage = Nothing
        Me.cms1Item8.ShortcutKeyDisplayString = Nothing
        Me.cms1Item8.Text = oDataRsx.GetDataRsx(My.Settings.lbSetupPrint)
        '
        'cms1Item9
        '
        Me.cms1Item9.Name = "cms1Item9"
        Me.cms1Item9.AccessibleDescription = Nothing
        Me.cms1Item9.AccessibleName = Nothing
        Me.cms1Item9.BackgroundImage = Nothing
        Me.cms1Item9.ShortcutKeyDisplayString = Nothing
        Me.cms1Item9.Text = oDataRsx.GetDataRsx(My.Settings.lbZoomBestFit)

    End Sub

    ''' <summary>
    ''' Lays out and runs the first-time work with a wait cursor, then hides lbWait and enables the
    ''' viewer, so the viewer takes no input before the first layout.
    ''' </summary>
    Private Sub DlgViewDoc_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        DlgViewDoc_Activated()
        Me.lbWait.Visible = False
        oViewDoc.Enabled = True
        If targetTouch Then
            setPosItemToolStrip1()
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Called only from the Shown handler. Each call resets the form size and places every control
    ''' left to right from leftCtrl; the first call also handles highlighting, selects the first
    ''' thumbnail and starts the thumbnail thread.
    ''' </summary>
    Private Sub DlgViewDoc_Activated()
        Dim MyView As Boolean
        Dim leftCtrl As Integer
        Dim dlgVDHL As DlgViewDocHL
        MyView = False
        Me.Height = m_hh
        Me.Width = m_ww

        If m_viewOption = 1 Then    ' Dgr()
            ' The grid is widened by the scrollbar width when its vertical scrollbar shows. With a
            ' 132-px grid and no scrollbar, leftCtrl = 137; with a 17-px scrollbar it is 154.
            If Me.dgr1.Controls.OfType(Of VScrollBar)().SingleOrDefault().Visible Then
                Me.dgr1.Width = dgr1Width + SystemInformation.VerticalScrollBarWidth
            Else
                Me.dgr1.Width = dgr1Width
            End If
            leftCtrl = Me.dgr1.Width + 5
        Else
            leftCtrl = 10
        End If

        lbSearchText.Left = leftCtrl
        ' Offset by btnFirst.Width + 5 so the search box lines up with the viewer, whose non-touch
        ' left edge is btnFirst.Left + btnFirst.Width + 5.
        tbSearchText.Left = leftCtrl + btnFirst.Width + 5
        chkEntireW.Left = tbSearchText.Left + tbSearchText.Width + 5
        lbSearchMC.Left = leftCtrl
        cbSearchMC.Left = leftCtrl + btnFirst.Width + 5
        btnSearchPrevText.Left = chkEntireW.Left + chkEntireW.Width + 5
        btnSearchNextText.Left = btnSearchPrevText.Left + btnSearchPrevText.Width + 2
        btnSearchPrevMC.Left = cbSearchMC.Left + cbSearchMC.Width + 5
        btnSearchNextMC.Left = btnSearchPrevMC.Left + btnSearchPrevMC.Width + 2

        ' Side buttons share one column at leftCtrl; their vertical positions come from the
        ' designer.
        btnFirst.Left = leftCtrl
        btnUp.Left = leftCtrl
        btnDown.Left = leftCtrl
        btnLast.Left = leftCtrl
        btnZoomMoins.Left = leftCtrl
        btnZoomPlus.Left = leftCtrl
        btnZoom100.Left = leftCtrl
        btnZoomBestFit.Left = leftCtrl
        btnRotate.Left = leftCtrl
        btnSetupPrint.Left = leftCtrl

        ' Re-sized after btnFirst moves, because all four getViewDoc* helpers depend on btnFirst
        ' or tbSearchText.
        With oViewDoc
            .Width = Me.getViewDocWidth(Me.Width)
            .Height = Me.getViewDocHeight(Me.Height)
            .Left = Me.getViewDocLeft()
            .Top = CInt(Me.getViewDocTop())
            .setNewSize()
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or AnchorStyles.Left
        End With

        If init = 1 Then
            Me.init = 0
            MyView = True
            ' Lets the form paint before DlgViewDocHL opens over it.
            System.Windows.Forms.Application.DoEvents()

            If highLight Then
                ' Cancel switches back to text search and turns highlighting off; otherwise the
                ' viewer goes to the first page.
                dlgVDHL = New DlgViewDocHL(Me.oViewDoc, Me.cbSearchMC.Items.Count)
                dlgVDHL.ShowDialog()
                If dlgVDHL.DialogResult = DialogResult.Cancel Then
                    highLight = False
                    Me.lbSearchMC.Visible = False
                    Me.btnSearchPrevMC.Visible = False
                    Me.btnSearchNextMC.Visible = False
                    Me.cbSearchMC.Visible = False
                    Me.chkEntireW.Visible = True
                    lbSearchText.Visible = True
                    Me.btnSearchPrevText.Visible = True
                    Me.btnSearchNextText.Visible = True
                    Me.tbSearchText.Visible = True
                Else
                    Me.oViewDoc.getFirstPage()
                End If
                dlgVDHL.Dispose()
                dlgVDHL = Nothing
            End If

            ' Row 0 is page 1; does nothing in option 2 or when the grid has no rows.
            showDgr1Select(0)

            If m_viewOption = 1 Then    ' Dgr()
                ths1 = New ThreadStart(AddressOf endInitThumbnails)
                th1End = False
                th1 = New System.Threading.Thread(ths1)
                ' Lowest priority keeps the UI responsive; background means it does not keep the
                ' process alive.
                th1.Priority = ThreadPriority.Lowest
                th1.IsBackground = True
                th1.Start()
            End If
        End If
        ' MyView is True only on the first run, so the first term is selected and its highlight
        ' search started once.
        If MyView And Me.cbSearchMC.Items.Count > 0 Then
            cbSearchMC.SelectedIndex = 0
            oViewDoc.initSearchMC(CStr(cbSearchMC.SelectedItem))
        End If
    End Sub

    ''' <summary>
    ''' In touch mode the toolstrip appears only while the mouse is over its bounds.
    ''' </summary>
    Private Sub DlgViewDoc_MouseMove(ByVal sender As Object, _
               ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim toolBounds As Rectangle
        If targetTouch Then
            toolBounds = Me.ToolStrip1.Bounds
            If toolBounds.Contains(e.Location) Then
                Me.ToolStrip1.Visible = True
            Else
                Me.ToolStrip1.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Touch mode: the toolstrip is hidden when the viewer raises MouseBottom.
    ''' </summary>
    Private Sub oViewDoc_MouseBottom( _
        ByVal x As Int32, ByVal y As Int32) Handles oViewDoc.MouseBottom
        If targetTouch Then
            Me.ToolStrip1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' After the user finishes a drag-resize, the viewer is re-fitted to the new form size and the
    ''' touch toolstrip is recentred.
    ''' </summary>
    Private Sub DlgViewDoc_ResizeEnd(ByVal sender As Object, e As System.EventArgs) Handles MyBase.ResizeEnd
        With oViewDoc
            .Width = Me.getViewDocWidth(Me.Width)
            .Height = Me.getViewDocHeight(Me.Height)
            .Left = Me.getViewDocLeft()
            .Top = CInt(Me.getViewDocTop())
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or AnchorStyles.Left
            .setNewSize()
        End With
        If targetTouch Then
            setPosItemToolStrip1()
        End If
    End Sub

    ''' <summary>
    ''' Minimize and restore raise SizeChanged but not ResizeEnd, so the first size change after a
    ''' minimize re-fits the viewer.
    ''' </summary>
    Private Sub DlgViewDoc_SizeChanged(ByVal sender As Object, e As System.EventArgs) Handles MyBase.SizeChanged
        If Me.formMinimized Then
            Me.formMinimized = False
            With oViewDoc
                .Width = Me.getViewDocWidth(Me.Width)
                .Height = Me.getViewDocHeight(Me.Height)
                .Left = Me.getViewDocLeft()
                .Top = CInt(Me.getViewDocTop())
                .Anchor = System.Windows.Forms.AnchorStyles.Top Or AnchorStyles.Left
                .setNewSize()
            End With
            If targetTouch Then
                setPosItemToolStrip1()
            End If
        Else
            If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                Me.formMinimized = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Centers the four touch buttons under the viewer by giving the first a left margin and the
    ''' others 20-px gaps.
    ''' </summary>
    Private Sub setPosItemToolStrip1()

        Dim solde As Integer
        Dim itemWidth As Integer
        Dim deplInterv As Integer
        Dim deplDeb As Integer

        solde = oViewDoc.Width
        ' Skipped when the toolstrip has no items (non-touch mode) or the viewer has no width; the
        ' span is clamped to the form width.
        If Me.ToolStrip1.Items.Count > 0 And solde > 0 Then
            If solde > Me.Width Then
                solde = Me.Width
            End If
            itemWidth = Me.ToolStrip1.Items(0).Width
            ' The span is 4w + 3x20, half of it 2w + 30. With viewer left 10, width 800 and w =
            ' 24: 10 + 400 - 48 - 30 = 332 px first margin.
            deplInterv = 10
            ' Center the buttons under the document
            deplDeb = CInt(oViewDoc.Left + solde / 2 - 2 * itemWidth - 3 * deplInterv)
            Me.ToolStrip1.Items(0).Margin = New Padding(deplDeb, 0, 0, 0)
            Me.ToolStrip1.Items(1).Margin = New Padding(2 * deplInterv, 0, 0, 0)
            Me.ToolStrip1.Items(2).Margin = New Padding(2 * deplInterv, 0, 0, 0)
            Me.ToolStrip1.Items(3).Margin = New Padding(2 * deplInterv, 0, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Width left for the viewer after the side-button column, gaps and scrollbar. Non-touch, form
    ''' 1000, btnFirst at 10 with width 30, scrollbar 17: 1000-10-30-5-17-5 = 933; touch mode drops
    ''' the button and scrollbar terms.
    ''' </summary>
    Private Function getViewDocWidth(ByVal DlgViewDocWidth As Integer)
        Dim ScrollBarInterv As Integer
        If targetTouch Then
            Return DlgViewDocWidth - btnFirst.Left - 15
        Else
            ScrollBarInterv = SystemInformation.VerticalScrollBarWidth
            Return DlgViewDocWidth - btnFirst.Left - btnFirst.Width - 5 - ScrollBarInterv - 5
        End If
    End Function

    ''' <summary>
    ''' Height under the search row, less caption, frame border, horizontal scrollbar and two 5-px
    ''' gaps. Form 700, box top 10 and height 20, caption 23, border 4, scrollbar 17:
    ''' 700-10-20-5-23-4-17-5 = 616.
    ''' </summary>
    Private Function getViewDocHeight(ByVal DlgViewDocHeight As Integer)
        Dim borderWidth As Integer
        Dim ScrollBarLenght As Integer
        Dim captionHeight As Integer
        borderWidth = SystemInformation.FrameBorderSize.Width
        captionHeight = SystemInformation.CaptionHeight
        ScrollBarLenght = SystemInformation.HorizontalScrollBarHeight
        Return DlgViewDocHeight - Me.tbSearchText.Top - tbSearchText.Height - 5 - captionHeight _
         - borderWidth - ScrollBarLenght - 5

    End Function

    ''' <summary>
    ''' Touch mode puts the viewer where the hidden side buttons would be; otherwise 5 px right of
    ''' them.
    ''' </summary>
    Private Function getViewDocLeft()
        If targetTouch Then
            Return btnFirst.Left
        Else
            Return btnFirst.Left + btnFirst.Width + 5
        End If

    End Function

    ''' <summary>
    ''' The viewer starts 5 px under the search text box, which sets the top row for both search
    ''' modes.
    ''' </summary>
    Private Function getViewDocTop()
        Return Me.tbSearchText.Top + Me.tbSearchText.Height + 5
    End Function

    ''' <summary>
    ''' Saves location, size and zoom under formSettingName; the zoom uses the same keys loadViewDoc
    ''' reads.
    ''' </summary>
    Private Sub DlgViewDoc_FormClosing(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        MData.oDataSettings.setDataSettings(Me.formSettingName, My.Settings.bfLeft, My.Settings.lbEntireWorld, Me.Location)
        MData.oDataSettings.setDataSettings(Me.formSettingName, My.Settings.lbNetBIOS, My.Settings.bfAscending2, Me.Size)
        MData.oDataSettings.setDataSettings(Me.formSettingName, My.Settings.LGCONV_CONFIG_FORMPOSITION, My.Settings.lbViewZoom, oViewDoc.zoomType)

        ' The flag asks the thread to stop, and closing waits for it to end (it only BeginInvokes,
        ' so the wait cannot block it). The DoEvents call then processes thumbnail updates already
        ' posted to the UI thread.
        If Not IsNothing(Me.th1) Then
            If Me.th1.IsAlive Then
                ' Ask the thumbnail thread to stop
                Me.th1End = True
                Me.th1.Join()
            End If
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Releases the viewer and thumbnail images; the grid's data source is detached before
    ''' Rows.Clear because rows of a data-bound grid cannot be cleared directly.
    ''' </summary>
    Private Sub DlgViewDoc_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        oViewDoc.Dispose()
        oViewDoc = Nothing
        Me.ImageList1.ImageSize = New System.Drawing.Size(120, 120)
        Me.ImageList1.Images.Clear()
        If m_viewOption = 1 Then    ' Dgr()
            Me.dgr1.DataSource = Nothing
            Me.dgr1.Rows.Clear()
        End If

        Me.dgr1 = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Once called, each Load event makes the viewer recompute its size through dlgResizeEnd.
    ''' </summary>
    Private Sub RegisterEventHandler()
        AddHandler MyBase.Load, AddressOf dlgResizeEnd
    End Sub

    Public Sub dlgResizeEnd(ByVal sender As Object, ByVal e As EventArgs)
        Me.oViewDoc.setNewSize()
    End Sub

#Region "Dgr1"

    ''' <summary>
    ''' One image column bound via bs1 to ImageList1.Images. Row height 136 fits a 120-px thumbnail
    ''' at y+5 and a 10-px page label at y+125; column 126 = 3 + 120 + 3.
    ''' </summary>
    Private Sub initDgr1()
        Dim imgCol As DataGridViewImageColumn

        With Me.dgr1
            .AllowUserToAddRows = False
            .BorderStyle = BorderStyle.Fixed3D
            .GridColor = Color.White
            .ColumnHeadersVisible = False
            .RowHeadersVisible = False
            .RowTemplate.Height = 136
            .Width = dgr1Width + SystemInformation.VerticalScrollBarWidth
            .DefaultCellStyle.BackColor = Color.Transparent
            .DefaultCellStyle.ForeColor = Color.White
            .DefaultCellStyle.SelectionBackColor = Color.White
            .DefaultCellStyle.SelectionForeColor = Color.Navy
            .RowsDefaultCellStyle.Font = New System.Drawing.Font(My.Settings.diaFontName1, 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            .CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Single
        End With

        imgCol = New DataGridViewImageColumn()
        Me.dgr1.Columns.Add(imgCol)
        imgCol.Name = My.Settings.tvSNetBios
        imgCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        imgCol.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        imgCol.HeaderText = My.Settings.tvHeaderThumb
        imgCol.Width = 126
        imgCol.DefaultCellStyle.BackColor = Me.dgr1.BackgroundColor
        Me.bs1.DataSource = Me.ImageList1.Images

        Me.dgr1.DataSource = Me.bs1

    End Sub

    ''' <summary>
    ''' Row index is 0-based, pages are 1-based: row 0 opens page 1.
    ''' </summary>
    Private Sub dgr1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgr1.CellClick
        Dim pageNum As Integer
        pageNum = e.RowIndex + 1
        oViewDoc.getPage(pageNum)
    End Sub

    ''' <summary>
    ''' Paints the whole cell itself and sets e.Handled. An exception (for example no current row or
    ''' an image index not yet present) is caught and ignored, which leaves e.Handled False so the
    ''' grid draws the cell itself.
    ''' </summary>
    Private Sub dgr1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgr1.CellPainting
        Dim x, y As Single
        Dim w, h As Single
        Dim rect As Rectangle
        Dim ColorMedOff As RectangleF
        Dim stringFormat As StringFormat

        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            Dim FontLabelColorM As Font
            Dim imageAttr As ImageAttributes
            Try
                ' Cell background: highlighted for the current page
                If e.RowIndex = Me.dgr1.CurrentRow.Index Then
                    e.Graphics.FillRectangle(Brushes.SteelBlue, New Rectangle(e.CellBounds.Location, e.CellBounds.Size))
                Else
                    Using brBack As New SolidBrush(Me.dgr1.BackgroundColor)
                        e.Graphics.FillRectangle(brBack, New Rectangle(e.CellBounds.Location, e.CellBounds.Size))
                    End Using
                End If

                x = e.CellBounds.X + 3
                y = e.CellBounds.Y + 5
                w = 120.0F
                h = 120.0F
                rect = New Rectangle(CInt(x), CInt(y), CInt(w), CInt(h))

                If e.RowIndex = Me.dgr1.CurrentRow.Index Then
                    imageAttr = New ImageAttributes()
                    ' Gamma 1.5 changes the current page's thumbnail so it stands out on the
                    ' SteelBlue background.
                    imageAttr.SetGamma(1.5F)
                    ' Same lock majImgDgr1 takes around ResetItem, so a row refresh and this
                    ' drawing do not run together.
                    SyncLock Me.ImageList1
                        e.Graphics.DrawImage(Me.ImageList1.Images(e.RowIndex), rect, 0, 0, 120, 120, GraphicsUnit.Pixel, imageAttr)
                    End SyncLock
                Else
                    SyncLock Me.ImageList1
                        e.Graphics.DrawImage(Me.ImageList1.Images(e.RowIndex), rect)
                    End SyncLock
                End If

                ' Page number under the thumbnail
                x = e.CellBounds.X + 3
                y = e.CellBounds.Y + 125
                w = 120.0F
                h = 10.0F
                ColorMedOff = New RectangleF(x, y, w, h)

                stringFormat = New StringFormat()
                stringFormat.Alignment = StringAlignment.Center
                stringFormat.LineAlignment = StringAlignment.Center
                FontLabelColorM = New Font(My.Settings.diaFontNameBold, 8.0F, FontStyle.Bold)
                e.Graphics.DrawString(CStr(e.RowIndex + 1), FontLabelColorM, New SolidBrush(Color.White), ColorMedOff, stringFormat)

                e.Handled = True
            Catch Ex As System.Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Focusing the grid on hover makes wheel events reach dgr1_MouseWheel without a click.
    ''' </summary>
    Private Sub dgr1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr1.MouseHover
        If Not Me.dgr1.Focused Then
            Me.dgr1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The wheel over the grid turns pages in the viewer instead of scrolling the grid: a positive
    ''' Delta goes to the previous page, otherwise the next. Handled stops the default scroll.
    ''' </summary>
    Private Sub dgr1_MouseWheel(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgr1.MouseWheel
        Dim handle As System.Windows.Forms.HandledMouseEventArgs

        If e.Delta > 0 Then
            oViewDoc.getPreviousPage()
        Else
            oViewDoc.getNextPage()
        End If
        handle = CType(e, HandledMouseEventArgs)
        handle.Handled = True

    End Sub

    ''' <summary>
    ''' Selects and makes current the row for a 0-based index, which scrolls it into view; nothing
    ''' happens if that row is already selected. indDgr1 must be a valid row index.
    ''' </summary>
    Private Sub showDgr1Select(ByVal indDgr1 As Integer)

        If m_viewOption = 1 Then    ' Dgr()
            If Me.dgr1.Rows.Count > 0 Then
                If Me.dgr1.SelectedRows.Count > 0 Then
                    If indDgr1 <> Me.dgr1.SelectedRows(0).Index Then
                        Me.dgr1.ClearSelection()
                        Me.dgr1.Rows(indDgr1).Selected = True
                        ' Repaints the row so CellPainting draws the current-page highlight.
                        Me.dgr1.InvalidateRow(indDgr1)
                        Me.dgr1.CurrentCell = Me.dgr1.Rows(indDgr1).Cells(0)
                    End If
                Else
                    Me.dgr1.Rows(indDgr1).Selected = True
                    Me.dgr1.InvalidateRow(indDgr1)
                    Me.dgr1.CurrentCell = Me.dgr1.Rows(indDgr1).Cells(0)
                End If
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Runs on the UI thread through BeginInvoke; ResetItem makes bs1 notify the grid that only
    ''' this item changed.
    ''' </summary>
    Private Sub majImgDgr1(ByVal index As Integer)
        If m_viewOption = 1 Then    ' Dgr()
            SyncLock Me.ImageList1
                Me.bs1.ResetItem(index)
            End SyncLock
            Me.dgr1.InvalidateRow(index)
        End If
    End Sub

    ''' <summary>
    ''' Runs on th1 with its own ThundernailDoc built from m_fileBytes, so the viewer control is
    ''' never touched from this thread. Pages start at 1; the loop ends on the first page that
    ''' getThundernail cannot build, or when FormClosing sets th1End.
    ''' </summary>
    Public Sub endInitThumbnails()
        Dim i As Integer
        Dim myDoc As Projet2LibScan.ThundernailDoc
        If Not IsNothing(m_fileBytes) Then
            myDoc = New Projet2LibScan.ThundernailDoc(_ln1, _ln2, m_fileBytes)
            i = 1
            ' Build the thumbnails one by one until the end or until the form closes
            While Not th1End
                If myDoc.getThundernail(Me.ImageList1, i) Then
                    ' Page i is posted as row i - 1; BeginInvoke does not wait, so the loop keeps
                    ' building while the UI refreshes.
                    Me.dgr1.BeginInvoke(Me.majDgr1, New Object() {i - 1})
                    i = i + 1
                Else
                    th1End = True
                End If
            End While
            myDoc.dispose()
            myDoc = Nothing
        End If

    End Sub

#Region "Menu Rbut"

    ''' <summary>
    ''' Shifts x and y by the form's Left/Top, caption height and default margin before showing the
    ''' menu at that point relative to the form.
    ''' </summary>
    Private Sub oViewDoc_MouseRightDown(ByVal x As Integer, ByVal y As Integer) Handles oViewDoc.MouseRightDown
        Me.cms1.Show(Me, x - Me.Left - Me.DefaultMargin.Left, y - Me.Top - SystemInformation.CaptionHeight - Me.DefaultMargin.Top)
    End Sub

    ''' <summary>
    ''' The viewer reports 1-based pages; the matching grid row is pageNum - 1.
    ''' </summary>
    Private Sub oViewDoc_ChangePage(ByVal pageNum As Integer) Handles oViewDoc.ChangePage
        If m_viewOption = 1 Then    ' Dgr()
            If Me.dgr1.Rows.Count > 0 Then
                showDgr1Select(pageNum - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Str gives positive numbers a leading space, which Trim removes before the numbers go between
    ''' the resource labels.
    ''' </summary>
    Private Sub oViewDoc_DisplayPage(ByVal pageNum As Integer, ByVal pageTot As Integer) Handles oViewDoc.DisplayPage
        lbNumPage.Text = My.Resources.lbPage & Trim(Str(pageNum)) & My.Resources.lbOn & Trim(Str(pageTot))
    End Sub

    ''' <summary>
    ''' Also handles the zoom-in menu item. The debounce and the disabled button stop a second zoom
    ''' from being queued while one runs; the touch toolstrip is recentred because the viewer size
    ''' may change.
    ''' </summary>
    Private Sub btnZoomPlus_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles btnZoomPlus.Click, cms1Item5.Click
        Dim ti As TimeSpan
        ti = (Date.Now - LastTimeClick)
        If ti.TotalMilliseconds > MinIntervalClick Then
            btnZoomPlus.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            oViewDoc.zoomIn(btnZoomPlus)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            btnZoomPlus.Enabled = True
            If targetTouch Then
                setPosItemToolStrip1()
            End If
        End If
        LastTimeClick = Date.Now
    End Sub

    ''' <summary>
    ''' Same debounce and recentering as zoom in, shared with the zoom-out menu item.
    ''' </summary>
    Private Sub btnZoomMoins_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles btnZoomMoins.Click, cms1Item6.Click
        Dim ti As TimeSpan
        ti = (Date.Now - LastTimeClick)
        If ti.TotalMilliseconds > MinIntervalClick Then
            btnZoomMoins.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            oViewDoc.zoomOUT()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            btnZoomMoins.Enabled = True
            If targetTouch Then
                setPosItemToolStrip1()
            End If
        End If
        LastTimeClick = Date.Now
    End Sub

    ''' <summary>
    ''' Same debounce as the other zoom handlers; no menu item is wired to it.
    ''' </summary>
    Private Sub btnZoom100_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnZoom100.Click
        Dim ti As TimeSpan
        ti = (Date.Now - LastTimeClick)
        If ti.TotalMilliseconds > MinIntervalClick Then
            btnZoom100.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            oViewDoc.zoom100p100()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            btnZoom100.Enabled = True
            If targetTouch Then
                setPosItemToolStrip1()
            End If
        End If
        LastTimeClick = Date.Now
    End Sub

    ''' <summary>
    ''' Shared by the button and cms1Item9, with the same debounce.
    ''' </summary>
    Private Sub btnZoomBestFit_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles btnZoomBestFit.Click, cms1Item9.Click
        Dim ti As TimeSpan
        ti = (Date.Now - LastTimeClick)
        If ti.TotalMilliseconds > MinIntervalClick Then
            btnZoomBestFit.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            oViewDoc.zoomBestFit()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            btnZoomBestFit.Enabled = True
            If targetTouch Then
                setPosItemToolStrip1()
            End If
        End If
        LastTimeClick = Date.Now

    End Sub

    ''' <summary>
    ''' The page handlers have no debounce; each serves a side button, a menu item and a touch
    ''' toolstrip button.
    ''' </summary>
    Private Sub btnFirst_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnFirst.Click, cms1Item1.Click, toolStripItem1.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        oViewDoc.getFirstPage()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnDown.Click, cms1Item3.Click, toolStripItem3.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        oViewDoc.getNextPage()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnUp.Click, cms1Item2.Click, toolStripItem2.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        oViewDoc.getPreviousPage()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnLast.Click, cms1Item4.Click, toolStripItem4.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        oViewDoc.getLastPAge()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Debounced like zoom but does not recentre the touch toolstrip.
    ''' </summary>
    Private Sub btnRotate_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnRotate.Click, cms1Item7.Click
        Dim ti As TimeSpan
        ti = (Date.Now - LastTimeClick)
        If ti.TotalMilliseconds > MinIntervalClick Then
            btnRotate.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            oViewDoc.rotate90()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            btnRotate.Enabled = True
        End If
        LastTimeClick = Date.Now
    End Sub

    ''' <summary>
    ''' Restarts the highlight search on the chosen term once init is 0.
    ''' </summary>
    Private Sub cbSearchMC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSearchMC.SelectedIndexChanged

        If init = 0 Then
            oViewDoc.initSearchMC(CStr(Me.cbSearchMC.SelectedItem))
        End If

    End Sub

    ''' <summary>
    ''' Forward wrap works in two steps. The first miss shows the end-of-search dialog and sets
    ''' searchNextEnd. The next miss calls restartSearchMC; if that also finds nothing, the dialog
    ''' shows again and the flag stays set. Nothing happens when the selected term equals the
    ''' lbWord1 setting.
    ''' </summary>
    Private Sub btnSearchNextMC_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles btnSearchNextMC.Click
        Dim yon As Boolean
        If Me.cbSearchMC.SelectedItem <> My.Settings.lbWord1 Then
            If oViewDoc.nextSearchMC() Then
                searchNextEnd = False
            Else
                yon = False
                If searchNextEnd Then
                    ' End already reached once: restart from the beginning
                    searchNextEnd = False
                    yon = oViewDoc.restartSearchMC(CStr(Me.cbSearchMC.SelectedItem))
                End If
                If Not yon Then
                    searchNextEnd = True
                    ' Only one info dialog is kept: the previous one is disposed before a new
                    ' modeless one, owned by this form, is shown.
                    If Not IsNothing(odlginfo) Then
                        odlginfo.Dispose()
                    End If
                    odlginfo = New DlgInfo(Me, oDataRsx.GetDataRsx(My.Settings.MsgDocSearchEnd), oDataRsx.GetDataRsx(My.Settings.lbReplercer), 2)
                    odlginfo.Show(Me)
                    odlginfo.Focus()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Backward search does not wrap; a miss only shows the info dialog.
    ''' </summary>
    Private Sub btnSearchPrevMC_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles btnSearchPrevMC.Click
        If Me.cbSearchMC.SelectedItem <> My.Settings.lbWord1 Then
            If Not oViewDoc.previousSearchMC() Then
                If Not IsNothing(odlginfo) Then
                    odlginfo.Dispose()
                End If
                odlginfo = New DlgInfo(Me, oDataRsx.GetDataRsx(My.Settings.CSDLL_Trim), oDataRsx.GetDataRsx(My.Settings.lbReplercer), 2)
                odlginfo.Show(Me)
                odlginfo.Focus()
            End If
        End If
    End Sub

    Private Sub btnSearchNextText_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles btnSearchNextText.Click
        ' Searches only when the box text sorts after the lbWord1 setting under VB string
        ' comparison.
        If Me.tbSearchText.Text > My.Settings.lbWord1 Then
            searchNextText()
        End If
    End Sub

    Private Sub tbSearchText_KeyDown(ByVal sender As Object, ByVal e As Windows.Forms.KeyEventArgs) Handles tbSearchText.KeyDown

        ' Enter in the search box acts like the Next button.
        If e.KeyCode = Keys.Enter Then
            If Me.tbSearchText.Text > My.Settings.lbWord1 Then
                searchNextText()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same two-step wrap as btnSearchNextMC_Click, with the entire-word option passed to both the
    ''' next and restart calls.
    ''' </summary>
    Private Sub searchNextText()
        Dim yon As Boolean

        Me.Cursor = Cursors.WaitCursor
        If oViewDoc.nextSearchText(Me.chkEntireW.Checked, Me.tbSearchText.Text) Then
            searchNextEnd = False
        Else
            yon = False
            If searchNextEnd Then
                ' End already reached once: restart from the beginning
                searchNextEnd = False
                yon = oViewDoc.reStartSearchText(Me.chkEntireW.Checked, Me.tbSearchText.Text)
            End If
            If Not yon Then
                searchNextEnd = True
                If Not IsNothing(odlginfo) Then
                    odlginfo.Dispose()
                End If
                odlginfo = New DlgInfo(Me, oDataRsx.GetDataRsx(My.Settings.CSDLL_TotDrv), oDataRsx.GetDataRsx(My.Settings.lbTotalName1), 2)
                odlginfo.Show(Me)
                odlginfo.Focus()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Backward text search does not wrap; a miss shows the info dialog.
    ''' </summary>
    Private Sub btnSearchPrevText_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles btnSearchPrevText.Click
        If Me.tbSearchText.Text > My.Settings.lbWord1 Then
            Me.Cursor = Cursors.WaitCursor
            If Not oViewDoc.previousSearchText(Me.chkEntireW.Checked, Me.tbSearchText.Text) Then
                If Not IsNothing(odlginfo) Then
                    odlginfo.Dispose()
                End If
                odlginfo = New DlgInfo(Me, oDataRsx.GetDataRsx(My.Settings.lbToSuite), oDataRsx.GetDataRsx(My.Settings.lbReplercer), 2)
                odlginfo.Show(Me)
                odlginfo.Focus()
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Printing with setup is done by the viewer; the menu item reaches this handler too.
    ''' </summary>
    Private Sub btnSetupPrint_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btnSetupPrint.Click, cms1Item8.Click
        oViewDoc.printWithSetup()
    End Sub

#End Region

End Class
