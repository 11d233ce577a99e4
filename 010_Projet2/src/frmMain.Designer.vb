<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.fmPanel1 = New System.Windows.Forms.Panel()
        Me.CmsSettings = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsSettingsAide = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmsSettingsListeDeChoix = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmssettingsParametrage = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmssettingsParametrageLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmssettingsParametragePanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.fmPanel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip3Label1 = New System.Windows.Forms.ToolStripLabel()
        Me.fmPanel1.SuspendLayout()
        Me.CmsSettings.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'fmPanel1
        '
        resources.ApplyResources(Me.fmPanel1, "fmPanel1")
        Me.fmPanel1.ContextMenuStrip = Me.CmsSettings
        Me.fmPanel1.Controls.Add(Me.Label4)
        Me.fmPanel1.Controls.Add(Me.Label3)
        Me.fmPanel1.Controls.Add(Me.MenuStrip1)
        Me.fmPanel1.Name = "fmPanel1"
        '
        'CmsSettings
        '
        Me.CmsSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsSettingsAide, Me.CmsSettingsListeDeChoix, Me.CmssettingsParametrage})
        Me.CmsSettings.Name = "CmsSettings"
        resources.ApplyResources(Me.CmsSettings, "CmsSettings")
        '
        'CmsSettingsAide
        '
        Me.CmsSettingsAide.Name = "CmsSettingsAide"
        resources.ApplyResources(Me.CmsSettingsAide, "CmsSettingsAide")
        '
        'CmsSettingsListeDeChoix
        '
        Me.CmsSettingsListeDeChoix.Name = "CmsSettingsListeDeChoix"
        resources.ApplyResources(Me.CmsSettingsListeDeChoix, "CmsSettingsListeDeChoix")
        '
        'CmssettingsParametrage
        '
        Me.CmssettingsParametrage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmssettingsParametrageLabel, Me.CmssettingsParametragePanel})
        Me.CmssettingsParametrage.Name = "CmssettingsParametrage"
        resources.ApplyResources(Me.CmssettingsParametrage, "CmssettingsParametrage")
        '
        'CmssettingsParametrageLabel
        '
        Me.CmssettingsParametrageLabel.Name = "CmssettingsParametrageLabel"
        resources.ApplyResources(Me.CmssettingsParametrageLabel, "CmssettingsParametrageLabel")
        '
        'CmssettingsParametragePanel
        '
        Me.CmssettingsParametragePanel.Name = "CmssettingsParametragePanel"
        resources.ApplyResources(Me.CmssettingsParametragePanel, "CmssettingsParametragePanel")
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Name = "Label3"
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'fmPanel2
        '
        resources.ApplyResources(Me.fmPanel2, "fmPanel2")
        Me.fmPanel2.ContextMenuStrip = Me.CmsSettings
        Me.fmPanel2.Name = "fmPanel2"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip3Label1})
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.Name = "ToolStrip3"
        '
        'ToolStrip3Label1
        '
        Me.ToolStrip3Label1.Name = "ToolStrip3Label1"
        resources.ApplyResources(Me.ToolStrip3Label1, "ToolStrip3Label1")
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.fmPanel2)
        Me.Controls.Add(Me.fmPanel1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.fmPanel1.ResumeLayout(False)
        Me.fmPanel1.PerformLayout()
        Me.CmsSettings.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmsSettings As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmsSettingsAide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsSettingsListeDeChoix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmssettingsParametrage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fmPanel2 As System.Windows.Forms.Panel
    Private WithEvents fmPanel1 As System.Windows.Forms.Panel
    Friend WithEvents CmssettingsParametrageLabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmssettingsParametragePanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip3Label1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
