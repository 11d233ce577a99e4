<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgVerLi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgVerLi))
        Me.btValidate = New System.Windows.Forms.Button
        Me.tbPwd = New System.Windows.Forms.TextBox
        Me.lbPwd = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lbResult = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btValidate
        '
        Me.btValidate.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btValidate, "btValidate")
        Me.btValidate.ForeColor = System.Drawing.Color.Black
        Me.btValidate.Name = "btValidate"
        Me.btValidate.UseVisualStyleBackColor = False
        '
        'tbPwd
        '
        resources.ApplyResources(Me.tbPwd, "tbPwd")
        Me.tbPwd.Name = "tbPwd"
        '
        'lbPwd
        '
        Me.lbPwd.BackColor = System.Drawing.Color.Transparent
        Me.lbPwd.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbPwd, "lbPwd")
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.UseWaitCursor = True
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
        Me.OK_Button.BackColor = System.Drawing.Color.White
        Me.OK_Button.ForeColor = System.Drawing.Color.Black
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.Color.White
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ForeColor = System.Drawing.Color.Black
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'lbResult
        '
        Me.lbResult.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbResult, "lbResult")
        Me.lbResult.ForeColor = System.Drawing.Color.White
        Me.lbResult.Name = "lbResult"
        Me.lbResult.UseWaitCursor = True
        '
        'dlgVerLi
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.wwBgi1
        Me.Controls.Add(Me.lbResult)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.btValidate)
        Me.Controls.Add(Me.tbPwd)
        Me.Controls.Add(Me.lbPwd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = My.MySettings.Default.dlgVerLi
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btValidate As System.Windows.Forms.Button
    Friend WithEvents tbPwd As System.Windows.Forms.TextBox
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbResult As System.Windows.Forms.Label
End Class
