Partial Class frmDocList
    Inherits System.Windows.Forms.Form

    Friend WithEvents cms1Item3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cms2Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item111 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item171 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item172 As System.Windows.Forms.ToolStripMenuItem
End Class
