<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgParam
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgParam))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnWhat = New System.Windows.Forms.Button()
        Me.tpgCouleur = New System.Windows.Forms.TabPage()
        Me.gpCouleurCapture = New System.Windows.Forms.GroupBox()
        Me.BtnCaptureColor = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ChkColorSreenHide = New System.Windows.Forms.CheckBox()
        Me.rbBackColor = New System.Windows.Forms.RadioButton()
        Me.rbForeColor = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gpCouleurDef = New System.Windows.Forms.GroupBox()
        Me.lbCaptColor = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.btnWhite = New System.Windows.Forms.Button()
        Me.btnBlack = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LabelRed = New System.Windows.Forms.Label()
        Me.ValueRed = New System.Windows.Forms.HScrollBar()
        Me.btnTransparent = New System.Windows.Forms.Button()
        Me.NumberRed = New System.Windows.Forms.Label()
        Me.LabelGreen = New System.Windows.Forms.Label()
        Me.ValueGreen = New System.Windows.Forms.HScrollBar()
        Me.vsLight = New System.Windows.Forms.VScrollBar()
        Me.NumberGreen = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelBlue = New System.Windows.Forms.Label()
        Me.NumberBlue = New System.Windows.Forms.Label()
        Me.ValueBlue = New System.Windows.Forms.HScrollBar()
        Me.gpCouleurDegrad = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnResetDeg = New System.Windows.Forms.Button()
        Me.lbDegColor2 = New System.Windows.Forms.Label()
        Me.lbDegColor1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TBGen = New System.Windows.Forms.TabControl()
        Me.tpgCaracteres = New System.Windows.Forms.TabPage()
        Me.gpCaratcteres = New System.Windows.Forms.GroupBox()
        Me.txtTexte = New System.Windows.Forms.TextBox()
        Me.lbText = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbPolice = New System.Windows.Forms.ComboBox()
        Me.cbAlign = New System.Windows.Forms.ComboBox()
        Me.cbFontSize = New System.Windows.Forms.ComboBox()
        Me.lbAlign = New System.Windows.Forms.Label()
        Me.chkBold = New System.Windows.Forms.CheckBox()
        Me.lbFontSize = New System.Windows.Forms.Label()
        Me.chkItalique = New System.Windows.Forms.CheckBox()
        Me.lbPolice = New System.Windows.Forms.Label()
        Me.chkUnderline = New System.Windows.Forms.CheckBox()
        Me.chkRegular = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tpgCouleur.SuspendLayout()
        Me.gpCouleurCapture.SuspendLayout()
        Me.gpCouleurDef.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpCouleurDegrad.SuspendLayout()
        Me.TBGen.SuspendLayout()
        Me.tpgCaracteres.SuspendLayout()
        Me.gpCaratcteres.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'btnWhat
        '
        resources.ApplyResources(Me.btnWhat, "btnWhat")
        Me.btnWhat.Name = "btnWhat"
        Me.btnWhat.UseVisualStyleBackColor = True
        '
        'tpgCouleur
        '
        Me.tpgCouleur.BackColor = System.Drawing.Color.Gray
        Me.tpgCouleur.Controls.Add(Me.gpCouleurCapture)
        Me.tpgCouleur.Controls.Add(Me.rbBackColor)
        Me.tpgCouleur.Controls.Add(Me.rbForeColor)
        Me.tpgCouleur.Controls.Add(Me.Label1)
        Me.tpgCouleur.Controls.Add(Me.gpCouleurDef)
        Me.tpgCouleur.Controls.Add(Me.gpCouleurDegrad)
        resources.ApplyResources(Me.tpgCouleur, "tpgCouleur")
        Me.tpgCouleur.Name = "tpgCouleur"
        '
        'gpCouleurCapture
        '
        Me.gpCouleurCapture.BackColor = System.Drawing.Color.Gray
        Me.gpCouleurCapture.Controls.Add(Me.BtnCaptureColor)
        Me.gpCouleurCapture.Controls.Add(Me.Label7)
        Me.gpCouleurCapture.Controls.Add(Me.ChkColorSreenHide)
        resources.ApplyResources(Me.gpCouleurCapture, "gpCouleurCapture")
        Me.gpCouleurCapture.Name = "gpCouleurCapture"
        Me.gpCouleurCapture.TabStop = False
        '
        'BtnCaptureColor
        '
        resources.ApplyResources(Me.BtnCaptureColor, "BtnCaptureColor")
        Me.BtnCaptureColor.Name = "BtnCaptureColor"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Name = "Label7"
        '
        'ChkColorSreenHide
        '
        resources.ApplyResources(Me.ChkColorSreenHide, "ChkColorSreenHide")
        Me.ChkColorSreenHide.Name = "ChkColorSreenHide"
        Me.ChkColorSreenHide.UseVisualStyleBackColor = True
        '
        'rbBackColor
        '
        resources.ApplyResources(Me.rbBackColor, "rbBackColor")
        Me.rbBackColor.FlatAppearance.CheckedBackColor = System.Drawing.Color.White
        Me.rbBackColor.ForeColor = System.Drawing.Color.White
        Me.rbBackColor.Name = "rbBackColor"
        Me.rbBackColor.UseVisualStyleBackColor = True
        '
        'rbForeColor
        '
        resources.ApplyResources(Me.rbForeColor, "rbForeColor")
        Me.rbForeColor.Checked = True
        Me.rbForeColor.FlatAppearance.CheckedBackColor = System.Drawing.Color.White
        Me.rbForeColor.ForeColor = System.Drawing.Color.White
        Me.rbForeColor.Name = "rbForeColor"
        Me.rbForeColor.TabStop = True
        Me.rbForeColor.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'gpCouleurDef
        '
        Me.gpCouleurDef.BackColor = System.Drawing.Color.Gray
        Me.gpCouleurDef.Controls.Add(Me.lbCaptColor)
        Me.gpCouleurDef.Controls.Add(Me.Label5)
        Me.gpCouleurDef.Controls.Add(Me.PictureBox4)
        Me.gpCouleurDef.Controls.Add(Me.PictureBox3)
        Me.gpCouleurDef.Controls.Add(Me.btnWhite)
        Me.gpCouleurDef.Controls.Add(Me.btnBlack)
        Me.gpCouleurDef.Controls.Add(Me.PictureBox2)
        Me.gpCouleurDef.Controls.Add(Me.LabelRed)
        Me.gpCouleurDef.Controls.Add(Me.ValueRed)
        Me.gpCouleurDef.Controls.Add(Me.btnTransparent)
        Me.gpCouleurDef.Controls.Add(Me.NumberRed)
        Me.gpCouleurDef.Controls.Add(Me.LabelGreen)
        Me.gpCouleurDef.Controls.Add(Me.ValueGreen)
        Me.gpCouleurDef.Controls.Add(Me.vsLight)
        Me.gpCouleurDef.Controls.Add(Me.NumberGreen)
        Me.gpCouleurDef.Controls.Add(Me.PictureBox1)
        Me.gpCouleurDef.Controls.Add(Me.LabelBlue)
        Me.gpCouleurDef.Controls.Add(Me.NumberBlue)
        Me.gpCouleurDef.Controls.Add(Me.ValueBlue)
        resources.ApplyResources(Me.gpCouleurDef, "gpCouleurDef")
        Me.gpCouleurDef.Name = "gpCouleurDef"
        Me.gpCouleurDef.TabStop = False
        '
        'lbCaptColor
        '
        Me.lbCaptColor.BackColor = System.Drawing.Color.Transparent
        Me.lbCaptColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lbCaptColor, "lbCaptColor")
        Me.lbCaptColor.ForeColor = System.Drawing.Color.White
        Me.lbCaptColor.Name = "lbCaptColor"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Name = "Label5"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Painting
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Painting1
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'btnWhite
        '
        resources.ApplyResources(Me.btnWhite, "btnWhite")
        Me.btnWhite.Name = "btnWhite"
        Me.btnWhite.UseVisualStyleBackColor = True
        '
        'btnBlack
        '
        resources.ApplyResources(Me.btnBlack, "btnBlack")
        Me.btnBlack.Name = "btnBlack"
        Me.btnBlack.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'LabelRed
        '
        resources.ApplyResources(Me.LabelRed, "LabelRed")
        Me.LabelRed.Name = "LabelRed"
        '
        'ValueRed
        '
        Me.ValueRed.LargeChange = 1
        resources.ApplyResources(Me.ValueRed, "ValueRed")
        Me.ValueRed.Maximum = 255
        Me.ValueRed.Name = "ValueRed"
        '
        'btnTransparent
        '
        resources.ApplyResources(Me.btnTransparent, "btnTransparent")
        Me.btnTransparent.Name = "btnTransparent"
        Me.btnTransparent.UseVisualStyleBackColor = True
        '
        'NumberRed
        '
        resources.ApplyResources(Me.NumberRed, "NumberRed")
        Me.NumberRed.Name = "NumberRed"
        '
        'LabelGreen
        '
        resources.ApplyResources(Me.LabelGreen, "LabelGreen")
        Me.LabelGreen.Name = "LabelGreen"
        '
        'ValueGreen
        '
        Me.ValueGreen.LargeChange = 1
        resources.ApplyResources(Me.ValueGreen, "ValueGreen")
        Me.ValueGreen.Maximum = 255
        Me.ValueGreen.Name = "ValueGreen"
        '
        'vsLight
        '
        resources.ApplyResources(Me.vsLight, "vsLight")
        Me.vsLight.Maximum = 255
        Me.vsLight.Name = "vsLight"
        Me.vsLight.Value = 255
        '
        'NumberGreen
        '
        resources.ApplyResources(Me.NumberGreen, "NumberGreen")
        Me.NumberGreen.Name = "NumberGreen"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'LabelBlue
        '
        resources.ApplyResources(Me.LabelBlue, "LabelBlue")
        Me.LabelBlue.Name = "LabelBlue"
        '
        'NumberBlue
        '
        resources.ApplyResources(Me.NumberBlue, "NumberBlue")
        Me.NumberBlue.Name = "NumberBlue"
        '
        'ValueBlue
        '
        Me.ValueBlue.LargeChange = 1
        resources.ApplyResources(Me.ValueBlue, "ValueBlue")
        Me.ValueBlue.Maximum = 255
        Me.ValueBlue.Name = "ValueBlue"
        '
        'gpCouleurDegrad
        '
        Me.gpCouleurDegrad.BackColor = System.Drawing.Color.Gray
        Me.gpCouleurDegrad.Controls.Add(Me.Label14)
        Me.gpCouleurDegrad.Controls.Add(Me.Label13)
        Me.gpCouleurDegrad.Controls.Add(Me.btnResetDeg)
        Me.gpCouleurDegrad.Controls.Add(Me.lbDegColor2)
        Me.gpCouleurDegrad.Controls.Add(Me.lbDegColor1)
        Me.gpCouleurDegrad.Controls.Add(Me.Label12)
        resources.ApplyResources(Me.gpCouleurDegrad, "gpCouleurDegrad")
        Me.gpCouleurDegrad.Name = "gpCouleurDegrad"
        Me.gpCouleurDegrad.TabStop = False
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'btnResetDeg
        '
        resources.ApplyResources(Me.btnResetDeg, "btnResetDeg")
        Me.btnResetDeg.Name = "btnResetDeg"
        '
        'lbDegColor2
        '
        Me.lbDegColor2.BackColor = System.Drawing.Color.Transparent
        Me.lbDegColor2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lbDegColor2, "lbDegColor2")
        Me.lbDegColor2.ForeColor = System.Drawing.Color.White
        Me.lbDegColor2.Name = "lbDegColor2"
        '
        'lbDegColor1
        '
        Me.lbDegColor1.BackColor = System.Drawing.Color.Transparent
        Me.lbDegColor1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lbDegColor1, "lbDegColor1")
        Me.lbDegColor1.ForeColor = System.Drawing.Color.White
        Me.lbDegColor1.Name = "lbDegColor1"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Name = "Label12"
        '
        'TBGen
        '
        Me.TBGen.Controls.Add(Me.tpgCouleur)
        Me.TBGen.Controls.Add(Me.tpgCaracteres)
        resources.ApplyResources(Me.TBGen, "TBGen")
        Me.TBGen.Name = "TBGen"
        Me.TBGen.SelectedIndex = 0
        '
        'tpgCaracteres
        '
        resources.ApplyResources(Me.tpgCaracteres, "tpgCaracteres")
        Me.tpgCaracteres.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar
        Me.tpgCaracteres.BackColor = System.Drawing.Color.Gray
        Me.tpgCaracteres.Controls.Add(Me.gpCaratcteres)
        Me.tpgCaracteres.Name = "tpgCaracteres"
        '
        'gpCaratcteres
        '
        Me.gpCaratcteres.BackColor = System.Drawing.Color.Gray
        Me.gpCaratcteres.Controls.Add(Me.txtTexte)
        Me.gpCaratcteres.Controls.Add(Me.lbText)
        Me.gpCaratcteres.Controls.Add(Me.Label4)
        Me.gpCaratcteres.Controls.Add(Me.cbPolice)
        Me.gpCaratcteres.Controls.Add(Me.cbAlign)
        Me.gpCaratcteres.Controls.Add(Me.cbFontSize)
        Me.gpCaratcteres.Controls.Add(Me.lbAlign)
        Me.gpCaratcteres.Controls.Add(Me.chkBold)
        Me.gpCaratcteres.Controls.Add(Me.lbFontSize)
        Me.gpCaratcteres.Controls.Add(Me.chkItalique)
        Me.gpCaratcteres.Controls.Add(Me.lbPolice)
        Me.gpCaratcteres.Controls.Add(Me.chkUnderline)
        Me.gpCaratcteres.Controls.Add(Me.chkRegular)
        resources.ApplyResources(Me.gpCaratcteres, "gpCaratcteres")
        Me.gpCaratcteres.Name = "gpCaratcteres"
        Me.gpCaratcteres.TabStop = False
        '
        'txtTexte
        '
        resources.ApplyResources(Me.txtTexte, "txtTexte")
        Me.txtTexte.Name = "txtTexte"
        '
        'lbText
        '
        resources.ApplyResources(Me.lbText, "lbText")
        Me.lbText.Name = "lbText"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Name = "Label4"
        '
        'cbPolice
        '
        Me.cbPolice.BackColor = System.Drawing.SystemColors.Window
        Me.cbPolice.FormattingEnabled = True
        resources.ApplyResources(Me.cbPolice, "cbPolice")
        Me.cbPolice.Name = "cbPolice"
        '
        'cbAlign
        '
        Me.cbAlign.FormattingEnabled = True
        resources.ApplyResources(Me.cbAlign, "cbAlign")
        Me.cbAlign.Name = "cbAlign"
        '
        'cbFontSize
        '
        Me.cbFontSize.FormattingEnabled = True
        resources.ApplyResources(Me.cbFontSize, "cbFontSize")
        Me.cbFontSize.Name = "cbFontSize"
        '
        'lbAlign
        '
        resources.ApplyResources(Me.lbAlign, "lbAlign")
        Me.lbAlign.Name = "lbAlign"
        '
        'chkBold
        '
        resources.ApplyResources(Me.chkBold, "chkBold")
        Me.chkBold.Name = "chkBold"
        Me.chkBold.UseVisualStyleBackColor = True
        '
        'lbFontSize
        '
        resources.ApplyResources(Me.lbFontSize, "lbFontSize")
        Me.lbFontSize.Name = "lbFontSize"
        '
        'chkItalique
        '
        resources.ApplyResources(Me.chkItalique, "chkItalique")
        Me.chkItalique.Name = "chkItalique"
        Me.chkItalique.UseVisualStyleBackColor = True
        '
        'lbPolice
        '
        resources.ApplyResources(Me.lbPolice, "lbPolice")
        Me.lbPolice.Name = "lbPolice"
        '
        'chkUnderline
        '
        resources.ApplyResources(Me.chkUnderline, "chkUnderline")
        Me.chkUnderline.Name = "chkUnderline"
        Me.chkUnderline.UseVisualStyleBackColor = True
        '
        'chkRegular
        '
        resources.ApplyResources(Me.chkRegular, "chkRegular")
        Me.chkRegular.Name = "chkRegular"
        Me.chkRegular.UseVisualStyleBackColor = True
        '
        'DlgParam
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.TBGen)
        Me.Controls.Add(Me.btnWhat)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.KeyPreview = True
        Me.Name = "DlgParam"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tpgCouleur.ResumeLayout(False)
        Me.tpgCouleur.PerformLayout()
        Me.gpCouleurCapture.ResumeLayout(False)
        Me.gpCouleurCapture.PerformLayout()
        Me.gpCouleurDef.ResumeLayout(False)
        Me.gpCouleurDef.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpCouleurDegrad.ResumeLayout(False)
        Me.TBGen.ResumeLayout(False)
        Me.tpgCaracteres.ResumeLayout(False)
        Me.gpCaratcteres.ResumeLayout(False)
        Me.gpCaratcteres.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnWhat As System.Windows.Forms.Button
    Friend WithEvents tpgCouleur As System.Windows.Forms.TabPage
    Friend WithEvents gpCouleurCapture As System.Windows.Forms.GroupBox
    Friend WithEvents BtnCaptureColor As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ChkColorSreenHide As System.Windows.Forms.CheckBox
    Friend WithEvents rbBackColor As System.Windows.Forms.RadioButton
    Friend WithEvents rbForeColor As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gpCouleurDef As System.Windows.Forms.GroupBox
    Friend WithEvents lbCaptColor As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents btnWhite As System.Windows.Forms.Button
    Friend WithEvents btnBlack As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelRed As System.Windows.Forms.Label
    Friend WithEvents ValueRed As System.Windows.Forms.HScrollBar
    Friend WithEvents btnTransparent As System.Windows.Forms.Button
    Friend WithEvents NumberRed As System.Windows.Forms.Label
    Friend WithEvents LabelGreen As System.Windows.Forms.Label
    Friend WithEvents ValueGreen As System.Windows.Forms.HScrollBar
    Friend WithEvents vsLight As System.Windows.Forms.VScrollBar
    Friend WithEvents NumberGreen As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelBlue As System.Windows.Forms.Label
    Friend WithEvents NumberBlue As System.Windows.Forms.Label
    Friend WithEvents ValueBlue As System.Windows.Forms.HScrollBar
    Friend WithEvents gpCouleurDegrad As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnResetDeg As System.Windows.Forms.Button
    Friend WithEvents lbDegColor2 As System.Windows.Forms.Label
    Friend WithEvents lbDegColor1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TBGen As System.Windows.Forms.TabControl
    Friend WithEvents tpgCaracteres As System.Windows.Forms.TabPage
    Friend WithEvents gpCaratcteres As System.Windows.Forms.GroupBox
    Friend WithEvents txtTexte As System.Windows.Forms.TextBox
    Friend WithEvents lbText As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbPolice As System.Windows.Forms.ComboBox
    Friend WithEvents cbAlign As System.Windows.Forms.ComboBox
    Friend WithEvents cbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents lbAlign As System.Windows.Forms.Label
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents lbFontSize As System.Windows.Forms.Label
    Friend WithEvents chkItalique As System.Windows.Forms.CheckBox
    Friend WithEvents lbPolice As System.Windows.Forms.Label
    Friend WithEvents chkUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents chkRegular As System.Windows.Forms.CheckBox

End Class
