' Edits the mail-client settings. The user picks one of five entries in cbTypeMes, and the dialog
' shows the matching panel of fields, validates them and writes them back to MData.oDataSettings.
' The constructor fills both combo boxes, maps the stored typeMesFormat/typeMesClient pair onto a
' combo index, loads every field from settings and then calls changeMailClient. The field
' cbTypeMesIdSelected holds that index and is shared by changeMailClient, verif and
' OK_Button_Click, so it must stay in step with the combo. Passwords are loaded through MGen.dsewr
' and saved through MGen.eswr; nothing is written until OK passes verif, apart from the eudoraPath
' value that verif itself may store.
Imports System.Text.RegularExpressions
Imports Projet2Library

Public Class DlgMailSetting

    ''' <summary>
    ''' Localized string lookup for this form, built in the constructor and used for combo entries,
    ''' the secondary label and every error text.
    ''' </summary>
    Dim oDataRsx As DataRsx
    ''' <summary>
    ''' Shows validation errors next to fields; verif sets or clears one error per checked control.
    ''' </summary>
    Private ep1 As ErrorProvider
    Private openfiledialog1 As OpenFileDialog = New OpenFileDialog()
    ''' <summary>
    ''' Model file path read from settings; changeMailClient decides from it what lbMailModel1
    ''' shows.
    ''' </summary>
    Private mailModelFile As String
    ''' <summary>
    ''' Current client index 0–4 in cbTypeMes. 0, 1 and 2 mean typeMesFormat 0 with typeMesClient 0,
    ''' 1 and 2; 3 means format 1; 4 means format 2. changeMailClient, verif and OK all branch on
    ''' it.
    ''' </summary>
    Dim cbTypeMesIdSelected As Integer
    ''' <summary>
    ''' Exchange version as stored in settings, one-based: combo index plus one.
    ''' </summary>
    Dim cbExchVersionsSelected As Integer
    ''' <summary>
    ''' False while the constructor sets the version selection, so the version combo's change
    ''' handler ignores that programmatic change.
    ''' </summary>
    Private cbExchVersionsEnable As Boolean
    ''' <summary>
    ''' License validator received by the constructor and queried there for the feature check.
    ''' </summary>
    Protected _lvmd3d As LicenseValidator
    Dim thunderbirdEnable As Boolean
    Dim exchangeEnable As Boolean


    ''' <summary>
    ''' Order matters here: both combos are filled before their selections are set, every field is
    ''' loaded before changeMailClient runs, and the version handler stays disabled until loading is
    ''' done.
    ''' </summary>
    Sub New(ByRef lvmd3d As LicenseValidator)

        ' Cet appel de méthode est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez du code d'initialisation après l'appel InitializeComponent().
        Me.TopMost = True

        ' setting icons in titlebar
        Me.Icon = My.Resources.myDoc3D_icon

        ' setting the border colors
        setButton(OK_Button)
        setButton(Cancel_Button)
        setButton(btnSearch)
        _lvmd3d = lvmd3d
        ' Set before initCbTypeMes, which adds the fifth entry only when this flag is True.
        exchangeEnable = True

        ' Added as Integers, so the SelectedItem assignment below matches only when the stored
        ' port compares equal to one of these values.
        cbPort.Items.Add(143)
        cbPort.Items.Add(993)

        tbPwd.UseSystemPasswordChar = True
        tbExchPwd.UseSystemPasswordChar = True

        ' Strings are looked up by this form's name in the application resources, for the current
        ' UI culture.
        oDataRsx = New DataRsx(My.Resources.ResourceManager.BaseName.ToString(), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))

        ep1 = New ErrorProvider()

        cbExchVersionsEnable = False
        Me.initCbTypeMes()
        Me.initCbExchVersions()

        'récupération de l'id de la messagerie à traiter dans les settings : 
        'par defaut TypeMes est vide, on met id 0 comme étant outlook 
        Dim itm5 As Integer
        Dim itm3 As Integer
        itm5 = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesFormat)
        itm3 = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesClient)

        ' Maps the stored pair to a combo index. Example: format 0 with client 2 gives index 2;
        ' format 1 gives index 3 whatever the client. A format outside 0–2, or format 0 with a
        ' client outside 0–2, leaves the default 0.
        If (itm5 = 0) Then
            If (itm3 = 0) Then
                Me.cbTypeMesIdSelected = 0
            ElseIf (itm3 = 1) Then
                Me.cbTypeMesIdSelected = 1
            ElseIf (itm3 = 2) Then
                Me.cbTypeMesIdSelected = 2
            End If
        ElseIf (itm5 = 1) Then
            Me.cbTypeMesIdSelected = 3
        ElseIf (itm5 = 2) Then
            Me.cbTypeMesIdSelected = 4
        End If

        ' Setting SelectedIndex raises cbTypeMes_SelectedValueChanged, which calls
        ' changeMailClient before mailModelFile and the other fields are loaded; the explicit call
        ' after loading brings the panels up to date.
        Me.cbTypeMes.SelectedIndex = cbTypeMesIdSelected

        'fill comboBox Address/port imap 
        Me.tbImapServer.Text = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailImap, DlgDataSettings.Settings.imapServer)
        Me.cbPort.SelectedItem = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailImap, DlgDataSettings.Settings.automBatch_PortNumPort)
        'en cas d'erreur pour trouver le port , il est a -1 donc on met à 0 
        If (cbPort.SelectedIndex = -1) Then
            cbPort.SelectedIndex = 0
        End If

        Dim value As String = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailImap, DlgDataSettings.Settings.automBatch_InterlogPwd)

        ' The stored password goes through MGen.dsewr before display; OK_Button_Click saves it
        ' back through MGen.eswr, so the two must stay paired.
        Me.tbPwd.Text = MGen.dsewr(value)

        Me.tbMailAdress.Text = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.exchangePrivAdresseEmail)
        Me.tbImapMailAdress.Text = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailImap, DlgDataSettings.Settings.imapMailAdress)
        Me.mailModelFile = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.mailModelFile)

        'on met la version puis on init le combo de version 
        Me.cbExchVersionsSelected = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchVersion)
        ' The stored version is one-based. Example: stored 2 selects index 1; stored 0 gives -1,
        ' which leaves the combo with no selection.
        Me.cbExchVersions.SelectedIndex = Me.cbExchVersionsSelected - 1

        'init exchange
        tbExchDomain.Text = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchDomain)
        tbExchMailboxUri.Text = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchMailboxUri)
        tbExchServer.Text = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchServer)
        tbExchUsername.Text = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchUsername)

        value = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchPwd)

        tbExchPwd.Text = MGen.dsewr(value)

        '------------MANAGE ENABLE/DISABLE VERSION -----------------------

        'check if thunderbird is enabled 
        If (MData.oCtrPrf.gapu(DlgDataSettings.Settings.automBatch_OutParams) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 64)) Then
            thunderbirdEnable = True
        Else
            thunderbirdEnable = False
        End If

        ' From here on, choosing a version updates cbExchVersionsSelected and refreshes the
        ' panels.
        cbExchVersionsEnable = True

        ' Shows the panel for the loaded index now that mailModelFile and all text boxes hold
        ' their stored values.
        Me.changeMailClient()

        openfiledialog1.AddExtension = True
        openfiledialog1.AutoUpgradeEnabled = True
        openfiledialog1.CheckFileExists = True
        openfiledialog1.CheckPathExists = True
        openfiledialog1.Multiselect = False
        openfiledialog1.RestoreDirectory = True

        ' The filter is chosen from the index at load time only; switching clients later does not
        ' change it. Other indices keep the dialog's default filter.
        If (cbTypeMesIdSelected = 1) Then
            openfiledialog1.Filter = DlgSetting.FileFilter_thunderbird

        ElseIf (cbTypeMesIdSelected = 2) Then
            openfiledialog1.Filter = DlgSetting.FileFilter_eudora

        End If
        ' FilterIndex is one-based, so 1 selects the first description/pattern pair of the filter.
        openfiledialog1.FilterIndex = 1

    End Sub

    'bouton help
    Private Sub DlgMailSetting_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        showHelp(Me, My.Resources.id_Dlg_MailSetting)

    End Sub

#Region "shared functions"
    'init cb type mes
    Private Sub initCbTypeMes()
        ' The order of these Add calls defines what each index means everywhere in the form (0–3
        ' here, 4 below); reordering breaks the mapping to stored settings.
        With cbTypeMes.Items
            .Add(Me.oDataRsx.GetDataRsx(DataRsx.StringTable.outlook_MessagId.ToString()))
            .Add(Me.oDataRsx.GetDataRsx(DataRsx.StringTable.thunderbird_MessagId.ToString()))
            .Add(Me.oDataRsx.GetDataRsx(DataRsx.StringTable.eudora_MessagId.ToString()))
            .Add(Me.oDataRsx.GetDataRsx(DataRsx.StringTable.imap_MessagId.ToString()))
        End With

        ' Index 4 exists only if this flag is True when the method runs; the constructor sets it
        ' first.
        If (Me.exchangeEnable = True) Then
            Me.cbTypeMes.Items.Add(Me.oDataRsx.GetDataRsx(DataRsx.StringTable.msWebExch_MessagId.ToString()))
        End If
    End Sub

    'init cb versions exchange
    Public Sub initCbExchVersions()
        'recupere les différentes versions de ms exchange
        Dim scVersExch As System.Collections.Specialized.StringCollection
        Dim versString As String
        ' Appends one trimmed entry per item of the stored collection. Calling the method again
        ' would add the list a second time. Position in this list is what cbExchVersionsSelected
        ' counts, one-based.
        scVersExch = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchVersions)

        With cbExchVersions
            Dim j As Integer = 0
            Dim i As Integer = scVersExch.Count - 1
            While j <= i
                ' An entry that throws is skipped so the rest still load; later entries then move
                ' up one position.
                Try
                    versString = Trim(scVersExch.Item(j))
                    .Items.Add(versString)
                Catch ex As Exception
                End Try
                j = j + 1
            End While
        End With

    End Sub

    'change selection of mail client
    Private Sub cbTypeMes_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbTypeMes.SelectedValueChanged

        'lorsqu'on change de selection dans le combo box, 
        'si on selectionne exchange mais que version exchange n'est pas enable, on repasse sur la selection precedente
        If CBool(Me.cbTypeMes.SelectedIndex() = 4 And Me.exchangeEnable = False) Then
            If (Me.cbTypeMesIdSelected = 4) Then
                Me.cbTypeMes.SelectedIndex = 0
            Else
                Me.cbTypeMes.SelectedIndex = Me.cbTypeMesIdSelected
            End If
            Me.changeMailClient()
        Else
            ' Each accepted change is recorded before changeMailClient reads it.
            Me.cbTypeMesIdSelected = Me.cbTypeMes.SelectedIndex
            Me.changeMailClient()
        End If

    End Sub


    'combo box exchangeversion
    Private Sub cbExchVersions_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbExchVersions.SelectedValueChanged
        ' Ignored during construction, so loading the stored version neither overwrites
        ' cbExchVersionsSelected nor redraws panels early.
        If (Me.cbExchVersionsEnable) Then
            ' Example: index 0 stores 1; clearing the selection (-1) stores 0.
            Me.cbExchVersionsSelected = Me.cbExchVersions.SelectedIndex() + 1
            Me.changeMailClient()
        End If


    End Sub


    ''' <summary>
    ''' Owner-drawn items: the selected one is drawn white on black and the others black on white.
    ''' The item at index 2 gets no highlight and a light gray background whenever exchangeEnable is
    ''' False.
    ''' </summary>
    Private Sub cbTypeMes_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cbTypeMes.DrawItem
        Dim sLabel As String = CStr(CType(sender, ComboBox).Items(e.Index))
        Dim oFont As Font = e.Font

        If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) And ((e.Index) <> 2 Or Me.exchangeEnable = True) Then
            e.Graphics.FillRectangle(System.Drawing.Brushes.Black, e.Bounds)
            e.Graphics.DrawString(sLabel, oFont, System.Drawing.Brushes.White, e.Bounds.X, e.Bounds.Y)
        Else
            If ((e.Index) <> 2 Or Me.exchangeEnable = True) Then
                e.Graphics.FillRectangle(System.Drawing.Brushes.White, e.Bounds)
            Else
                e.Graphics.FillRectangle(System.Drawing.Brushes.LightGray, e.Bounds)
            End If
            e.Graphics.DrawString(sLabel, oFont, System.Drawing.Brushes.Black, e.Bounds.X, e.Bounds.Y)
        End If
    End Sub


    'combo box 'exchange version'
    Private Sub cbExchVersions_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cbExchVersions.DrawItem

        ' Index -1 is drawn for the edit area when nothing is selected; only the background is
        ' painted because there is no item text.
        If (e.Index < 0) Then
            e.DrawBackground()
            Return
        End If

        Dim sLabel As String = CStr(CType(sender, ComboBox).Items(e.Index))
        Dim oFont As Font = e.Font

        If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
            e.Graphics.FillRectangle(System.Drawing.Brushes.Black, e.Bounds)
            e.Graphics.DrawString(sLabel, oFont, System.Drawing.Brushes.White, e.Bounds.X, e.Bounds.Y)
        Else
            e.Graphics.FillRectangle(System.Drawing.Brushes.White, e.Bounds)
            e.Graphics.DrawString(sLabel, oFont, System.Drawing.Brushes.Black, e.Bounds.X, e.Bounds.Y)
        End If

    End Sub

#End Region
    'valider
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click

        ' When verif fails, the dialog stays open with the error icons shown and nothing is saved.
        If (Me.verif()) Then

            ' Writes the inverse of the constructor's mapping, so reopening the dialog selects the
            ' same index. Only the chosen client's fields are saved; the others keep their stored
            ' values.
            If (Me.cbTypeMesIdSelected = 0) Then
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesFormat, 0)
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesClient, 0)

            ElseIf (Me.cbTypeMesIdSelected = 1 Or Me.cbTypeMesIdSelected = 2) Then
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesFormat, 0)

                If (Me.cbTypeMesIdSelected = 1) Then
                    MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesClient, 1)
                    'set user adress
                    MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.exchangePrivAdresseEmail, Me.tbMailAdress.Text)

                    'set user model
                    If (Dir(Me.lbMailModel1.Text, FileAttribute.Normal) > My.Resources.cst_empty) Then
                        MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.mailModelFile, Me.lbMailModel1.Text)
                    End If

                ElseIf (Me.cbTypeMesIdSelected = 2) Then
                    MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesClient, 2)
                End If

            ElseIf (Me.cbTypeMesIdSelected = 3) Then
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesFormat, 1)
                'set user adress
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailImap, DlgDataSettings.Settings.imapMailAdress, Me.tbImapMailAdress.Text)
                'set user server message
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailImap, DlgDataSettings.Settings.imapServer, Me.tbImapServer.Text)
                'set port message
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailImap, DlgDataSettings.Settings.automBatch_PortNumPort, Me.cbPort.Items(Me.cbPort.SelectedIndex))
                'set user pwd imap
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailImap, DlgDataSettings.Settings.automBatch_InterlogPwd, MGen.eswr(Me.tbPwd.Text))

            ElseIf (Me.cbTypeMesIdSelected = 4) Then
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.typeMesFormat, 2)
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchangeUseExchangeFormat, 1)
                'set user domain 
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchDomain, Me.tbExchDomain.Text)
                'set user mailboxuri 
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchMailboxUri, Me.tbExchMailboxUri.Text)
                'set user server 
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchServer, Me.tbExchServer.Text)
                'set user Username message
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchUsername, Me.tbExchUsername.Text)
                'set user pwd
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchPwd, MGen.eswr(Me.tbExchPwd.Text))
                'set user exchange version
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.exchVersion, Me.cbExchVersionsSelected)
                MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailExchange, DlgDataSettings.Settings.automBatchDontWarnUserToMailSend, DlgDataSettings.DlgId.Idmz0)
            End If

            ' The caller sees OK only on this path; Cancel_Button_Click reports Cancel and saves
            ' none of the dialog's fields.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If

    End Sub
    'cancel
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    'change mail client 
    Private Sub changeMailClient()

        ' Shows exactly one panel for indices 1–4 and none for 0. Hiding runs before showing, and
        ' that order matters: the Outlook and IMAP panel handlers both toggle
        ' tbMailAdress/lbMailAdress, so whichever panel changes last sets them. Refresh between
        ' hiding and showing repaints the form before the new panel appears.
        If (cbTypeMesIdSelected = 1 Or cbTypeMesIdSelected = 2) Then
            cbExchVersions.Visible = False
            lbCbSec.Visible = False
            ' The label text is set even though lbCbSec was just hidden. It is shown only for
            ' index 4, which sets its own text.
            lbCbSec.Text = oDataRsx.GetDataRsx(DataRsx.StringTable.thunderbird_profilPath.ToString())

            If (cbTypeMesIdSelected = 1) Then
                Me.PanelThunderbird.Visible = False
                Me.PanelImap.Visible = False
                Me.PanelExchange.Visible = False
                Me.Refresh()
                Me.PanelOutlook.Visible = True
                Me.PanelOutlook.Refresh()

                ' Shows the stored model only if the path passes the cst_nat comparison, Dir finds
                ' the file and its extension equals cst_mailModelExt. A wrong extension shows
                ' cst_empty and a failed lookup shows cst_nat; verif later checks the same
                ' extension.
                If (Me.mailModelFile > My.Resources.cst_nat AndAlso Dir(Me.mailModelFile, FileAttribute.Normal) > My.Resources.ok) Then
                    If (System.IO.Path.GetExtension(Me.mailModelFile) = My.Resources.cst_mailModelExt) Then
                        lbMailModel1.Text = Me.mailModelFile
                    Else
                        lbMailModel1.Text = My.Resources.cst_empty
                    End If
                Else
                    lbMailModel1.Text = My.Resources.cst_nat
                End If

            ElseIf (cbTypeMesIdSelected = 2) Then
                Me.PanelOutlook.Visible = False
                Me.PanelImap.Visible = False
                Me.PanelExchange.Visible = False
                Me.Refresh()
                Me.PanelThunderbird.Visible = True
                Me.PanelThunderbird.Refresh()

            Else
                Me.PanelOutlook.Visible = False
                Me.PanelThunderbird.Visible = False
                Me.PanelImap.Visible = False
                Me.PanelExchange.Visible = False
            End If

        ElseIf (cbTypeMesIdSelected = 3) Then
            cbExchVersions.Visible = False
            lbCbSec.Visible = False
            Me.PanelOutlook.Visible = False
            Me.PanelThunderbird.Visible = False
            Me.PanelExchange.Visible = False

            Me.Refresh()
            Me.PanelImap.Visible = True
            Me.PanelImap.Refresh()

            ' Clears the model label so a value shown for index 1 does not linger.
            lbMailModel1.Text = My.Resources.cst_empty


        ElseIf (cbTypeMesIdSelected = 4) Then
            ' Only the index 4 entry shows the version combo and its label.
            cbExchVersions.Visible = True
            lbCbSec.Visible = True
            lbCbSec.Text = oDataRsx.GetDataRsx(DataRsx.StringTable.msWebInbox.ToString())

            Me.PanelOutlook.Visible = False
            Me.PanelThunderbird.Visible = False
            Me.PanelImap.Visible = False
            Me.Refresh()
            Me.PanelExchange.Visible = True
            Me.PanelExchange.Refresh()

        Else
            ' Index 0, and any index outside 1–4, hides every panel and the version combo.
            Me.PanelExchange.Visible = False
            Me.PanelOutlook.Visible = False
            Me.PanelThunderbird.Visible = False
            Me.PanelImap.Visible = False
            cbExchVersions.Visible = False
            lbCbSec.Visible = False

        End If
    End Sub

    'verification
    Function verif() As Boolean
        ' Starts True, and each failing check sets it False without returning, so every field is
        ' checked and all errors show together. Index 0 has no checks and always passes.
        verif = True


        Dim sTmp As String
        Dim Check As Regex

        ' Error icons blink every 200 milliseconds.
        Me.ep1.BlinkRate = 200

        If (Me.cbTypeMesIdSelected = 1 Or Me.cbTypeMesIdSelected = 2) Then
            If (Me.cbTypeMesIdSelected = 1) Then
                'MAILADRESS
                Me.tbMailAdress.Text = Trim(Me.tbMailAdress.Text)
                Check = New Regex("^[^@\s]+@[^@.\s]+\.[^@\s]+$")
                If (String.IsNullOrEmpty(Me.tbMailAdress.Text) OrElse Check.IsMatch(Me.tbMailAdress.Text)) Then
                    ep1.SetError(Me.tbMailAdress, My.Resources.cst_empty)
                Else
                    ep1.SetError(Me.tbMailAdress, oDataRsx.GetDataRsx(DataRsx.StringTable.mailAdress.ToString()))
                    verif = False
                End If
                'MAILMODEL
                If (Me.lbMailModel1.Text > My.Resources.cst_nat) Then
                    If (System.IO.Path.GetExtension(Me.lbMailModel1.Text) = My.Resources.cst_mailModelExt) Then
                        ep1.SetError(Me.lbMailModel1, My.Resources.cst_nat)
                    Else
                        ep1.SetError(Me.lbMailModel1, oDataRsx.GetDataRsx(DataRsx.StringTable.mailModelEr.ToString()))
                        verif = False
                    End If
                End If

            ElseIf (Me.cbTypeMesIdSelected = 2) Then
                ' Index 2 has no user input to check. Instead, a missing eudoraPath is filled from
                ' MGen.getExeFilePathName and written to settings here, before OK saves anything
                ' else. Index 2 never fails validation.
                sTmp = MData.oDataSettings.getSettingsVal(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.eudoraPath)
                If (String.IsNullOrEmpty(sTmp) OrElse sTmp <= My.Resources.ok) Then
                    sTmp = MGen.getExeFilePathName(My.Resources.cst_exeName)
                    MData.oDataSettings.setDataSettings(DlgDataSettings.Settings.mailSetting, DlgDataSettings.Settings.mailClient, DlgDataSettings.Settings.eudoraPath, sTmp)
                End If
            End If


        ElseIf (Me.cbTypeMesIdSelected = 3) Then
            'MAILADRESS

            Me.tbImapMailAdress.Text = Trim(Me.tbImapMailAdress.Text)

            ' The pattern comes from the Check4 resource; as with index 1, an empty address is
            ' accepted.
            Check = New Regex(My.Resources.Check4)
            If (String.IsNullOrEmpty(Me.tbImapMailAdress.Text) OrElse Check.IsMatch(Me.tbImapMailAdress.Text)) Then
                ep1.SetError(Me.tbImapMailAdress, My.Resources.cst_nat)
            Else
                ep1.SetError(Me.tbImapMailAdress, oDataRsx.GetDataRsx(DataRsx.StringTable.mailAdress.ToString()))
                verif = False
            End If
            'PORT
            If (Me.cbPort.SelectedIndex() = -1) Then
                ep1.SetError(Me.cbPort, oDataRsx.GetDataRsx(DataRsx.StringTable.mailPort.ToString()))
                verif = False
            Else
                ep1.SetError(Me.cbPort, My.Resources.ok)
            End If
            'SERVER
            Me.tbImapServer.Text = Trim(Me.tbImapServer.Text)
            ' Server and password are compared to the ok resource after trimming; a match counts
            ' as missing.
            If (Me.tbImapServer.Text = My.Resources.ok) Then
                ep1.SetError(Me.tbImapServer, oDataRsx.GetDataRsx(DataRsx.StringTable.msImapServer.ToString()))
                verif = False
            Else
                ep1.SetError(Me.tbImapServer, My.Resources.ok)
            End If
            'PASSWORD
            Me.tbPwd.Text = Trim(Me.tbPwd.Text)
            If (Me.tbPwd.Text = My.Resources.ok) Then
                ep1.SetError(Me.tbPwd, oDataRsx.GetDataRsx(DataRsx.StringTable.mailPwd.ToString()))
                verif = False
            Else
                ep1.SetError(Me.tbPwd, My.Resources.ok)
            End If


        ElseIf (Me.cbTypeMesIdSelected = 4) Then
            'MailboxUri
            Me.tbExchMailboxUri.Text = Trim(Me.tbExchMailboxUri.Text)
            ' Each Exchange field is trimmed back into its box first, so saved values carry no
            ' surrounding spaces.
            If (Trim(Me.tbExchMailboxUri.Text) = My.Resources.ok) Then
                ep1.SetError(Me.tbExchMailboxUri, oDataRsx.GetDataRsx(DataRsx.StringTable.msWebMbxUri.ToString()))
                verif = False
            Else
                ep1.SetError(Me.tbExchMailboxUri, My.Resources.cst_empty)
            End If

            'USERNAME
            Me.tbExchUsername.Text = Trim(Me.tbExchUsername.Text)
            If (Me.tbExchUsername.Text = My.Resources.cst_empty) Then
                ep1.SetError(Me.tbExchUsername, oDataRsx.GetDataRsx(DataRsx.StringTable.msWebUsername.ToString()))
                verif = False
            Else
                ep1.SetError(Me.tbExchUsername, My.Resources.ok)
            End If


            'SERVER
            Me.tbExchServer.Text = Trim(Me.tbExchServer.Text)
            If (Me.tbExchServer.Text = My.Resources.ok) Then
                ep1.SetError(Me.tbExchServer, oDataRsx.GetDataRsx(DataRsx.StringTable.msWebServer.ToString()))
                verif = False
            Else
                ep1.SetError(Me.tbExchServer, My.Resources.cst_empty)
            End If

            'DOMAIN
            Me.tbExchDomain.Text = Trim(Me.tbExchDomain.Text)
            If (Me.tbExchDomain.Text = My.Resources.cst_empty) Then
                ep1.SetError(Me.tbExchDomain, oDataRsx.GetDataRsx(DataRsx.StringTable.msWebDomain.ToString()))
                verif = False
            Else
                ep1.SetError(Me.tbExchDomain, My.Resources.ok)
            End If

        End If

    End Function

    'close file dialog 
    'form closed event handler
    Private Sub DlgMailSetting_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The dialog is created in this form's field initializer, so it is disposed when the form
        ' closes.
        Me.openfiledialog1.Dispose()
    End Sub

#Region " PANELS "

    'exchange
    Private Sub PanelExchange_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelExchange.VisibleChanged
        ' Mirrors the panel's visibility onto each Exchange control, so hiding the panel hides
        ' them too.
        lbExchUsername.Visible = Me.PanelExchange.Visible
        tbExchUsername.Visible = Me.PanelExchange.Visible
        lbExchServer.Visible = Me.PanelExchange.Visible
        tbExchServer.Visible = Me.PanelExchange.Visible
        lbExchDomain.Visible = Me.PanelExchange.Visible
        tbExchDomain.Visible = Me.PanelExchange.Visible
        lbExchMailboxUri.Visible = Me.PanelExchange.Visible
        tbExchMailboxUri.Visible = Me.PanelExchange.Visible
        lbExchPwd.Visible = Me.PanelExchange.Visible
        tbExchPwd.Visible = Me.PanelExchange.Visible

    End Sub

    'imap
    Private Sub PanelImap_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelImap.VisibleChanged
        ' Also toggles tbMailAdress and lbMailAdress, which PanelOutlook_VisibleChanged shares;
        ' the last panel to change wins.
        lbImapServer.Visible = Me.PanelImap.Visible
        tbImapServer.Visible = Me.PanelImap.Visible
        tbMailAdress.Visible = Me.PanelImap.Visible
        lbMailAdress.Visible = Me.PanelImap.Visible
        lbImapMailAdress.Visible = Me.PanelImap.Visible
        tbImapMailAdress.Visible = Me.PanelImap.Visible
        lbPort.Visible = Me.PanelImap.Visible
        cbPort.Visible = Me.PanelImap.Visible
    End Sub

    'Outlook
    Private Sub PanelOutlook_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelOutlook.VisibleChanged
        ' Shares tbMailAdress and lbMailAdress with the IMAP handler. changeMailClient hides the
        ' other panel first, so showing this one leaves them visible.
        lbMailAdress.Visible = Me.PanelOutlook.Visible
        tbMailAdress.Visible = Me.PanelOutlook.Visible
        lbMainModel0.Visible = Me.PanelOutlook.Visible
        lbMailModel1.Visible = Me.PanelOutlook.Visible
        btnSearch.Visible = Me.PanelOutlook.Visible

    End Sub

    ''' <summary>
    ''' Empty handler: showing or hiding this panel changes no other control.
    ''' </summary>
    Private Sub PanelThunderbird_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelThunderbird.VisibleChanged

    End Sub

#End Region


    ' Named stand-ins for lost constants: the file filters of the mail client's file dialog.
    Private Class DlgSetting
        ''' <summary>
        ''' Each filter is a list of description|pattern pairs. The first pair limits the dialog to
        ''' the client's file name or extension, and the second (*.*) shows all files.
        ''' </summary>
        Public Const FileFilter_thunderbird As String = "Thunderbird (profiles.ini)|profiles.ini|*.*|*.*"
        Public Const FileFilter_eudora As String = "Eudora (*.mbx)|*.mbx|*.*|*.*"
    End Class

End Class
