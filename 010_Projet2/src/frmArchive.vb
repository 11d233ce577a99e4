' Builds a list of document categories, groups and subgroups with a cutoff date, then copies the
' matching documents into a new .mc3 archive database and, if the user confirms, purges them from
' the working database. A frmDocChoice is embedded as a child control, and its selection comes
' back through the shared DocChoice object, which btnAdd_Click reads to add a row to lv1 once
' verif accepts it. OK_Button_Click checks the version option and calls Archivage. Archivage reads
' lv1's hidden columns into parallel arrays, gets a file name from creaArchiveDb, and drives
' DataBaseArchiv through connection change, empty-database creation, attach, archive, optional
' purge and detach. The constructor must call updateZoom before initLv1, because initLv1 sizes its
' columns from lv1ColWidth.
Imports System.IO
Imports Projet2Library

Public Class frmArchive
    ''' <summary>
    ''' Resource lookup for this form; every dialog title and message here is fetched from it by
    ''' key.
    ''' </summary>
    Dim oDataRsx As DataRsx
    ''' <summary>
    ''' Passed to fdc at construction and read back by btnAdd_Click; an id of -1 marks a level with
    ''' no selection, which both btnAdd_Click and verif test for.
    ''' </summary>
    Dim m_oDocChoice As DocChoice
    Dim fdc As frmDocChoice
    ''' <summary>
    ''' Stays False until frmArchive_Shown has laid out the controls, so btnAdd_Paint skips drawing
    ''' before then.
    ''' </summary>
    Dim enablePaint As Boolean
    Dim oDataFrmSettings As DataSettings
    Dim DocTitle1 As String
    Dim DocTitle2 As String
    Dim tempDirPdf As String
    Dim oDlgQuestion As DlgQuestion
    Protected _lvmd3d As LicenseValidator
    ''' <summary>
    ''' Zoom percentage the form is currently scaled to; updateZoom compares it with
    ''' MData.zoomScreen to get a relative scale ratio.
    ''' </summary>
    Dim currentZoom As Integer
    ''' <summary>
    ''' Width of lv1's visible text columns: 90 scaled by the zoom ratio in updateZoom.
    ''' </summary>
    Dim lv1ColWidth As Integer
    ''' <summary>
    ''' Set by OK_Button_Click from chkVerArchiv and tbVerNiv, then handed to Archivage.
    ''' </summary>
    Dim onlyVersions As Boolean
    Dim numVersion As Integer

    ''' <summary>
    ''' Builds the form at the current zoom, embeds a borderless frmDocChoice on the left, creates
    ''' lv1's columns and restores the saved window position.
    ''' </summary>
    Public Sub New(ByVal lvmd3d As LicenseValidator)

        ' Appel requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.TopLevel = True
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)
        MForm.setButton4(Me.btnAdd)
        Me._lvmd3d = lvmd3d

        'les data
        Dim ret As Integer
        Dim fontSize As Single
        Dim pos As Object
        Dim zoomRef As Single
        Dim strRSX As String = My.Resources.ResourceManager.BaseName
        ' Resource texts are looked up under this form's name, in the application's UI culture.
        Me.oDataRsx = New DataRsx(Trim(strRSX), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))
        zoomRef = 1.0!
        'settings
        Me.oDataFrmSettings = New DataSettings(MGen.ofrmSettings)

        ret = MData.readDataQQQ(False)

        'zoom
        Me.currentZoom = 100
        ' currentZoom is set to 100 first, so the initial ratio is zoomScreen/100; for example, a
        ' zoomScreen of 125 scales the form by 1.25.
        Me.updateZoom(True)

        ' The embedded form gets its own DataRsx keyed on "frmDocChoice", so its texts come from
        ' that form's resource section.
        Me.m_oDocChoice = New DocChoice(New DataRsx(Trim(strRSX), "frmDocChoice", GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name)))

        With Me.m_oDocChoice
            .idTentityDocType = -1
            .idTentityDoc = -1
            .idTContactDoc = -1

        End With

        ' The DocChoice object and this form's lbNbDoc label are handed to the child form; the
        ' boolean flags are passed as they stand.
        Me.fdc = New frmDocChoice(True, False, False,
        False, False, False, True, False, True, Me.m_oDocChoice, False, Me._lvmd3d, -1, Me.lbNbDoc)

        ' TopLevel must be False before a Form can be added to another form's Controls collection;
        ' the border, caption and control box are removed so it looks like a panel.
        Me.fdc.ControlBox = False
        Me.fdc.Top = 0
        Me.fdc.Left = 10
        Me.fdc.Text = ""
        Me.fdc.FormBorderStyle = FormBorderStyle.None
        Me.fdc.TopLevel = False

        Dim x As Font
        Dim iCtrl, iSubCtrl As Integer

        ' Shrinks the child to 75% of its width and leaves its height unchanged.
        Me.fdc.Scale(New SizeF(0.75F, 1.0F))
        ' Only direct children of type Panel are visited, and only their own direct children get
        ' new fonts. zoomRef is 1.0, so sizes stay the same except that anything under 8.25 pt is
        ' raised to 8.25 (a 7 pt label becomes 8.25 pt), and every style is reset to Regular.
        For iCtrl = 0 To Me.fdc.Controls.Count - 1
            If Me.fdc.Controls(iCtrl).GetType.Name = "Panel" Then
                For iSubCtrl = 0 To Me.fdc.Controls(iCtrl).Controls.Count - 1
                    x = Me.fdc.Controls(iCtrl).Controls(iSubCtrl).Font
                    fontSize = x.Size * zoomRef
                    If fontSize <= 8.25F Then fontSize = 8.25F
                    Me.fdc.Controls(iCtrl).Controls(iSubCtrl).Font = New Font(x.FontFamily, fontSize, FontStyle.Regular, GraphicsUnit.Point)
                Next
            End If
        Next

        Me.Controls.Add(Me.fdc)
        ' Must follow the creation of fdc, because initLv1 takes column headers from fdc's Lb1,
        ' Lb2 and Lb21 labels.
        Me.initLv1()

        Me.lbNbDoc.ForeColor = Me.OK_Button.ForeColor
        Me.lbArchivage.BackColor = Me.fdc.Panel1.BackColor
        ' The cutoff defaults to today, and the filter sent to DocChoice starts one day after it.
        Me.DtpBefore.Value = Now.Date
        Me.m_oDocChoice.codeWhen = 1
        Me.m_oDocChoice.dateSince = CDate(DateAdd(DateInterval.Day, 1, Me.DtpBefore.Value))
        Me.tempDirPdf = CType(MData.oDataSettings.getSettingsVal("mySettings", "Temp", "Repertory_temp_pdf"), String)

        ' Location is written back in frmArchive_FormClosing; when no location has been saved yet,
        ' the form centers on its parent.
        pos = MData.oDataSettings.getSettingsVal("frmArchive", "Position", "Location")
        If IsNothing(pos) Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = CType(pos, Point)
        End If


        ' Initial visibility matches an unchecked chkVerArchiv: the date row is shown and the
        ' version row is hidden.
        Me.lbBefore1.Visible = True
        Me.lbBefore2.Visible = True
        Me.DtpBefore.Visible = True

        Me.lbVerNiv.Visible = False
        Me.tbVerNiv.Visible = False
    End Sub

    Private Sub frmDoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Layout is done here rather than in the constructor because every position is derived from
    ''' fdc's size and position after it is shown.
    ''' </summary>
    Private Sub frmArchive_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim xRatio As Single = 0.8F
        Dim oFont As Font

        Me.fdc.Show()
        ' Below 100% zoom the gaps between fdc, btnAdd and lv1 are 10 px instead of 20 px.
        If Me.currentZoom < 100 Then
            Me.btnAdd.Left = Me.fdc.Left + Me.fdc.Width + 10
        Else
            Me.btnAdd.Left = Me.fdc.Left + Me.fdc.Width + 20
        End If

        ' Centers btnAdd vertically on fdc: fdc.Top + fdc.Height/2 - btnAdd.Height/2.
        Me.btnAdd.Top = CInt(Me.fdc.Top + Me.fdc.Height / 2 - Me.btnAdd.Height / 2)

        ' The date row sits 10 px above btnAdd, with the label, picker and second label placed
        ' left to right 2 px apart.
        Me.lbBefore1.Top = Me.btnAdd.Top - Me.lbBefore1.Height - 10
        Me.lbBefore1.Left = Me.btnAdd.Left + 2

        Me.DtpBefore.Top = Me.lbBefore1.Top
        Me.DtpBefore.Left = Me.lbBefore1.Left + Me.lbBefore1.Width + 2

        Me.lbBefore2.Top = Me.lbBefore1.Top
        Me.lbBefore2.Left = Me.DtpBefore.Left + Me.DtpBefore.Width + 2

        Me.lbArchivage.Top = Me.fdc.Panel1.Top
        Me.lbArchivage.BackColor = Me.fdc.Panel1.BackColor

        Me.lbNbDoc.Left = CInt(Me.btnAdd.Left + Me.btnAdd.Width / 2 - Me.lbNbDoc.Width / 2)
        Me.lbNbDoc.Top = Me.btnAdd.Top + Me.btnAdd.Height

        Me.chkVerArchiv.Left = Me.lbBefore1.Left

        Me.lbVerNiv.Top = Me.chkVerArchiv.Top + Me.chkVerArchiv.Height
        Me.lbVerNiv.Left = Me.chkVerArchiv.Left + 18

        ' Bottom-aligns tbVerNiv with lbVerNiv and places it just to the right of the label.
        Me.tbVerNiv.Top = Me.lbVerNiv.Top + Me.lbVerNiv.Height - Me.tbVerNiv.Height
        Me.tbVerNiv.Left = Me.lbVerNiv.Left + Me.lbVerNiv.Width

        ' lv1 sits under lbArchivage, and its height is cut by the label's height so its bottom
        ' lines up with fdc's Panel1.
        Me.lv1.Top = Me.lbArchivage.Top + Me.lbArchivage.Height
        Me.lv1.Height = Me.fdc.Panel1.Height - Me.lbArchivage.Height

        If Me.currentZoom < 100 Then
            Me.lv1.Left = Me.btnAdd.Left + Me.btnAdd.Width + 10
        Else
            Me.lv1.Left = Me.btnAdd.Left + Me.btnAdd.Width + 20
        End If

        Me.lbArchivage.Left = Me.lv1.Left

        ' Right-aligns the OK/Cancel panel with lv1 and places it 5 px below the list.
        Me.PanelOkCancel.Left = Me.lv1.Left + Me.lv1.Width - Me.PanelOkCancel.Width
        Me.PanelOkCancel.Top = Me.lv1.Top + Me.lv1.Height + 5

        'fonts
        ' dgr1's rows take the grid's cell font unless frmDocChoice's zoom has given them their own.
        oFont = If(Me.fdc.dgr1.RowsDefaultCellStyle.Font, Me.fdc.dgr1.DefaultCellStyle.Font)
        ' Every grid's row font is reduced to 80%, for example 10 pt to 8 pt; unlike the
        ' constructor's loop, no minimum size is applied here.
        Me.fdc.dgr1.RowsDefaultCellStyle.Font = New Font(oFont.FontFamily, oFont.Size * xRatio, FontStyle.Regular, GraphicsUnit.Point)

        oFont = Me.fdc.dgr2.RowsDefaultCellStyle.Font
        Me.fdc.dgr2.RowsDefaultCellStyle.Font = New Font(oFont.FontFamily, oFont.Size * xRatio, FontStyle.Regular, GraphicsUnit.Point)

        oFont = Me.fdc.dgr21.RowsDefaultCellStyle.Font
        Me.fdc.dgr21.RowsDefaultCellStyle.Font = New Font(oFont.FontFamily, oFont.Size * xRatio, FontStyle.Regular, GraphicsUnit.Point)

        oFont = Me.fdc.dgr3.RowsDefaultCellStyle.Font
        Me.fdc.dgr3.RowsDefaultCellStyle.Font = New Font(oFont.FontFamily, oFont.Size * xRatio, FontStyle.Regular, GraphicsUnit.Point)

        oFont = Me.fdc.dgr4.RowsDefaultCellStyle.Font
        Me.fdc.dgr4.RowsDefaultCellStyle.Font = New Font(oFont.FontFamily, oFont.Size * xRatio, FontStyle.Regular, GraphicsUnit.Point)

        oFont = Me.fdc.dgr5.RowsDefaultCellStyle.Font
        Me.fdc.dgr5.RowsDefaultCellStyle.Font = New Font(oFont.FontFamily, oFont.Size * xRatio, FontStyle.Regular, GraphicsUnit.Point)

        ' Trims the child form to its Panel1 height plus a 20 px margin.
        Me.fdc.Height = Me.fdc.Panel1.Height + 20

        Me.fdc.BackColor = Me.BackColor

        ' Layout is final, so btnAdd's custom drawing is enabled from now on.
        Me.enablePaint = True

    End Sub

    Private Sub frmArchive_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saved here and read back by the constructor the next time the form opens.
        MData.oDataSettings.setDataSettings("frmArchive", "Position", "Location", Me.Location)

        MGen.ofrmSettings.Save()

    End Sub

    Private Sub frmArchive_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.m_oDocChoice = Nothing
        ' fdc is owned by this form, so it is disposed together with it.
        Me.fdc.Dispose()
    End Sub

    Private Sub frmArchive_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        MHelp.showHelp(Me, "Archive aide.htm")
    End Sub

    ''' <summary>
    ''' Defines lv1's column layout, which btnAdd_Click, verif and Archivage all index by position.
    ''' </summary>
    Sub initLv1()

        Me.lv1.View = View.Details
        With Me.lv1
            .AllowColumnReorder = True
            .FullRowSelect = True
            .Sorting = SortOrder.None
            .GridLines = False
            .Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)

        End With
        ' Column 0 is hidden and takes the item text. Columns 1 to 3 show the category, group and
        ' subgroup labels, and column 4 takes whatever width is left (lv1.Width minus 3 ×
        ' lv1ColWidth, for example 500 - 270 = 230) and receives the cutoff date. Columns 5 to 8
        ' are hidden and hold the three ids and the day after the cutoff.
        Me.lv1.Columns.Add(" ", 0)
        Me.lv1.Columns.Add(Me.fdc.Lb1.Text, Me.lv1ColWidth, HorizontalAlignment.Center)

        'group
        Me.lv1.Columns.Add(Me.fdc.Lb2.Text, Me.lv1ColWidth, HorizontalAlignment.Center)
        Me.lv1.Columns.Add(Me.fdc.Lb21.Text, Me.lv1ColWidth, HorizontalAlignment.Center)

        'group comment
        Me.lv1.Columns.Add(Me.oDataRsx.GetDataRsx("390"), Me.lv1.Width - 3 * Me.lv1ColWidth, HorizontalAlignment.Center)

        Me.lv1.Columns.Add("idCateg", 0, HorizontalAlignment.Center)
        Me.lv1.Columns.Add("idGroup", 0, HorizontalAlignment.Center)
        Me.lv1.Columns.Add("idSubGroup", 0, HorizontalAlignment.Center)
        Me.lv1.Columns.Add("dateArchiv", 0, HorizontalAlignment.Center)

        'add contextmenu
        Me.lv1.ContextMenuStrip = Me.CMS1
        ' The context menu removes rows; CMS1_Opening blocks it when nothing is selected.
        Me.lv1.ShowItemToolTips = True

        'HideSelection permet de visualiser la ligne sélectionnée dans la listview alors qu'elle a perdu le focus
        Me.lv1.HideSelection = False

    End Sub

    ''' <summary>
    ''' Draws into an off-screen bitmap the size of the button, then copies the bitmap onto the
    ''' button in one call; nothing is drawn until enablePaint is set in frmArchive_Shown.
    ''' </summary>
    Private Sub btnAdd_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnAdd.Paint
        If Me.enablePaint = False Then Exit Sub
        Dim gr As Graphics
        Dim ofenetTitel As New Bitmap(Me.btnAdd.Size.Width, Me.btnAdd.Size.Height, e.Graphics)

        gr = Graphics.FromImage(ofenetTitel)

        ' MForm.TraceFlecheHD draws on the bitmap in OK_Button's fore color, so the button matches
        ' the dialog buttons.
        MForm.TraceFlecheHD(gr, Me.btnAdd.Width, Me.btnAdd.Height, 10, 0, 0, Me.OK_Button.ForeColor, True)


        e.Graphics.DrawImage(ofenetTitel, 0, 0)

        gr.Dispose()
        ofenetTitel.Dispose()
    End Sub

    ''' <summary>
    ''' When the calendar closes, the chosen date is pushed into DocChoice and fdc is asked to apply
    ''' it, so the grids reflect the new cutoff.
    ''' </summary>
    Private Sub DtpBefore_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpBefore.CloseUp

        m_oDocChoice.codeWhen = 1
        m_oDocChoice.dateSince = Me.DtpBefore.Value
        m_oDocChoice.dateUntil = Now

        Me.fdc.setDateDocChoice(Me.m_oDocChoice)

    End Sub

    ''' <summary>
    ''' Makes exactly one input row visible: the cutoff date when archiving whole records, or the
    ''' version count when chkVerArchiv is checked.
    ''' </summary>
    Private Sub chkVerArchiv_CheckedChanged(sender As Object, e As EventArgs) Handles chkVerArchiv.CheckedChanged
        If Me.chkVerArchiv.Checked = True Then
            Me.lbBefore1.Visible = False
            Me.lbBefore2.Visible = False
            Me.DtpBefore.Visible = False

            Me.lbVerNiv.Visible = True
            Me.tbVerNiv.Visible = True

        Else
            Me.lbBefore1.Visible = True
            Me.lbBefore2.Visible = True
            Me.DtpBefore.Visible = True

            Me.lbVerNiv.Visible = False
            Me.tbVerNiv.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Validates the version option, shows the matching confirmation text, runs Archivage and
    ''' closes the form; an empty list or an invalid version number leaves the form open.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim remplirTbVerNiv As Boolean
        If (Me.lv1.Items.Count > 0) Then
            If Me.chkVerArchiv.Checked = True Then

                onlyVersions = True
                remplirTbVerNiv = False

                ' A blank version field means 0, which the messages below treat as all versions.
                If Me.tbVerNiv.Text = "" Then
                    numVersion = 0
                    remplirTbVerNiv = True
                ElseIf IsNumeric(Me.tbVerNiv.Text) Then
                    ' Values whose magnitude exceeds Integer.MaxValue become -1 instead of
                    ' overflowing CInt. "3000000000" gives -1 and "-2" gives -2, and both lead to
                    ' the error dialog; "2.6" is rounded by CInt to 3.
                    numVersion = If(Math.Abs(CDbl(Me.tbVerNiv.Text)) > Integer.MaxValue, -1, CInt(Me.tbVerNiv.Text))
                    If numVersion < 0 Then
                        oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("268"), Me.oDataRsx.GetDataRsx("85"), False) 'q23 n° version faux
                        oDlgQuestion.ShowDialog()
                    Else
                        remplirTbVerNiv = True
                    End If
                Else
                    oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("verNumTitle"), Me.oDataRsx.GetDataRsx("verNumNotNumeric"), False)
                    oDlgQuestion.ShowDialog()
                End If
            Else
                ' Unchecked means the records themselves are archived, with numVersion fixed at 0.
                onlyVersions = False
                numVersion = 0
                remplirTbVerNiv = True
            End If

            ' The message depends on numVersion: 0 means all versions and 1 means the last
            ' version; any other value fills "%n" in archVersionsN, so 3 puts "3" in the text.
            If remplirTbVerNiv = True Then

                If onlyVersions = False Then
                    oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("archTitle"), Me.oDataRsx.GetDataRsx("archConfirm"), False)
                    oDlgQuestion.ShowDialog()
                ElseIf numVersion = 0 Then
                    oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("archVerTitle"), Me.oDataRsx.GetDataRsx("archAllVersions"), False)
                    oDlgQuestion.ShowDialog()
                ElseIf numVersion = 1 Then
                    oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("172"), Me.oDataRsx.GetDataRsx("archLastVersion"), False)
                    oDlgQuestion.ShowDialog()
                Else
                    oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("archTitle"), Replace(Me.oDataRsx.GetDataRsx("archVersionsN"), "%n", CStr(numVersion)), False)
                    oDlgQuestion.ShowDialog()
                End If

                ' lancement de l'archivage des versions
                Call Archivage(onlyVersions, numVersion)
                ' Set only after Archivage has returned, so the caller sees OK once the archiving
                ' run has finished.
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Else    'rien dans la liste donc
            oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("252"), Me.oDataRsx.GetDataRsx("77"), False)
            oDlgQuestion.ShowDialog()

        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the row texts from the current rows of dgr1, dgr2 and dgr21, but only for the levels
    ''' that have a selected id; unselected levels get fixed resource texts. The row is added only
    ''' when verif returns 0.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim [lib] As String, groupID As String, groupCom As String
        Dim lvItem As ListViewItem

        ' The id checks are nested, so a group label is read only when a category is chosen, and a
        ' contact label only when both are.
        If Me.m_oDocChoice.idTentityDocType <> -1 Then
            [lib] = CStr(Me.fdc.dgr1.Rows(Me.fdc.dgr1.CurrentRow.Index).Cells("libCateg").Value)

            If Me.m_oDocChoice.idTentityDoc <> -1 Then
                groupID = CStr(Me.fdc.dgr2.Rows(Me.fdc.dgr2.CurrentRow.Index).Cells("libEntity").Value)

                If Me.m_oDocChoice.idTContactDoc <> -1 Then
                    groupCom = CStr(Me.fdc.dgr21.Rows(Me.fdc.dgr21.CurrentRow.Index).Cells("libContact").Value)
                Else
                    groupCom = Me.oDataRsx.GetDataRsx("159")
                End If
            Else
                groupID = Me.oDataRsx.GetDataRsx("158")
                groupCom = Me.oDataRsx.GetDataRsx("159")
            End If
        Else
            [lib] = Me.oDataRsx.GetDataRsx("158")
            groupID = Me.oDataRsx.GetDataRsx("159")
            groupCom = Me.oDataRsx.GetDataRsx("noContact")
        End If

        If verif(Me.m_oDocChoice.idTentityDocType, Me.m_oDocChoice.idTentityDoc, Me.m_oDocChoice.idTContactDoc) = 0 Then

            With Me.lv1

                lvItem = New ListViewItem
                lvItem.Checked = True
                lvItem.SubItems.Add([lib])
                lvItem.SubItems.Add(groupID)
                lvItem.SubItems.Add(groupCom)
                ' The date is turned into text in the current culture; Archivage parses column 8
                ' back with CDate in the same culture.
                lvItem.SubItems.Add(CType(Me.DtpBefore.Value, String))
                lvItem.SubItems.Add(CType(Me.m_oDocChoice.idTentityDocType, String))
                lvItem.SubItems.Add(CType(Me.m_oDocChoice.idTentityDoc, String))
                lvItem.SubItems.Add(CType(Me.m_oDocChoice.idTContactDoc, String))
                ' Column 8 stores the day after the picker value; this is the date Archivage
                ' passes to the database calls.
                lvItem.SubItems.Add(CType(Me.DtpBefore.Value.AddDays(1), String))

                .Items.Add(lvItem)

            End With
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when the selection can be added; otherwise it returns a code and shows its
    ''' message. 1 means no level is selected, 2 means the same ids are already listed, 3 means the
    ''' category overlaps a row where one side covers the whole category, 4 means the group overlaps
    ''' where one side covers the whole subgroup, and 5 means the cutoff is after today.
    ''' </summary>
    Function verif(ByVal cat As Integer, ByVal gr As Integer, ByVal sg As Integer) As Integer
        Dim result As Integer
        Dim row As Integer
        Dim rowSel As Integer

        'nb : dans la liste, les colonnes des catégories d'archiv. commencent à 5
        If cat = -1 And gr = -1 And sg = -1 Then
            ' All three ids at -1 means nothing was picked in fdc.
            result = 1
        End If

        If result = 0 Then
            'on vérifie que le doc n'est pas déjà dans la liste 
            '(on ne vérifie que la cat, la gr et la sgr pour éviter le traitement trop long pour controler les dates)
            For row = 0 To Me.lv1.Items.Count - 1
                ' The loop does not stop at a match, so rowSel ends on the last matching row. The
                ' ids are compared as numbers taken from the hidden columns' text.
                If cat = CDbl(Me.lv1.Items.Item(row).SubItems.Item(5).Text) And gr = CDbl(Me.lv1.Items.Item(row).SubItems.Item(6).Text) And sg = CDbl(Me.lv1.Items.Item(row).SubItems.Item(7).Text) Then
                    result = 2
                    rowSel = row
                End If
            Next
        End If

        ' Overlap check: with (4,-1,-1) listed, adding (4,7,2) gives 3 because the listed row
        ' covers all of category 4. With (4,7,-1) listed, adding (4,7,2) gives 4.
        If result = 0 Then
            For row = 0 To Me.lv1.Items.Count - 1
                If cat = CDbl(Me.lv1.Items.Item(row).SubItems.Item(5).Text) Then
                    If gr = -1 Or CDbl(Me.lv1.Items.Item(row).SubItems.Item(6).Text) = -1 Then
                        result = 3
                        rowSel = row
                    End If
                    ' Once a row has set 3, later rows cannot change it to 4 because this test
                    ' requires result to still be 0.
                    If result = 0 And gr = CDbl(Me.lv1.Items.Item(row).SubItems.Item(6).Text) Then
                        If sg = -1 Or CDbl(Me.lv1.Items.Item(row).SubItems.Item(7).Text) = -1 Then
                            result = 4
                            rowSel = row
                        End If
                    End If
                End If
            Next
        End If

        If result = 0 Then
            ' The date is checked only when no list conflict was found.
            If Me.DtpBefore.Value > Today.Date Then
                result = 5
            End If
        End If

        ' The list takes the focus and any earlier selection is cleared; for a conflict code the
        ' offending row is highlighted.
        If Me.lv1.Items.Count > 0 Then
            Me.lv1.Focus()
            Me.lv1.SelectedItems.Clear()
            If result > 1 Then
                Me.lv1.Items.Item(rowSel).Selected = True
            End If
        End If

        ' Only nonzero codes show a dialog; 0 returns silently.
        Select Case result
            Case 1
                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("docListTitle"), Me.oDataRsx.GetDataRsx("noSelection"), False)
                Call oDlgQuestion.ShowDialog()
            Case 2
                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("docListDouble"), Me.oDataRsx.GetDataRsx("docAlreadyInList"), False) 'le document dans la liste existe déjà
                Call oDlgQuestion.ShowDialog()
            Case 3
                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("docListAll"), Me.oDataRsx.GetDataRsx("groupAllInList"), False)
                Call oDlgQuestion.ShowDialog()
            Case 4
                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("docListTitle"), Me.oDataRsx.GetDataRsx("subGroupAllInList"), False)
                Call oDlgQuestion.ShowDialog()
            Case 5
                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("192"), Me.oDataRsx.GetDataRsx("114"), False)
                Call oDlgQuestion.ShowDialog()
        End Select
        Return result
    End Function

    'supprimer un elt dans la listview de la liste des éléments
    Private Sub CMS1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMS1.Opening
        ' Cancelling the menu when nothing is selected guarantees that the remove handler can read
        ' SelectedItems(0).
        If Me.lv1.SelectedItems.Count() <= 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub RetirerDeLarchivageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetirerDeLarchivageToolStripMenuItem.Click
        ' Only the first selected row is removed.
        Dim selIndex As Integer = Me.lv1.SelectedItems.Item(0).Index
        Me.lv1.Items.RemoveAt(selIndex)

    End Sub

    ''' <summary>
    ''' Runs the whole archive pass for the rows in lv1; it does nothing if the list is empty or the
    ''' save dialog is cancelled.
    ''' </summary>
    Public Sub Archivage(ByVal onlyVersions As Boolean, ByVal numVersion As Integer)
        Dim categ_sort(), groupID_sort(), group_comment_sort() As Integer
        Dim ldate_sort() As Date
        Dim i_row As Integer
        Dim archiv_ok As Boolean
        Dim destination, tempDbChoosen As String
        Dim ogenealogy As DataDocVer
        Dim oDataDocArchiv As DataBaseArchiv
        Dim versionFileName As String
        Dim newFileName As String
        Dim strAllSetup, strUserData, strCompanyData As System.Text.StringBuilder
        Dim dlgConfirm As DlgConfirm
        Dim dlgMess As DlgMessage
        Dim dlgAdmin As DlgBdAdmin

        If Me.lv1.Items.Count > 0 Then
            archiv_ok = False

            'remplit les tableaux par les informations de la listview control
            ReDim categ_sort(Me.lv1.Items.Count - 1)
            ReDim groupID_sort(Me.lv1.Items.Count - 1)
            ReDim group_comment_sort(Me.lv1.Items.Count - 1)
            ReDim ldate_sort(Me.lv1.Items.Count - 1)

            ' The four arrays are index-aligned with lv1's rows and filled from the hidden columns
            ' 5 to 8.
            For i_row = 0 To Me.lv1.Items.Count - 1

                categ_sort(i_row) = CInt(Me.lv1.Items.Item(i_row).SubItems.Item(5).Text)
                groupID_sort(i_row) = CInt(Me.lv1.Items.Item(i_row).SubItems.Item(6).Text)
                group_comment_sort(i_row) = CInt(Me.lv1.Items.Item(i_row).SubItems.Item(7).Text)
                ldate_sort(i_row) = CDate(Me.lv1.Items.Item(i_row).SubItems.Item(8).Text)

            Next

            ' The archive helper is created with the temp database directory setting before the
            ' target file is known.
            oDataDocArchiv = New DataBaseArchiv(CStr(MData.oDataSettings.getSettingsVal("mySettings", "Repertory", "Repertory_temp_mc")))

            'une fonction qui créer une bd comme archive.mc3 et retourner son nom 
            tempDbChoosen = Me.creaArchiveDb()
            ' creaArchiveDb returns an empty string on cancel, which skips everything up to the
            ' dispose call below.
            If tempDbChoosen > "" Then

                ' The progress box is shown modelessly and DoEvents lets it paint before the long
                ' work starts. It is centered over this form: for a form 800 px wide at Left 100,
                ' the 450 px box goes to 100 + 175 = 275.
                dlgMess = New DlgMessage(450, 150, Me.oDataRsx.GetDataRsx("172"), Me.oDataRsx.GetDataRsx("285"))
                dlgMess.StartPosition = FormStartPosition.Manual
                dlgMess.Left = CInt(Me.Left + (Me.Width - dlgMess.Width) / 2)
                dlgMess.Top = CInt(Me.Top + (Me.Height - dlgMess.Height) / 2)
                dlgMess.Show(Me)
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor

                'verify if it is a local database
                destination = CStr(MData.oDataSettings.getSettingsVal("mySettings", "Repertory", "Repertory_DataBase_Mc_local"))

                ' The order matters: the connection is switched to the new file, then the ids are
                ' listed. The version file name returned by that listing is what dbArchiv receives
                ' afterwards.
                oDataDocArchiv.changeConnectionString(tempDbChoosen, destination)
                newFileName = MSql.majConnectionString(tempDbChoosen, destination)
                versionFileName = oDataDocArchiv.dbGetListIdTdoc(categ_sort, groupID_sort, group_comment_sort, ldate_sort, onlyVersions, numVersion)

                If oDataDocArchiv.createEmptyDb(tempDbChoosen, Nothing) Then
                    ' AndAlso means dbArchiv runs only if the attach succeeded; archiv_ok becomes
                    ' True only when both succeed.
                    If oDataDocArchiv.dbAttach() AndAlso oDataDocArchiv.dbArchiv(categ_sort, groupID_sort, group_comment_sort, ldate_sort, versionFileName) Then
                        archiv_ok = True

                        ' With a local database directory configured, the user may open the new
                        ' archive in DlgBdAdmin (mode 3) on the updated connection file name.
                        If Not IsNothing(destination) AndAlso destination > "" Then
                            strCompanyData = New System.Text.StringBuilder
                            strCompanyData.Append(Me.oDataRsx.GetDataRsx("archDbQuestion1") & vbCrLf)
                            strCompanyData.Append(Me.oDataRsx.GetDataRsx("archDbQuestion2") & vbCrLf)
                            strCompanyData.Append(Me.oDataRsx.GetDataRsx("archDbQuestion3"))
                            oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("archVerTitle"), strCompanyData.ToString, True)
                            oDlgQuestion.StartPosition = FormStartPosition.CenterParent
                            oDlgQuestion.ShowDialog(Me)
                            If oDlgQuestion.DialogResult = DialogResult.OK Then
                                newFileName = MSql.majConnectionString(tempDbChoosen, destination)
                                dlgAdmin = New DlgBdAdmin(3, newFileName)
                                dlgAdmin.StartPosition = FormStartPosition.CenterParent
                                dlgAdmin.ShowDialog(Me)
                            End If
                        Else
                            oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("archDbTitle"), Me.oDataRsx.GetDataRsx("archNoLocalDb"), False)
                            oDlgQuestion.StartPosition = FormStartPosition.CenterParent
                            oDlgQuestion.ShowDialog(Me)
                        End If

                        ' The purge confirmation names the current working database file, taken
                        ' from settings.
                        strAllSetup = New System.Text.StringBuilder
                        strUserData = New System.Text.StringBuilder
                        dlgConfirm = New DlgConfirm
                        strAllSetup.Append(Me.oDataRsx.GetDataRsx("archConfirm1"))
                        strAllSetup.Append(vbCrLf & Me.oDataRsx.GetDataRsx("archConfirm2"))
                        strAllSetup.Append(vbCrLf)
                        strAllSetup.Append(vbCrLf & Me.oDataRsx.GetDataRsx("archConfirm3"))
                        strUserData.Append(Me.oDataRsx.GetDataRsx("archConfirmTitle1"))
                        strUserData.Append(Path.GetFileName(CStr(MData.oDataSettings.getSettingsVal("mySettings", "DataBase", "DataBase_Mc"))))
                        strUserData.Append(Me.oDataRsx.GetDataRsx("archConfirmTitle2"))

                        dlgConfirm.Text = strUserData.ToString
                        dlgConfirm.lbConfirm.Text = strAllSetup.ToString
                        dlgConfirm.StartPosition = FormStartPosition.CenterParent
                        dlgConfirm.ShowDialog(Me)

                        ' The purge runs only on confirmation, and it is followed by setting four
                        ' last-date stamps of the general database to the current time.
                        If dlgConfirm.DialogResult = DialogResult.OK Then
                            'purge lastdate
                            oDataDocArchiv.dbPurge(categ_sort, groupID_sort, group_comment_sort, ldate_sort)
                            oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("252"), Me.oDataRsx.GetDataRsx("69"), False)
                            oDlgQuestion.ShowDialog()
                            MData.oDataDbGen.getDbGen()
                            MData.oDataDbGen.setLastDateDatabase("dateArchive", Date.Now)
                            MData.oDataDbGen.setLastDateDatabase("datePurge", Date.Now)
                            MData.oDataDbGen.setLastDateDatabase("dateModif", Date.Now)
                            MData.oDataDbGen.setLastDateDatabase("dateVersion", Date.Now)
                        End If
                    End If

                    ' Detach follows any successful empty-database creation, whether or not the
                    ' archive step succeeded.
                    oDataDocArchiv.dbDetach()
                End If

                Me.Cursor = Cursors.Default
                ' On success the progress label is updated, then purgeMC and the version
                ' renumbering run on the connection file name from MSql.majConnectionString.
                If archiv_ok = True Then
                    dlgMess.lbMessage.Text = "Traitement en cours..."
                    System.Windows.Forms.Application.DoEvents()

                    'purge manyChanges
                    MData.purgeMC(newFileName)
                    ogenealogy = New DataDocVer(newFileName)
                    Call ogenealogy.orderNumVersion()
                    ogenealogy.dispose()
                    ogenealogy = Nothing
                Else

                    ' On failure the partly built archive file is deleted if Dir still finds it;
                    ' an error from Kill is ignored.
                    oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("17"), Me.oDataRsx.GetDataRsx("76"), False)
                    oDlgQuestion.StartPosition = FormStartPosition.CenterParent
                    oDlgQuestion.ShowDialog(Me)

                    If Dir(tempDbChoosen) > "" Then
                        Try
                            Kill(tempDbChoosen)
                        Catch ex As Exception
                            'already killed
                        End Try
                    End If
                End If
            End If

            ' Disposed on every path that created it, including a cancelled save dialog.
            oDataDocArchiv.dispose()
            oDataDocArchiv = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Asks for a new .mc3 file name and returns it with its full path, or an empty string if the
    ''' user cancels. An existing file is never accepted.
    ''' </summary>
    Function creaArchiveDb() As String
        Dim emptyMcSaveFileName, emptyMcSaveFileNamePath, setup_sort As String
        Dim dlgSaveDb As SaveFileDialog
        Dim dlgResult As Boolean
        Dim dateArch As String

        emptyMcSaveFileName = ""
        dlgSaveDb = New SaveFileDialog
        emptyMcSaveFileNamePath = CStr(MData.oDataSettings.getSettingsVal("mySettings", "Archive", "Repertory_temp_mc_arch"))
        setup_sort = CStr(MData.oDataSettings.getSettingsVal("mySettings", "DataBase", "Repertory_DataBase_Mc"))

        ' The default name is Archiv_<short date>_<long time>.mc3 in the last archive directory;
        ' "/" and ":" are replaced with "-" because they are not allowed in file names.
        dateArch = Now.ToShortDateString & "_" & Now.ToLongTimeString
        emptyMcSaveFileName = Replace(dateArch, "/", "-")
        emptyMcSaveFileName = Replace(emptyMcSaveFileName, ":", "-")
        emptyMcSaveFileName = Trim(emptyMcSaveFileNamePath) & "\Archiv_" & emptyMcSaveFileName & ".mc3"

        dlgSaveDb.Title = Me.oDataRsx.GetDataRsx("archSaveTitle")

        With dlgSaveDb
            .InitialDirectory = setup_sort
            .FileName = emptyMcSaveFileName
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = False
            .RestoreDirectory = True
            ' No overwrite prompt is shown because the loop below refuses existing files outright.
            .OverwritePrompt = False
            .ValidateNames = True
            .Filter = Me.oDataRsx.GetDataRsx("archFilter") & "|*.mc3"
            .FilterIndex = 1
        End With

        dlgResult = False
        ' Repeats until a file that does not exist is chosen or the dialog is cancelled.
        Do Until dlgResult = True
            Select Case dlgSaveDb.ShowDialog()
                Case Windows.Forms.DialogResult.OK
                    emptyMcSaveFileName = dlgSaveDb.FileName
                    ' The comparison is case-sensitive, so ".MC3" is rewritten as well as a
                    ' missing or different extension; the new extension is checked for existence
                    ' on the next step.
                    If Path.GetExtension(emptyMcSaveFileName) <> ".mc3" Then
                        oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("archExtTitle"), Me.oDataRsx.GetDataRsx("archExtMsg"), False)
                        oDlgQuestion.ShowDialog()
                        emptyMcSaveFileName = Path.Combine(Path.GetDirectoryName(emptyMcSaveFileName), Path.GetFileNameWithoutExtension(emptyMcSaveFileName) & ".mc3")
                    End If

                    ' Dir returns an empty string when the file does not exist, so a non-empty
                    ' result means the name is taken and the dialog reopens.
                    If Dir(emptyMcSaveFileName) > "" Then
                        oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("archExistTitle"), Me.oDataRsx.GetDataRsx("archExistMsg"), False)
                        oDlgQuestion.ShowDialog()
                    Else
                        dlgResult = True
                    End If

                Case Else
                    dlgResult = True
                    emptyMcSaveFileName = ""

            End Select
        Loop

        If emptyMcSaveFileName > "" Then
            ' The chosen folder becomes the starting folder for the next archive.
            MData.oDataSettings.setDataSettings("mySettings", "Archive", "Repertory_temp_mc_arch", Path.GetDirectoryName(emptyMcSaveFileName))
        End If

        Return emptyMcSaveFileName

    End Function

    ''' <summary>
    ''' Rescales the form by the ratio between MData.zoomScreen and currentZoom, either when the two
    ''' differ or when init is True, and then sets fixed fonts for the small controls.
    ''' </summary>
    Public Sub updateZoom(ByVal init As Boolean)
        Dim currentZoomRatio As Single
        Dim fontSize As Single

        If (Me.currentZoom <> MData.zoomScreen) Or init = True Then
            'mise a jour du zoom si nouvelle valeur ou premiere initialisation
            currentZoomRatio = CSng(MData.zoomScreen / Me.currentZoom)

            Me.Scale(New SizeF(currentZoomRatio, currentZoomRatio))
            Me.currentZoom = MData.zoomScreen

            ' btnAdd's font follows the ratio but never drops below 8.25 pt.
            fontSize = Me.btnAdd.Font.Size * currentZoomRatio

            If fontSize <= 8.25 Then fontSize = CSng(8.25)
            Me.btnAdd.Font = New Font("Microsoft Sans Serif", fontSize, FontStyle.Regular, GraphicsUnit.Point)
            ' 90 × 0.8 gives 72 px columns; only columns created after this call use the new
            ' width.
            Me.lv1ColWidth = CInt(90 * currentZoomRatio)

            ' Below 100% zoom the labels, buttons and inputs use 7 pt bold, and 8 pt bold
            ' otherwise, instead of being scaled by the ratio.
            If Me.currentZoom < 100 Then
                '####reduction vertical ####
                Me.Cancel_Button.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)
                Me.OK_Button.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)

                Me.lbBefore1.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)
                Me.lbBefore2.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)

                Me.DtpBefore.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)
                Me.chkVerArchiv.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)

                Me.lbVerNiv.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)
                Me.tbVerNiv.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold)

            Else
                Me.Cancel_Button.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                Me.OK_Button.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

                Me.lbBefore1.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                Me.lbBefore2.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

                Me.DtpBefore.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                Me.chkVerArchiv.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

                Me.lbVerNiv.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                Me.tbVerNiv.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

            End If


        End If

    End Sub
End Class
