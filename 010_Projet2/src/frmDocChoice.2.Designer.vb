Partial Class frmDocChoice
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgr5 As System.Windows.Forms.DataGridView
    Friend WithEvents dgr3 As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CmsSettings As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CmsSettingsAide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmssettingsParametrage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsSettingsListeDeChoix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lb5 As System.Windows.Forms.Label
    Friend WithEvents Lb3 As System.Windows.Forms.Label
    Friend WithEvents LbGrd3 As System.Windows.Forms.Label
    Friend WithEvents LbGrd5 As System.Windows.Forms.Label
    Friend WithEvents LbGrd4 As System.Windows.Forms.Label
    Friend WithEvents Lb4 As System.Windows.Forms.Label
    Friend WithEvents dgr4 As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As Projet2.CPanelRnd
    Friend WithEvents lbWhenUntil As System.Windows.Forms.Label
    Friend WithEvents lbWhenSince As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Projet2.CPanelRnd
    Friend WithEvents dgr21 As System.Windows.Forms.DataGridView
    Friend WithEvents LbGrd21 As System.Windows.Forms.Label
End Class
