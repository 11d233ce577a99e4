' Declares the search-result window: a split view with two picture boxes, two buttons and a print
' dialog, plus the fields that hold the 3D keyword view's state. The constructor stores what the
' calling search window passes in, reads paths, licences and the first image size from the
' settings, scales the keyword-box sizes to the screen zoom, then builds the context menu and the
' keyword combinations, in that order. The Shown handler builds the view only if foundedDoc was
' set during construction. GetPtR is a shared helper that places messages relative to the primary
' screen.
Imports System
Imports System.Data
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Projet2Library
Imports myDoc3DLibrary
Imports myDoc3DLibWeb
Imports myDoc3DLibMail
Imports myDoc3DLibPdf
Imports myDoc3DLibScan
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSearchResult
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the components
        ' throws. components stays Nothing when the designer added no non-control components,
        ' hence the check.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchResult))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.pb1 = New System.Windows.Forms.PictureBox
        Me.pb2 = New System.Windows.Forms.PictureBox
        Me.btnResList = New System.Windows.Forms.Button
        Me.btnDisplayNb = New System.Windows.Forms.Button
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb1)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.pb2)
        '
        'pb1
        '
        Me.pb1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.pb1, "pb1")
        Me.pb1.Name = "pb1"
        Me.pb1.TabStop = False
        '
        'pb2
        '
        resources.ApplyResources(Me.pb2, "pb2")
        Me.pb2.MaximumSize = New System.Drawing.Size(611, 856)
        Me.pb2.MinimumSize = New System.Drawing.Size(611, 856)
        Me.pb2.Name = "pb2"
        Me.pb2.TabStop = False
        '
        'btnResList
        '
        resources.ApplyResources(Me.btnResList, "btnResList")
        Me.btnResList.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnResList.ForeColor = System.Drawing.Color.White
        Me.btnResList.Name = "btnResList"
        Me.btnResList.UseVisualStyleBackColor = False
        '
        'btnDisplayNb
        '
        resources.ApplyResources(Me.btnDisplayNb, "btnDisplayNb")
        Me.btnDisplayNb.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnDisplayNb.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnDisplayNb.ForeColor = System.Drawing.Color.White
        Me.btnDisplayNb.Name = "btnDisplayNb"
        Me.btnDisplayNb.UseVisualStyleBackColor = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'frmSearchResult
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btnDisplayNb)
        Me.Controls.Add(Me.btnResList)
        Me.DoubleBuffered = True
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearchResult"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' These are declared WithEvents so that Handles clauses can bind to their events.
    ''' </summary>
    Friend WithEvents pb1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnResList As System.Windows.Forms.Button
    Friend WithEvents btnDisplayNb As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pb2 As System.Windows.Forms.PictureBox
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog


    ''' <summary>
    ''' These are public so code outside the form can read them. The Shown handler skips building
    ''' the view while foundedDoc is False.
    ''' </summary>
    Public foundedDoc As Boolean
    Public NotesChanged As Boolean
    Public NewVersion As Boolean

    ''' <summary>
    ''' These are kept exactly as passed to the constructor.
    ''' </summary>
    Dim m_idTSearch As Integer
    Dim m_oDataSearch As DataSearch
    Dim m_oDataSearchMc As DataSearchMc


    Dim oSearchHeader As Projet2.CSearchHeader
    Dim oSearchGrid As Projet2.CSearchGrid
    Dim oScrollbar As C3DScrool
    ''' <summary>
    ''' The label and progress bar belong to the calling window; this form only holds references to
    ''' them.
    ''' </summary>
    Dim m_LbPbar As Label
    Dim m_pbar As ProgressBar
    Dim pbarEnable As Boolean
    Dim m_oDocChoice As DocChoice


    ''' <summary>
    ''' Sizes in pixels, set once in the constructor from the screen zoom.
    ''' </summary>
    Dim mcWidth As Integer
    Dim mcDepth As Integer
    Dim mcHeight As Integer
    Dim etDepth As Integer
    Dim xMouse As Integer
    Dim yMouse As Integer
    Dim moveMouse As Boolean

    ''' <summary>
    ''' These are created empty in the constructor.
    ''' </summary>
    Dim tMcNbMAx As List(Of Integer)
    Dim tMcNbMin As List(Of Integer)
    Dim tMcNbMAxChoix As List(Of Integer)
    Dim tMcNbMinChoix As List(Of Integer)

    ''' <summary>
    ''' Context menu, plus the column it was opened on.
    ''' </summary>
    Dim cms2 As ContextMenuStrip
    Dim cms2IndexColumn As Integer

    Friend WithEvents cms2Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item61 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item81 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item91 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item101 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item11 As System.Windows.Forms.ToolStripMenuItem


    Dim oDataFrmSettings As DataSettings

    Dim oDataRsx As DataRsx

    Dim GdLicense As String

    Dim GdLicenseTessera As String

    Dim liZipFile As String
    Dim TempDirPdf As String
    Dim pwdZipFile As String
    Dim TempDirFile As String


    Dim tooltip1 As ToolTip

    Dim bufFilterMc As String

    Dim offsetX As Integer
    Dim m_searchFilterTitle As String
    Dim m_searchMcTitle As String
    Dim DisplayCode As Integer
    Dim ori2Dx As Integer
    Dim ori2Dy As Integer
    Dim ori3Dx As Integer
    Dim ori3Dy As Integer
    Dim ori3Dz As Integer
    Dim camx As Integer
    Dim camy As Integer
    Dim camz As Integer
    Dim alpha As Single
    Dim pi As Single
    Dim lockShowDoc As Boolean

    Dim oDataDocImg As DataDocImg
    Dim splitterEvtEnable As Boolean

    ''' <summary>
    ''' This is a copy of the reference passed ByRef. Reassigning this field later does not change
    ''' the caller's variable.
    ''' </summary>
    Protected _lvmd3d As LicenseValidator
    Dim firstImgSize As Size
    Dim oDlgQuestion As DlgQuestion
    Dim enableMove As Boolean
    Dim enablePaint As Boolean
    Dim lastx As Integer
    Dim lasty As Integer
    Dim lastOkAffich As Boolean
    Dim rowDoc() As DataRow
    Dim rowDocFile() As DataRow


    ''' <summary>
    ''' The 3D view of a keyword search (frmSearch): keeps the search, its keywords, the choice it
    ''' was filtered by and frmSearch's progress label and bar, reads the paths, licences and image
    ''' size the result window also reads, sizes the keyword boxes to the screen zoom, then groups
    ''' the files found by keyword combination (initCombinaisons sets foundedDoc). The view itself
    ''' is built when the window is shown, once the picture box has its size.
    ''' </summary>
    Public Sub New(ByVal idTSearch As Integer, ByVal oDataSearch As DataSearch, ByVal oDataSearchMc As DataSearchMc,
                   ByVal lbPbar As Label, ByVal pbar As ProgressBar, ByVal oDocChoice As DocChoice,
                   ByVal searchFilterTitle As String, ByVal searchMcTitle As String, ByRef lvmd3d As LicenseValidator)
        InitializeComponent()
        ' Every argument is stored before any settings are read or the combinations are built.
        m_idTSearch = idTSearch
        m_oDataSearch = oDataSearch
        m_oDataSearchMc = oDataSearchMc
        m_LbPbar = lbPbar
        m_pbar = pbar
        m_oDocChoice = oDocChoice
        m_searchFilterTitle = searchFilterTitle
        m_searchMcTitle = searchMcTitle
        _lvmd3d = lvmd3d

        ' Me.Name is only set by InitializeComponent, so that call must come first. Resources are
        ' looked up in frmLogin's assembly for the current UI culture.
        oDataRsx = New DataRsx(My.Resources.ResourceManager.BaseName.Trim, Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))
        oDataFrmSettings = New DataSettings(ofrmSettings)
        ' The same settings as the result table (frmDocSearchResult) reads.
        Const tb As String = frmDocSearchResult.dsParamTabTableName, crit As String = frmDocSearchResult.dsParamTabSettingsColCrit
        TempDirPdf = CStr(oDataSettings.getSettingsVal(tb, crit, My.Settings.dsParamDoc3DCOLDOCDIRPDF))
        pwdZipFile = CStr(oDataSettings.getSettingsVal(tb, crit, My.Settings.dsParamDoc3DCOLDOCPWDZIP))
        TempDirFile = CStr(oDataSettings.getSettingsVal(tb, crit, My.Settings.dsParamDoc3DCOLDOCDIR))
        ' The two licence strings are read with their own column names instead of crit.
        GdLicense = CStr(oDataSettings.getSettingsVal(tb, My.Settings.dsParamLogin3DModePro, My.Settings.dsParamLogin3D))
        GdLicenseTessera = CStr(oDataSettings.getSettingsVal(tb, My.Settings.dsParamLogin3DLocal, My.Settings.dsParamLogin3D))
        liZipFile = CStr(oDataSettings.getSettingsVal(tb, crit, My.Settings.dsParamDoc3DSVGLIST))
        ' This read uses the size column. The stored value must convert to a Size when assigned.
        firstImgSize = oDataSettings.getSettingsVal(tb, frmDocSearchResult.dsParamTabSettingsColSize, My.Settings.dsParamFenPosSize)

        ' The preview's placeholders: no document under the mouse, and a page that cannot be read.
        MData.docVide = My.Resources.DocVide4_2
        If MData.docIllisible Is Nothing Then
            ' Only the exact culture name "fr-FR" gets the French image, so "fr-CA", for example,
            ' gets the English one.
            MData.docIllisible = If(My.Application.UICulture.Name = "fr-FR", My.Resources.DocIllisble1_Fr, My.Resources.DocIllisble1_En)
        End If

        ' pi keeps the two-decimal value 3.14, so any angle computed from it carries that
        ' rounding.
        pi = 3.14
        ' With zoomScreen 150, zoomr is 1.5, giving mcWidth 75, mcHeight 30, etDepth 30 and
        ' mcDepth 8. That last one is because CInt rounds 7.5 to the even 8.
        Dim zoomr As Single = CSng(MData.zoomScreen / 100)
        mcWidth = CInt(zoomr * 50)
        mcHeight = CInt(zoomr * 20)
        mcDepth = CInt(zoomr * 5)
        etDepth = CInt(zoomr * 20)
        DisplayCode = 1
        pbarEnable = True
        tMcNbMAx = New List(Of Integer)
        tMcNbMin = New List(Of Integer)
        tMcNbMAxChoix = New List(Of Integer)
        tMcNbMinChoix = New List(Of Integer)
        tooltip1 = New ToolTip
        ' The context menu is built from the settings before the combinations are computed.
        initCMS2(My.Settings)

        ' This runs last, so every field above is ready. Its outcome in foundedDoc is what the
        ' Shown handler checks.
        initCombinaisons()
    End Sub

    ''' <summary>
    ''' Builds the 3D view once the window is shown and the picture box has its size (Shown
    ''' handler in frmSearchResultScan).
    ''' </summary>
    Private Sub frmSearchResult_ShownView(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' With no document found, the window opens without a view.
        If foundedDoc Then
            initGraphiques()
        End If
    End Sub

    ''' <summary>Where a message over the results opens: a third of the way into the working area.</summary>
    Public Shared Function GetPtR() As Point
        ' WorkingArea leaves out the taskbar. It is always taken from the primary screen, even if
        ' the form is on another monitor. Integer division applies, so a 1920×1040 area at (0,0)
        ' gives (640, 346).
        Dim wa As Rectangle = Screen.PrimaryScreen.WorkingArea
        Return New Point(wa.Left + wa.Width \ 3, wa.Top + wa.Height \ 3)
    End Function
End Class
