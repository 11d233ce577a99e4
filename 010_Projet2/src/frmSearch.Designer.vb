<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Me.PanelChoix1 = New System.Windows.Forms.Panel
        Me.lbText21 = New System.Windows.Forms.Label
        Me.lbText1 = New System.Windows.Forms.Label
        Me.lbText2 = New System.Windows.Forms.Label
        Me.lb21 = New System.Windows.Forms.Label
        Me.lb2 = New System.Windows.Forms.Label
        Me.lb1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PanelChoix2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbText5 = New System.Windows.Forms.Label
        Me.Lb3 = New System.Windows.Forms.Label
        Me.Lb5 = New System.Windows.Forms.Label
        Me.lbText4 = New System.Windows.Forms.Label
        Me.Lb4 = New System.Windows.Forms.Label
        Me.lbText3 = New System.Windows.Forms.Label
        Me.PanelImport = New System.Windows.Forms.Panel
        Me.PBarImport = New System.Windows.Forms.ProgressBar
        Me.lbImport = New System.Windows.Forms.Label
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip3Label1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStrip3Label2 = New System.Windows.Forms.ToolStripLabel
        Me.pb4bis = New System.Windows.Forms.PictureBox
        Me.pb4 = New System.Windows.Forms.PictureBox
        Me.pb3bis = New System.Windows.Forms.PictureBox
        Me.pb3 = New System.Windows.Forms.PictureBox
        Me.pb2 = New System.Windows.Forms.PictureBox
        Me.pb1bis = New System.Windows.Forms.PictureBox
        Me.pb1 = New System.Windows.Forms.PictureBox
        Me.dgr1 = New System.Windows.Forms.DataGridView
        Me.PanelChoix3 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbUntil = New System.Windows.Forms.Label
        Me.lbTextUntil = New System.Windows.Forms.Label
        Me.lbSince = New System.Windows.Forms.Label
        Me.lbTextSince = New System.Windows.Forms.Label
        Me.lbCode = New System.Windows.Forms.Label
        Me.chkVerCur = New System.Windows.Forms.CheckBox
        Me.chkVerLast = New System.Windows.Forms.CheckBox
        Me.PanelChoixVer = New System.Windows.Forms.Panel
        Me.PanelChoix1.SuspendLayout()
        Me.PanelChoix2.SuspendLayout()
        Me.PanelImport.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.pb4bis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb3bis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb1bis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelChoix3.SuspendLayout()
        Me.PanelChoixVer.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelChoix1
        '
        Me.PanelChoix1.BackColor = System.Drawing.Color.DarkBlue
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
        Me.lbText21.Size = New System.Drawing.Size(95, 22)
        Me.lbText21.Name = "lbText21"
        Me.lbText21.UseMnemonic = False
        '
        'lbText1
        '
        Me.lbText1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbText1, "lbText1")
        Me.lbText1.ForeColor = System.Drawing.Color.Black
        Me.lbText1.Size = New System.Drawing.Size(125, 22)
        Me.lbText1.Name = "lbText1"
        Me.lbText1.UseMnemonic = False
        '
        'lbText2
        '
        Me.lbText2.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbText2, "lbText2")
        Me.lbText2.ForeColor = System.Drawing.Color.Black
        Me.lbText2.Size = New System.Drawing.Size(95, 22)
        Me.lbText2.Name = "lbText2"
        Me.lbText2.UseMnemonic = False
        '
        'lb21
        '
        Me.lb21.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lb21, "lb21")
        Me.lb21.ForeColor = System.Drawing.Color.White
        Me.lb21.Size = New System.Drawing.Size(95, 22)
        Me.lb21.Name = "lb21"
        '
        'lb2
        '
        Me.lb2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lb2, "lb2")
        Me.lb2.ForeColor = System.Drawing.Color.White
        Me.lb2.Size = New System.Drawing.Size(95, 22)
        Me.lb2.Name = "lb2"
        '
        'lb1
        '
        Me.lb1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lb1, "lb1")
        Me.lb1.ForeColor = System.Drawing.Color.White
        Me.lb1.Size = New System.Drawing.Size(124, 22)
        Me.lb1.Name = "lb1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Size = New System.Drawing.Size(327, 23)
        Me.Label1.Name = "Label1"
        '
        'PanelChoix2
        '
        Me.PanelChoix2.BackColor = System.Drawing.Color.DarkGreen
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
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Name = "Label2"
        '
        'lbText5
        '
        Me.lbText5.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbText5, "lbText5")
        Me.lbText5.ForeColor = System.Drawing.Color.Black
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
        Me.lbText4.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbText4, "lbText4")
        Me.lbText4.ForeColor = System.Drawing.Color.Black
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
        Me.PBarImport.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PBarImport.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PBarImport, "PBarImport")
        Me.PBarImport.Name = "PBarImport"
        '
        'lbImport
        '
        Me.lbImport.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbImport, "lbImport")
        Me.lbImport.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbImport.Name = "lbImport"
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
        'pb4bis
        '
        Me.pb4bis.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb4bis, "pb4bis")
        Me.pb4bis.Name = "pb4bis"
        Me.pb4bis.TabStop = False
        '
        'pb4
        '
        Me.pb4.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb4, "pb4")
        Me.pb4.Name = "pb4"
        Me.pb4.TabStop = False
        '
        'pb3bis
        '
        Me.pb3bis.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb3bis, "pb3bis")
        Me.pb3bis.Name = "pb3bis"
        Me.pb3bis.TabStop = False
        '
        'pb3
        '
        Me.pb3.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb3, "pb3")
        Me.pb3.Name = "pb3"
        Me.pb3.TabStop = False
        '
        'pb2
        '
        Me.pb2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb2, "pb2")
        Me.pb2.Name = "pb2"
        Me.pb2.TabStop = False
        '
        'pb1bis
        '
        Me.pb1bis.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb1bis, "pb1bis")
        Me.pb1bis.Name = "pb1bis"
        Me.pb1bis.TabStop = False
        '
        'pb1
        '
        Me.pb1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pb1, "pb1")
        Me.pb1.Name = "pb1"
        Me.pb1.TabStop = False
        '
        'dgr1
        '
        Me.dgr1.AllowUserToAddRows = False
        Me.dgr1.AllowUserToDeleteRows = False
        Me.dgr1.AllowUserToOrderColumns = True
        Me.dgr1.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgr1.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.dgr1, "dgr1")
        Me.dgr1.Name = "dgr1"
        Me.dgr1.ReadOnly = True
        Me.dgr1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'PanelChoix3
        '
        Me.PanelChoix3.BackColor = System.Drawing.Color.DarkRed
        Me.PanelChoix3.Controls.Add(Me.Label3)
        Me.PanelChoix3.Controls.Add(Me.lbUntil)
        Me.PanelChoix3.Controls.Add(Me.lbTextUntil)
        Me.PanelChoix3.Controls.Add(Me.lbSince)
        Me.PanelChoix3.Controls.Add(Me.lbTextSince)
        Me.PanelChoix3.Controls.Add(Me.lbCode)
        resources.ApplyResources(Me.PanelChoix3, "PanelChoix3")
        Me.PanelChoix3.Name = "PanelChoix3"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Name = "Label3"
        '
        'lbUntil
        '
        Me.lbUntil.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbUntil, "lbUntil")
        Me.lbUntil.ForeColor = System.Drawing.Color.Black
        Me.lbUntil.Name = "lbUntil"
        Me.lbUntil.UseMnemonic = False
        '
        'lbTextUntil
        '
        Me.lbTextUntil.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbTextUntil, "lbTextUntil")
        Me.lbTextUntil.ForeColor = System.Drawing.Color.White
        Me.lbTextUntil.Name = "lbTextUntil"
        '
        'lbSince
        '
        Me.lbSince.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbSince, "lbSince")
        Me.lbSince.ForeColor = System.Drawing.Color.Black
        Me.lbSince.Name = "lbSince"
        Me.lbSince.UseMnemonic = False
        '
        'lbTextSince
        '
        Me.lbTextSince.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbTextSince, "lbTextSince")
        Me.lbTextSince.ForeColor = System.Drawing.Color.White
        Me.lbTextSince.Name = "lbTextSince"
        '
        'lbCode
        '
        Me.lbCode.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbCode, "lbCode")
        Me.lbCode.ForeColor = System.Drawing.Color.Black
        Me.lbCode.Name = "lbCode"
        Me.lbCode.UseMnemonic = False
        '
        'chkVerCur
        '
        resources.ApplyResources(Me.chkVerCur, "chkVerCur")
        Me.chkVerCur.BackColor = System.Drawing.Color.Transparent
        Me.chkVerCur.ForeColor = System.Drawing.Color.White
        Me.chkVerCur.Name = "chkVerCur"
        Me.chkVerCur.UseVisualStyleBackColor = False
        '
        'chkVerLast
        '
        resources.ApplyResources(Me.chkVerLast, "chkVerLast")
        Me.chkVerLast.BackColor = System.Drawing.Color.Transparent
        Me.chkVerLast.ForeColor = System.Drawing.Color.White
        Me.chkVerLast.Name = "chkVerLast"
        Me.chkVerLast.UseVisualStyleBackColor = False
        '
        'PanelChoixVer
        '
        Me.PanelChoixVer.Controls.Add(Me.chkVerCur)
        Me.PanelChoixVer.Controls.Add(Me.chkVerLast)
        resources.ApplyResources(Me.PanelChoixVer, "PanelChoixVer")
        Me.PanelChoixVer.Name = "PanelChoixVer"
        '
        'frmSearch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelChoixVer)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.PanelChoix3)
        Me.Controls.Add(Me.dgr1)
        Me.Controls.Add(Me.PanelImport)
        Me.Controls.Add(Me.pb4bis)
        Me.Controls.Add(Me.pb4)
        Me.Controls.Add(Me.pb3bis)
        Me.Controls.Add(Me.pb3)
        Me.Controls.Add(Me.pb2)
        Me.Controls.Add(Me.pb1bis)
        Me.Controls.Add(Me.pb1)
        Me.Controls.Add(Me.PanelChoix2)
        Me.Controls.Add(Me.PanelChoix1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearch"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.PanelChoix1.ResumeLayout(False)
        Me.PanelChoix2.ResumeLayout(False)
        Me.PanelImport.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        CType(Me.pb4bis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb3bis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb1bis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelChoix3.ResumeLayout(False)
        Me.PanelChoixVer.ResumeLayout(False)
        Me.PanelChoixVer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb1bis As System.Windows.Forms.PictureBox
    Friend WithEvents pb1 As System.Windows.Forms.PictureBox
    Friend WithEvents pb2 As System.Windows.Forms.PictureBox
    Friend WithEvents pb3bis As System.Windows.Forms.PictureBox
    Friend WithEvents pb3 As System.Windows.Forms.PictureBox
    Friend WithEvents pb4bis As System.Windows.Forms.PictureBox
    Friend WithEvents pb4 As System.Windows.Forms.PictureBox
    Friend WithEvents PanelChoix1 As System.Windows.Forms.Panel
    Friend WithEvents lbText21 As System.Windows.Forms.Label
    Friend WithEvents lbText1 As System.Windows.Forms.Label
    Friend WithEvents lbText2 As System.Windows.Forms.Label
    Friend WithEvents lb21 As System.Windows.Forms.Label
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelChoix2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbText5 As System.Windows.Forms.Label
    Friend WithEvents Lb3 As System.Windows.Forms.Label
    Friend WithEvents Lb5 As System.Windows.Forms.Label
    Friend WithEvents lbText4 As System.Windows.Forms.Label
    Friend WithEvents Lb4 As System.Windows.Forms.Label
    Friend WithEvents lbText3 As System.Windows.Forms.Label
    Friend WithEvents PanelImport As System.Windows.Forms.Panel
    Friend WithEvents PBarImport As System.Windows.Forms.ProgressBar
    Friend WithEvents lbImport As System.Windows.Forms.Label
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip3Label1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip3Label2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dgr1 As System.Windows.Forms.DataGridView
    Friend WithEvents PanelChoix3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbUntil As System.Windows.Forms.Label
    Friend WithEvents lbTextUntil As System.Windows.Forms.Label
    Friend WithEvents lbSince As System.Windows.Forms.Label
    Friend WithEvents lbTextSince As System.Windows.Forms.Label
    Friend WithEvents lbCode As System.Windows.Forms.Label
    Friend WithEvents chkVerCur As System.Windows.Forms.CheckBox
    Friend WithEvents chkVerLast As System.Windows.Forms.CheckBox
    Friend WithEvents PanelChoixVer As System.Windows.Forms.Panel
End Class
