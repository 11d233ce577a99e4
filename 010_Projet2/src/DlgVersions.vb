' Shows the version history of one document in a grid and lets the user act on the selected
' version: view it as PDF, open its original file, import or merge it, export or mail it, print
' it, or open its notes. The constructor reads settings once, builds the context menu, loads the
' versions through DataDocVer for m_idTdoc and binds them to the grid through bs1. Load then asks
' for a first version when the list is empty, and closes the dialog with Cancel if it is still
' empty. The handlers read file and version ids from hidden grid columns. Those that fetch files
' build a DocFile from the same settings and dispose it afterwards. lastVersionUpdated tells the
' caller which label was entered for the latest version.
#Region "Imports"
Imports System.IO
Imports Projet2Library
Imports Projet2LibPdf

#End Region 'Imports

''' <summary>
''' Modal dialog: the OK button closes it with DialogResult OK, and Load closes it with Cancel when
''' no version exists for the document.
''' </summary>
Public Class DlgVersions

#Region "Properties"
    ''' <summary>
    ''' Reset to Nothing at the end of the constructor. It is set only after a notes dialog returns
    ''' OK, either in Load or for the latest version in cms2Item1_Click, so the caller reads it
    ''' after this dialog closes.
    ''' </summary>
    Public lastVersionUpdated As String
    ''' <summary>
    ''' Localized text lookup for this form. It must exist before the menu, the grid headers and the
    ''' title are built, and the constructor creates it before any of them.
    ''' </summary>
    Private oDataRsx As DataRsx
    ''' <summary>
    ''' These five values are read once from the debug section of the settings in the constructor
    ''' and passed unchanged to every DocFile and copyOfCopyPast call.
    ''' </summary>
    Private GdLn1 As String
    Private GdLn2 As String
    Private liZipFile As String
    Private tempDirPdf As String
    Private pwdZipFile As String
    ''' <summary>
    ''' Also gates the view menu item and the mail To/Cc flags, and is handed to DlgFileExport and
    ''' DlgViewDoc.
    ''' </summary>
    Protected _lvmd3d As LicenseValidator ' Used to copy files from Library via copyOfCopyPast and Dlg WebBrowserSimple


    ''' <summary>
    ''' Id of the document whose versions are listed. It is passed to getDocVer on every reload and
    ''' to DlgNotesVersion when the first version is inserted.
    ''' </summary>
    Private m_idTdoc As Integer
    ''' <summary>
    ''' Used only as the date given to the first-version notes dialog in Load.
    ''' </summary>
    Private m_fileCreationDate As Date
    ''' <summary>
    ''' Supplies the base name and extension for viewer tags and extracted file names, and is
    ''' appended to the window title.
    ''' </summary>
    Private m_fileName As String

    ''' <summary>
    ''' Its dt table holds the version rows. getDocVer refreshes dt, and bs1 must point at that
    ''' table for the grid to show it.
    ''' </summary>
    Private oDataDocVer As Projet2Library.DataDocVer
    ''' <summary>
    ''' Sits between dt and the grid. Rebinding it after a reload lets the grid pick up a new table.
    ''' </summary>
    Private bs1 As New BindingSource
    ''' <summary>
    ''' Reused for every information message; a new instance replaces the previous one each time.
    ''' </summary>
    Private oDlgQuestion As DlgQuestion
    ''' <summary>
    ''' Folder where original files are extracted. It is purged before each extraction in
    ''' viewOriginDoc.
    ''' </summary>
    Private TempDirFile As String
#End Region 'Properties

#Region "Contextual menu"

#Region "Declarations"
    ''' <summary>
    ''' Built in initCMS2 and shown at the click point by dgr1_CellMouseClick.
    ''' </summary>
    Friend WithEvents cms2 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' -1 until the first right-click, then the index of the column that was clicked. It is stored
    ''' here only.
    ''' </summary>
    Private cms2IndexColumn As Integer

    ''' <summary>
    ''' Each item is created in initCMS2 and given its Name and localized Text there. The Handles
    ''' clauses below wire the click actions.
    ''' </summary>
    Friend WithEvents cms2Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item51 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item52 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item7 As System.Windows.Forms.ToolStripMenuItem
#End Region 'Declarations

#Region "Init"
    ''' <summary>
    ''' Initializing contextual menu
    ''' </summary>
    ''' <param name="vSettings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function initCMS2(ByVal vSettings As Object) As ContextMenuStrip

        ' Creates fresh instances every time it runs, replacing any menu built earlier. The
        ' returned strip is the same object stored in cms2.
        cms2 = New ContextMenuStrip
        cms2Item1 = New ToolStripMenuItem
        cms2Item2 = New ToolStripMenuItem
        cms2Item3 = New ToolStripMenuItem
        cms2Item4 = New ToolStripMenuItem
        cms2Item5 = New ToolStripMenuItem
        cms2Item51 = New ToolStripMenuItem
        cms2Item52 = New ToolStripMenuItem
        cms2Item6 = New ToolStripMenuItem
        cms2Item7 = New ToolStripMenuItem
        Dim cms2Item8 As New ToolStripSeparator

        ' Menu order is view, original, import/merge submenu, mail, print, separator, notes.
        cms2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {cms2Item3, cms2Item4, cms2Item5, cms2Item6, cms2Item7, cms2Item8, cms2Item1})

        ' The two submenu items hang under cms2Item5. cms2Item5 has no Click handler, so it only
        ' opens the submenu.
        cms2Item5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {cms2Item51, cms2Item52})

        ' No column has been right-clicked yet on a new menu.
        cms2IndexColumn = -1
        ' Name comes from ToolStripItemName, and Text is looked up in the resources with the
        ' idToolStripItem key of the same action.
        cms2Item1.Name = ToolStripItemName.sup_ver.ToString
        cms2Item1.AccessibleDescription = Nothing
        cms2Item1.AccessibleName = Nothing
        cms2Item1.BackgroundImage = Nothing
        cms2Item1.ShortcutKeyDisplayString = Nothing
        cms2Item1.Text = oDataRsx.GetDataRsx(idToolStripItem.sup_ver.ToString)
        cms2Item2.Name = ToolStripItemName.export_ver.ToString
        cms2Item2.AccessibleDescription = Nothing
        cms2Item2.AccessibleName = Nothing
        cms2Item2.BackgroundImage = Nothing
        cms2Item2.Text = oDataRsx.GetDataRsx(idToolStripItem.export_ver.ToString)
        cms2Item3.Name = ToolStripItemName.view_doc.ToString
        cms2Item3.AccessibleDescription = Nothing
        cms2Item3.AccessibleName = Nothing
        cms2Item3.BackgroundImage = Nothing
        cms2Item3.Text = oDataRsx.GetDataRsx(idToolStripItem.view_doc.ToString)
        cms2Item4.Name = ToolStripItemName.view_origindoc.ToString
        cms2Item4.AccessibleDescription = Nothing
        cms2Item4.AccessibleName = Nothing
        cms2Item4.BackgroundImage = Nothing
        cms2Item4.Text = oDataRsx.GetDataRsx(idToolStripItem.view_ori_doc.ToString)
        cms2Item5.Name = ToolStripItemName.li_doc.ToString
        cms2Item5.AccessibleDescription = Nothing
        cms2Item5.AccessibleName = Nothing
        cms2Item5.BackgroundImage = Nothing
        cms2Item5.Text = oDataRsx.GetDataRsx(idToolStripItem.li_doc.ToString)

        'Import
        cms2Item51.Name = ToolStripItemName.import_pdf.ToString
        cms2Item51.AccessibleDescription = Nothing
        cms2Item51.AccessibleName = Nothing
        cms2Item51.BackgroundImage = Nothing
        cms2Item51.Text = oDataRsx.GetDataRsx(idToolStripItem.import_doc_as.ToString)

        cms2Item52.Name = ToolStripItemName.mrg_pdf.ToString
        cms2Item52.AccessibleDescription = Nothing
        cms2Item52.AccessibleName = Nothing
        cms2Item52.BackgroundImage = Nothing
        cms2Item52.Text = oDataRsx.GetDataRsx(idToolStripItem.mrg_doc_as.ToString)

        cms2Item6.Name = ToolStripItemName.mail_last_ver.ToString
        cms2Item6.AccessibleDescription = Nothing
        cms2Item6.AccessibleName = Nothing
        cms2Item6.BackgroundImage = Nothing
        cms2Item6.Text = oDataRsx.GetDataRsx(idToolStripItem.mail_last_ver.ToString)
        cms2Item7.Name = ToolStripItemName.print_doc.ToString
        cms2Item7.AccessibleDescription = Nothing
        cms2Item7.AccessibleName = Nothing
        cms2Item7.BackgroundImage = Nothing
        cms2Item7.Text = oDataRsx.GetDataRsx(idToolStripItem.print_doc.ToString)

        ' Uses the non-short-circuit And on Booleans, so the license check always runs. The item
        ' stays enabled only if it was already enabled and the feature check returns True.
        cms2Item3.Enabled = cms2Item3.Enabled And _lvmd3d.QlmLicense.IsFeatureEnabledEx(3, 4)
        Return cms2
    End Function

#End Region 'Init

#Region "Responses"
    ''' ****************************************************************************
    ''' <summary>
    ''' Notes of the selected version
    ''' </summary>
    ''' ****************************************************************************
    Private Sub cms2Item1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item1.Click
        ' Works on a single version only. With zero or several rows selected, nothing opens.
        If Not MDoc.isOnlyOneDocSelected(dgr1.SelectedRows.Count) Then Exit Sub

        Dim idfile As Integer = CType(dgr1.CurrentRow.Cells(ResFic.idfic.ToString()).Value, Integer)

        ' Opens the notes dialog in delete mode for the current row, passing its file id and
        ' version id, no date and the document file name.
        Dim f As New DlgNotesVersion(OperationType.delete, -1, Date.MinValue, idfile, CType(dgr1.CurrentRow.Cells(ResFic.idver.ToString).Value, Integer), m_fileName)
        f.ShowDialog()

        ' A cancelled dialog leaves the grid data and lastVersionUpdated untouched.
        If f.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' Reloads the versions before isLastVersion so the check sees the state after the dialog.
        oDataDocVer.getDocVer(m_idTdoc)

        If oDataDocVer.isLastVersion(idfile) Then
            lastVersionUpdated = f.tbLabelVersion.Text
        End If

    End Sub


    ''' <summary>
    ''' Both view handlers need exactly one selected row, because viewDoc and viewOriginDoc read
    ''' CurrentRow.
    ''' </summary>
    Private Sub cms2Item3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item3.Click
        If MDoc.isOnlyOneDocSelected(dgr1.SelectedRows.Count) Then viewDoc()
    End Sub

    Private Sub cms2Item4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item4.Click
        If MDoc.isOnlyOneDocSelected(dgr1.SelectedRows.Count) Then viewOriginDoc()
    End Sub


    ''' <summary>
    ''' The position is the cursor in this dialog's client coordinates, offset by the main window's
    ''' Left and Top. The final True is the only argument that differs from cms2Item52_Click.
    ''' </summary>
    Private Sub cms2Item51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item51.Click
        Dim docName As String = CStr(dgr1.CurrentRow.Cells(ResFic.nom_file.ToString).Value)
        MDoc.copyOfCopyPast(docName, dgr1, Me.PointToClient(System.Windows.Forms.Cursor.Position).X + My.Forms.frmProjet2.Left, Me.PointToClient(System.Windows.Forms.Cursor.Position).Y + My.Forms.frmProjet2.Top, tempDirPdf, pwdZipFile, GdLn1, GdLn2, True)
    End Sub

    ''' <summary>
    ''' Same call as cms2Item51_Click with the final flag False.
    ''' </summary>
    Private Sub cms2Item52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item52.Click
        Dim docName As String = CStr(dgr1.CurrentRow.Cells(ResFic.nom_file.ToString).Value)
        MDoc.copyOfCopyPast(docName, dgr1, Me.PointToClient(System.Windows.Forms.Cursor.Position).X + My.Forms.frmProjet2.Left, Me.PointToClient(System.Windows.Forms.Cursor.Position).Y + My.Forms.frmProjet2.Top, tempDirPdf, pwdZipFile, GdLn1, GdLn2, False)
    End Sub

    Private Sub cms2Item6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item6.Click
        ' Each flag needs both the user preference and its license feature.
        Dim mailTo As Boolean = MData.oCtrPrf.gapu(PrfName.mailTo.ToString) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1)
        Dim mailCc As Boolean = MData.oCtrPrf.gapu(PrfName.mailCC.ToString) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4)
        If Not MDoc.isOnlyOneDocSelected(dgr1.SelectedRows.Count) Then Exit Sub
        If IsNothing(dgr1.CurrentRow) Then Exit Sub
        ' The file id (idfic) is what DlgFileExport receives as its first argument, under the
        ' local name idver.
        Dim idver As Integer = CType(dgr1.CurrentRow.Cells(ResFic.idfic.ToString).Value, Integer)
        Dim d As New DlgFileExport(idver, 0, _lvmd3d, mailTo, mailCc, CStr(dgr1.CurrentRow.Cells(ResFic.nom_file.ToString).Value))
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly here.
        d.ShowDialog()
        d.Dispose()
    End Sub

    Private Sub cms2Item7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item7.Click
        ' The user may choose a page range but not a selection.
        PrintDialog1.AllowSelection = False
        PrintDialog1.AllowSomePages = True
        Dim result As DialogResult = PrintDialog1.ShowDialog()

        ' Cancelling returns before any DocFile is created.
        If result <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' Cursor.Current only lasts until the next message processing, so the form cursor is set
        ' separately further down.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Same DocFile construction as in viewDoc and viewOriginDoc: temp folder from the database
        ' paths, the debug values, the culture name and the PDF printer name.
        Dim oDocFile As New DocFile(CStr(MData.oDataSettings.getSettingsVal(SettingsName.paths.ToString, SettingsName.DataBase.ToString, SettingsName.tempDir.ToString)), GdLn1, GdLn2, liZipFile, tempDirPdf, pwdZipFile, My.Application.Culture.Name, CStr(MData.oDataSettings.getSettingsVal(SettingsName.objs.ToString, SettingsName.pdf_printer.ToString, SettingsName.printer_name.ToString)))

        Dim pdfBytes As Byte()
        Dim iSel As Integer = 0
        ' Walks every grid row by index rather than SelectedRows, so selected versions print in
        ' grid order. For example, with rows 0 to 4 and rows 1 and 3 selected, row 1 prints before
        ' row 3.
        Dim nbSel As Integer = dgr1.Rows.Count - 1

        While iSel <= nbSel
            If dgr1.Rows(iSel).Selected Then
                ' Builds the PDF for the row's file id with no version label.
                pdfBytes = oDocFile.getPdfBytes(CInt(dgr1.Rows(iSel).Cells(ResFic.idfic.ToString).Value), 0, Nothing, False)

                ' A new PdfFile is used and disposed for each row, and each one prints with the
                ' settings chosen in the dialog.
                Dim oPdfFile As PdfFile = New PdfFile
                oPdfFile.printWithSetup(PrintDialog1.PrinterSettings, pdfBytes)
                oPdfFile.Dispose()
            End If
            iSel += 1
        End While
        ' The DocFile is disposed only after the whole loop, so every row shares the one instance.
        Me.Cursor = Cursors.WaitCursor
        oDocFile.dispose()
        oDocFile = Nothing
        pdfBytes = Nothing
        Me.Cursor = Cursors.Default
    End Sub
#End Region 'Responses

#End Region 'Contextual menu

#Region "Constructor"
    ''' <summary>
    ''' Order matters: InitializeComponent creates the controls, oDataRsx must precede the title,
    ''' menu and grid headers, and the versions must be loaded before initDgr1 binds dt.
    ''' </summary>
    Sub New(ByRef lvmd3d As LicenseValidator, ByVal idTDoc As Integer, ByVal fileCreationDate As Date, ByVal fileName As String)
        '
        ' Cet appel est requis par le concepteur.
        '
        InitializeComponent()
        _lvmd3d = lvmd3d
        m_idTdoc = idTDoc
        m_fileCreationDate = fileCreationDate
        m_fileName = fileName

        Dim cvRes As String = My.Resources.ResourceManager.BaseName
        ' GetFileNameWithoutExtension drops the last dotted segment of the resource base name, so
        ' "A.My.Resources.Resources" becomes "A.My.Resources". The lookup uses frmLogin's assembly
        ' and the application culture.
        oDataRsx = New DataRsx(Path.GetFileNameWithoutExtension(cvRes), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        ' Each debug setting is converted to a String once and kept for the life of the dialog.
        GdLn1 = CStr(MData.oDataSettings.getSettingsVal(PrfName.debug.ToString, DebugName.GdLn1.ToString, DebugName.param.ToString))
        GdLn2 = CStr(MData.oDataSettings.getSettingsVal(PrfName.debug.ToString, DebugName.GdLn2.ToString, DebugName.param.ToString))
        liZipFile = CStr(MData.oDataSettings.getSettingsVal(PrfName.debug.ToString, DebugName.param.ToString, DebugName.liZipFile.ToString))
        tempDirPdf = CStr(MData.oDataSettings.getSettingsVal(PrfName.debug.ToString, DebugName.param.ToString, DebugName.tempPdfDir.ToString))
        pwdZipFile = CStr(MData.oDataSettings.getSettingsVal(PrfName.debug.ToString, DebugName.param.ToString, DebugName.tempZipPwd.ToString))
        TempDirFile = CStr(MData.oDataSettings.getSettingsVal(PrfName.debug.ToString, DebugName.param.ToString, DebugName.tempDir.ToString))
        ' The title is the localized prefix followed directly by the file name.
        Me.Text = oDataRsx.GetDataRsx(DocVerbw.HistoryOf.ToString) & m_fileName
        MForm.setButton(OK_Button)

        'contextual menu
        initCMS2(My.Settings)

        ' The DataDocVer is constructed with the MaxRowsCount setting.
        oDataDocVer = New Projet2Library.DataDocVer(CStr(MData.oDataSettings.getSettingsVal(SettingsName.paths.ToString, SettingsName.DataBase.ToString, SettingsName.MaxRowsCount.ToString)))
        oDataDocVer.getDocVer(m_idTdoc)
        initDgr1()
        ' Cleared after loading, so the caller sees Nothing unless a later notes dialog succeeds.
        lastVersionUpdated = Nothing
    End Sub

#End Region 'Constructor

#Region "Open and Close Dlg"
    ''' <summary>
    ''' Runs before the dialog is first shown. With no stored version, it opens the notes dialog in
    ''' insert mode so a first version can be created.
    ''' </summary>
    Private Sub DlgVersions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim oFV As DlgNotesVersion

        If IsNothing(oDataDocVer.dt) OrElse Not (oDataDocVer.dt.Rows.Count > 0) Then
            oFV = New DlgNotesVersion(OperationType.insert, -1, m_fileCreationDate, m_idTdoc, -1, m_fileName)
            oFV.ShowDialog()
            If oFV.DialogResult = Windows.Forms.DialogResult.OK Then
                oDataDocVer.getDocVer(m_idTdoc)

                'Updating bindingsource
                bs1.DataSource = oDataDocVer.dt
                ' The grid was bound while the source held no table: Mono's grid maps its columns to
                ' the new table's fields only when it is bound again.
                dgr1.DataSource = Nothing : dgr1.DataSource = bs1

                ' Records the label typed for the new first version.
                lastVersionUpdated = oFV.tbLabelVersion.Text
            End If
        End If

        ' Checked again because a cancelled insert, or an insert that still leaves no rows, means
        ' there is nothing to show. The dialog then closes with Cancel.
        If IsNothing(oDataDocVer.dt) OrElse Not (oDataDocVer.dt.Rows.Count > 0) Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closing the forms opened from the dialog when user closes it
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DlgVersions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes every thumbnails window. The loop counts down because closing a form removes it
        ' from OpenForms, and a forward loop would skip the entry that moves into the freed index.
        Dim iRow As Integer
        Dim d As Form
        For iRow = Application.OpenForms.Count - 1 To 0 Step -1
            d = Application.OpenForms(iRow)
            If d.Name = MyForm.Thumbnails.ToString Then
                d.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the help topic keyed to this dialog.
    ''' </summary>
    Private Sub DlgVersions_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        MHelp.showHelp(Me, MyHlp.DlgVersions.ToString)
    End Sub
#End Region 'Open and Close Dlg

#Region "Initializing dgr1"
    ''' <summary>
    ''' Initializing Datagridview
    ''' </summary>
    ''' <remarks></remarks>
    Sub initDgr1()

        ' bs1 is bound before the columns are added. With AutoGenerateColumns off, only the six
        ' columns below appear, each mapped to a dt field through DataPropertyName.
        bs1.DataSource = oDataDocVer.dt
        dgr1.AutoGenerateColumns = False

        Dim Col1 As DataGridViewColumn

        dgr1.DataSource = bs1
        dgr1.BorderStyle = BorderStyle.Fixed3D
        With dgr1
            ' The user cannot start editing a cell. The Label column's ReadOnly False matters only
            ' if code begins an edit.
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .GridColor = Color.DimGray
            .AllowUserToAddRows = False

            'Resizablility
            .AllowUserToResizeRows = False

            'Column headers
            .ColumnHeadersDefaultCellStyle.BackColor = .BackgroundColor
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.Gainsboro
            .ColumnHeadersDefaultCellStyle.Font = New Font("", 9.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

            'Cells
            .DefaultCellStyle.BackColor = Color.Gainsboro
            .DefaultCellStyle.ForeColor = Color.Black
            .DefaultCellStyle.Font = New Font("", 8.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            .CellBorderStyle = DataGridViewCellBorderStyle.Single

            'Adding hidden columns whose content is used for clicking purpose
            Col1 = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(Col1)
            With Col1
                .DataPropertyName = ResFic.idfic.ToString
                .Name = ResFic.idfic.ToString
                .DividerWidth = 0
                .Visible = False
            End With

            Col1 = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(Col1)
            With Col1
                .DataPropertyName = ResFic.idver.ToString
                .Name = ResFic.idver.ToString
                .DividerWidth = 0
                .Visible = False
            End With

            'Adding a Column
            Col1 = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(Col1)
            With Col1
                .DataPropertyName = ResFic.nom_file.ToString
                .Name = ResFic.nom_file.ToString
                .HeaderText = oDataRsx.GetDataRsx(DocVerbw.FileName.ToString)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Width = 50
            End With

            'Adding a Column
            Col1 = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(Col1)
            With Col1
                .DataPropertyName = ResVer.No_version.ToString
                .Name = ResVer.No_version.ToString
                .HeaderText = oDataRsx.GetDataRsx(DocVerbw.Ver.ToString)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Width = 110
            End With


            'Adding a Column
            Col1 = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(Col1)
            With Col1
                .DataPropertyName = ResVer.date_version.ToString
                .Name = ResVer.date_version.ToString
                .HeaderText = oDataRsx.GetDataRsx(DocVerbw.Date_Ver.ToString)
                .Width = 150
            End With

            'Adding a Column
            Col1 = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(Col1)
            With Col1
                .DataPropertyName = ResVer.Label.ToString
                .Name = ResVer.Label.ToString
                .HeaderText = oDataRsx.GetDataRsx(DocPdf.Titre.ToString)
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ReadOnly = False
            End With

            ' Indexes 0 to 5 follow the order of adding: idfic, idver, nom_file, No_version,
            ' date_version, Label. With sorting off, rows stay in the order dt provides, which is
            ' also the print order.
            dgr1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable

            dgr1.ShowCellToolTips = True
            Col1 = Nothing

        End With
    End Sub

#End Region 'Initializing dgr1

#Region "DgrvFic"
#Region "Responses"
    Private Sub dgr1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgr1.CellMouseClick
        ' Only right-clicks on a non-empty grid open the menu.
        If Not (dgr1.RowCount > 0) Then Exit Sub
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        cms2IndexColumn = e.ColumnIndex

        ' e.X/e.Y are relative to the clicked cell, so they are added to the cell's display
        ' rectangle. Without a clicked row, the column's rectangle is used instead.
        Dim rectDgr As Rectangle
        ' Right-clicking an unselected data cell makes it current, so handlers that read
        ' CurrentRow use that row. Right-clicking an already selected row leaves the selection as
        ' it is, for example for printing several rows.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Not dgr1.Rows(e.RowIndex).Selected Then
            dgr1.CurrentCell = dgr1.Rows(e.RowIndex).Cells(e.ColumnIndex)
        End If
        ' Data cells and row headers (column -1) use the cell rectangle. A column header (row -1,
        ' column 0 or more) uses the whole column rectangle.
        If e.RowIndex >= 0 OrElse e.ColumnIndex < 0 Then
            rectDgr = CType(sender.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True), Rectangle)
        Else
            rectDgr = CType(sender.GetColumnDisplayRectangle(e.ColumnIndex, True), Rectangle)
        End If

        ' For example, a cell rectangle at (200, 40) and a click at e.X 15, e.Y 5 put the menu at
        ' (215, 45) relative to this dialog.
        cms2.Show(Me, New Point(rectDgr.X + e.X, rectDgr.Y + e.Y))
    End Sub


    Private Sub dgr1_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgr1.CellMouseDoubleClick
        ' Double-clicking behaves like the view menu item.
        If MDoc.isOnlyOneDocSelected(dgr1.SelectedRows.Count) Then viewDoc()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult tells the caller the dialog ended with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


#End Region 'Responses
#End Region 'DgrvFic

#Region "Viewing documents"
    ''' <summary>
    ''' Viewing the selected version as pdf
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub viewDoc()
        Dim found As Boolean
        Dim pdfBytes As Byte()
        Dim docName As String
        Dim d As Form
        Dim viewWidth, viewHeight, idver, posLeft, posTop As Integer
        Dim oDocFile As DocFile
        Dim iForm As Integer
        Dim oViewDoc As DlgViewDoc
        Dim iWait As Integer
        Dim versionLabel As String
        Dim rectScreen As Rectangle

        ' Inserts the row's nom_file between the base name and extension of m_fileName. For
        ' example, "plan.pdf" with "_v2" gives "plan_v2.pdf". The result serves as the viewer's
        ' Tag and title.
        docName = CStr(Path.GetFileNameWithoutExtension(m_fileName) & "" & dgr1.CurrentRow.Cells(ResFic.nom_file.ToString).Value & Path.GetExtension(m_fileName))

        'Looking for a viewer already opened with this document
        posLeft = -1
        posTop = -1
        found = False
        For iForm = 0 To Application.OpenForms.Count - 1
            d = Application.OpenForms(iForm)
            If d.Name = MyForm.DlgViewDoc.ToString Then
                posLeft = d.Left
                posTop = d.Top
                If d.Tag = docName Then found = True
            End If
        Next

        ' For an already opened version, only the thumbnails are raised and an information message
        ' is shown.
        If found Then
            For iForm = 0 To Application.OpenForms.Count - 1
                d = Application.OpenForms(iForm)
                If d.Name = MyForm.Thumbnails.ToString Then d.BringToFront()
            Next
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(idMsgBox.title_info.ToString), oDataRsx.GetDataRsx(idMsgBox.info_doc_opened.ToString), False)
            oDlgQuestion.ShowDialog()
        Else
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' A size of 0 in the settings falls back to the primary screen's working area minus
            ' 30. For example, a 1920x1040 area gives a 1890x1010 viewer.
            viewWidth = CInt(MData.oDataSettings.getSettingsVal(SettingsName.objs.ToString, SettingsName.viewDoc.ToString, SettingsName.width.ToString).Width)
            viewHeight = CInt(MData.oDataSettings.getSettingsVal(SettingsName.objs.ToString, SettingsName.viewDoc.ToString, SettingsName.height.ToString).Height)
            If viewWidth = 0 Then
                rectScreen = Screen.PrimaryScreen.WorkingArea
                viewWidth = rectScreen.Width - 30
            End If
            If viewHeight = 0 Then
                rectScreen = Screen.PrimaryScreen.WorkingArea
                viewHeight = rectScreen.Height - 30
            End If

            oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal(SettingsName.paths.ToString, SettingsName.DataBase.ToString, SettingsName.tempDir.ToString)), GdLn1, GdLn2, liZipFile, tempDirPdf, pwdZipFile, My.Application.Culture.Name, CStr(MData.oDataSettings.getSettingsVal(SettingsName.objs.ToString, SettingsName.pdf_printer.ToString, SettingsName.printer_name.ToString)))
            idver = CInt(dgr1.CurrentRow.Cells(ResFic.idfic.ToString).Value)
            ' The version label is fetched first and passed to getPdfBytes together with the file
            ' id.
            versionLabel = oDocFile.getVersionLabel(idver, -1)
            iWait = MGen.waitInitAspose()
            pdfBytes = oDocFile.getPdfBytes(CInt(dgr1.CurrentRow.Cells(ResFic.idfic.ToString).Value), 0, versionLabel, False)

            ' No PDF bytes means there is nothing to view: the user is told, and the DocFile is
            ' disposed.
            If IsNothing(pdfBytes) Then
                Me.Cursor = Cursors.Default
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(idMsgBox.title_info.ToString), oDataRsx.GetDataRsx(idMsgBox.err_no_pdf.ToString), False)
                oDlgQuestion.ShowDialog()
                oDocFile.dispose()
                oDocFile = Nothing
            Else
                oViewDoc = New DlgViewDoc(2, GdLn1, GdLn2, _lvmd3d, pdfBytes, viewWidth, viewHeight, docName)
                oViewDoc.Width = viewWidth
                oViewDoc.Height = viewHeight
                oViewDoc.Tag = docName
                ' A new viewer is placed 20 pixels right of and below the last open viewer, so
                ' windows cascade. With no viewer open, the default position is kept.
                If posLeft >= 0 Then
                    oViewDoc.Left = posLeft + 20
                    oViewDoc.Top = posTop + 20
                End If
                oViewDoc.Show()
                oDocFile.dispose()
                oDocFile = Nothing
                pdfBytes = Nothing
                Me.Cursor = Cursors.Default
            End If

            ' Thumbnails are raised after either outcome so they stay above the viewer.
            For iForm = 0 To Application.OpenForms.Count - 1
                d = Application.OpenForms(iForm)
                If d.Name = MyForm.Thumbnails.ToString Then d.BringToFront()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opening the original file of the selected version
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub viewOriginDoc()
        Dim iRes As Integer
        Dim originFile As String
        Dim oProcess As Process
        Dim oDocFile As DocFile

        ' Same pattern as viewDoc but built from No_version rather than nom_file. For example,
        ' "report.docx" with version 3 gives "report3.docx" in TempDirFile. This is the file name
        ' passed to getOriginFile and then opened.
        originFile = CStr(TempDirFile & "\" & Path.GetFileNameWithoutExtension(m_fileName) & "" & dgr1.CurrentRow.Cells(ResVer.No_version.ToString).Value & Path.GetExtension(m_fileName))

        ' Extraction uses a freshly purged folder.
        MDoc.purgeTempFiles(TempDirFile)
        oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal(SettingsName.paths.ToString, SettingsName.DataBase.ToString, SettingsName.tempDir.ToString)), GdLn1, GdLn2, liZipFile, tempDirPdf, pwdZipFile, My.Application.Culture.Name, CStr(MData.oDataSettings.getSettingsVal(SettingsName.objs.ToString, SettingsName.pdf_printer.ToString, SettingsName.printer_name.ToString)))

        ' Extracts the original file for the row's file id into TempDirFile. Only a positive
        ' result leads to opening it; otherwise the method just disposes and returns.
        iRes = oDocFile.getOriginFile(originFile, CInt(dgr1.CurrentRow.Cells(ResFic.idfic.ToString).Value), 0, TempDirFile)

        If iRes > 0 Then
            ' If verifFileClosed does not confirm the file, the user is told instead of a second
            ' copy being launched.
            If MDoc.verifFileClosed(originFile) Then
                ' Shell execution opens the file with the application associated to its extension.
                ' ErrorDialog makes the system show its own message if it cannot be opened.
                oProcess = New Process
                oProcess.StartInfo.FileName = originFile
                oProcess.StartInfo.ErrorDialog = True
                oProcess.StartInfo.UseShellExecute = True
                oProcess.StartInfo.CreateNoWindow = False
                oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                oProcess.Start()
            Else
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(idMsgBox.title_info.ToString), oDataRsx.GetDataRsx(idMsgBox.info_file_opened.ToString), False)
                oDlgQuestion.ShowDialog()
            End If
        End If

        ' Reached after both outcomes, so the DocFile is always disposed when no exception occurs.
        oDocFile.dispose()
        oDocFile = Nothing
    End Sub
#End Region 'Viewing documents

    ' Proxy: key1 Xor key2 = 57 sets the dialog's filter, 56 its initial folder.
    Friend Shared Sub SetFileDialogText(ByVal dlg As OpenFileDialog, ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Any Xor result other than 57 sets InitialDirectory. For example, keys 1 and 56 give 57
        ' and set the filter, while keys 1 and 57 give 56 and set the folder.
        If (key1 Xor key2) = 57 Then
            dlg.Filter = value
        Else
            dlg.InitialDirectory = value
        End If
    End Sub
End Class
