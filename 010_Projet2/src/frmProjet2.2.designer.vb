Partial Class frmProjet2
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripPanel1 As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TSMain1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripPanel2 As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TSMain2 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSMain3 As System.Windows.Forms.ToolStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents VisualisationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MessagerieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParamétrageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BaseDeDonnéesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangerDeBaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilisateursToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfilsDutilisateurToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilisateursAutorisésToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CmsSettings As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmsSettingsEng As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsSettingsFre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetPositionsÉcransToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositionsDesÉcransToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CouleursEtImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChangerDutilisateurToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSLogo As System.Windows.Forms.ToolStrip
    Friend WithEvents TSLogoLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents GuideDeDémarrageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AideComplèteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
End Class
