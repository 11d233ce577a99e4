' Drives an export window with two picture-box actions: one saves the database through saveDb, the
' other opens frmArchive as a modal dialog. The constructor scales the form and loads
' culture-specific resources. It enables each picture box only when both the profile check and a
' license feature pass, and otherwise shows a lightened image. Load binds appearance properties to
' the shared settings object. Each time the form becomes visible, updateForm rescales it, merges
' its tool strip into the MDI parent when it is not a dialog, and runs updateSettings or updateCI
' once for each raised shared flag.
Imports Microsoft.VisualBasic
Imports System.Data
Imports Projet2Library
Imports Projet2Library.drawingPD

Public Class frmExport
    Dim oDataFrmSettings As DataSettings
    Dim oDataRsx As DataRsx
    Dim GdLicense As String
    Dim tempDirPdf As String
    Dim pwdZipFile As String
    Dim targetToolStrip3 As ToolStrip
    ''' <summary>
    ''' False from Load until updateSettings has finished drawing the form's background.
    ''' </summary>
    Dim enablePaint As Boolean
    Protected _lvmd3d As LicenseValidator
    ''' <summary>
    ''' True when the form is shown as a fixed dialog: setForm is applied and Load and updateForm
    ''' skip the tool strip merge.
    ''' </summary>
    Private m_UseDlg As Boolean
    Private workImage As Bitmap
    ''' <summary>
    ''' Zoom percentage the form is currently scaled to. It starts at 100, so the first scale is
    ''' zoomScreen relative to the designer size.
    ''' </summary>
    Dim currentZoom As Integer
    Public Sub New(UseDlg As Boolean, ByRef lvmd3d As LicenseValidator)
        InitializeComponent()
        m_UseDlg = UseDlg
        _lvmd3d = lvmd3d
        currentZoom = 100
        oDataFrmSettings = New DataSettings(ofrmSettings)
        Dim baseName As String = My.Resources.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(IO.Path.GetFileNameWithoutExtension(baseName), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))
        GdLicense = CType(oDataSettings.getSettingsVal(RTRIM(SETTINGS.BoundColumn), RTRIM(SETTINGS.ValueMember), RTRIM(LICENSES.ValueMember)), String)
        tempDirPdf = CType(oDataSettings.getSettingsVal(RTRIM(SETTINGS.BoundColumn), RTRIM(SETTINGS.ValueMember), RTRIM(SPRT_MD3D_DOCDIRTMP.ValueMember)), String)
        pwdZipFile = CType(oDataSettings.getSettingsVal(RTRIM(SETTINGS.BoundColumn), RTRIM(SETTINGS.ValueMember), RTRIM(SPRT_MD3D_PWD_ARC.ValueMember)), String)
        If (m_UseDlg) Then
            setForm(Me, True)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
        End If
        updateZoom(True)
        pb11.Image = My.Resources.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(fExport.pb11.Name))
        pb11.SizeMode = PictureBoxSizeMode.Zoom
        ' VB And evaluates both operands here. A hand cursor marks the box as active; otherwise
        ' the image is lightened to show the action is unavailable.
        If oCtrPrf.gapu(fExport.pb11.Name) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 8) Then
            pb11.Cursor = Cursors.Hand
        Else
            pb11.Cursor = Cursors.Default
            pb11.Image = setLighter(pb11.Image)
        End If
        pb12.Image = My.Resources.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(fExport.pb12.Name))
        pb12.SizeMode = PictureBoxSizeMode.Zoom
        If oCtrPrf.gapu(fExport.pb12.Name) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 16) Then
            pb12.Cursor = Cursors.Hand
        Else
            pb12.Cursor = Cursors.Default
            pb12.Image = setLighter(pb12.Image)
        End If
    End Sub

    Private Sub frmExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        enablePaint = False
        ' Places the form far outside the visible desktop area.
        Me.Left = -10000
        Me.Top = -10000
        ' Raises the shared flag so the next updateForm call runs updateSettings.
        updateSettingsfExport = True
        ' Each binding pushes later changes of the settings property into the form, and the direct
        ' assignment after it applies the current value at once.
        Me.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", ofrmSettings, "frmExport_frmExport_BackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.BackColor = ofrmSettings.frmExport_frmExport_BackColor
        Me.DataBindings.Add(New System.Windows.Forms.Binding("BackgroundImageLayout", ofrmSettings, "frmExport_frmExport_BackgroundImageLayout", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.BackgroundImageLayout = ofrmSettings.frmExport_frmExport_BackgroundImageLayout
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Font", ofrmSettings, "frmExport_frmExport_Font", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = ofrmSettings.frmExport_frmExport_Font
        Me.DataBindings.Add(New System.Windows.Forms.Binding("ForeColor", ofrmSettings, "frmExport_frmExport_ForeColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.ForeColor = ofrmSettings.frmExport_frmExport_ForeColor
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Text", ofrmSettings, "frmExport_frmExport_Text", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Text = ofrmSettings.frmExport_frmExport_Text
        If Not m_UseDlg Then
            IniToolStrip3()
        End If
    End Sub

    Private Sub frmExport_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Visible Then
            updateForm()
        End If
    End Sub

    Sub updateForm()
        updateZoom(False)
        If Not m_UseDlg Then IniToolStrip3()
        ' The flag is cleared before the work, so if updateSettings fails, it is not retried on
        ' the next show.
        If updateSettingsfExport Then
            updateSettingsfExport = False
            updateSettings()
        End If
        If updateCulturefExport Then
            updateCulturefExport = False
            updateCI()
        End If
    End Sub

    Sub updateSettings()
        Dim oDrawControl As New DrawControl
        Dim lC As String = CType(oDataSettings.getSettingsVal(RTRIM(SETTINGS.BoundColumn), RTRIM(CBB_COLOR_CTRL.ValueMember), RTRIM(GLB_COLOR_CTRL.ValueMember)), String)
        If Not IsNothing(oDataFrmSettings) Then
            ' The layout comes from the main form's panel setting and overrides the value bound in
            ' Load.
            Me.BackgroundImageLayout = ofrmSettings.frmMain_fmPanel1_BackgroundImageLayout
            ' Draws the background through libDrawControl using the control colour read above, and
            ' only when form settings exist.
            oDrawControl.libDrawControl(fExport.Name, PCT_BCK_FRM.ValueMember, Me, oDataFrmSettings, lC, True)
        End If
        oDrawControl = Nothing
        enablePaint = True
    End Sub

    Sub IniToolStrip3()
        ToolStrip3Label1.Name = oDataRsx.GetDataRsx(fMain.pb22.Name)
        ToolStrip3Label1.Font = New Font(My.Settings.ICON_FONT, 12.0!, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
        ToolStrip3Label1.ForeColor = CType(oDataSettings.getSettingsVal(RTRIM(SETTINGS.BoundColumn), RTRIM(SOCIETE.ValueMember), RTRIM(_3D_SOC_COLOR.BoundColumn)), Color)
        ToolStrip3Label1.BackColor = Color.Transparent
        ToolStrip3Label1.MergeAction = Windows.Forms.MergeAction.Append
        ToolStrip3.Items.Add(ToolStrip3Label1)
        ' Requires the form to be an MDI child whose parent holds a tool strip named like fMain's
        ' ToolStrip3; with no MdiParent this line throws.
        targetToolStrip3 = CType(MdiParent.Controls(fMain.ToolStrip3.Name), ToolStrip)
        ' Undo the earlier merge of this strip first, so calling this again on every show or culture
        ' change does not append the label a second time (naming the source: Mono's one-argument
        ' RevertMerge throws on a strip that holds no merge yet).
        ToolStripManager.RevertMerge(targetToolStrip3, ToolStrip3)
        ToolStripManager.Merge(ToolStrip3, targetToolStrip3)
        ' The form's own strip is hidden, so its label appears only in the parent's strip.
        ToolStrip3.Visible = False
    End Sub

    Private Sub pb11_Click(sender As Object, e As System.EventArgs) Handles pb11.Click
        saveDb(Me)
    End Sub

    Private Sub pb12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb12.Click
        ' Repeats the constructor's gate, so clicking a disabled box does nothing.
        If Not (oCtrPrf.gapu(pb12.Name) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 16)) Then Exit Sub
        Dim frmArchive As New frmArchive(_lvmd3d)
        frmArchive.Text = oDataRsx.GetDataRsx(fArchive.Name)
        frmArchive.ShowDialog()
        ' ShowDialog does not dispose the form on close, so it is disposed explicitly here.
        frmArchive.Dispose()
    End Sub

    Sub updateCI()
        Dim baseName As String = My.Resources.Resources.ResourceManager.BaseName
        ' Rebuilds the resource reader for the current UI culture so that labels and image keys
        ' follow a language change.
        oDataRsx = New DataRsx(IO.Path.GetFileNameWithoutExtension(baseName), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))
        IniToolStrip3()
        ' Reloads the images by the same resource keys the constructor uses.
        pb11.Image = My.Resources.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(fExport.pb11.Name))
        pb12.Image = My.Resources.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(fExport.pb12.Name))
    End Sub

    Sub updateZoom(ByVal init As Boolean)
        ' Scale works relative to the present size, so the factor is the new zoom over the current
        ' zoom: at currentZoom 125 and zoomScreen 150 the form grows by 1.2. The init argument
        ' forces the call even when the zoom is unchanged, in which case the factor is 1.
        If currentZoom <> zoomScreen Or init Then
            Dim zm As Single = CType(CType(zoomScreen, Double) / CType(currentZoom, Double), Single)
            Me.Scale(New SizeF(zm, zm))
            currentZoom = zoomScreen
        End If
    End Sub

    ' A stored setting read as a flag (frmProjet2 passes it as the document screen's type filter).
    Friend Shared Function zoomDataScreen(ByVal value As Object) As Boolean
        ' CBool gives False for Nothing or zero, and throws InvalidCastException for a string that
        ' is neither a number nor True or False.
        Return CBool(value)
    End Function
End Class
