<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgParamScan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgParamScan))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.rbColor = New System.Windows.Forms.RadioButton
        Me.rbBW = New System.Windows.Forms.RadioButton
        Me.lbResolution = New System.Windows.Forms.Label
        Me.tbResolution = New System.Windows.Forms.TextBox
        Me.rbAppliParam = New System.Windows.Forms.RadioButton
        Me.rbScannerParam = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbPaperFormat = New System.Windows.Forms.ComboBox
        Me.lbPaperFormat = New System.Windows.Forms.Label
        Me.rbGray = New System.Windows.Forms.RadioButton
        Me.btnDefaultParam = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.chkDisplay = New System.Windows.Forms.CheckBox
        Me.btnSelScanner = New System.Windows.Forms.Button
        Me.lbCurrentScanner = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbFeeder = New System.Windows.Forms.Label
        Me.tbFeederOffsetValue = New System.Windows.Forms.TextBox
        Me.lbFeederOffsetValue = New System.Windows.Forms.Label
        Me.chkFeederOffsetAuto = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.Color.Navy
        Me.OK_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.OK_Button.ForeColor = System.Drawing.Color.White
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.Color.Navy
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Cancel_Button.ForeColor = System.Drawing.Color.White
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'rbColor
        '
        resources.ApplyResources(Me.rbColor, "rbColor")
        Me.rbColor.ForeColor = System.Drawing.Color.White
        Me.rbColor.Name = "rbColor"
        Me.rbColor.TabStop = True
        Me.rbColor.UseVisualStyleBackColor = True
        '
        'rbBW
        '
        resources.ApplyResources(Me.rbBW, "rbBW")
        Me.rbBW.ForeColor = System.Drawing.Color.White
        Me.rbBW.Name = "rbBW"
        Me.rbBW.TabStop = True
        Me.rbBW.UseVisualStyleBackColor = True
        '
        'lbResolution
        '
        resources.ApplyResources(Me.lbResolution, "lbResolution")
        Me.lbResolution.ForeColor = System.Drawing.Color.White
        Me.lbResolution.Name = "lbResolution"
        '
        'tbResolution
        '
        resources.ApplyResources(Me.tbResolution, "tbResolution")
        Me.tbResolution.Name = "tbResolution"
        '
        'rbAppliParam
        '
        resources.ApplyResources(Me.rbAppliParam, "rbAppliParam")
        Me.rbAppliParam.BackColor = System.Drawing.Color.Transparent
        Me.rbAppliParam.ForeColor = System.Drawing.Color.White
        Me.rbAppliParam.Name = "rbAppliParam"
        Me.rbAppliParam.TabStop = True
        Me.rbAppliParam.UseVisualStyleBackColor = False
        '
        'rbScannerParam
        '
        resources.ApplyResources(Me.rbScannerParam, "rbScannerParam")
        Me.rbScannerParam.BackColor = System.Drawing.Color.Transparent
        Me.rbScannerParam.ForeColor = System.Drawing.Color.White
        Me.rbScannerParam.Name = "rbScannerParam"
        Me.rbScannerParam.TabStop = True
        Me.rbScannerParam.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.cbPaperFormat)
        Me.GroupBox1.Controls.Add(Me.lbPaperFormat)
        Me.GroupBox1.Controls.Add(Me.rbGray)
        Me.GroupBox1.Controls.Add(Me.rbColor)
        Me.GroupBox1.Controls.Add(Me.rbBW)
        Me.GroupBox1.Controls.Add(Me.tbResolution)
        Me.GroupBox1.Controls.Add(Me.lbResolution)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cbPaperFormat
        '
        Me.cbPaperFormat.FormattingEnabled = True
        resources.ApplyResources(Me.cbPaperFormat, "cbPaperFormat")
        Me.cbPaperFormat.Name = "cbPaperFormat"
        '
        'lbPaperFormat
        '
        resources.ApplyResources(Me.lbPaperFormat, "lbPaperFormat")
        Me.lbPaperFormat.ForeColor = System.Drawing.Color.White
        Me.lbPaperFormat.Name = "lbPaperFormat"
        '
        'rbGray
        '
        resources.ApplyResources(Me.rbGray, "rbGray")
        Me.rbGray.ForeColor = System.Drawing.Color.White
        Me.rbGray.Name = "rbGray"
        Me.rbGray.TabStop = True
        Me.rbGray.UseVisualStyleBackColor = True
        '
        'btnDefaultParam
        '
        resources.ApplyResources(Me.btnDefaultParam, "btnDefaultParam")
        Me.btnDefaultParam.BackColor = System.Drawing.Color.White
        Me.btnDefaultParam.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDefaultParam.ForeColor = System.Drawing.Color.Navy
        Me.btnDefaultParam.Name = "btnDefaultParam"
        Me.btnDefaultParam.UseVisualStyleBackColor = False
        '
        'FolderBrowserDialog1
        '
        '
        'chkDisplay
        '
        resources.ApplyResources(Me.chkDisplay, "chkDisplay")
        Me.chkDisplay.BackColor = System.Drawing.Color.Transparent
        Me.chkDisplay.ForeColor = System.Drawing.Color.White
        Me.chkDisplay.Name = "chkDisplay"
        Me.chkDisplay.UseVisualStyleBackColor = False
        '
        'btnSelScanner
        '
        Me.btnSelScanner.BackColor = System.Drawing.Color.White
        Me.btnSelScanner.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnSelScanner, "btnSelScanner")
        Me.btnSelScanner.ForeColor = System.Drawing.Color.Navy
        Me.btnSelScanner.Name = "btnSelScanner"
        Me.btnSelScanner.UseVisualStyleBackColor = False
        '
        'lbCurrentScanner
        '
        Me.lbCurrentScanner.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbCurrentScanner, "lbCurrentScanner")
        Me.lbCurrentScanner.ForeColor = System.Drawing.Color.White
        Me.lbCurrentScanner.Name = "lbCurrentScanner"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'lbFeeder
        '
        resources.ApplyResources(Me.lbFeeder, "lbFeeder")
        Me.lbFeeder.BackColor = System.Drawing.Color.Transparent
        Me.lbFeeder.ForeColor = System.Drawing.Color.White
        Me.lbFeeder.Name = "lbFeeder"
        '
        'tbFeederOffsetValue
        '
        resources.ApplyResources(Me.tbFeederOffsetValue, "tbFeederOffsetValue")
        Me.tbFeederOffsetValue.Name = "tbFeederOffsetValue"
        '
        'lbFeederOffsetValue
        '
        Me.lbFeederOffsetValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbFeederOffsetValue, "lbFeederOffsetValue")
        Me.lbFeederOffsetValue.ForeColor = System.Drawing.Color.White
        Me.lbFeederOffsetValue.Name = "lbFeederOffsetValue"
        '
        'chkFeederOffsetAuto
        '
        resources.ApplyResources(Me.chkFeederOffsetAuto, "chkFeederOffsetAuto")
        Me.chkFeederOffsetAuto.BackColor = System.Drawing.Color.Transparent
        Me.chkFeederOffsetAuto.ForeColor = System.Drawing.Color.White
        Me.chkFeederOffsetAuto.Name = "chkFeederOffsetAuto"
        Me.chkFeederOffsetAuto.UseVisualStyleBackColor = False
        '
        'DlgParamScan
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.BackgroundImage = My.Resources.wwBgi1
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.chkFeederOffsetAuto)
        Me.Controls.Add(Me.lbFeederOffsetValue)
        Me.Controls.Add(Me.tbFeederOffsetValue)
        Me.Controls.Add(Me.lbFeeder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbCurrentScanner)
        Me.Controls.Add(Me.chkDisplay)
        Me.Controls.Add(Me.btnSelScanner)
        Me.Controls.Add(Me.btnDefaultParam)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.rbScannerParam)
        Me.Controls.Add(Me.rbAppliParam)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgParamScan"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents rbColor As System.Windows.Forms.RadioButton
    Friend WithEvents rbBW As System.Windows.Forms.RadioButton
    Friend WithEvents lbResolution As System.Windows.Forms.Label
    Friend WithEvents tbResolution As System.Windows.Forms.TextBox
    Friend WithEvents rbAppliParam As System.Windows.Forms.RadioButton
    Friend WithEvents rbScannerParam As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDefaultParam As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents rbGray As System.Windows.Forms.RadioButton
    Friend WithEvents lbPaperFormat As System.Windows.Forms.Label
    Friend WithEvents cbPaperFormat As System.Windows.Forms.ComboBox
    Friend WithEvents chkDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelScanner As System.Windows.Forms.Button
    Friend WithEvents lbCurrentScanner As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbFeeder As System.Windows.Forms.Label
    Friend WithEvents tbFeederOffsetValue As System.Windows.Forms.TextBox
    Friend WithEvents lbFeederOffsetValue As System.Windows.Forms.Label
    Friend WithEvents chkFeederOffsetAuto As System.Windows.Forms.CheckBox

End Class
