' Builds the document search result window from a result table, filter titles and a license
' validator. The constructor stores its arguments in fields and loads resource strings and saved
' settings. It then gives the result table to a DataDocSearchRes built from one settings value and
' a resource column. It restores the window's saved geometry and ends with frmLoad, which
' therefore runs after every field here has been set.
Imports Projet2Library

Partial Public Class frmDocSearchResult
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These initializers read My.Settings once per form instance, before the constructor body's
    ''' statements run.
    ''' </summary>
    Private dbDocTableName As String = My.Settings.dbDocTableName
    Private dbDocSub1TableName As String = My.Settings.dbDocSub1TableName
    Private dbDocSub1ColName As String = My.Settings.dbDocSub1ColName
    Private dsDocSub1TableName As String = My.Settings.dsDocSub1TableName
    Private dbDocSub2TableName As String = My.Settings.dbDocSub2TableName
    Private dbDocSub2ColName As String = My.Settings.dbDocSub2ColName
    Private dsDocSub2TableName As String = My.Settings.dsDocSub2TableName
    Private dbDocSub3TableName As String = My.Settings.dbDocSub3TableName
    Private dbDocSub3ColName As String = My.Settings.dbDocSub1ColName
    Private dsDocSub3TableName As String = My.Settings.dsDocSub3TableName
    Private dbDocSub4TableName As String = My.Settings.dbDocSub4TableName
    Private dbDocSub4ColName As String = My.Settings.dbDocSub2ColName
    Private dsDocSub4TableName As String = My.Settings.dsDocSub4TableName
    Private dbParamTableName As String = My.Settings.dbParamTableName
    Private dbParamTypeColName As String = My.Settings.dbDocSub1ColName
    Private dsParamTableName As String = My.Settings.dsParamTableName


    Public Sub New(ByVal dtTDocRes As DataTable, ByVal bufFilterMc As String, ByVal searchFilterTitle As String, ByVal searchMcTitle As String, ByRef lvmd3d As LicenseValidator)

        ' Ten setting keys are filled in before InitializeComponent, in doc, Rsx, docdetails
        ' order, followed by the advanced-search key.
        tSpecialSort = {My.Settings.dsParamDocTopCrit, My.Settings.dsParamDocSpecialsort, My.Settings.dsParamDocShownno, My.Settings.dsParamRsxCrit, My.Settings.dsParamRsxSpecialsort, My.Settings.dsParamRsxShownno, My.Settings.dsParamDocdetailsCrit, My.Settings.dsParamDocdetailsSpecialSort, My.Settings.dsParamDocdetailsShownno, My.Settings.dsParamAvancedSearchCritUsed}

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.KeyPreview = True
        Me.Icon = My.Resources.myDoc3D_icon
        ' This constructor sets lockShowDoc to True and never clears it.
        lockShowDoc = True

        ' The four change flags start False for each new form.
        NotesChanged = False
        NameChanged = False
        DocRemoved = False
        NewVersion = False
        m_dtTDocRes = dtTDocRes
        m_bufFilterMc = bufFilterMc
        m_searchFilterTitle = searchFilterTitle
        m_searchMcTitle = searchMcTitle
        _lvmd3d = lvmd3d
        currentZoom = 100
        Dim dbRsxLibrary As String = My.Resources.ResourceManager.BaseName

        ' DataRsx is keyed by the trimmed resource base name and this form's Name, and uses
        ' frmLogin's assembly and a culture rebuilt from the application culture's name.
        oDataRsx = New DataRsx(dbRsxLibrary.Trim, Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.ToString))

        oDataFrmSettings = New DataSettings(ofrmSettings)

        ' This Label is created here but is not added to any control collection in this
        ' constructor.
        lbTitre = New Label

        TempDirPdf = oDataSettings.getSettingsVal(dsParamTabTableName, dsParamTabSettingsColCrit, My.Settings.dsParamDoc3DCOLDOCDIRPDF)
        pwdZipFile = oDataSettings.getSettingsVal(dsParamTabTableName, dsParamTabSettingsColCrit, My.Settings.dsParamDoc3DCOLDOCPWDZIP)
        TempDirFile = oDataSettings.getSettingsVal(dsParamTabTableName, dsParamTabSettingsColCrit, My.Settings.dsParamDoc3DCOLDOCDIR)
        ' The two license values use the same key and table and differ only in the column they
        ' read.
        GdLicense = oDataSettings.getSettingsVal(dsParamTabTableName, My.Settings.dsParamLogin3DModePro, My.Settings.dsParamLogin3D)
        GdLicenseTessera = oDataSettings.getSettingsVal(dsParamTabTableName, My.Settings.dsParamLogin3DLocal, My.Settings.dsParamLogin3D)
        liZipFile = oDataSettings.getSettingsVal(dsParamTabTableName, dsParamTabSettingsColCrit, My.Settings.dsParamDoc3DSVGLIST)
        firstImgSize = oDataSettings.getSettingsVal(dsParamTabTableName, dsParamTabSettingsColSize, My.Settings.dsParamFenPosSize)
        oDataDocSearchRes = New DataDocSearchRes(CStr(oDataSettings.getSettingsVal(dsParamTabTableName, dsParamTabSettingsColDetails, My.Settings.dsParamDocSearchResCrit)), oDataRsx.GetDataRsx(My.Settings.dbRsxColId))

        oDataDocSearchRes.getDocRes(m_dtTDocRes)

        enableBGI = False

        ' Geometry is applied after InitializeComponent, so the saved values replace the designer
        ' defaults.
        Me.Location = oDataSettings.getSettingsVal(My.Settings.dsParamFenPos, My.Settings.dsParamFenPosName, My.Settings.dsParamDocCopiePos)
        Me.Size = oDataSettings.getSettingsVal(My.Settings.dsParamFenPos, My.Settings.dsParamFenPosName, My.Settings.dsParamDocCopieSize)
        Me.SplitContainer1.SplitterDistance = oDataSettings.getSettingsVal(My.Settings.dsParamSplit, My.Settings.dsParamSplitName, My.Settings.dsParamDocCopieSplit)
        frmLoad()

    End Sub
End Class
