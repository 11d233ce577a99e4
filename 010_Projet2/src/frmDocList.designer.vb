Partial Class frmDocList
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocList))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip3Label1 = New System.Windows.Forms.ToolStripLabel
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.BackColor = System.Drawing.Color.Gray
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox1)
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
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
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'frmDocList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Name = "frmDocList"
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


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
