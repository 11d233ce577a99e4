' Builds and runs the document-choice form in one of three modes: standalone (neither useAsCtrl
' nor useAsDlg), dialog, or embedded control. The constructor binds colours, fonts and texts to
' ofrmSettings, lays out Panel3 (period), Panel1 and Panel2 for the chosen mode, snapshots the
' incoming DocChoice into oDocChoiceSave, and sets up the six grids. Load and VisibleChanged then
' drive updateForm, which applies settings once per raised MData flag and otherwise only refreshes
' the grids. When memoDocChoice is set, hiding the form restores the snapshot. resetDataImg and
' resetDocList act on the document-list form shared through MForm.
Imports System.IO
Imports Projet2Library

Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal useAsCtrl As Boolean, ByVal useAsDlg As Boolean, ByVal useOkCancel As Boolean, ByVal displayWhen As Boolean, _
                   ByVal displayWhat As Boolean, ByVal allowSetQQQ As Boolean, ByVal allowChoiceQQQ As Boolean, _
                   ByVal displayAllWhat As Boolean, ByVal memoDocChoice As Boolean, _
                   ByVal vDocChoice As DocChoice, ByVal docTypeFilter As Boolean, ByRef lvmd3d As LicenseValidator, ByVal IdTDocFileToPoint As Integer, ByVal labelNbDoc As Label)

        ' 2013/03/02 Add possibility to use this dialog as control
        ' we added useAsCtrl As Boolean, useAsDlg As Boolean, _
        'displayWhen As Boolean, displayWhat As Boolean, allowSetQQQ As Boolean, allowChoiceQQQ As Boolean, _
        'displayAllWhat As Boolean, memoDocChoice As Boolean, _
        'docTypeFilter As Boolean

        bindingSource1 = New System.Windows.Forms.BindingSource()
        ' Six binding sources are created before InitializeComponent builds the controls, matching
        ' in number the six grids initialised at the end of the constructor.
        bindingSource2 = New System.Windows.Forms.BindingSource()
        bindingSource21 = New System.Windows.Forms.BindingSource()
        bindingSource3 = New System.Windows.Forms.BindingSource()
        bindingSource4 = New System.Windows.Forms.BindingSource()
        bindingSource5 = New System.Windows.Forms.BindingSource()

        ' Everything below touches designer controls such as OK_Button and the panels, so this
        ' call must come first.
        Me.InitializeComponent()

        Call setButtonOp(Me.OK_Button)
        Call setButtonOp(Me.Cancel_Button)

        docTitre2Size = 18
        currentZoom = 100

        'new February 2014
        oDataFrmSettings = New DataSettings(ofrmSettings)

        Dim nbQQQ As Integer
        ' resBaseName is used twice, for oDataRsx and for the DataRsx inside oDocChoiceSave.
        ' Path.GetFileNameWithoutExtension treats the text after the last dot as an extension, so
        ' a base name such as A.Resources becomes A.
        Dim resBaseName As String = My.Resources.ResourceManager.BaseName

        'Read RessourceFile in Projet2.
        oDataRsx = New DataRsx(Path.GetFileNameWithoutExtension(resBaseName), _
                                   Me.Name, _
                                   GetType(frmLogin).Assembly, _
                                   New Globalization.CultureInfo(My.Application.Culture.Name) _
                            )

        ' DocChoice is a class, so this keeps a reference to the caller's object rather than a
        ' copy. The id changes made below and the restore done in VisibleChanged are therefore
        ' seen by the caller.
        m_oDocChoice = vDocChoice

        _lvmd3d = lvmd3d

        m_IdTDocFileToPoint = IdTDocFileToPoint
        m_labelNbDoc = labelNbDoc

        m_useAsCtrl = useAsCtrl
        m_useAsDlg = useAsDlg
        m_useOkCancel = useOkCancel

        m_displayWhen = displayWhen
        m_displayWhat = displayWhat
        m_allowSetQQQ = allowSetQQQ
        m_allowChoiceQQQ = allowChoiceQQQ
        ' added displayAllWhat
        m_displayAllWhat = displayAllWhat

        m_memoDocChoice = memoDocChoice

        ' Example: a dialog or control call gives updateDate = False, and a standalone call gives
        ' True. The same value is passed to readDataDocCount and readDataDocCountFull at the end
        ' of the constructor.
        If (useAsCtrl Or useAsDlg) Then updateDate = False Else updateDate = True

        If Not updateDate Then
            ' Only in dialog or control mode are the current MData values kept here, before the
            ' reads at the end of the constructor run.
            lastlastReadQQQ = MData.lastReadQQQ
            lastlastReadDocCount = MData.lastReadDocCount
        End If

        ' During the launching Form, we put a bind between the MySettings and Settings onthe propertyChange

        If Not (useAsDlg) Then

            ' The explicit assignment after each binding applies the current setting at once. The
            ' OnPropertyChanged binding keeps the form property and ofrmSettings in step
            ' afterwards. BackColor, BackgroundImageLayout and Text are bound only when the form
            ' is not a dialog.
            Call Me.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", ofrmSettings, "frmDocChoice_frmDocChoice_BackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
            Me.BackColor = ofrmSettings.frmDocChoice_frmDocChoice_BackColor

            Call Me.DataBindings.Add(New System.Windows.Forms.Binding("BackgroundImageLayout", ofrmSettings, "frmDocChoice_frmDocChoice_BackgroundImageLayout", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
            Me.BackgroundImageLayout = ofrmSettings.frmDocChoice_frmDocChoice_BackgroundImageLayout

        End If

        Call Me.DataBindings.Add(New System.Windows.Forms.Binding("Font", ofrmSettings, "frmDocChoice_frmDocChoice_Font", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = ofrmSettings.frmDocChoice_frmDocChoice_Font

        Call Me.DataBindings.Add(New System.Windows.Forms.Binding("ForeColor", ofrmSettings, "frmDocChoice_frmDocChoice_ForeColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.ForeColor = ofrmSettings.frmDocChoice_frmDocChoice_ForeColor

        If Not (useAsDlg) Then
            Call Me.DataBindings.Add(New System.Windows.Forms.Binding("Text", ofrmSettings, "frmDocChoice_frmDocChoice_Text", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
            Me.Text = ofrmSettings.frmDocChoice_frmDocChoice_Text
        End If

        Call Panel1.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", ofrmSettings, "frmDocChoice_Panel1_BackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel1.BackColor = ofrmSettings.frmDocChoice_Panel1_BackColor

        Call Panel1.DataBindings.Add(New System.Windows.Forms.Binding("BackColor2", ofrmSettings, "frmDocChoice_Panel1_BackColor2", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel1.BackColor2 = ofrmSettings.frmDocChoice_Panel1_BackColor2

        Call Panel1.DataBindings.Add(New System.Windows.Forms.Binding("ForeColor", ofrmSettings, "frmDocChoice_Panel1_ForeColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel1.ForeColor = ofrmSettings.frmDocChoice_Panel1_ForeColor

        Call Panel2.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", ofrmSettings, "frmDocChoice_Panel2_BackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel2.BackColor = ofrmSettings.frmDocChoice_Panel2_BackColor

        Call Panel2.DataBindings.Add(New System.Windows.Forms.Binding("BackColor2", ofrmSettings, "frmDocChoice_Panel2_BackColor2", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel2.BackColor2 = ofrmSettings.frmDocChoice_Panel2_BackColor2

        Call Panel2.DataBindings.Add(New System.Windows.Forms.Binding("ForeColor", ofrmSettings, "frmDocChoice_Panel2_ForeColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel2.ForeColor = ofrmSettings.frmDocChoice_Panel2_ForeColor

        Call Panel3.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", ofrmSettings, "frmDocChoice_Panel3_BackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel3.BackColor = ofrmSettings.frmDocChoice_Panel3_BackColor

        Call Panel3.DataBindings.Add(New System.Windows.Forms.Binding("BackColor2", ofrmSettings, "frmDocChoice_Panel3_BackColor2", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel3.BackColor2 = ofrmSettings.frmDocChoice_Panel3_BackColor2

        Call Panel3.DataBindings.Add(New System.Windows.Forms.Binding("ForeColor", ofrmSettings, "frmDocChoice_Panel3_ForeColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Panel3.ForeColor = ofrmSettings.frmDocChoice_Panel3_ForeColor

        ' All captions start hidden. updateSettings always shows Label1 through LbGrd21, and shows
        ' the What group and the When group only when their flags are set. lbWhenSince,
        ' lbWhenSinceVal, lbWhenUntil and lbWhenUntilVal are not made visible there.
        Label1.Visible = False
        Lb1.Visible = False
        LbGrd1.Visible = False
        Lb2.Visible = False
        LbGrd2.Visible = False
        Lb21.Visible = False
        LbGrd21.Visible = False
        Label2.Visible = False
        Lb3.Visible = False
        LbGrd3.Visible = False
        Lb4.Visible = False
        LbGrd4.Visible = False
        Lb5.Visible = False
        LbGrd5.Visible = False
        Label3.Visible = False
        lbWhenSince.Visible = False
        lbWhenSinceVal.Visible = False
        lbWhenUntil.Visible = False
        lbWhenUntilVal.Visible = False
        lbWhenVal.Visible = False

        lbWhenVal.BackColor = Color.Transparent

        LbGrd1.BackColor = Color.Transparent
        LbGrd2.BackColor = Color.Transparent
        LbGrd21.BackColor = Color.Transparent
        LbGrd3.BackColor = Color.Transparent
        LbGrd4.BackColor = Color.Transparent
        LbGrd5.BackColor = Color.Transparent

        ' Places the filter checkbox 20 pixels above Panel2 and centres it horizontally. Example:
        ' Panel2.Left 300, Panel2.Width 200 and a checkbox 100 wide give Left = 300 + 50 = 350.
        chkTDocTypeFilter.Top = (Panel2.Top - chkTDocTypeFilter.Height) - 20
        chkTDocTypeFilter.Left = CInt(Panel2.Left + (Panel2.Width - chkTDocTypeFilter.Width) / 2)

        chkTDocTypeFilter.BackColor = Panel2.BackColor
        chkTDocTypeFilter.ForeColor = Label2.ForeColor

        ' Dialog and control modes rebuild the layout and hide the pictures, ToolStrip3 and the
        ' filter checkbox. Only standalone mode keeps them.
        If m_useAsDlg Or m_useAsCtrl Then

            Me.StartPosition = FormStartPosition.CenterParent
            Me.Opacity = 0.99

            If m_useAsDlg Then
                Me.ControlBox = True
                Me.FormBorderStyle = FormBorderStyle.Fixed3D
                Me.ShowInTaskbar = False
            End If

            PictureBox1.Visible = False
            PictureBox11.Visible = False
            PictureBox12.Visible = False
            PictureBox13.Visible = False
            ToolStrip3.Visible = False
            chkTDocTypeFilter.Visible = False

            ' Panel3 goes on top, with Panel1 and Panel2 side by side beneath it. Panel3 is
            ' widened to span both. shiftLeft starts as Panel3's old width and becomes half of the
            ' growth, so the period labels stay centred. Example: old width 300 and panels of 250
            ' each give a new width of 510 and a shift of 105.
            If m_displayWhen Then
                Dim shiftLeft As Integer = Panel3.Width
                Panel3.Visible = True
                Panel3.Top = 5
                Panel1.Top = Panel3.Top + Panel3.Height + 5
                Panel2.Top = Panel1.Top
                Panel2.Left = Panel1.Left + Panel1.Width + 10
                Me.Width = Panel2.Left + Panel2.Width + 10
                ' The form height stacks Panel3, Panel1, a 30-pixel gap, the OK/Cancel panel and a
                ' 20-pixel margin.
                Me.Height = Panel3.Top + Panel3.Height + Panel1.Height + 30 + PanOkCancel.Height + 20
                Panel3.Width = Panel1.Width + Panel2.Width + 10
                shiftLeft = CInt((Panel3.Width - shiftLeft) / 2)
                Label3.Left += shiftLeft
                lbWhenSince.Left += shiftLeft
                lbWhenSinceVal.Left += shiftLeft
                lbWhenUntil.Left += shiftLeft
                lbWhenUntilVal.Left += shiftLeft
                lbWhenVal.Left += shiftLeft
                ' Centres the widened Panel3 within the form, which was already resized from
                ' Panel2's position.
                Panel3.Left = CInt(Me.Width / 2 - Panel3.Width / 2)
            Else
                Panel3.Visible = False
                ' Without the period panel, both grid panels sit at the top and the form height
                ' follows Panel2.
                Panel1.Top = 5
                Panel2.Top = 5
                Panel2.Left = Panel1.Left + Panel1.Width + 10
                Me.Width = Panel2.Left + Panel2.Width + 10
                Me.Height = Panel2.Top + Panel2.Height + 30 + PanOkCancel.Height
            End If

            ' Panel2 is hidden but moved so that its right edge lines up with Panel1's. Panel2.Top
            ' already equals Panel1.Top, so the OK/Cancel placement below, which reads Panel2's
            ' bounds, lands right-aligned under Panel1.
            If Not m_displayWhat Then
                Panel2.Visible = False
                Panel2.Left = Panel1.Left + Panel1.Width - Panel2.Width
                Me.Width = Panel1.Left + Panel1.Width + 10
            End If

            If m_useOkCancel Then
                PanOkCancel.Top = Panel2.Top + Panel2.Height
                PanOkCancel.Left = Panel2.Left + Panel2.Width - PanOkCancel.Width
                PanOkCancel.BackColor = Color.White
                PanOkCancel.Visible = True
            End If

        Else

            ' The filter checkbox reflects docTypeFilter only in standalone mode, where it stays
            ' visible.
            chkTDocTypeFilter.Checked = docTypeFilter

        End If

        'oDocChoiceSave is a copy of m_oDocChoice
        'Sometimes user cancels and we do not change the actual choice
        oDocChoiceSave = New DocChoice(New DataRsx(Path.GetFileNameWithoutExtension(resBaseName), _
                                                   "frmDocChoice", _
                                                   GetType(frmLogin).Assembly, _
                                                   New Globalization.CultureInfo(My.Application.Culture.Name)))
        ' The snapshot is taken before the id overwrite below, so a restore on hide returns the
        ' caller's original choice rather than the pointed document.
        Call oDocChoiceSave.copyFrom(vDocChoice)

        ' AndAlso means a negative id never calls getDocumentFromDocFile. The six ids are copied
        ' only when that call returns True.
        If m_IdTDocFileToPoint >= 0 AndAlso MData.oDataDoc.getDocumentFromDocFile(m_IdTDocFileToPoint) Then
            m_oDocChoice.idTentityDocType = MData.oDataDoc.getCurrentidTentityDocType()
            m_oDocChoice.idTentityDoc = MData.oDataDoc.getCurrentidTentityDoc()
            m_oDocChoice.idTContactDoc = MData.oDataDoc.getCurrentidTContactDoc()
            m_oDocChoice.idTDocType = MData.oDataDoc.getCurrentidTDocType()
            m_oDocChoice.idTDocClass1 = MData.oDataDoc.getCurrentidTDocClass1()
            m_oDocChoice.idTDocClass2 = MData.oDataDoc.getCurrentidTDocClass2()
        End If

        ' The preferred ids are read after the possible overwrite, so they follow the pointed
        ' document when there is one.
        preferedidTdocType = m_oDocChoice.idTDocType
        preferedidTdocClass1 = m_oDocChoice.idTDocClass1
        preferedidTdocClass2 = m_oDocChoice.idTDocClass2

        If docTypeFilter Then
            enableTDocTypeFilter = True
        Else
            enableTDocTypeFilter = False
        End If

        DocTitle1 = oDataRsx.GetDataRsx("DocTitle1")
        DocTitle2 = ""

        ' QQQ data is read before the grids are set up. The database info and document counts are
        ' read after, and they receive updateDate.
        nbQQQ = MData.readDataQQQ(True)

        Call initGrid1()
        Call initGrid2()
        Call initGrid21()
        Call initGrid3()
        Call initGrid4()
        Call initGrid5()

        Call MData.oDataDbGen.getDbGen()
        Call MData.readDataDocCount(updateDate)
        Call MData.readDataDocCountFull(updateDate)

        PictureBox1.Image = My.Resources.Documents4
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox1.Cursor = Cursors.Hand

    End Sub
    ''' <summary>
    ''' A standalone window is placed at -10000, outside any screen area. Raising updateSettingsfDoc
    ''' makes the first updateForm run updateSettings instead of a plain refresh.
    ''' </summary>
    Private Sub frmDocChoice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' If we don't use the frmDocChoice in Ctrl or Dialog Mode
        ' the win is moved out of the screen
        If Not (m_useAsDlg) And Not (m_useAsCtrl) Then
            Me.Left = -10000
            Me.Top = -10000
        End If
        MData.updateSettingsfDoc = True


    End Sub
    ''' <summary>
    ''' The base parameters are passed to setCreateParams with the form name before being returned.
    ''' CreateParams is a class, so any changes made there are kept in cp.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get

            Dim cp As CreateParams = MyBase.CreateParams
            setCreateParams(Me.Name, cp)
            Return cp

        End Get
    End Property
    ''' <summary>
    ''' Showing the form refreshes it. Hiding it rolls m_oDocChoice back to the snapshot taken in
    ''' the constructor, but only when memoDocChoice was requested.
    ''' </summary>
    Private Sub frmDocChoice_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        If Me.Visible Then
            Call updateForm()
        ElseIf m_memoDocChoice Then
            ' When the win is hidden we reset oDocChoice to 
            ' the state just before calling
            Call m_oDocChoice.copyFrom(oDocChoiceSave)
        End If

    End Sub
    ''' <summary>
    ''' The MData flags are shared, so a change raised elsewhere is applied by the next form that
    ''' calls this. Each flag is cleared before its handler runs. Both branches end in
    ''' refreshTableaux, because updateSettings calls it as well.
    ''' </summary>
    Public Sub updateForm()

        If MData.updateSettingsfDoc Then

            ' comes from a call of updateSeting in an other Ctrl
            MData.updateSettingsfDoc = False
            updateSettings()

        Else
            Call refreshTableaux()

        End If

        ' The first column of every grid is hidden after the refresh, on each call.
        dgr1.Columns(0).Visible = False
        dgr2.Columns(0).Visible = False
        dgr21.Columns(0).Visible = False
        dgr3.Columns(0).Visible = False
        dgr4.Columns(0).Visible = False
        dgr5.Columns(0).Visible = False


        If MData.updateCulturefDoc Then
            MData.updateCulturefDoc = False
            updateCI()
        End If

        ' The toolstrip is initialised only in standalone mode, the one mode where the constructor
        ' leaves ToolStrip3 visible.
        If Not (m_useAsDlg) And Not (m_useAsCtrl) Then
            Call IniToolStrip3()
        End If

    End Sub

    ''' <summary>
    ''' Reloads data through refreshData(0), then reapplies the zoom with False.
    ''' </summary>
    Public Sub updateData()

        refreshData(0)

        Call updateZoom(False)

    End Sub
    ''' <summary>
    ''' One DrawControl instance serves all libDrawControl calls. mySetting stays Nothing except in
    ''' standalone mode, where the frmMain fmPanel1 displayStyle is read and passed to every panel.
    ''' </summary>
    Public Sub updateSettings()

        Dim mySetting As String

        With New DrawControl


            mySetting = Nothing

            ' Panel1 is the panel containning the griGrid  GridList (map)
            ' Panel2 contains the Grid of STypeDocument
            ' panel3 is the panels of W Period 


            If Not (m_useAsDlg) And Not (m_useAsCtrl) Then
                mySetting = CStr(MData.oDataSettings.getSettingsVal("frmMain", "fmPanel1", "displayStyle"))
                Me.BackgroundImageLayout = ofrmSettings.frmMain_fmPanel1_BackgroundImageLayout
                Call .libDrawControl("frmMain", "fmPanel1", Me, oDataFrmSettings, mySetting, True)
            ElseIf m_useAsCtrl Then
                ' In control mode the form copies its parent's colour, so Parent must already be
                ' set before this runs.
                Me.BackColor = Me.Parent.BackColor
            Else
                Me.AutoScroll = False
                Me.BackColor = SystemColors.Control
            End If

            ' Painting is enabled on each panel just before libDrawControl styles it. Panel2 and
            ' Panel3 are handled only when their groups are displayed.
            Panel1.enablePaint = True
            Call .libDrawControl(Me.Name, "Panel1", Panel1, oDataFrmSettings, mySetting, True)

            Label1.Visible = True
            Lb1.Visible = True
            LbGrd1.Visible = True
            Lb2.Visible = True
            LbGrd2.Visible = True
            Lb21.Visible = True
            LbGrd21.Visible = True

            If m_displayWhat Then
                Panel2.enablePaint = True
                Call .libDrawControl(Me.Name, "Panel2", Panel2, oDataFrmSettings, mySetting, True)

                Label2.Visible = True
                Lb3.Visible = True
                LbGrd3.Visible = True
                Lb4.Visible = True
                LbGrd4.Visible = True
                Lb5.Visible = True
                LbGrd5.Visible = True
            End If

            If m_displayWhen Then
                Panel3.enablePaint = True
                Call .libDrawControl(Me.Name, "Panel3", Panel3, oDataFrmSettings, mySetting, True)

                Label3.Visible = True
                lbWhenVal.Visible = True
                Call setPanel3()
            End If

            ' When choosing is not allowed, every grid and its caption label is disabled, leaving
            ' the selection read-only.
            If Not m_allowChoiceQQQ Then
                dgr1.Enabled = False
                dgr2.Enabled = False
                dgr21.Enabled = False
                dgr3.Enabled = False
                dgr4.Enabled = False
                dgr5.Enabled = False
                LbGrd1.Enabled = False
                LbGrd2.Enabled = False
                LbGrd21.Enabled = False
                LbGrd3.Enabled = False
                LbGrd4.Enabled = False
                LbGrd5.Enabled = False
            End If

            Label1.Focus()
        End With

        ' The grids are refreshed after styling, so the settings path also ends with current data.
        Call refreshTableaux()

    End Sub
    ''' <summary>
    ''' Does nothing when no document-list form exists. Otherwise it forwards the reset to that
    ''' form.
    ''' </summary>
    Sub resetDataImg()
        ' in some cases we must reset DataImg after changing oDataFilter
        If (MForm.m_fDocList Is Nothing) Then
        Else
            Call MForm.m_fDocList.resetDataImg()
        End If
    End Sub

    ''' <summary>
    ''' Disposes the shared document-list form and clears the MForm reference to it. After this,
    ''' resetDataImg finds Nothing and does nothing.
    ''' </summary>
    Sub resetDocList()
        ' in some cases we must reset resetDocList after changing oDataFilter
        If (MForm.m_fDocList Is Nothing) Then
        Else
            MForm.m_fDocList.Dispose()
            MForm.m_fDocList = Nothing
        End If

    End Sub

End Class
