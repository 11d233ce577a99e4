Partial Class frmDocChoice
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgr2 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgr1 As System.Windows.Forms.DataGridView
    Friend WithEvents LbGrd2 As System.Windows.Forms.Label
    Friend WithEvents Lb1 As System.Windows.Forms.Label
    Friend WithEvents LbGrd1 As System.Windows.Forms.Label
    Friend WithEvents Lb2 As System.Windows.Forms.Label
    Friend WithEvents Lb21 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As CPanelRnd
    Friend WithEvents PanOkCancel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip3Label1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lbWhenUntilVal As System.Windows.Forms.Label
    Friend WithEvents lbWhenSinceVal As System.Windows.Forms.Label
    Friend WithEvents lbWhenVal As System.Windows.Forms.Label
    Private WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents chkTDocTypeFilter As System.Windows.Forms.CheckBox
End Class
