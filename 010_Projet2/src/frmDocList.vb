' Builds and drives a document-list form whose left panel holds a title label above a grid of
' documents. The constructor reads its settings and resources, builds the unreadable-document
' placeholder bitmap, loads the data, calls frmLoad, then binds form appearance to the settings
' object. frmLoad creates the image and sub-table data objects and calls initcc, which creates the
' grid from the loaded document table and restores the saved sort. Showing the form runs
' updateForm, which reloads data, applies pending settings, culture or auto updates and displays
' the first document, while hiding it runs closeForm. The enableBGI flag decides whether the form
' background is painted.
Imports Projet2_BaseDonnees
Imports Projet2.myLabel
Imports Projet2Library

Partial Public Class frmDocList
    Inherits Form

    ''' <summary>
    ''' Created in frmLoad with the image resize limit read from the settings.
    ''' </summary>
    Private oDataDocImg As DataDocImg 'Objet données table myDocImg

    Private dbDocTableName As String = "" 'Table Doc
    ''' <summary>
    ''' Each sub-table's table name, column name and data-set table name are passed to its
    ''' DataDocSub constructor in frmLoad.
    ''' </summary>
    Private dbDocSub1TableName As String = "" 'myDocSub1 "Document"
    Private dbDocSub1ColName As String = ""
    Private dsDocSub1TableName As String = ""
    Private oDataDocSub1 As DataDocSub 'Objet données sous tables

    Private dbDocSub2TableName As String = "" 'myDocSub2 "Entreprise"
    Private dbDocSub2ColName As String = ""
    Private dsDocSub2TableName As String = ""
    Private oDataDocSub2 As DataDocSub 'Objet données sous tables

    Private dbDocSub3TableName As String = "" 'myDocSub3 "Contributeur"
    Private dbDocSub3ColName As String = ""
    Private dsDocSub3TableName As String = ""
    Private oDataDocSub3 As DataDocSub 'Objet données sous tables

    Private dbDocSub4TableName As String = "" 'myDocSub4 "Validateur"
    Private dbDocSub4ColName As String = ""
    Private dsDocSub4TableName As String = ""
    Private oDataDocSub4 As DataDocSub 'Objet données sous tables

    ''' <summary>
    ''' These three names are passed to the CDgrGen constructor in initcc.
    ''' </summary>
    Private dbParamTableName As String = "" 'Table myDocTypeGrid
    Private dbParamTypeColName As String = "" 'Column TypeDoc GRID
    Private dsParamTableName As String = ""

    Friend WithEvents cms2Item18 As ToolStripMenuItem 'Doc réduction
    Friend WithEvents cms2Item19 As ToolStripMenuItem 'Doc réduction

    Private oDataRsx As DataRsx

    Private lbCdgeGen As Label 'Titre du Grid CDgeGen

    Private valTitre As String

    Private oDataFrmSettings As DataSettings

    Private GdLn1 As String 'Longueur de ligne de l'index
    Private GdLn2 As String 'Longueur de ligne de l'index
    Private liZipFile As String 'Title Zip file
    Private TempDirPdf As String
    Private pwdZipFile As String
    Private TempDirFile As String
    Private lockShowDoc As Boolean = True
    ''' <summary>
    ''' Gap kept below the grid, so grid height is Panel1 height minus this gap minus the label
    ''' height; with a 400 pixel panel and a 23 pixel label the grid is 400 - 4 - 23 = 373.
    ''' </summary>
    Private panel1DeltaHeight As Integer

    Protected _lvmd3d As LicenseValidator

    Private firstImgSize As Size

    ''' <summary>
    ''' Columns listed here get programmatic sorting in initcc, and a saved sort on one of them goes
    ''' through setTempSort instead of the grid's setOrder.
    ''' </summary>
    Private tSpecialSort() As String = {dbIndName, sFldrRelPath, sSFldrRelPath,
                                        sBTilePdf, dbFilePath, dbFileVer2,
                                        sFiling, sNextVersion, sLastApprovedVersion, sVersion}

    Private firstDisplay As Boolean = True
    ''' <summary>
    ''' While False, OnPaintBackground skips background painting; it is set True by updateForm and
    ''' False by closeForm and by splitter moves.
    ''' </summary>
    Private enableBGI As Boolean = False

    Private beginDisplay As Boolean

    Private currentZoom As Integer

    Private filtreDoublons As Boolean = False
    Private colTextDoublon As String = dbfldRev

    Private WithEvents bw As System.ComponentModel.BackgroundWorker

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents oCDgeGen As CDgrGen
#Region "Constructeur"
    ''' <summary>
    ''' InitializeComponent must run first so that SplitContainer1 exists before the label is added
    ''' and the splitter is configured.
    ''' </summary>
    Public Sub New(ByRef lvmd3d As LicenseValidator, parentWidth As Integer)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        _lvmd3d = lvmd3d
        'Initialise le zoom
        currentZoom = 100

        'Initialisation de la dimension de la form 
        Me.Width = parentWidth

        'Initialisation labeltitre
        lbCdgeGen = New Label

        'Titre
        SplitContainer1.Panel1.Controls.Add(lbCdgeGen)
        ' Panel1 keeps its size when the form resizes; CInt on the stored splitter distance throws
        ' if the setting is not numeric.
        SplitContainer1.FixedPanel = FixedPanel.Panel1
        SplitContainer1.SplitterDistance = CInt(oDataSettings.getSettingsVal("", "", ""))

        'Rsx
        Dim WorkspacesName = My.Resources.ResourceManager.BaseName
        ' Resource reader for this form in the current UI culture; updateForm uses it to localize
        ' the duplicate-filter menu text.
        oDataRsx = New DataRsx(Trim(WorkspacesName),
                               Me.Name,
                               GetType(frmLogin).Assembly,
                               New System.Globalization.CultureInfo(My.Application.UICulture.Name))
        oDataFrmSettings = New DataSettings(ofrmSettings) 'Param Frm

        panel1DeltaHeight = 4

        'Chemin d'enregistremet Fic tempo du Pdf Paquet
        TempDirPdf = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.TempDirPdf, ""), String)
        'Format du zip
        pwdZipFile = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.pwdZipFile, ""), String)
        'Chemin d'enregistremet Fic tempo du zipe
        TempDirFile = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.TempDirFile, ""), String)
        'Longueurs Grd
        GdLn1 = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.GdLn1, ""), String)
        GdLn2 = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.GdLn2, ""), String)
        'Titre fic Zip
        liZipFile = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.liZipFile, ""), String)

        ' Size used to scale the placeholder bitmap in either language.
        firstImgSize = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.firstImageSize, ""), Size)

        ' Only the exact culture name fr-FR picks the French image, so fr-CA or fr-BE get the
        ' English one.
        If My.Application.UICulture.Name = "fr-FR" Then
            docIllisible = New Bitmap(My.Resources.DocIllisble1_Fr, firstImgSize.Width, firstImgSize.Height)
        Else
            docIllisible = New Bitmap(My.Resources.DocIllisble1_En, firstImgSize.Width, firstImgSize.Height)
        End If

        ' Data is read before frmLoad because frmLoad builds the grid from oDataDoc.dt.
        readDataDocFile()

        frmLoad()

        ' Each property is first assigned from the settings object and then bound with
        ' OnPropertyChanged, so a change to the form property is written back to the settings at
        ' once.
        Me.DataBindings.Add(New Binding(MySettings.SettingsKey.currentCulture, ofrmSettings, MySettings.SettingsKey.currentCulture, True, DataSourceUpdateMode.OnPropertyChanged))
        Me.BackColor = ofrmSettings.frmDocLIst_frmDocList_BackColor
        Me.DataBindings.Add(New Binding(MySettings.SettingsKey.BackColor, ofrmSettings, MySettings.SettingsKey.BackColor, True, DataSourceUpdateMode.OnPropertyChanged))

        Me.BackgroundImageLayout = ofrmSettings.frmDocLIst_frmDocList_BackgroundImageLayout
        Me.DataBindings.Add(New Binding(MySettings.SettingsKey.BackgroundImageLayout, ofrmSettings, MySettings.SettingsKey.BackgroundImageLayout, True, DataSourceUpdateMode.OnPropertyChanged))

        Me.Font = ofrmSettings.frmDocLIst_frmDocList_Font
        Me.DataBindings.Add(New Binding(MySettings.SettingsKey.Font, ofrmSettings, MySettings.SettingsKey.Font, True, DataSourceUpdateMode.OnPropertyChanged))

        Me.ForeColor = ofrmSettings.frmDocLIst_frmDocList_ForeColor
        Me.DataBindings.Add(New Binding(MySettings.SettingsKey.ForeColor, ofrmSettings, MySettings.SettingsKey.ForeColor, True, DataSourceUpdateMode.OnPropertyChanged))

        ' Text is assigned once and not bound, so later changes to the setting do not reach the
        ' caption.
        Me.Text = ofrmSettings.frmDocLIst_frmDocList_Text


        ' Zoom is applied last, once font and bindings are in place.
        Me.updateZoom(True)
    End Sub
#End Region

#Region "Load Form"
    ''' <summary>
    ''' Order matters: data is loaded before the sub-table objects are filled for the chosen
    ''' document type, and initcc needs the loaded document table.
    ''' </summary>
    Private Sub frmLoad()
        'Pour faciliter la refresh de la form
        oDataDbGen.getDbGen()
        readDataDoc(True, oDocChoice, False)

        'Instanciation de l'objet DataDocImg des images (classe DataDocImg classe hérite de DataADO)
        oDataDocImg = new DataDocImg(CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.ImgResizeLim, ""), String))

        initCMS1(My.Settings)    'Initialisation du menu contextuel liste ddoc
        initCMS2(My.Settings)    'Initialisation du menu contextuel image
        updateAuto()

        'Instanciation des objets données des sous tables
        oDataDocSub1 = new DataDocSub(CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.formatNumDoc, ""), String), dbDocSub1TableName, dbDocSub1ColName,
                                        dsDocSub1TableName)
        oDataDocSub1.getDocSubType(oDocChoice.idTDocType)

        oDataDocSub2 = New DataDocSub(CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.EntrepriseCol, ""), String), dbDocSub2TableName, dbDocSub2ColName,
                                        dsDocSub2TableName)
        oDataDocSub2.getDocSubType(oDocChoice.idTDocType)

        oDataDocSub3 = New DataDocSub(CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.formatNumDoc, ""), String), dbDocSub3TableName, dbDocSub3ColName,
                                        dsDocSub3TableName)
        oDataDocSub3.getDocSubType(oDocChoice.idTDocType)

        oDataDocSub4 = New DataDocSub(CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.EntrepriseCol, ""), String), dbDocSub4TableName, dbDocSub4ColName,
                                        dsDocSub4TableName)
        oDataDocSub4.getDocSubType(oDocChoice.idTDocType)
        initcc() 'Initialisation composants de droites
        ' Flag makes the first updateForm call updateSettings.
        updateSettingsfDocList = True
        ' Sizes are applied again after initcc so label and grid match the final Panel1 width.
        lbCdgeGen.Width = SplitContainer1.Panel1.Width
        Me.oCDgeGen.Width = SplitContainer1.Panel1.Width
        Me.oCDgeGen.Height = SplitContainer1.Panel1.Height - panel1DeltaHeight - Me.lbCdgeGen.Height
        lbCdgeGen.Width = SplitContainer1.Panel1.Width
    End Sub
#End Region


#Region "Controles"

#Region "Init des Composants de droites"
    Public Sub initcc()
        ' The grid is built on oDataDoc.dt, so readDataDoc must have run before this call.
        oCDgeGen = New CDgrGen(Me.Name, dbDocTableName, oDataDoc.dt, dbParamTableName, dbParamTypeColName, dsParamTableName)
        SplitContainer1.Panel1.Controls.Add(Me.oCDgeGen)

        oCDgeGen.initGrid1()
        oCDgeGen.Left = 0
        ' Places the grid one pixel below the title label.
        oCDgeGen.Top = 1 + Me.lbCdgeGen.Height
        Me.oCDgeGen.Width = SplitContainer1.Panel1.Width
        Me.oCDgeGen.Height = SplitContainer1.Panel1.Height - panel1DeltaHeight - Me.lbCdgeGen.Height


        ' Anchored only top and left, so the grid does not stretch with the panel and its size has
        ' to be set explicitly.
        oCDgeGen.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        oCDgeGen.Columns("").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        oCDgeGen.Columns("").SortMode = DataGridViewColumnSortMode.NotSortable

        ' Every name in tSpecialSort must exist as a grid column, otherwise setting its sort mode
        ' fails.
        For i As Integer = 0 To tSpecialSort.Length - 1
            oCDgeGen.Columns(tSpecialSort(i)).SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        oCDgeGen.BackgroundColor = Color.White

        ' A saved sort is restored only when its stored direction is non-empty; special columns go
        ' through setTempSort, other columns pass name and direction to setOrder.
        Dim colSortWay As String = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.sortOrder, ""), String)
        Dim colSortName As String = CType(oDataSettings.getSettingsVal(Me.Name, MySettings.SettingsKey.PrimarySortColumnLocalizeName, ""), String)
        If Not IsNothing(colSortWay) AndAlso colSortWay > "" Then
            If tSpecialSort.Contains(colSortName) Then
                If colSortWay = "" Then
                    setTempSort(colSortName, ComponentModel.ListSortDirection.Ascending)
                Else
                    setTempSort(colSortName, ComponentModel.ListSortDirection.Descending)
                End If
            Else
                oCDgeGen.setOrder(colSortName, colSortWay)
            End If
        End If
    End Sub
#End Region

#Region "Grids"
#Region "Grid CDgeGen"

#End Region
#End Region

#Region "Labels"
    ''' <summary>
    ''' WinForms reads these parameters when the window handle is created; the base parameters are
    ''' adjusted by setCreateParams for this form name before they are returned.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim generatedParams As CreateParams = MyBase.CreateParams
            setCreateParams(Me.Name, generatedParams)
            Return generatedParams
        End Get
    End Property
#End Region
#End Region


    ''' <summary>
    ''' Loads the grid parameters for the chosen document type, then selects the first visible cell
    ''' only when rows exist.
    ''' </summary>
    Private Sub frmShown()
        oCDgeGen.getDataParam(oDocChoice.idTDocType, 2)
        If oCDgeGen.Rows.Count > 0 Then
            oCDgeGen.CurrentCell = oCDgeGen.FirstDisplayedCell
        End If
    End Sub

    Private Sub frmDocList_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        updateSettings()
    End Sub

    ''' <summary>
    ''' Visibility drives refresh: becoming visible reloads everything, becoming hidden releases the
    ''' grid.
    ''' </summary>
    Private Sub frmDocList_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            updateForm()
        Else
            closeForm()
        End If
    End Sub
    Public Sub updateForm()
        ' Each showing starts with the duplicate filter off and the menu text reset to match.
        filtreDoublons = False
        Me.cms1Item7.Text = oDataRsx.GetDataRsx(filtreDocDblSup)

        updateData()

        ' The default view is sorted by document type before the grid is refreshed in frmShown.
        oDataDoc.dt.DefaultView.Sort = dbfldIdTDocType
        frmShown()

        updateZoom(False)

        IniToolStrip3()
        ' Each pending flag is cleared before its update runs, so each requested update runs once.
        If updateSettingsfDocList Then
            'connect param même sans zoom
            updateSettingsfDocList = False
            updateSettings()
        End If

        If updateCulturefDocList Then
            updateCulturefDocList = False
            updateCI()
        End If

        If updateAutofDocList Then
            updateAutofDocList = False
            updateAuto()
        End If
        ' Runs again after the flag-driven updates so the tool strip reflects their results.
        IniToolStrip3()
        valTitre = oDocChoice.getTitle()
        oCDgeGen.initTitleLabel(lbCdgeGen, Trim(valTitre))


        ' Background painting resumes only once the grid and title are ready.
        beginDisplay = True
        enableBGI = True

        ' When pointIdTDoc(0) returns False and the grid has rows, the document whose id is in the
        ' first row is shown; CInt fails if that cell holds no number.
        If Not pointIdTDoc(0) Then
            If oCDgeGen.Rows.Count > 0 Then
                showDoc(CInt(oCDgeGen.Rows.Item(0).Cells(dbfldIdTDoc).Value))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reverses updateForm: painting is stopped before the grid is closed.
    ''' </summary>
    Sub closeForm()
        enableBGI = False
        oCDgeGen.CDgrClose()
        beginDisplay = False
    End Sub

    ''' <summary>
    ''' Skipping the base call leaves the background unpainted while hidden or while the splitter is
    ''' dragged.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(pevent As System.Windows.Forms.PaintEventArgs)
        If enableBGI Then
            MyBase.OnPaintBackground(pevent)
        End If
    End Sub

    ''' <summary>
    ''' Painting stays off after a drag until the next updateForm sets enableBGI again.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles SplitContainer1.SplitterMoving
        enableBGI = False
    End Sub

End Class
