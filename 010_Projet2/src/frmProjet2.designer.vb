Imports System.ComponentModel
Partial Class frmProjet2
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjet2))
        Me.ToolStripPanel1 = New System.Windows.Forms.ToolStripPanel
        Me.TSLogo = New System.Windows.Forms.ToolStrip
        Me.TSLogoLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.TSMain1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripPanel2 = New System.Windows.Forms.ToolStripPanel
        Me.TSMain2 = New System.Windows.Forms.ToolStrip
        Me.TSMain3 = New System.Windows.Forms.ToolStrip
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.BaseDeDonnéesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangerDeBaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.QuitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VisualisationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ResetPositionsÉcransToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PositionsDesÉcransToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CouleursEtImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DocumentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StandardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TabletteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UtilisateursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangerDutilisateurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProfilsDutilisateurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UtilisateursAutorisésToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MessagerieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParamétrageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClientDeMessagerieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScannerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParamétrageScannerMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.OutilsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LicenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnregistrezVotreLicenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ValiditéDeVotreLicenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CryptageMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CrypterLaBaseDeDonnéesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CléDeCryptageEnCoursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClésDeCryptageDéjaUtiliséesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NettoyageMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SuppressionMCMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndexerMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompacterMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CtrlVersionsMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AideComplèteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GuideDeDémarrageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SiteWebToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.AProposDeMyDoc3DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.CmsSettings = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsSettingsEng = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsSettingsFre = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripPanel1.SuspendLayout()
        Me.TSLogo.SuspendLayout()
        Me.ToolStripPanel2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CmsSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripPanel1
        '
        Me.ToolStripPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(245, Byte), Integer))
        resources.ApplyResources(Me.ToolStripPanel1, "ToolStripPanel1")
        Me.ToolStripPanel1.Controls.Add(Me.TSLogo)
        Me.ToolStripPanel1.Controls.Add(Me.TSMain1)
        Me.ToolStripPanel1.Name = "ToolStripPanel1"
        Me.ToolStripPanel1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ToolStripPanel1.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        '
        'TSLogo
        '
        Me.TSLogo.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(245, Byte), Integer))
        resources.ApplyResources(Me.TSLogo, "TSLogo")
        Me.TSLogo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TSLogo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSLogoLabel1})
        Me.TSLogo.Name = "TSLogo"
        '
        'TSLogoLabel1
        '
        resources.ApplyResources(Me.TSLogoLabel1, "TSLogoLabel1")
        Me.TSLogoLabel1.BackColor = System.Drawing.Color.Transparent
        Me.TSLogoLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TSLogoLabel1.Name = "TSLogoLabel1"
        '
        'TSMain1
        '
        Me.TSMain1.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(245, Byte), Integer))
        resources.ApplyResources(Me.TSMain1, "TSMain1")
        Me.TSMain1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TSMain1.Name = "TSMain1"
        '
        'ToolStripPanel2
        '
        Me.ToolStripPanel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ToolStripPanel2.Controls.Add(Me.TSMain2)
        resources.ApplyResources(Me.ToolStripPanel2, "ToolStripPanel2")
        Me.ToolStripPanel2.Name = "ToolStripPanel2"
        Me.ToolStripPanel2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.ToolStripPanel2.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'TSMain2
        '
        resources.ApplyResources(Me.TSMain2, "TSMain2")
        Me.TSMain2.Name = "TSMain2"
        '
        'TSMain3
        '
        Me.TSMain3.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(245, Byte), Integer))
        resources.ApplyResources(Me.TSMain3, "TSMain3")
        Me.TSMain3.Name = "TSMain3"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BaseDeDonnéesToolStripMenuItem, Me.VisualisationToolStripMenuItem, Me.UtilisateursToolStripMenuItem, Me.MessagerieToolStripMenuItem, Me.ScannerToolStripMenuItem, Me.OutilsToolStripMenuItem, Me.AideToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'BaseDeDonnéesToolStripMenuItem
        '
        Me.BaseDeDonnéesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangerDeBaseToolStripMenuItem, Me.ToolStripSeparator2, Me.QuitterToolStripMenuItem})
        Me.BaseDeDonnéesToolStripMenuItem.Name = "BaseDeDonnéesToolStripMenuItem"
        resources.ApplyResources(Me.BaseDeDonnéesToolStripMenuItem, "BaseDeDonnéesToolStripMenuItem")
        '
        'ChangerDeBaseToolStripMenuItem
        '
        Me.ChangerDeBaseToolStripMenuItem.Name = "ChangerDeBaseToolStripMenuItem"
        resources.ApplyResources(Me.ChangerDeBaseToolStripMenuItem, "ChangerDeBaseToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'QuitterToolStripMenuItem
        '
        Me.QuitterToolStripMenuItem.Name = "QuitterToolStripMenuItem"
        resources.ApplyResources(Me.QuitterToolStripMenuItem, "QuitterToolStripMenuItem")
        '
        'VisualisationToolStripMenuItem
        '
        Me.VisualisationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomToolStripMenuItem, Me.ResetPositionsÉcransToolStripMenuItem, Me.DocumentsToolStripMenuItem})
        Me.VisualisationToolStripMenuItem.Name = "VisualisationToolStripMenuItem"
        resources.ApplyResources(Me.VisualisationToolStripMenuItem, "VisualisationToolStripMenuItem")
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3})
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        resources.ApplyResources(Me.ZoomToolStripMenuItem, "ZoomToolStripMenuItem")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'ResetPositionsÉcransToolStripMenuItem
        '
        Me.ResetPositionsÉcransToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PositionsDesÉcransToolStripMenuItem, Me.CouleursEtImageToolStripMenuItem})
        Me.ResetPositionsÉcransToolStripMenuItem.Name = "ResetPositionsÉcransToolStripMenuItem"
        resources.ApplyResources(Me.ResetPositionsÉcransToolStripMenuItem, "ResetPositionsÉcransToolStripMenuItem")
        '
        'PositionsDesÉcransToolStripMenuItem
        '
        Me.PositionsDesÉcransToolStripMenuItem.Name = "PositionsDesÉcransToolStripMenuItem"
        resources.ApplyResources(Me.PositionsDesÉcransToolStripMenuItem, "PositionsDesÉcransToolStripMenuItem")
        '
        'CouleursEtImageToolStripMenuItem
        '
        Me.CouleursEtImageToolStripMenuItem.Name = "CouleursEtImageToolStripMenuItem"
        resources.ApplyResources(Me.CouleursEtImageToolStripMenuItem, "CouleursEtImageToolStripMenuItem")
        '
        'DocumentsToolStripMenuItem
        '
        Me.DocumentsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StandardToolStripMenuItem, Me.TabletteToolStripMenuItem})
        Me.DocumentsToolStripMenuItem.Name = "DocumentsToolStripMenuItem"
        resources.ApplyResources(Me.DocumentsToolStripMenuItem, "DocumentsToolStripMenuItem")
        '
        'StandardToolStripMenuItem
        '
        Me.StandardToolStripMenuItem.Name = "StandardToolStripMenuItem"
        resources.ApplyResources(Me.StandardToolStripMenuItem, "StandardToolStripMenuItem")
        '
        'TabletteToolStripMenuItem
        '
        Me.TabletteToolStripMenuItem.Name = "TabletteToolStripMenuItem"
        resources.ApplyResources(Me.TabletteToolStripMenuItem, "TabletteToolStripMenuItem")
        '
        'UtilisateursToolStripMenuItem
        '
        Me.UtilisateursToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangerDutilisateurToolStripMenuItem, Me.ProfilsDutilisateurToolStripMenuItem, Me.UtilisateursAutorisésToolStripMenuItem})
        Me.UtilisateursToolStripMenuItem.Name = "UtilisateursToolStripMenuItem"
        resources.ApplyResources(Me.UtilisateursToolStripMenuItem, "UtilisateursToolStripMenuItem")
        '
        'ChangerDutilisateurToolStripMenuItem
        '
        Me.ChangerDutilisateurToolStripMenuItem.Name = "ChangerDutilisateurToolStripMenuItem"
        resources.ApplyResources(Me.ChangerDutilisateurToolStripMenuItem, "ChangerDutilisateurToolStripMenuItem")
        '
        'ProfilsDutilisateurToolStripMenuItem
        '
        Me.ProfilsDutilisateurToolStripMenuItem.Name = "ProfilsDutilisateurToolStripMenuItem"
        resources.ApplyResources(Me.ProfilsDutilisateurToolStripMenuItem, "ProfilsDutilisateurToolStripMenuItem")
        '
        'UtilisateursAutorisésToolStripMenuItem
        '
        Me.UtilisateursAutorisésToolStripMenuItem.Name = "UtilisateursAutorisésToolStripMenuItem"
        resources.ApplyResources(Me.UtilisateursAutorisésToolStripMenuItem, "UtilisateursAutorisésToolStripMenuItem")
        '
        'MessagerieToolStripMenuItem
        '
        Me.MessagerieToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ParamétrageToolStripMenuItem, Me.ClientDeMessagerieToolStripMenuItem})
        Me.MessagerieToolStripMenuItem.Name = "MessagerieToolStripMenuItem"
        resources.ApplyResources(Me.MessagerieToolStripMenuItem, "MessagerieToolStripMenuItem")
        '
        'ParamétrageToolStripMenuItem
        '
        Me.ParamétrageToolStripMenuItem.Name = "ParamétrageToolStripMenuItem"
        resources.ApplyResources(Me.ParamétrageToolStripMenuItem, "ParamétrageToolStripMenuItem")
        '
        'ClientDeMessagerieToolStripMenuItem
        '
        Me.ClientDeMessagerieToolStripMenuItem.Name = "ClientDeMessagerieToolStripMenuItem"
        resources.ApplyResources(Me.ClientDeMessagerieToolStripMenuItem, "ClientDeMessagerieToolStripMenuItem")
        '
        'ScannerToolStripMenuItem
        '
        Me.ScannerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ParamétrageScannerMenuItem1})
        Me.ScannerToolStripMenuItem.Name = "ScannerToolStripMenuItem"
        resources.ApplyResources(Me.ScannerToolStripMenuItem, "ScannerToolStripMenuItem")
        '
        'ParamétrageScannerMenuItem1
        '
        Me.ParamétrageScannerMenuItem1.Name = "ParamétrageScannerMenuItem1"
        resources.ApplyResources(Me.ParamétrageScannerMenuItem1, "ParamétrageScannerMenuItem1")
        '
        'OutilsToolStripMenuItem
        '
        Me.OutilsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LicenceToolStripMenuItem, Me.ToolStripSeparator1, Me.CryptageMenuItem, Me.NettoyageMenuItem})
        Me.OutilsToolStripMenuItem.Name = "OutilsToolStripMenuItem"
        resources.ApplyResources(Me.OutilsToolStripMenuItem, "OutilsToolStripMenuItem")
        '
        'LicenceToolStripMenuItem
        '
        Me.LicenceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnregistrezVotreLicenceToolStripMenuItem, Me.ValiditéDeVotreLicenceToolStripMenuItem})
        Me.LicenceToolStripMenuItem.Name = "LicenceToolStripMenuItem"
        resources.ApplyResources(Me.LicenceToolStripMenuItem, "LicenceToolStripMenuItem")
        '
        'EnregistrezVotreLicenceToolStripMenuItem
        '
        Me.EnregistrezVotreLicenceToolStripMenuItem.Name = "EnregistrezVotreLicenceToolStripMenuItem"
        resources.ApplyResources(Me.EnregistrezVotreLicenceToolStripMenuItem, "EnregistrezVotreLicenceToolStripMenuItem")
        '
        'ValiditéDeVotreLicenceToolStripMenuItem
        '
        Me.ValiditéDeVotreLicenceToolStripMenuItem.Name = "ValiditéDeVotreLicenceToolStripMenuItem"
        resources.ApplyResources(Me.ValiditéDeVotreLicenceToolStripMenuItem, "ValiditéDeVotreLicenceToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'CryptageMenuItem
        '
        Me.CryptageMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CrypterLaBaseDeDonnéesToolStripMenuItem, Me.CléDeCryptageEnCoursToolStripMenuItem, Me.ClésDeCryptageDéjaUtiliséesToolStripMenuItem})
        Me.CryptageMenuItem.Name = "CryptageMenuItem"
        resources.ApplyResources(Me.CryptageMenuItem, "CryptageMenuItem")
        '
        'CrypterLaBaseDeDonnéesToolStripMenuItem
        '
        Me.CrypterLaBaseDeDonnéesToolStripMenuItem.Name = "CrypterLaBaseDeDonnéesToolStripMenuItem"
        resources.ApplyResources(Me.CrypterLaBaseDeDonnéesToolStripMenuItem, "CrypterLaBaseDeDonnéesToolStripMenuItem")
        '
        'CléDeCryptageEnCoursToolStripMenuItem
        '
        Me.CléDeCryptageEnCoursToolStripMenuItem.Name = "CléDeCryptageEnCoursToolStripMenuItem"
        resources.ApplyResources(Me.CléDeCryptageEnCoursToolStripMenuItem, "CléDeCryptageEnCoursToolStripMenuItem")
        '
        'ClésDeCryptageDéjaUtiliséesToolStripMenuItem
        '
        Me.ClésDeCryptageDéjaUtiliséesToolStripMenuItem.Name = "ClésDeCryptageDéjaUtiliséesToolStripMenuItem"
        resources.ApplyResources(Me.ClésDeCryptageDéjaUtiliséesToolStripMenuItem, "ClésDeCryptageDéjaUtiliséesToolStripMenuItem")
        '
        'NettoyageMenuItem
        '
        Me.NettoyageMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SuppressionMCMenuItem, Me.IndexerMenuItem, Me.CompacterMenuItem, Me.CtrlVersionsMenuItem})
        Me.NettoyageMenuItem.Name = "NettoyageMenuItem"
        resources.ApplyResources(Me.NettoyageMenuItem, "NettoyageMenuItem")
        '
        'SuppressionMCMenuItem
        '
        Me.SuppressionMCMenuItem.Name = "SuppressionMCMenuItem"
        resources.ApplyResources(Me.SuppressionMCMenuItem, "SuppressionMCMenuItem")
        '
        'IndexerMenuItem
        '
        Me.IndexerMenuItem.Name = "IndexerMenuItem"
        resources.ApplyResources(Me.IndexerMenuItem, "IndexerMenuItem")
        '
        'CompacterMenuItem
        '
        Me.CompacterMenuItem.Name = "CompacterMenuItem"
        resources.ApplyResources(Me.CompacterMenuItem, "CompacterMenuItem")
        '
        'CtrlVersionsMenuItem
        '
        Me.CtrlVersionsMenuItem.Name = "CtrlVersionsMenuItem"
        resources.ApplyResources(Me.CtrlVersionsMenuItem, "CtrlVersionsMenuItem")
        '
        'AideToolStripMenuItem
        '
        Me.AideToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AideComplèteToolStripMenuItem, Me.GuideDeDémarrageToolStripMenuItem, Me.SiteWebToolStripMenuItem, Me.ToolStripSeparator4, Me.AProposDeMyDoc3DToolStripMenuItem})
        Me.AideToolStripMenuItem.Name = "AideToolStripMenuItem"
        resources.ApplyResources(Me.AideToolStripMenuItem, "AideToolStripMenuItem")
        '
        'AideComplèteToolStripMenuItem
        '
        Me.AideComplèteToolStripMenuItem.Name = "AideComplèteToolStripMenuItem"
        resources.ApplyResources(Me.AideComplèteToolStripMenuItem, "AideComplèteToolStripMenuItem")
        '
        'GuideDeDémarrageToolStripMenuItem
        '
        Me.GuideDeDémarrageToolStripMenuItem.Name = "GuideDeDémarrageToolStripMenuItem"
        resources.ApplyResources(Me.GuideDeDémarrageToolStripMenuItem, "GuideDeDémarrageToolStripMenuItem")
        '
        'SiteWebToolStripMenuItem
        '
        Me.SiteWebToolStripMenuItem.Name = "SiteWebToolStripMenuItem"
        resources.ApplyResources(Me.SiteWebToolStripMenuItem, "SiteWebToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'AProposDeMyDoc3DToolStripMenuItem
        '
        Me.AProposDeMyDoc3DToolStripMenuItem.Name = "AProposDeMyDoc3DToolStripMenuItem"
        resources.ApplyResources(Me.AProposDeMyDoc3DToolStripMenuItem, "AProposDeMyDoc3DToolStripMenuItem")
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(161, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.Drapeaux_sphere_10
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'CmsSettings
        '
        Me.CmsSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsSettingsEng, Me.CmsSettingsFre})
        Me.CmsSettings.Name = "CmsSettings"
        resources.ApplyResources(Me.CmsSettings, "CmsSettings")
        '
        'CmsSettingsEng
        '
        Me.CmsSettingsEng.Name = "CmsSettingsEng"
        resources.ApplyResources(Me.CmsSettingsEng, "CmsSettingsEng")
        '
        'CmsSettingsFre
        '
        Me.CmsSettingsFre.Name = "CmsSettingsFre"
        resources.ApplyResources(Me.CmsSettingsFre, "CmsSettingsFre")
        '
        'frmProjet2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TSMain3)
        Me.Controls.Add(Me.ToolStripPanel2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.ToolStripPanel1)
        Me.DoubleBuffered = True
        Me.IsMdiContainer = True
        Me.Name = "frmProjet2"
        Me.ShowIcon = False
        Me.ToolStripPanel1.ResumeLayout(False)
        Me.ToolStripPanel1.PerformLayout()
        Me.TSLogo.ResumeLayout(False)
        Me.TSLogo.PerformLayout()
        Me.ToolStripPanel2.ResumeLayout(False)
        Me.ToolStripPanel2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CmsSettings.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
