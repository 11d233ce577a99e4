<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgUser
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
    'Vous pouvez la modifier à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgUser))
        Me.Lb1 = New System.Windows.Forms.Label()
        Me.Lb5 = New System.Windows.Forms.Label()
        Me.Lb6 = New System.Windows.Forms.Label()
        Me.Lb4 = New System.Windows.Forms.Label()
        Me.Lb3 = New System.Windows.Forms.Label()
        Me.Lb2 = New System.Windows.Forms.Label()
        Me.TbName = New System.Windows.Forms.TextBox()
        Me.TbPwd = New System.Windows.Forms.TextBox()
        Me.TbLogin = New System.Windows.Forms.TextBox()
        Me.TbFunction = New System.Windows.Forms.TextBox()
        Me.TbFirstNAme = New System.Windows.Forms.TextBox()
        Me.CbIdTPU = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lb1
        '
        Me.Lb1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb1, "Lb1")
        Me.Lb1.ForeColor = System.Drawing.Color.White
        Me.Lb1.Name = "Lb1"
        '
        'Lb5
        '
        Me.Lb5.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb5, "Lb5")
        Me.Lb5.ForeColor = System.Drawing.Color.White
        Me.Lb5.Name = "Lb5"
        '
        'Lb6
        '
        Me.Lb6.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb6, "Lb6")
        Me.Lb6.ForeColor = System.Drawing.Color.White
        Me.Lb6.Name = "Lb6"
        '
        'Lb4
        '
        Me.Lb4.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb4, "Lb4")
        Me.Lb4.ForeColor = System.Drawing.Color.White
        Me.Lb4.Name = "Lb4"
        '
        'Lb3
        '
        Me.Lb3.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb3, "Lb3")
        Me.Lb3.ForeColor = System.Drawing.Color.White
        Me.Lb3.Name = "Lb3"
        '
        'Lb2
        '
        Me.Lb2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Lb2, "Lb2")
        Me.Lb2.ForeColor = System.Drawing.Color.White
        Me.Lb2.Name = "Lb2"
        '
        'TbName
        '
        resources.ApplyResources(Me.TbName, "TbName")
        Me.TbName.Name = "TbName"
        '
        'TbPwd
        '
        resources.ApplyResources(Me.TbPwd, "TbPwd")
        Me.TbPwd.Name = "TbPwd"
        '
        'TbLogin
        '
        resources.ApplyResources(Me.TbLogin, "TbLogin")
        Me.TbLogin.Name = "TbLogin"
        '
        'TbFunction
        '
        resources.ApplyResources(Me.TbFunction, "TbFunction")
        Me.TbFunction.Name = "TbFunction"
        '
        'TbFirstNAme
        '
        resources.ApplyResources(Me.TbFirstNAme, "TbFirstNAme")
        Me.TbFirstNAme.Name = "TbFirstNAme"
        '
        'CbIdTPU
        '
        Me.CbIdTPU.FormattingEnabled = True
        resources.ApplyResources(Me.CbIdTPU, "CbIdTPU")
        Me.CbIdTPU.Name = "CbIdTPU"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.ForeColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.OK_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.OK_Button.ForeColor = System.Drawing.Color.Black
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Cancel_Button.ForeColor = System.Drawing.Color.Black
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'DlgUser
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.BackgroundImage = My.Resources.Resources.wwBgi1
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.CbIdTPU)
        Me.Controls.Add(Me.TbFirstNAme)
        Me.Controls.Add(Me.TbFunction)
        Me.Controls.Add(Me.TbLogin)
        Me.Controls.Add(Me.TbPwd)
        Me.Controls.Add(Me.TbName)
        Me.Controls.Add(Me.Lb5)
        Me.Controls.Add(Me.Lb6)
        Me.Controls.Add(Me.Lb4)
        Me.Controls.Add(Me.Lb3)
        Me.Controls.Add(Me.Lb2)
        Me.Controls.Add(Me.Lb1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgUser"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lb1 As System.Windows.Forms.Label
    Friend WithEvents Lb5 As System.Windows.Forms.Label
    Friend WithEvents Lb6 As System.Windows.Forms.Label
    Friend WithEvents Lb4 As System.Windows.Forms.Label
    Friend WithEvents Lb3 As System.Windows.Forms.Label
    Friend WithEvents Lb2 As System.Windows.Forms.Label
    Friend WithEvents TbName As System.Windows.Forms.TextBox
    Friend WithEvents TbPwd As System.Windows.Forms.TextBox
    Friend WithEvents TbLogin As System.Windows.Forms.TextBox
    Friend WithEvents TbFunction As System.Windows.Forms.TextBox
    Private WithEvents TbFirstNAme As System.Windows.Forms.TextBox
    Friend WithEvents CbIdTPU As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
