' Tool dialog that saves or restores user and default settings through the shared
' MData.oDataSettings object, and switches the application's culture at run time. Load builds a
' DataRsx resource reader for this form and fills the culture combo box with the installed
' cultures. Choosing a culture sets the thread's formatting and UI cultures and passes the culture
' to the DataRsx. It then reloads settings from resources and walks every open form, reapplying
' localized resources to controls and menu items recursively. Each action button ends through
' ok_End, which closes the dialog with an OK result.
Imports System

Imports System.ComponentModel
Imports System.Data
Imports System.Drawing.Printing

Imports System.Text
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Threading

Imports Projet2Library

Public Class DlgTool

    ''' <summary>
    ''' Resource reader built in Load for this form's name and the application culture; the
    ''' restore-default and culture handlers both call into it, so Load must have run before they
    ''' do.
    ''' </summary>
    Private oDataRsx As DataRsx

    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub DlgTool_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
#If DEBUG Then
        Trace.WriteLine("DlgTool : Load")
#End If

        Dim s_baseName As String = My.Resources.ResourceManager.BaseName

        ' The resources come from the assembly holding frmProjet2, and the culture is rebuilt from
        ' the application culture's name.
        oDataRsx = New DataRsx(Trim(s_baseName), Me.Name, GetType(frmProjet2).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))

        Dim arrCultureInfo() As CultureInfo

        arrCultureInfo = CultureInfo.GetCultures(CultureTypes.InstalledWin32Cultures)

        Dim MyCultureInfo As CultureInfo
        ' Each installed Win32 culture name is added as plain text; selecting one later fires
        ' cbCult_SelectedIndexChanged.
        For Each MyCultureInfo In arrCultureInfo
            cbCult.Items.Add(MyCultureInfo.Name)
        Next MyCultureInfo

    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
#If DEBUG Then
        Trace.WriteLine("DlgTool : OK_Button_Click")
#End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Common exit for every action button: setting OK before Close lets the caller see the dialog
    ''' as accepted.
    ''' </summary>
    Private Sub ok_End()
#If DEBUG Then
        Trace.WriteLine("DlgTool : ok_End")
#End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
#If DEBUG Then
        Trace.WriteLine("DlgTool : Cancel_Button_Click")
#End If
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnEnregUserParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnregUserParam.Click
#If DEBUG Then
        Trace.WriteLine("DlgTool :btnEnregUserParam_Click")
#End If
        ' Saving user settings passes (2, 3), the same pair the user restore passes; what the
        ' numbers select is decided inside oDataSettings.
        MData.oDataSettings.SettingsToXml(2, 3)
        ok_End()
    End Sub
    Private Sub btnRestaurUserParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestaurUserParam.Click
#If DEBUG Then
        Trace.WriteLine("DlgTool : btnRestaurUserParam_Click")
#End If
        MData.oDataSettings.XmlToSettings(2, 3)
        ok_End()
    End Sub
    Private Sub btnEnregDefaultParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnregDefaultParam.Click
#If DEBUG Then
        Trace.WriteLine("DlgTool : btnEnregDefaultParam_Click")
#End If
        MData.oDataSettings.SettingsToXml(1, 2)
        ok_End()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
#If DEBUG Then
        Trace.WriteLine("DlgTool : Button1_Click")
#End If
        ' Saves defaults like btnEnregDefaultParam, but with the pair (1, 3) instead of (1, 2).
        MData.oDataSettings.SettingsToXml(1, 3)
        ok_End()
    End Sub
    Private Sub btnRestaurDefaultParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestaurDefaultParam.Click
#If DEBUG Then
        Trace.WriteLine("DlgTool : btnRestaurDefaultParam_Click")
#End If

        'restaure liste du type par defaut
        MData.oDataSettings.XmlToSettings(1, 2)
        'applique les reglages par defaut
        MData.oDataSettings.RsxToSettings(oDataRsx)

        ' Both the list restore and the resource reload finish before closing, so the defaults are
        ' in place when the caller regains control.
        ok_End()
    End Sub

    Private Sub cbCult_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCult.SelectedIndexChanged
#If DEBUG Then
        Trace.WriteLine("DlgTool : cbCult_SelectedIndexChanged")
#End If

        Dim arrCultureInfo() As CultureInfo
        Dim LangueUI As CultureInfo = Nothing

        ' The list is fetched again rather than read from the combo box, so the match yields a
        ' real CultureInfo object.
        arrCultureInfo = CultureInfo.GetCultures(CultureTypes.InstalledWin32Cultures)

        For Each LangueUI In arrCultureInfo
            ' The first installed culture whose name matches the combo text wins, and Exit For
            ' stops the search there.
            If (MSearch.compareString(LangueUI.Name, cbCult.Text, False)) Then
                ' Both cultures are created from the same name with user overrides enabled, so
                ' formatting and resource lookup follow the same culture.
                Thread.CurrentThread.CurrentCulture = New CultureInfo(LangueUI.Name, True)
                'applique langue ui pour menu
                Thread.CurrentThread.CurrentUICulture = New CultureInfo(LangueUI.Name, True)
                'applique langue de saisie au datarsx
                oDataRsx.setCi(LangueUI)
                Exit For
            End If
        Next LangueUI

#If DEBUG Then
        Trace.WriteLine("DlgTool langue " & LangueUI.Name)
#End If

        ' Settings are reloaded from the DataRsx after it received the new culture and before any
        ' form is relabelled.
        MData.oDataSettings.RsxToSettings(oDataRsx)

        Dim oFrm As Form
        ' Every open form, this dialog included, gets resources reapplied through a
        ' ComponentResourceManager built for its own type; the Select then calls updateCI on the
        ' forms it recognizes by name.
        For Each oFrm In My.Application.OpenForms
            ApplyControlResources(New ComponentModel.ComponentResourceManager(oFrm.GetType()), oFrm, LangueUI)
            Select Case oFrm.Name
                Case "frmProjet2"
                    Dim FProjet2 As frmProjet2 = CType(oFrm, frmProjet2)
                    ' The main form's menu is walked separately because its entries are
                    ' ToolStripItems, not child controls, so ApplyControlResources would not reach
                    ' them.
                    ApplyLocaleToMenuStrip(FProjet2.MenuStrip1, New ComponentModel.ComponentResourceManager(oFrm.GetType()), LangueUI)
                    FProjet2.updateCI()
                Case "frmImport"
                    Dim FImport As frmImport = CType(oFrm, frmImport)
                    FImport.updateCI()
                Case "frmDocChoice"
                    Dim FDocChoice As frmDocChoice = CType(oFrm, frmDocChoice)
                    FDocChoice.updateCI()
                Case "frmExport"
                    Dim FExport As frmExport = CType(oFrm, frmExport)
                    FExport.updateCI()
                Case "frmSearch"
                    Dim FSearch As frmSearch = CType(oFrm, frmSearch)
                    FSearch.updateCI()
            End Select
        Next oFrm

        ok_End()
    End Sub
    ''' <summary>
    ''' Recursive walk of a control tree. A control whose type name equals the first looked-up name
    ''' is relabelled only if a string resource exists for its name plus a suffix. One matching the
    ''' second name is handed to ApplyLocaleToMenuStrip. Any other control is not relabelled itself,
    ''' but its children are visited.
    ''' </summary>
    Private Sub ApplyControlResources(ByVal resourceManager As System.ComponentModel.ComponentResourceManager, ByVal control As Control, ByVal ci As System.Globalization.CultureInfo)
#If DEBUG Then
        Trace.WriteLine("frmProjet2 : ApplyControlResources")
#End If
        Dim s_str As String

        If control.GetType().Name = My.MySettingsProperty.Ⴜ(303915368) Then
            s_str = resourceManager.GetString(control.Name & CVol.Ⴈ(1709634273), ci)
            If Not String.IsNullOrEmpty(s_str) Then
                resourceManager.ApplyResources(control, control.Name, ci)
            End If
        ElseIf control.GetType().Name = My.MySettingsProperty.Ⴃ(512233707) Then
#If DEBUG Then
            Trace.WriteLine("frmProjet2 : controle " + control.Name)
#End If
            ApplyLocaleToMenuStrip(control, resourceManager, ci)
        Else
            Dim c As Control
            For Each c In control.Controls
                ApplyControlResources(resourceManager, c, ci)
            Next
        End If
    End Sub
    ''' <summary>
    ''' ApplyResources runs on every control reached. A MenuStrip then has its items walked, while
    ''' any other control, a ToolStrip among them, only has its child controls visited.
    ''' </summary>
    Private Sub ApplyLocaleToMenuStrip(ByVal ctl As System.Windows.Forms.Control, ByVal component_resource_manager As System.ComponentModel.ComponentResourceManager, ByVal culture_info As System.Globalization.CultureInfo)
        component_resource_manager.ApplyResources(ctl, ctl.Name, culture_info)
        'exclusion des ToolStrip
        If TypeOf (ctl) Is MenuStrip Then
            Dim appMain As MenuStrip, item As ToolStripMenuItem

            appMain = CType(ctl, MenuStrip)

            For Each item In appMain.Items
                ApplyLocaleToToolStripItem(item, component_resource_manager, culture_info)
            Next
        Else
            For Each c As Control In ctl.Controls
                ApplyLocaleToMenuStrip(c, component_resource_manager, culture_info)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Relabels an item only when a string resource exists for its name plus a suffix, so items
    ''' without localized text keep their current text. ToolStripMenuItems then recurse into their
    ''' drop-down items to any depth.
    ''' </summary>
    Private Sub ApplyLocaleToToolStripItem(ByVal item As ToolStripItem, ByVal component_resource_manager As System.ComponentModel.ComponentResourceManager, ByVal culture_info As System.Globalization.CultureInfo)
        Dim s_str As String
        Dim sous_menu As ToolStripItem
        'traite le texte du menu
        s_str = component_resource_manager.GetString(item.Name & My.MySettingsProperty.Ⴓ(63152507), culture_info)
        If Not String.IsNullOrEmpty(s_str) Then
            component_resource_manager.ApplyResources(item, item.Name, culture_info)
        End If

        If TypeOf item Is ToolStripMenuItem Then
            'si menu a des sous menu
            Dim menu_item As ToolStripMenuItem = CType(item, ToolStripMenuItem)
            For Each sous_menu In menu_item.DropDownItems
                ApplyLocaleToToolStripItem(sous_menu, component_resource_manager, culture_info)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lets the window show a little of what lies beneath it (True), or none.
    ''' </summary>
    Public Shared Sub TransParency(ByVal frm As Form, ByVal active As Boolean)
        ' Example: active True gives opacity 0.95, letting 5% of what is behind show through;
        ' False gives 1.0, fully opaque.
        frm.Opacity = If(active, 0.95, 1.0)
    End Sub

    ''' <summary>
    ''' The flat dark look of the document windows: dark background, white text.
    ''' </summary>
    Public Shared Sub setAcrobatLookAndFeel(ByVal frm As Form, ByVal active As Boolean)
        ' With active False nothing is reset, so the form keeps whatever colours it already has.
        If active Then
            frm.BackColor = Color.FromArgb(64, 64, 64)
            frm.ForeColor = Color.White
        End If
    End Sub

    ' Proxy (key1 Xor key2 = 17): the keyword list drops the keywords no document file uses.
    Friend Shared Sub PurgeDocFileMc(ByVal oDataDocFileMc As DataDocFileMc, ByVal oDataMc As DataMc, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The purge itself is done by DataDocFileMc.purgeMc against the given DataMc.
        oDataDocFileMc.purgeMc(oDataMc)
    End Sub
End Class
