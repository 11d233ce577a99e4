<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgMailSetting
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgMailSetting))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lbMailAdress = New System.Windows.Forms.Label()
        Me.tbMailAdress = New System.Windows.Forms.TextBox()
        Me.lbMainModel0 = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lbMailModel1 = New System.Windows.Forms.Label()
        Me.cbTypeMes = New System.Windows.Forms.ComboBox()
        Me.lbPort = New System.Windows.Forms.Label()
        Me.tbPwd = New System.Windows.Forms.TextBox()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.lbImapServer = New System.Windows.Forms.Label()
        Me.tbImapServer = New System.Windows.Forms.TextBox()
        Me.cbPort = New System.Windows.Forms.ComboBox()
        Me.PanelOutlook = New System.Windows.Forms.Panel()
        Me.PanelThunderbird = New System.Windows.Forms.Panel()
        Me.PanelExchange = New System.Windows.Forms.Panel()
        Me.tbExchUsername = New System.Windows.Forms.TextBox()
        Me.lbExchUsername = New System.Windows.Forms.Label()
        Me.tbExchMailboxUri = New System.Windows.Forms.TextBox()
        Me.lbExchMailboxUri = New System.Windows.Forms.Label()
        Me.tbExchDomain = New System.Windows.Forms.TextBox()
        Me.lbExchDomain = New System.Windows.Forms.Label()
        Me.tbExchPwd = New System.Windows.Forms.TextBox()
        Me.lbExchPwd = New System.Windows.Forms.Label()
        Me.tbExchServer = New System.Windows.Forms.TextBox()
        Me.lbExchServer = New System.Windows.Forms.Label()
        Me.PanelImap = New System.Windows.Forms.Panel()
        Me.lbImapMailAdress = New System.Windows.Forms.Label()
        Me.tbImapMailAdress = New System.Windows.Forms.TextBox()
        Me.cbExchVersions = New System.Windows.Forms.ComboBox()
        Me.lbCbSec = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PanelOutlook.SuspendLayout()
        Me.PanelExchange.SuspendLayout()
        Me.PanelImap.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.ForeColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, My.Resources.Resources.btOK)
        Me.OK_Button.BackColor = System.Drawing.Color.Silver
        Me.OK_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.OK_Button.ForeColor = System.Drawing.Color.Black
        Me.OK_Button.Name = My.Resources.Resources.name0
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, My.Resources.Resources.btcancel)
        Me.Cancel_Button.BackColor = System.Drawing.Color.Silver
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Cancel_Button.ForeColor = System.Drawing.Color.FromArgb(1, 1, 0)
        Me.Cancel_Button.Name = My.Resources.Resources.btcancel
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'lbMailAdress
        '
        Me.lbMailAdress.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbMailAdress, My.Resources.Resources.lb41)
        Me.lbMailAdress.ForeColor = System.Drawing.Color.White
        Me.lbMailAdress.Name = My.Resources.Resources.lb40
        '
        'tbMailAdress
        '
        resources.ApplyResources(Me.tbMailAdress, My.Resources.Resources.tb33)
        Me.tbMailAdress.Name = My.Resources.Resources.tb32
        '
        'lbMainModel0
        '
        Me.lbMainModel0.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbMainModel0, My.Resources.Resources.lbmailmodel0)
        Me.lbMainModel0.ForeColor = System.Drawing.Color.White
        Me.lbMainModel0.Name = My.Resources.Resources.name1
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.Silver
        Me.btnSearch.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnSearch.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnSearch, My.Resources.Resources.Btnsearch)
        Me.btnSearch.Name = My.Resources.Resources.name2
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'lbMailModel1
        '
        Me.lbMailModel1.BackColor = System.Drawing.Color.White
        Me.lbMailModel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lbMailModel1, My.Resources.Resources.lbMailModel1)
        Me.lbMailModel1.ForeColor = System.Drawing.Color.Black
        Me.lbMailModel1.Name = My.Resources.Resources.lb22
        '
        'cbTypeMes
        '
        Me.cbTypeMes.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        resources.ApplyResources(Me.cbTypeMes, My.Resources.Resources.cbTyMs)
        Me.cbTypeMes.FormattingEnabled = True
        Me.cbTypeMes.Name = My.Resources.Resources.name5
        '
        'lbPort
        '
        Me.lbPort.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbPort, My.Resources.Resources.lbPort)
        Me.lbPort.ForeColor = System.Drawing.Color.White
        Me.lbPort.Name = My.Resources.Resources.lb5
        '
        'tbPwd
        '
        resources.ApplyResources(Me.tbPwd, My.Resources.Resources.tbPwd)
        Me.tbPwd.Name = My.Resources.Resources.tb20
        '
        'lbPwd
        '
        Me.lbPwd.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbPwd, My.Resources.Resources.lbPwd)
        Me.lbPwd.ForeColor = System.Drawing.Color.White
        Me.lbPwd.Name = My.Resources.Resources.name6
        '
        'lbImapServer
        '
        Me.lbImapServer.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbImapServer, My.Resources.Resources.lbImapServer)
        Me.lbImapServer.ForeColor = System.Drawing.Color.White
        Me.lbImapServer.Name = My.Resources.Resources.name7
        '
        'tbImapServer
        '
        resources.ApplyResources(Me.tbImapServer, My.Resources.Resources.tbImapServer2)
        Me.tbImapServer.Name = My.Resources.Resources.name8
        '
        'cbPort
        '
        Me.cbPort.FormattingEnabled = True
        resources.ApplyResources(Me.cbPort, My.Resources.Resources.cbPort)
        Me.cbPort.Name = My.Resources.Resources.name9
        '
        'PanelOutlook
        '
        Me.PanelOutlook.BackColor = System.Drawing.Color.Transparent
        Me.PanelOutlook.Controls.Add(Me.lbMailAdress)
        Me.PanelOutlook.Controls.Add(Me.tbMailAdress)
        Me.PanelOutlook.Controls.Add(Me.lbMailModel1)
        Me.PanelOutlook.Controls.Add(Me.lbMainModel0)
        Me.PanelOutlook.Controls.Add(Me.btnSearch)
        resources.ApplyResources(Me.PanelOutlook, My.Resources.Resources.PanelOutlook)
        Me.PanelOutlook.Name = My.Resources.Resources.Application10
        '
        'PanelThunderbird
        '
        Me.PanelThunderbird.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PanelThunderbird, My.Resources.Resources.PanelThunderbird)
        Me.PanelThunderbird.Name = My.Resources.Resources.Application11
        '
        'PanelExchange
        '
        Me.PanelExchange.BackColor = System.Drawing.Color.Transparent
        Me.PanelExchange.Controls.Add(Me.tbExchUsername)
        Me.PanelExchange.Controls.Add(Me.lbExchUsername)
        Me.PanelExchange.Controls.Add(Me.tbExchMailboxUri)
        Me.PanelExchange.Controls.Add(Me.lbExchMailboxUri)
        Me.PanelExchange.Controls.Add(Me.tbExchDomain)
        Me.PanelExchange.Controls.Add(Me.lbExchDomain)
        Me.PanelExchange.Controls.Add(Me.tbExchPwd)
        Me.PanelExchange.Controls.Add(Me.lbExchPwd)
        Me.PanelExchange.Controls.Add(Me.tbExchServer)
        Me.PanelExchange.Controls.Add(Me.lbExchServer)
        resources.ApplyResources(Me.PanelExchange, My.Resources.Resources.PanelExchange)
        Me.PanelExchange.Name = My.Resources.Resources.Application13
        '
        'tbExchUsername
        '
        resources.ApplyResources(Me.tbExchUsername, My.Resources.Resources.tbExchUsername)
        Me.tbExchUsername.Name = My.Resources.Resources.tb21
        '
        'lbExchUsername
        '
        Me.lbExchUsername.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbExchUsername, My.Resources.Resources.lbExchUsername)
        Me.lbExchUsername.ForeColor = System.Drawing.Color.White
        Me.lbExchUsername.Name = My.Resources.Resources.Application14
        '
        'tbExchMailboxUri
        '
        resources.ApplyResources(Me.tbExchMailboxUri, My.Resources.Resources.tbExchMailboxUri)
        Me.tbExchMailboxUri.Name = My.Resources.Resources.tb22
        '
        'lbExchMailboxUri
        '
        Me.lbExchMailboxUri.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbExchMailboxUri, My.Resources.Resources.lbExchMailboxUri)
        Me.lbExchMailboxUri.ForeColor = System.Drawing.Color.White
        Me.lbExchMailboxUri.Name = My.Resources.Resources.lb23
        '
        'tbExchDomain
        '
        resources.ApplyResources(Me.tbExchDomain, My.Resources.Resources.tbExchDomain)
        Me.tbExchDomain.Name = My.Resources.Resources.tb23
        '
        'lbExchDomain
        '
        Me.lbExchDomain.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbExchDomain, My.Resources.Resources.lbExchDomain)
        Me.lbExchDomain.ForeColor = System.Drawing.Color.White
        Me.lbExchDomain.Name = My.Resources.Resources.lb24
        '
        'tbExchPwd
        '
        resources.ApplyResources(Me.tbExchPwd, My.Resources.Resources.tbExchPwd)
        Me.tbExchPwd.Name = My.Resources.Resources.tb24
        '
        'lbExchPwd
        '
        Me.lbExchPwd.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbExchPwd, My.Resources.Resources.lbExchPwd)
        Me.lbExchPwd.ForeColor = System.Drawing.Color.White
        Me.lbExchPwd.Name = My.Resources.Resources.lb25
        '
        'tbExchServer
        '
        resources.ApplyResources(Me.tbExchServer, My.Resources.Resources.tbExchServer)
        Me.tbExchServer.Name = My.Resources.Resources.tb25
        '
        'lbExchServer
        '
        Me.lbExchServer.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbExchServer, My.Resources.Resources.lbExchServer)
        Me.lbExchServer.ForeColor = System.Drawing.Color.White
        Me.lbExchServer.Name = My.Resources.Resources.lb26
        '
        'PanelImap
        '
        Me.PanelImap.BackColor = System.Drawing.Color.Transparent
        Me.PanelImap.Controls.Add(Me.lbImapMailAdress)
        Me.PanelImap.Controls.Add(Me.tbImapMailAdress)
        Me.PanelImap.Controls.Add(Me.tbImapServer)
        Me.PanelImap.Controls.Add(Me.lbPort)
        Me.PanelImap.Controls.Add(Me.cbPort)
        Me.PanelImap.Controls.Add(Me.lbImapServer)
        Me.PanelImap.Controls.Add(Me.tbPwd)
        Me.PanelImap.Controls.Add(Me.lbPwd)
        resources.ApplyResources(Me.PanelImap, My.Resources.Resources.PanelImap)
        Me.PanelImap.Name = My.Resources.Resources.tb27
        '
        'lbImapMailAdress
        '
        Me.lbImapMailAdress.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbImapMailAdress, My.Resources.Resources.lbImapMailAdress)
        Me.lbImapMailAdress.ForeColor = System.Drawing.Color.White
        Me.lbImapMailAdress.Name = My.Resources.Resources.lb27
        '
        'tbImapMailAdress
        '
        resources.ApplyResources(Me.tbImapMailAdress, My.Resources.Resources.tbImapMailAdress)
        Me.tbImapMailAdress.Name = My.Resources.Resources.tb28
        '
        'cbExchVersions
        '
        Me.cbExchVersions.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        resources.ApplyResources(Me.cbExchVersions, My.Resources.Resources.cbExchVersions)
        Me.cbExchVersions.FormattingEnabled = True
        Me.cbExchVersions.Name = My.Resources.Resources.name8n
        '
        'lbCbSec
        '
        Me.lbCbSec.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbCbSec, My.Resources.Resources.lbcbsec)
        Me.lbCbSec.ForeColor = System.Drawing.Color.White
        Me.lbCbSec.Name = My.Resources.Resources.lb10
        '
        'DlgMailSetting
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, My.Resources.Resources.TDlgMailSetting)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.BackgroundImage = My.Resources.Resources.wwBgi1
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.PanelImap)
        Me.Controls.Add(Me.PanelThunderbird)
        Me.Controls.Add(Me.PanelExchange)
        Me.Controls.Add(Me.lbCbSec)
        Me.Controls.Add(Me.cbExchVersions)
        Me.Controls.Add(Me.PanelOutlook)
        Me.Controls.Add(Me.cbTypeMes)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = My.Resources.Resources.DlgMailSetting
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PanelOutlook.ResumeLayout(False)
        Me.PanelOutlook.PerformLayout()
        Me.PanelExchange.ResumeLayout(False)
        Me.PanelExchange.PerformLayout()
        Me.PanelImap.ResumeLayout(False)
        Me.PanelImap.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbMailAdress As System.Windows.Forms.Label
    Friend WithEvents tbMailAdress As System.Windows.Forms.TextBox
    Friend WithEvents lbMainModel0 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lbMailModel1 As System.Windows.Forms.Label
    Friend WithEvents cbTypeMes As System.Windows.Forms.ComboBox
    Friend WithEvents lbPort As System.Windows.Forms.Label
    Friend WithEvents tbPwd As System.Windows.Forms.TextBox
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents lbImapServer As System.Windows.Forms.Label
    Friend WithEvents tbImapServer As System.Windows.Forms.TextBox
    Friend WithEvents cbPort As System.Windows.Forms.ComboBox
    Friend WithEvents PanelOutlook As System.Windows.Forms.Panel
    Friend WithEvents PanelThunderbird As System.Windows.Forms.Panel
    Friend WithEvents PanelExchange As System.Windows.Forms.Panel
    Friend WithEvents tbExchUsername As System.Windows.Forms.TextBox
    Friend WithEvents lbExchUsername As System.Windows.Forms.Label
    Friend WithEvents tbExchMailboxUri As System.Windows.Forms.TextBox
    Friend WithEvents lbExchMailboxUri As System.Windows.Forms.Label
    Friend WithEvents tbExchDomain As System.Windows.Forms.TextBox
    Friend WithEvents lbExchDomain As System.Windows.Forms.Label
    Friend WithEvents tbExchPwd As System.Windows.Forms.TextBox
    Friend WithEvents lbExchPwd As System.Windows.Forms.Label
    Friend WithEvents tbExchServer As System.Windows.Forms.TextBox
    Friend WithEvents lbExchServer As System.Windows.Forms.Label
    Friend WithEvents PanelImap As System.Windows.Forms.Panel
    Friend WithEvents lbImapMailAdress As System.Windows.Forms.Label
    Friend WithEvents tbImapMailAdress As System.Windows.Forms.TextBox
    Friend WithEvents cbExchVersions As System.Windows.Forms.ComboBox
    Friend WithEvents lbCbSec As System.Windows.Forms.Label

End Class
