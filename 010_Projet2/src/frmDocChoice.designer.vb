Partial Class frmDocChoice
    Inherits System.Windows.Forms.Form

    'Remarque : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocChoice))
        Me.CmsSettings = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsSettingsAide = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsSettingsListeDeChoix = New System.Windows.Forms.ToolStripMenuItem
        Me.CmssettingsParametrage = New System.Windows.Forms.ToolStripMenuItem
        Me.PanOkCancel = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip3Label1 = New System.Windows.Forms.ToolStripLabel
        Me.chkTDocTypeFilter = New System.Windows.Forms.CheckBox
        Me.Panel1 = New CPanelRnd
        Me.dgr21 = New System.Windows.Forms.DataGridView
        Me.LbGrd21 = New System.Windows.Forms.Label
        Me.dgr2 = New System.Windows.Forms.DataGridView
        Me.Label1 = New System.Windows.Forms.Label
        Me.dgr1 = New System.Windows.Forms.DataGridView
        Me.LbGrd2 = New System.Windows.Forms.Label
        Me.Lb1 = New System.Windows.Forms.Label
        Me.LbGrd1 = New System.Windows.Forms.Label
        Me.Lb2 = New System.Windows.Forms.Label
        Me.Lb21 = New System.Windows.Forms.Label
        Me.Panel2 = New CPanelRnd
        Me.Label2 = New System.Windows.Forms.Label
        Me.dgr5 = New System.Windows.Forms.DataGridView
        Me.LbGrd5 = New System.Windows.Forms.Label
        Me.dgr4 = New System.Windows.Forms.DataGridView
        Me.Lb5 = New System.Windows.Forms.Label
        Me.Lb4 = New System.Windows.Forms.Label
        Me.LbGrd4 = New System.Windows.Forms.Label
        Me.Lb3 = New System.Windows.Forms.Label
        Me.LbGrd3 = New System.Windows.Forms.Label
        Me.dgr3 = New System.Windows.Forms.DataGridView
        Me.Panel3 = New CPanelRnd
        Me.lbWhenUntilVal = New System.Windows.Forms.Label
        Me.lbWhenSinceVal = New System.Windows.Forms.Label
        Me.lbWhenVal = New System.Windows.Forms.Label
        Me.lbWhenUntil = New System.Windows.Forms.Label
        Me.lbWhenSince = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.CmsSettings.SuspendLayout()
        Me.PanOkCancel.SuspendLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgr21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgr2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.dgr5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgr4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgr3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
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
        Me.CmssettingsParametrage.Name = "CmssettingsParametrage"
        resources.ApplyResources(Me.CmssettingsParametrage, "CmssettingsParametrage")
        '
        'PanOkCancel
        '
        resources.ApplyResources(Me.PanOkCancel, "PanOkCancel")
        Me.PanOkCancel.BackColor = System.Drawing.Color.Transparent
        Me.PanOkCancel.Controls.Add(Me.OK_Button, 0, 0)
        Me.PanOkCancel.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.PanOkCancel.Name = "PanOkCancel"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.SystemColors.Control
        Me.OK_Button.ForeColor = System.Drawing.Color.Black
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ForeColor = System.Drawing.Color.Black
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'PictureBox13
        '
        Me.PictureBox13.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox13, "PictureBox13")
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox12, "PictureBox12")
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.TabStop = False
        '
        'PictureBox11
        '
        Me.PictureBox11.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox11, "PictureBox11")
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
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
        'chkTDocTypeFilter
        '
        resources.ApplyResources(Me.chkTDocTypeFilter, "chkTDocTypeFilter")
        Me.chkTDocTypeFilter.Name = "chkTDocTypeFilter"
        Me.chkTDocTypeFilter.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Moccasin
        Me.Panel1.BackColor2 = System.Drawing.Color.Bisque
        Me.Panel1.BorderColor = System.Drawing.Color.Black
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.ContextMenuStrip = Me.CmsSettings
        Me.Panel1.Controls.Add(Me.dgr21)
        Me.Panel1.Controls.Add(Me.LbGrd21)
        Me.Panel1.Controls.Add(Me.dgr2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.dgr1)
        Me.Panel1.Controls.Add(Me.LbGrd2)
        Me.Panel1.Controls.Add(Me.Lb1)
        Me.Panel1.Controls.Add(Me.LbGrd1)
        Me.Panel1.Controls.Add(Me.Lb2)
        Me.Panel1.Controls.Add(Me.Lb21)
        Me.Panel1.Curvature = 25
        Me.Panel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        Me.Panel1.PerPos1 = 0!
        Me.Panel1.PerPos2 = 0.05!
        Me.Panel1.PerPos3 = 1!
        Me.Panel1.Shadow = False
        '
        'dgr21
        '
        Me.dgr21.AllowUserToAddRows = False
        Me.dgr21.AllowUserToDeleteRows = False
        Me.dgr21.AllowUserToOrderColumns = True
        Me.dgr21.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgr21.ContextMenuStrip = Me.CmsSettings
        Me.dgr21.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.dgr21, "dgr21")
        Me.dgr21.Name = "dgr21"
        Me.dgr21.ReadOnly = True
        Me.dgr21.RowTemplate.Height = 30
        Me.dgr21.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LbGrd21
        '
        Me.LbGrd21.BackColor = System.Drawing.Color.Transparent
        Me.LbGrd21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbGrd21.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LbGrd21, "LbGrd21")
        Me.LbGrd21.ForeColor = System.Drawing.Color.Black
        Me.LbGrd21.Name = "LbGrd21"
        '
        'dgr2
        '
        Me.dgr2.AllowUserToAddRows = False
        Me.dgr2.AllowUserToDeleteRows = False
        Me.dgr2.AllowUserToOrderColumns = True
        Me.dgr2.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgr2.ContextMenuStrip = Me.CmsSettings
        Me.dgr2.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.dgr2, "dgr2")
        Me.dgr2.Name = "dgr2"
        Me.dgr2.ReadOnly = True
        Me.dgr2.RowTemplate.Height = 30
        Me.dgr2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'dgr1
        '
        Me.dgr1.AllowUserToAddRows = False
        Me.dgr1.AllowUserToDeleteRows = False
        Me.dgr1.AllowUserToOrderColumns = True
        Me.dgr1.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgr1.ContextMenuStrip = Me.CmsSettings
        Me.dgr1.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.dgr1, "dgr1")
        Me.dgr1.Name = "dgr1"
        Me.dgr1.ReadOnly = True
        Me.dgr1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LbGrd2
        '
        Me.LbGrd2.BackColor = System.Drawing.Color.Transparent
        Me.LbGrd2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbGrd2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LbGrd2, "LbGrd2")
        Me.LbGrd2.ForeColor = System.Drawing.Color.Black
        Me.LbGrd2.Name = "LbGrd2"
        '
        'Lb1
        '
        Me.Lb1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb1, "Lb1")
        Me.Lb1.ForeColor = System.Drawing.Color.White
        Me.Lb1.Name = "Lb1"
        '
        'LbGrd1
        '
        Me.LbGrd1.BackColor = System.Drawing.Color.Transparent
        Me.LbGrd1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbGrd1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LbGrd1, "LbGrd1")
        Me.LbGrd1.ForeColor = System.Drawing.Color.Black
        Me.LbGrd1.Name = "LbGrd1"
        '
        'Lb2
        '
        Me.Lb2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb2, "Lb2")
        Me.Lb2.ForeColor = System.Drawing.Color.White
        Me.Lb2.Name = "Lb2"
        '
        'Lb21
        '
        Me.Lb21.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb21, "Lb21")
        Me.Lb21.ForeColor = System.Drawing.Color.White
        Me.Lb21.Name = "Lb21"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DarkCyan
        Me.Panel2.BackColor2 = System.Drawing.Color.PaleTurquoise
        Me.Panel2.BorderColor = System.Drawing.Color.Black
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.ContextMenuStrip = Me.CmsSettings
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.dgr5)
        Me.Panel2.Controls.Add(Me.LbGrd5)
        Me.Panel2.Controls.Add(Me.dgr4)
        Me.Panel2.Controls.Add(Me.Lb5)
        Me.Panel2.Controls.Add(Me.Lb4)
        Me.Panel2.Controls.Add(Me.LbGrd4)
        Me.Panel2.Controls.Add(Me.Lb3)
        Me.Panel2.Controls.Add(Me.LbGrd3)
        Me.Panel2.Controls.Add(Me.dgr3)
        Me.Panel2.Curvature = 25
        Me.Panel2.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        Me.Panel2.PerPos1 = 0!
        Me.Panel2.PerPos2 = 0.05!
        Me.Panel2.PerPos3 = 1!
        Me.Panel2.Shadow = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Name = "Label2"
        '
        'dgr5
        '
        Me.dgr5.AllowUserToAddRows = False
        Me.dgr5.AllowUserToDeleteRows = False
        Me.dgr5.AllowUserToOrderColumns = True
        Me.dgr5.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgr5.ContextMenuStrip = Me.CmsSettings
        Me.dgr5.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.dgr5, "dgr5")
        Me.dgr5.Name = "dgr5"
        Me.dgr5.ReadOnly = True
        Me.dgr5.RowTemplate.Height = 30
        Me.dgr5.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LbGrd5
        '
        Me.LbGrd5.BackColor = System.Drawing.Color.Transparent
        Me.LbGrd5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbGrd5.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LbGrd5, "LbGrd5")
        Me.LbGrd5.ForeColor = System.Drawing.Color.Black
        Me.LbGrd5.Name = "LbGrd5"
        '
        'dgr4
        '
        Me.dgr4.AllowUserToAddRows = False
        Me.dgr4.AllowUserToDeleteRows = False
        Me.dgr4.AllowUserToOrderColumns = True
        Me.dgr4.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgr4.ContextMenuStrip = Me.CmsSettings
        Me.dgr4.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.dgr4, "dgr4")
        Me.dgr4.Name = "dgr4"
        Me.dgr4.ReadOnly = True
        Me.dgr4.RowTemplate.Height = 30
        Me.dgr4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Lb5
        '
        Me.Lb5.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb5, "Lb5")
        Me.Lb5.ForeColor = System.Drawing.Color.White
        Me.Lb5.Name = "Lb5"
        '
        'Lb4
        '
        Me.Lb4.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb4, "Lb4")
        Me.Lb4.ForeColor = System.Drawing.Color.White
        Me.Lb4.Name = "Lb4"
        '
        'LbGrd4
        '
        Me.LbGrd4.BackColor = System.Drawing.Color.Transparent
        Me.LbGrd4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbGrd4.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LbGrd4, "LbGrd4")
        Me.LbGrd4.ForeColor = System.Drawing.Color.Black
        Me.LbGrd4.Name = "LbGrd4"
        '
        'Lb3
        '
        Me.Lb3.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb3, "Lb3")
        Me.Lb3.ForeColor = System.Drawing.Color.White
        Me.Lb3.Name = "Lb3"
        '
        'LbGrd3
        '
        Me.LbGrd3.BackColor = System.Drawing.Color.Transparent
        Me.LbGrd3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbGrd3.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LbGrd3, "LbGrd3")
        Me.LbGrd3.ForeColor = System.Drawing.Color.Black
        Me.LbGrd3.Name = "LbGrd3"
        '
        'dgr3
        '
        Me.dgr3.AllowUserToAddRows = False
        Me.dgr3.AllowUserToDeleteRows = False
        Me.dgr3.AllowUserToOrderColumns = True
        Me.dgr3.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgr3.ContextMenuStrip = Me.CmsSettings
        Me.dgr3.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.dgr3, "dgr3")
        Me.dgr3.Name = "dgr3"
        Me.dgr3.ReadOnly = True
        Me.dgr3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.SaddleBrown
        Me.Panel3.BackColor2 = System.Drawing.Color.Peru
        Me.Panel3.BorderColor = System.Drawing.Color.Black
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.ContextMenuStrip = Me.CmsSettings
        Me.Panel3.Controls.Add(Me.lbWhenUntilVal)
        Me.Panel3.Controls.Add(Me.lbWhenSinceVal)
        Me.Panel3.Controls.Add(Me.lbWhenVal)
        Me.Panel3.Controls.Add(Me.lbWhenUntil)
        Me.Panel3.Controls.Add(Me.lbWhenSince)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Curvature = 25
        Me.Panel3.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        Me.Panel3.PerPos1 = 0!
        Me.Panel3.PerPos2 = 0.1!
        Me.Panel3.PerPos3 = 1!
        Me.Panel3.Shadow = False
        '
        'lbWhenUntilVal
        '
        Me.lbWhenUntilVal.BackColor = System.Drawing.Color.White
        Me.lbWhenUntilVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lbWhenUntilVal, "lbWhenUntilVal")
        Me.lbWhenUntilVal.ForeColor = System.Drawing.Color.Navy
        Me.lbWhenUntilVal.Name = "lbWhenUntilVal"
        '
        'lbWhenSinceVal
        '
        Me.lbWhenSinceVal.BackColor = System.Drawing.Color.White
        Me.lbWhenSinceVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lbWhenSinceVal, "lbWhenSinceVal")
        Me.lbWhenSinceVal.ForeColor = System.Drawing.Color.Navy
        Me.lbWhenSinceVal.Name = "lbWhenSinceVal"
        '
        'lbWhenVal
        '
        Me.lbWhenVal.BackColor = System.Drawing.Color.White
        Me.lbWhenVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lbWhenVal, "lbWhenVal")
        Me.lbWhenVal.ForeColor = System.Drawing.Color.Navy
        Me.lbWhenVal.Name = "lbWhenVal"
        '
        'lbWhenUntil
        '
        Me.lbWhenUntil.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbWhenUntil, "lbWhenUntil")
        Me.lbWhenUntil.ForeColor = System.Drawing.Color.White
        Me.lbWhenUntil.Name = "lbWhenUntil"
        '
        'lbWhenSince
        '
        Me.lbWhenSince.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbWhenSince, "lbWhenSince")
        Me.lbWhenSince.ForeColor = System.Drawing.Color.White
        Me.lbWhenSince.Name = "lbWhenSince"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Name = "Label3"
        '
        'frmDocChoice
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.ContextMenuStrip = Me.CmsSettings
        Me.ControlBox = False
        Me.Controls.Add(Me.chkTDocTypeFilter)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox11)
        Me.Controls.Add(Me.PictureBox12)
        Me.Controls.Add(Me.PictureBox13)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.PanOkCancel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDocChoice"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.CmsSettings.ResumeLayout(False)
        Me.PanOkCancel.ResumeLayout(False)
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgr21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgr2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.dgr5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgr4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgr3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
