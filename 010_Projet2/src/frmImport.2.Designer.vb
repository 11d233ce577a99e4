Partial Class frmImport
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImport))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.btnStopProcess = New System.Windows.Forms.Button
        Me.pb1 = New System.Windows.Forms.PictureBox
        Me.pb1bis = New System.Windows.Forms.PictureBox
        Me.pb4 = New System.Windows.Forms.PictureBox
        Me.lbSource = New System.Windows.Forms.Label
        Me.lbPageOcr = New System.Windows.Forms.Label
        Me.pb3 = New System.Windows.Forms.PictureBox
        Me.dgr1 = New System.Windows.Forms.DataGridView
        Me.pb4bis = New System.Windows.Forms.PictureBox
        Me.PanelImport = New System.Windows.Forms.Panel
        Me.PBarImport = New System.Windows.Forms.ProgressBar
        Me.lbImport = New System.Windows.Forms.Label
        Me.pb3bis = New System.Windows.Forms.PictureBox
        Me.PanelChoix2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbText5 = New System.Windows.Forms.Label
        Me.Lb3 = New System.Windows.Forms.Label
        Me.Lb5 = New System.Windows.Forms.Label
        Me.lbText4 = New System.Windows.Forms.Label
        Me.Lb4 = New System.Windows.Forms.Label
        Me.lbText3 = New System.Windows.Forms.Label
        Me.PanelChoix1 = New System.Windows.Forms.Panel
        Me.lbText21 = New System.Windows.Forms.Label
        Me.lbText1 = New System.Windows.Forms.Label
        Me.lbText2 = New System.Windows.Forms.Label
        Me.lb21 = New System.Windows.Forms.Label
        Me.lb2 = New System.Windows.Forms.Label
        Me.lb1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pBarSource = New System.Windows.Forms.ProgressBar
        Me.pb14 = New System.Windows.Forms.PictureBox
        Me.pb13 = New System.Windows.Forms.PictureBox
        Me.pb12 = New System.Windows.Forms.PictureBox
        Me.pb11 = New System.Windows.Forms.PictureBox
        Me.pb2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip3Label1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStrip3Label2 = New System.Windows.Forms.ToolStripLabel
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb1bis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb4bis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelImport.SuspendLayout()
        CType(Me.pb3bis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelChoix2.SuspendLayout()
        Me.PanelChoix1.SuspendLayout()
        CType(Me.pb14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnStopProcess)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb1bis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbSource)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbPageOcr)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgr1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb4bis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanelImport)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb3bis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanelChoix2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanelChoix1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pBarSource)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb12)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb2)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox1)
        '
        'btnStopProcess
        '
        resources.ApplyResources(Me.btnStopProcess, "btnStopProcess")
        Me.btnStopProcess.ForeColor = System.Drawing.Color.White
        Me.btnStopProcess.Name = "btnStopProcess"
        Me.btnStopProcess.UseVisualStyleBackColor = True
        '
        'pb1
        '
        Me.pb1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb1, "pb1")
        Me.pb1.Name = "pb1"
        Me.pb1.TabStop = False
        '
        'pb1bis
        '
        Me.pb1bis.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb1bis, "pb1bis")
        Me.pb1bis.Name = "pb1bis"
        Me.pb1bis.TabStop = False
        '
        'pb4
        '
        Me.pb4.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb4, "pb4")
        Me.pb4.Name = "pb4"
        Me.pb4.TabStop = False
        '
        'lbSource
        '
        Me.lbSource.AutoSize = True
        Me.lbSource.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbSource, "lbSource")
        Me.lbSource.ForeColor = System.Drawing.Color.White
        Me.lbSource.Name = "lbSource"
        '
        'lbPageOcr
        '
        Me.lbPageOcr.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbPageOcr, "lbPageOcr")
        Me.lbPageOcr.ForeColor = System.Drawing.Color.White
        Me.lbPageOcr.Name = "lbPageOcr"
        '
        'pb3
        '
        Me.pb3.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb3, "pb3")
        Me.pb3.Name = "pb3"
        Me.pb3.TabStop = False
        '
        'dgr1
        '
        Me.dgr1.AllowUserToAddRows = False
        Me.dgr1.AllowUserToResizeColumns = False
        Me.dgr1.AllowUserToResizeRows = False
        Me.dgr1.BackgroundColor = System.Drawing.Color.Silver
        Me.dgr1.ColumnHeadersVisible = False
        resources.ApplyResources(Me.dgr1, "dgr1")
        Me.dgr1.Name = "dgr1"
        Me.dgr1.ReadOnly = True
        Me.dgr1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'pb4bis
        '
        Me.pb4bis.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb4bis, "pb4bis")
        Me.pb4bis.Name = "pb4bis"
        Me.pb4bis.TabStop = False
        '
        'PanelImport
        '
        Me.PanelImport.BackColor = System.Drawing.Color.Transparent
        Me.PanelImport.Controls.Add(Me.PBarImport)
        Me.PanelImport.Controls.Add(Me.lbImport)
        resources.ApplyResources(Me.PanelImport, "PanelImport")
        Me.PanelImport.Name = "PanelImport"
        '
        'PBarImport
        '
        Me.PBarImport.BackColor = System.Drawing.SystemColors.Control
        Me.PBarImport.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PBarImport, "PBarImport")
        Me.PBarImport.Name = "PBarImport"
        '
        'lbImport
        '
        Me.lbImport.AutoSize = True
        Me.lbImport.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbImport, "lbImport")
        Me.lbImport.ForeColor = System.Drawing.Color.White
        Me.lbImport.Name = "lbImport"
        '
        'pb3bis
        '
        Me.pb3bis.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb3bis, "pb3bis")
        Me.pb3bis.Name = "pb3bis"
        Me.pb3bis.TabStop = False
        '
        'PanelChoix2
        '
        Me.PanelChoix2.BackColor = System.Drawing.Color.Transparent
        Me.PanelChoix2.Controls.Add(Me.Label2)
        Me.PanelChoix2.Controls.Add(Me.lbText5)
        Me.PanelChoix2.Controls.Add(Me.Lb3)
        Me.PanelChoix2.Controls.Add(Me.Lb5)
        Me.PanelChoix2.Controls.Add(Me.lbText4)
        Me.PanelChoix2.Controls.Add(Me.Lb4)
        Me.PanelChoix2.Controls.Add(Me.lbText3)
        resources.ApplyResources(Me.PanelChoix2, "PanelChoix2")
        Me.PanelChoix2.Name = "PanelChoix2"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Name = "Label2"
        '
        'lbText5
        '
        Me.lbText5.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbText5, "lbText5")
        Me.lbText5.ForeColor = System.Drawing.Color.White
        Me.lbText5.Name = "lbText5"
        Me.lbText5.UseMnemonic = False
        '
        'Lb3
        '
        Me.Lb3.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb3, "Lb3")
        Me.Lb3.ForeColor = System.Drawing.Color.White
        Me.Lb3.Name = "Lb3"
        '
        'Lb5
        '
        Me.Lb5.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb5, "Lb5")
        Me.Lb5.ForeColor = System.Drawing.Color.White
        Me.Lb5.Name = "Lb5"
        '
        'lbText4
        '
        Me.lbText4.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbText4, "lbText4")
        Me.lbText4.ForeColor = System.Drawing.Color.White
        Me.lbText4.Name = "lbText4"
        Me.lbText4.UseMnemonic = False
        '
        'Lb4
        '
        Me.Lb4.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb4, "Lb4")
        Me.Lb4.ForeColor = System.Drawing.Color.White
        Me.Lb4.Name = "Lb4"
        '
        'lbText3
        '
        Me.lbText3.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbText3, "lbText3")
        Me.lbText3.ForeColor = System.Drawing.Color.Black
        Me.lbText3.Name = "lbText3"
        Me.lbText3.UseMnemonic = False
        '
        'PanelChoix1
        '
        Me.PanelChoix1.BackColor = System.Drawing.Color.Green
        Me.PanelChoix1.Controls.Add(Me.lbText21)
        Me.PanelChoix1.Controls.Add(Me.lbText1)
        Me.PanelChoix1.Controls.Add(Me.lbText2)
        Me.PanelChoix1.Controls.Add(Me.lb21)
        Me.PanelChoix1.Controls.Add(Me.lb2)
        Me.PanelChoix1.Controls.Add(Me.lb1)
        Me.PanelChoix1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.PanelChoix1, "PanelChoix1")
        Me.PanelChoix1.Name = "PanelChoix1"
        '
        'lbText21
        '
        Me.lbText21.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbText21, "lbText21")
        Me.lbText21.ForeColor = System.Drawing.Color.Black
        Me.lbText21.Name = "lbText21"
        Me.lbText21.UseMnemonic = False
        '
        'lbText1
        '
        Me.lbText1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbText1, "lbText1")
        Me.lbText1.ForeColor = System.Drawing.Color.Black
        Me.lbText1.Name = "lbText1"
        Me.lbText1.UseMnemonic = False
        '
        'lbText2
        '
        Me.lbText2.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbText2, "lbText2")
        Me.lbText2.ForeColor = System.Drawing.Color.Black
        Me.lbText2.Name = "lbText2"
        Me.lbText2.UseMnemonic = False
        '
        'lb21
        '
        Me.lb21.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lb21, "lb21")
        Me.lb21.ForeColor = System.Drawing.Color.White
        Me.lb21.Name = "lb21"
        '
        'lb2
        '
        Me.lb2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lb2, "lb2")
        Me.lb2.ForeColor = System.Drawing.Color.White
        Me.lb2.Name = "lb2"
        '
        'lb1
        '
        Me.lb1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lb1, "lb1")
        Me.lb1.ForeColor = System.Drawing.Color.White
        Me.lb1.Name = "lb1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'pBarSource
        '
        Me.pBarSource.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pBarSource.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.pBarSource, "pBarSource")
        Me.pBarSource.Name = "pBarSource"
        '
        'pb14
        '
        Me.pb14.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb14, "pb14")
        Me.pb14.Name = "pb14"
        Me.pb14.TabStop = False
        '
        'pb13
        '
        Me.pb13.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb13, "pb13")
        Me.pb13.Name = "pb13"
        Me.pb13.TabStop = False
        '
        'pb12
        '
        Me.pb12.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb12, "pb12")
        Me.pb12.MaximumSize = New System.Drawing.Size(86, 34)
        Me.pb12.Name = "pb12"
        Me.pb12.TabStop = False
        '
        'pb11
        '
        Me.pb11.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb11, "pb11")
        Me.pb11.Name = "pb11"
        Me.pb11.TabStop = False
        '
        'pb2
        '
        Me.pb2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb2, "pb2")
        Me.pb2.Name = "pb2"
        Me.pb2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.MaximumSize = New System.Drawing.Size(591, 836)
        Me.PictureBox1.MinimumSize = New System.Drawing.Size(591, 836)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip3Label1, Me.ToolStrip3Label2})
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.Name = "ToolStrip3"
        '
        'ToolStrip3Label1
        '
        Me.ToolStrip3Label1.Name = "ToolStrip3Label1"
        resources.ApplyResources(Me.ToolStrip3Label1, "ToolStrip3Label1")
        '
        'ToolStrip3Label2
        '
        Me.ToolStrip3Label2.Name = "ToolStrip3Label2"
        resources.ApplyResources(Me.ToolStrip3Label2, "ToolStrip3Label2")
        '
        'frmImport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.BackColor = System.Drawing.Color.White
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.SplitContainer1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb1bis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb4bis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelImport.ResumeLayout(False)
        CType(Me.pb3bis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelChoix2.ResumeLayout(False)
        Me.PanelChoix1.ResumeLayout(False)
        CType(Me.pb14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
