' Hosts the application's main MDI child screen. The constructor places two labels in two panels
' and binds the look of the form, labels and panels to properties of ofrmSettings, so a changed
' control value is written back to the matching setting. When the form is shown and whenever it
' becomes visible again, a label from ToolStrip3 is merged into a tool strip on the MDI parent.
' The CmsSettings context menu records which control opened it and sets its items by that
' control's type, the user profile and license features. The settings dialog it opens is placed
' beside that control, and closing it saves the settings and raises refresh flags for other
' screens. FormClosing saves the bindings, and FormClosed undoes the merge and disposes the
' labels.
Imports System.ComponentModel
Imports System.Globalization
Imports Projet2Library
Imports QlmLicenseLib

Public Class frmMain

    Inherits Form

    ''' <summary>
    ''' Wraps the same settings object the bindings use and is passed to libDrawControl and
    ''' DlgParam; it is set to Nothing in FormClosed.
    ''' </summary>
    Private oDataFrmSettings As DataSettings
    ''' <summary>
    ''' Set each time CmsSettings opens and read by the Parametrage click handlers to find the
    ''' control to configure, so those handlers depend on the menu having opened first.
    ''' </summary>
    Private oSourceControl As Object 'source, qui appelle le menu
    ''' <summary>
    ''' Stays Nothing until IniToolStrip3 has run; FormClosed reverts the merge only when it is set.
    ''' </summary>
    Private targetToolStrip3 As ToolStrip
    ''' <summary>
    ''' Created on the first IniToolStrip3 call and reused afterwards, so repeated merges do not
    ''' build a new Font each time.
    ''' </summary>
    Private toolStrip3LabelFont As Font
    ''' <summary>
    ''' License validator from the constructor; CmsSettings_Opening asks it which features are
    ''' enabled before it enables menu items.
    ''' </summary>
    Protected _lvmd3d As LicenseValidator
    ''' <summary>
    ''' Added to fmPanel1 in the constructor and disposed and set to Nothing in FormClosed, so it
    ''' must not be used after the form has closed.
    ''' </summary>
    Public Label1 As myLabel = New myLabel(My.Resources.Resources.stringfrmMainLabel1)
    Public Label2 As myLabel = New myLabel(My.Resources.Resources.stringfrmMainLabel2)

    ''' <summary>
    ''' True from the constructor until the first VisibleChanged, so that event skips the merge that
    ''' frmMain_Shown performs on first display.
    ''' </summary>
    Private firstDisplay As Boolean

    ' Named stand-ins: the titles of the screens frmProjet2 picks the help topic by.
    Public Const L_MAIN_DOCUMENT_LIST As String = "L_MAIN_DOCUMENT_LIST", L_SEARCH_RESULT As String = "L_SEARCH_RESULT"
    ''' <summary>
    ''' Each constant holds its own name as its value, so a comparison with one of these titles
    ''' matches that literal text.
    ''' </summary>
    Public Const L_CREATION_MOTS_CLES As String = "L_CREATION_MOTS_CLES", L_CONS_ARCHIVE As String = "L_CONS_ARCHIVE"
    Public Const L_CRYPT_DATABASE As String = "L_CRYPT_DATABASE", L_KEY_IN_PROGRESS As String = "L_KEY_IN_PROGRESS"
    Public Const L_ALREADY_ENCRYPT_KEYS As String = "L_ALREADY_ENCRYPT_KEYS"

    ''' <summary>
    ''' InitializeComponent must run first because the panels it creates receive the labels and
    ''' bindings below. Each binding uses OnPropertyChanged, so a control change is pushed to its
    ''' setting as soon as the property changes. The direct assignment after each Add applies the
    ''' stored value at once.
    ''' </summary>
    Public Sub New(lvmd3d As LicenseValidator)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        fmPanel1.Controls.Add(Label1)
        fmPanel2.Controls.Add(Label2)
        ' Built after the labels are added and before the bindings, around the same settings
        ' object the bindings read.
        oDataFrmSettings = New DataSettings(ofrmSettings)

        Me.DataBindings.Add(New Binding("BackColor", ofrmSettings,
                                        "frmMain_frmMain_BackColor", True, DataSourceUpdateMode.OnPropertyChanged))
        Me.BackColor = ofrmSettings.frmMain_frmMain_BackColor

        Me.DataBindings.Add(New Binding("BackgroundImageLayout", ofrmSettings,
                                        "frmMain_frmMain_BackgroundImageLayout", True, DataSourceUpdateMode.OnPropertyChanged))
        Me.BackgroundImageLayout = ofrmSettings.frmMain_frmMain_BackgroundImageLayout

        Me.DataBindings.Add(New Binding("Font", ofrmSettings,
                                        "frmMain_frmMain_Font", True, DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = ofrmSettings.frmMain_frmMain_Font

        Me.DataBindings.Add(New Binding("ForeColor", ofrmSettings,
                                        "frmMain_frmMain_ForeColor", True, DataSourceUpdateMode.OnPropertyChanged))
        Me.ForeColor = ofrmSettings.frmMain_frmMain_ForeColor

        Me.DataBindings.Add(New Binding("Text", ofrmSettings,
                                        "frmMain_frmMain_Text", True, DataSourceUpdateMode.OnPropertyChanged))
        Me.Text = ofrmSettings.frmMain_frmMain_Text

        Label1.DataBindings.Add(New Binding("TextAlign", ofrmSettings,
                                "frmMain_Label1_TextAlign", True, DataSourceUpdateMode.OnPropertyChanged))
        Label1.TextAlign = ofrmSettings.frmMain_Label1_TextAlign

        Label1.DataBindings.Add(New Binding("BackColor", ofrmSettings,
                                "frmMain_Label1_BackColor", True, DataSourceUpdateMode.OnPropertyChanged))
        Label1.BackColor = ofrmSettings.frmMain_Label1_BackColor

        Label1.DataBindings.Add(New Binding("BorderStyle", ofrmSettings,
                                "frmMain_Label1_BorderStyle", True, DataSourceUpdateMode.OnPropertyChanged))
        Label1.BorderStyle = ofrmSettings.frmMain_Label1_BorderStyle

        Label1.DataBindings.Add(New Binding("Font", ofrmSettings,
                                "frmMain_Label1_Font", True, DataSourceUpdateMode.OnPropertyChanged))
        Label1.Font = ofrmSettings.frmMain_Label1_Font

        Label1.DataBindings.Add(New Binding("ForeColor", ofrmSettings,
                                "frmMain_Label1_ForeColor", True, DataSourceUpdateMode.OnPropertyChanged))
        Label1.ForeColor = ofrmSettings.frmMain_Label1_ForeColor

        Label1.DataBindings.Add(New Binding("Text", ofrmSettings,
                                "frmMain_Label1_Text", True, DataSourceUpdateMode.OnPropertyChanged))
        Label1.Text = ofrmSettings.frmMain_Label1_Text

        Label1.DataBindings.Add(New Binding("Top", ofrmSettings,
                                "frmMain_Label1_Top", True, DataSourceUpdateMode.OnPropertyChanged))
        Label1.Top = ofrmSettings.frmMain_Label1_Top

        Label1.DataBindings.Add(New Binding("Left", ofrmSettings,
                                "frmMain_Label1_Left", True, DataSourceUpdateMode.OnPropertyChanged))
        Label1.Left = ofrmSettings.frmMain_Label1_Left

        Label2.DataBindings.Add(New Binding("TextAlign", ofrmSettings,
                                "frmMain_Label2_TextAlign", True, DataSourceUpdateMode.OnPropertyChanged))
        Label2.TextAlign = ofrmSettings.frmMain_Label2_TextAlign

        Label2.DataBindings.Add(New Binding("BackColor", ofrmSettings,
                                "frmMain_Label2_BackColor", True, DataSourceUpdateMode.OnPropertyChanged))
        Label2.BackColor = ofrmSettings.frmMain_Label2_BackColor

        Label2.DataBindings.Add(New Binding("BorderStyle", ofrmSettings,
                                "frmMain_Label2_BorderStyle", True, DataSourceUpdateMode.OnPropertyChanged))
        Label2.BorderStyle = ofrmSettings.frmMain_Label2_BorderStyle

        Label2.DataBindings.Add(New Binding("Font", ofrmSettings,
                                "frmMain_Label2_Font", True, DataSourceUpdateMode.OnPropertyChanged))
        Label2.Font = ofrmSettings.frmMain_Label2_Font

        Label2.DataBindings.Add(New Binding("ForeColor", ofrmSettings,
                                "frmMain_Label2_ForeColor", True, DataSourceUpdateMode.OnPropertyChanged))
        Label2.ForeColor = ofrmSettings.frmMain_Label2_ForeColor

        Label2.DataBindings.Add(New Binding("Text", ofrmSettings,
                                "frmMain_Label2_Text", True, DataSourceUpdateMode.OnPropertyChanged))
        Label2.Text = ofrmSettings.frmMain_Label2_Text

        Label2.DataBindings.Add(New Binding("Top", ofrmSettings,
                                "frmMain_Label2_Top", True, DataSourceUpdateMode.OnPropertyChanged))
        Label2.Top = ofrmSettings.frmMain_Label2_Top

        Label2.DataBindings.Add(New Binding("Left", ofrmSettings,
                                "frmMain_Label2_Left", True, DataSourceUpdateMode.OnPropertyChanged))
        Label2.Left = ofrmSettings.frmMain_Label2_Left

        fmPanel1.DataBindings.Add(New Binding("BackColor", ofrmSettings,
                       "frmMain_fmPanel1_BackColor", True, DataSourceUpdateMode.OnPropertyChanged))
        fmPanel1.BackColor = ofrmSettings.frmMain_fmPanel1_BackColor

        fmPanel1.DataBindings.Add(New Binding("BackgroundImageLayout", ofrmSettings,
                       "frmMain_fmPanel1_BackgroundImageLayout", True, DataSourceUpdateMode.OnPropertyChanged))
        fmPanel1.BackgroundImageLayout = ofrmSettings.frmMain_fmPanel1_BackgroundImageLayout

        fmPanel1.DataBindings.Add(New Binding("BorderStyle", ofrmSettings,
                       "frmMain_fmPanel1_BorderStyle", True, DataSourceUpdateMode.OnPropertyChanged))
        fmPanel1.BorderStyle = ofrmSettings.frmMain_fmPanel1_BorderStyle

        fmPanel1.DataBindings.Add(New Binding("ForeColor", ofrmSettings,
                       "frmMain_fmPanel1_ForeColor", True, DataSourceUpdateMode.OnPropertyChanged))
        fmPanel1.ForeColor = ofrmSettings.frmMain_fmPanel1_ForeColor

        fmPanel2.DataBindings.Add(New Binding("BackColor", ofrmSettings,
                       "frmMain_fmPanel2_BackColor", True, DataSourceUpdateMode.OnPropertyChanged))
        fmPanel2.BackColor = ofrmSettings.frmMain_fmPanel2_BackColor

        fmPanel2.DataBindings.Add(New Binding("BackgroundImageLayout", ofrmSettings,
                       "frmMain_fmPanel2_BackgroundImageLayout", True, DataSourceUpdateMode.OnPropertyChanged))
        fmPanel2.BackgroundImageLayout = ofrmSettings.frmMain_fmPanel2_BackgroundImageLayout

        fmPanel2.DataBindings.Add(New Binding("BorderStyle", ofrmSettings,
                       "frmMain_fmPanel2_BorderStyle", True, DataSourceUpdateMode.OnPropertyChanged))
        fmPanel2.BorderStyle = ofrmSettings.frmMain_fmPanel2_BorderStyle

        fmPanel2.DataBindings.Add(New Binding("ForeColor", ofrmSettings,
                       "frmMain_fmPanel2_ForeColor", True, DataSourceUpdateMode.OnPropertyChanged))
        fmPanel2.ForeColor = ofrmSettings.frmMain_fmPanel2_ForeColor

        ' Kept for CmsSettings_Opening, which needs it for feature checks.
        _lvmd3d = lvmd3d

        ' Consumed by the first VisibleChanged, which WinForms raises before Shown.
        firstDisplay = True

    End Sub

    ''' <summary>
    ''' The base window creation parameters go, with this form's name, to MGen.setCreateParams, and
    ''' the same object is returned, so any change that call makes to it applies when the window
    ''' handle is created.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim ofrm = MyBase.CreateParams
            MGen.setCreateParams(Me.Name, ofrm)
            Return ofrm
        End Get
    End Property

    ''' <summary>
    ''' Merges the tool strip first, then reads one title from the global settings and passes it to
    ''' libDrawControl for each of the four controls. If oDataFrmSettings is Nothing the drawing is
    ''' skipped, but the panels and labels are still made visible.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim mDraw As New DrawControl
        Dim title As String
        IniToolStrip3()
        ' The value comes back as Object and is converted with CStr. The three keys come from
        ' My.Settings.
        title = CStr(MData.oDataSettings.getSettingsVal(My.Settings.defaultColTitle1, My.Settings.defaultCol_X, My.Settings.defaultCol_Y))

        If Not IsNothing(oDataFrmSettings) Then
            mDraw.libDrawControl(Me.Name, My.Settings.frmMain_ComboBox,
                                 fmPanel1, oDataFrmSettings, title, False)

            mDraw.libDrawControl(Me.Name, My.Settings.defaultColTitle3,
                                 fmPanel2, oDataFrmSettings, title, False)

            mDraw.libDrawControl(Me.Name, My.Resources.Resources.Coordoonnate_Label1_Docname,
                                 Label1, oDataFrmSettings, title, False)

            mDraw.libDrawControl(Me.Name, "frmMain_Label2", Label2, oDataFrmSettings, title, False)
        End If

        Label1.Visible = True
        Label2.Visible = True
        fmPanel1.Visible = True
        fmPanel2.Visible = True
    End Sub

    ''' <summary>
    ''' The first change, which comes from the first Show, only clears firstDisplay because Shown
    ''' handles that display. Later, becoming visible redoes the merge and shows the panels, and
    ''' becoming hidden hides them.
    ''' </summary>
    Private Sub frmMain_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        If firstDisplay Then
            firstDisplay = False
        ElseIf Visible Then
            IniToolStrip3()
            fmPanel1.Visible = True
            fmPanel2.Visible = True
        Else
            fmPanel1.Visible = False
            fmPanel2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Public entry that reruns the merge, which rereads the title color from the settings.
    ''' </summary>
    Public Sub updateForm()
        IniToolStrip3()
    End Sub

    ''' <summary>
    ''' Saves the bound settings while the controls still exist, before FormClosed disposes the
    ''' labels.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        MData.saveBindList(ofrmSettings)

    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' The guard matters because targetToolStrip3 is Nothing if IniToolStrip3 never ran, for
        ' example if the form closed before being shown.
        If Not IsNothing(targetToolStrip3) Then
            ToolStripManager.RevertMerge(targetToolStrip3, ToolStrip3)
        End If
        oDataFrmSettings = Nothing
        oSourceControl = Nothing
        ' The labels are disposed and then cleared so the fields no longer point to disposed
        ' controls.
        Label1.Dispose()
        Label1 = Nothing
        Label2.Dispose()
        Label2 = Nothing
    End Sub

    ''' <summary>
    ''' Requires MdiParent to be set and to hold a control under the configured name that is a
    ''' ToolStrip; otherwise the lookup or the CType throws. The call styles the label, adds it to
    ''' ToolStrip3, merges ToolStrip3 into the parent's strip and hides ToolStrip3, whose items then
    ''' show in the parent.
    ''' </summary>
    Public Sub IniToolStrip3()

        ToolStrip3Label1.Name = ""
        If IsNothing(toolStrip3LabelFont) Then
            toolStrip3LabelFont = New Font("", 12.0F, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
        End If
        ToolStrip3Label1.Font = toolStrip3LabelFont
        ' The stored value is cast to Color, so the setting must hold a Color or the cast fails.
        ToolStrip3Label1.ForeColor = CType(MData.oDataSettings.getSettingsVal(My.Settings.defaultColTitle0,
                                                                          My.Settings.DefaultForeColor,
                                                                          My.Settings.frmMainToolStrip3Color), Color)
        ToolStrip3Label1.BackColor = SystemColors.Control
        ' With Append, the merge puts the label after the target's existing items.
        ToolStrip3Label1.MergeAction = MergeAction.Append
        ToolStrip3.Items.Add(ToolStrip3Label1)
        targetToolStrip3 = CType(Me.MdiParent.Controls(My.Settings.defaultFormPrincipal_MenuStrip4), Global.System.Windows.Forms.ToolStrip)

        ' Any earlier merge is undone first, so repeated calls do not append the label twice. The
        ' target holds items only from a merge; Mono's RevertMerge throws when there was none.
        If targetToolStrip3.Items.Count > 0 Then ToolStripManager.RevertMerge(targetToolStrip3)
        ToolStripManager.Merge(ToolStrip3, targetToolStrip3)
        ' ToolStrip3 itself is hidden because its label is now shown through the parent's strip.
        ToolStrip3.Visible = False
    End Sub


    '==========================================================================
    '==  CmsSettings_Opening
    '==========================================================================
    Private Sub CmsSettings_Opening(sender As Object, e As CancelEventArgs) Handles CmsSettings.Opening

        ' Stored for the click handlers, which open later from the same menu.
        oSourceControl = CmsSettings.SourceControl
        If oSourceControl.GetType.Name = My.Resources.Resources.Coordoonnate_DataGridViewTextBoxColumn Or
            oSourceControl.GetType.Name = My.Resources.Resources.Coordoonnate_Tab_Import Then
            CmsSettingsListeDeChoix.Visible = True
            CmsSettingsListeDeChoix.Enabled = MData.oCtrPrf.gapu("Profil") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 2)
        Else
            CmsSettingsListeDeChoix.Visible = False
        End If

        If oSourceControl.GetType.Name = "" Or
            oSourceControl.GetType.Name = "" Then
            CmssettingsParametrage.Visible = True
            CmssettingsParametrage.Enabled = MData.oCtrPrf.gapu("CmssettingsParametrage") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 32)
        Else
            CmssettingsParametrage.Visible = False
        End If

        ' When getInfoTarget returns 1 for the source control, the first Parametrage sub-item is
        ' hidden; any other value shows it again, so the state is reset on every opening.
        If getInfoTarget(oSourceControl) = 1 Then
            CmssettingsParametrage.DropDownItems.Item(0).Visible = False
        Else
            CmssettingsParametrage.DropDownItems.Item(0).Visible = True
        End If

    End Sub

#Region "Menu Aide, Option et historique, liste de choix"

    '==========================================================================
    '==  CmsSettings Aide
    '==========================================================================
    Private Sub CmsSettingsAide_Click(sender As Object, e As System.EventArgs) Handles CmsSettingsAide.Click
        ' Opens help for this form under the help key from My.Settings.
        showHelp(Me, My.Settings.frmMainHelpKey)
    End Sub


    '==========================================================================
    '==  CmsSettings
    '==========================================================================

    Private Sub CmssettingsParametrageLabel_Click(sender As Object, e As EventArgs) Handles CmssettingsParametrageLabel.Click
        ' Same flow as the Panel item; only the selector passed to getParamTarget differs, 2 here
        ' against 1 there.
        paramTarget(sender, getParamTarget(2, oSourceControl))
    End Sub

    Private Sub CmssettingsParametragePanel_Click(sender As Object, e As EventArgs) Handles CmssettingsParametragePanel.Click
        paramTarget(sender, getParamTarget(1, oSourceControl))
    End Sub

    ''' <summary>
    ''' oTarget is typed Object, so Name, Parent, Left, Top and Width are resolved at run time, and
    ''' the target must have them. The dialog opens only when the settings hold a non-Nothing value
    ''' for this form and the target's name.
    ''' </summary>
    Private Sub paramTarget(sender As System.Object, oTarget As Object)
        Dim oParam As Projet2Library.DlgParam
        Dim screenHeight, posCut As Integer
        Dim posState As Point
        If Not IsNothing(oDataFrmSettings.getSettingsVal(Me.Name, CStr(oTarget.Name), "")) Then
            oParam = New Projet2Library.DlgParam(posCut, oTarget, Me.Name, oDataFrmSettings, My.Application.OpenForms,
                                                 CStr(MData.oDataSettings.getSettingsVal("", "", "")),
                                                 CStr(MData.oDataSettings.getSettingsVal("", "", "")),
                                                 CStr(MData.oDataSettings.getSettingsVal("", "", "")),
                                                 CStr(MData.oDataSettings.getSettingsVal("", "", "")))

            ' The dialog is pinned to the top, and its height is clamped to the primary screen's
            ' height minus 10 so it fits vertically.
            oParam.Top = 0
            screenHeight = Screen.PrimaryScreen.Bounds.Height
            If oParam.Height > screenHeight Then
                oParam.Height = screenHeight - 10
            End If

            ' The target's parent position is in this form's client coordinates, and PointToScreen
            ' turns it into screen coordinates; only X is used.
            posState = Me.PointToScreen(New Point(CInt(oTarget.Parent.Left), CInt(oTarget.Parent.Top)))
            posCut = posState.X

            ' The dialog goes left of the parent if there is room, else to its right, else flush
            ' with the screen's right edge. Example with MdiParent.Left 0 and dialog width 400:
            ' posCut 800 gives 795 > 400, so Left = 800 - 0 - 400 - 5 = 395. PosCut 300, parent
            ' width 200, screen 1920: 295 fails, 905 < 1920, so Left = 505.
            If posCut - Me.MdiParent.Left - 5 > oParam.Width Then
                oParam.Left = posCut - Me.MdiParent.Left - oParam.Width - 5
            ElseIf posCut + oTarget.Parent.Width + oParam.Width + 5 < Screen.PrimaryScreen.Bounds.Width Then
                oParam.Left = CInt(posCut + oTarget.Parent.Width + 5)
            Else
                oParam.Left = Screen.PrimaryScreen.Bounds.Width - oParam.Width
            End If
            oParam.ShowDialog()
            ' ShowDialog is modal, so Dispose runs only after the user closes the dialog.
            oParam.Dispose()

            ' Saving persists the dialog's changes. The five flags mark the document, document
            ' list, import, search and export screens as needing to reload their settings.
            ofrmSettings.Save()
            updateSettingsfDoc = True
            updateSettingsfDocList = True
            updateSettingsfImport = True
            updateSettingsfSearch = True
            updateSettingsfExport = True

        End If

    End Sub

#End Region

    '============================================================================
    '=== updateCI (tools Langue) 
    '============================================================================

    Public Sub updateCI()

        Dim oDataRsx As DataRsx
        Dim rsxBaseName As String

        rsxBaseName = My.Resources.ResourceManager.BaseName
        ' Resources are looked up in the assembly that contains frmLogin, under the trimmed base
        ' name of My.Resources.
        oDataRsx = New DataRsx(Trim(rsxBaseName), Me.Name,
                        GetType(frmLogin).Assembly, New CultureInfo(My.Application.UICulture.Name))

        CmsSettingsAide.Text = oDataRsx.GetDataRsx(My.Settings.frmMainCmsSettingsAide_Text)
        CmssettingsParametrage.Text = oDataRsx.GetDataRsx(My.Resources.Resources.Coordoonnate_frmMainCmssettingsParametrage_Text)
        CmssettingsParametrageLabel.Text = oDataRsx.GetDataRsx(My.Resources.Resources.Coordoonnate_frmMainCmssettingsParametrageLabel_Text)
        CmssettingsParametragePanel.Text = oDataRsx.GetDataRsx(My.Resources.Resources.Coordoonnate_frmMainCmssettingsParametragePanel_Text)
    End Sub

    ' Proxy (key1 Xor key2 = 42): late-bound read of a member of an object.
    Friend Shared Function LateGetMember(ByVal instance As Object, ByVal type As Type, ByVal memberName As String, ByVal arguments As Object(), ByVal argumentNames As String(), ByVal typeArguments As Type(), ByVal copyBack As Boolean(), ByVal key1 As Integer, ByVal key2 As Integer) As Object
        ' instance, type, memberName, arguments, argumentNames, typeArguments and copyBack go
        ' unchanged to NewLateBinding.LateGet, which resolves the member at run time and returns
        ' its value. The copyBack flags report which arguments were written back by reference.
        Return Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateGet(instance, type, memberName, arguments, argumentNames, typeArguments, copyBack)
    End Function
End Class
