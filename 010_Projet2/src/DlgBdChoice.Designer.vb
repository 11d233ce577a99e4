<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgBdChoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgBdChoice))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lbChoix = New System.Windows.Forms.ListBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.lbChoixPath = New System.Windows.Forms.ListBox()
        Me.lbChoice = New System.Windows.Forms.Label()
        Me.chkDisplay = New System.Windows.Forms.CheckBox()
        Me.gbDbLinks = New System.Windows.Forms.GroupBox()
        Me.btnModify = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbDbLinks.SuspendLayout()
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
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lbChoix
        '
        Me.lbChoix.FormattingEnabled = True
        resources.ApplyResources(Me.lbChoix, "lbChoix")
        Me.lbChoix.Name = "lbChoix"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnAdd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnRemove.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnRemove.ForeColor = System.Drawing.Color.Black
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = False
        '
        'lbChoixPath
        '
        Me.lbChoixPath.FormattingEnabled = True
        resources.ApplyResources(Me.lbChoixPath, "lbChoixPath")
        Me.lbChoixPath.Name = "lbChoixPath"
        '
        'lbChoice
        '
        Me.lbChoice.AutoEllipsis = True
        Me.lbChoice.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbChoice, "lbChoice")
        Me.lbChoice.ForeColor = System.Drawing.Color.White
        Me.lbChoice.Name = "lbChoice"
        '
        'chkDisplay
        '
        resources.ApplyResources(Me.chkDisplay, "chkDisplay")
        Me.chkDisplay.BackColor = System.Drawing.Color.Transparent
        Me.chkDisplay.ForeColor = System.Drawing.Color.White
        Me.chkDisplay.Name = "chkDisplay"
        Me.chkDisplay.UseVisualStyleBackColor = False
        '
        'gbDbLinks
        '
        Me.gbDbLinks.BackColor = System.Drawing.Color.Transparent
        Me.gbDbLinks.Controls.Add(Me.btnModify)
        Me.gbDbLinks.Controls.Add(Me.btnAdd)
        Me.gbDbLinks.Controls.Add(Me.btnRemove)
        Me.gbDbLinks.Controls.Add(Me.lbChoixPath)
        Me.gbDbLinks.Controls.Add(Me.lbChoix)
        Me.gbDbLinks.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.gbDbLinks, "gbDbLinks")
        Me.gbDbLinks.Name = "gbDbLinks"
        Me.gbDbLinks.TabStop = False
        '
        'btnModify
        '
        resources.ApplyResources(Me.btnModify, "btnModify")
        Me.btnModify.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnModify.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnModify.ForeColor = System.Drawing.Color.Black
        Me.btnModify.Name = "btnModify"
        Me.btnModify.UseVisualStyleBackColor = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'DlgBdChoice
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = Global.Projet2.My.Resources.Resources.wwBgi1
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.gbDbLinks)
        Me.Controls.Add(Me.chkDisplay)
        Me.Controls.Add(Me.lbChoice)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgBdChoice"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbDbLinks.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lbChoix As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents lbChoixPath As System.Windows.Forms.ListBox
    Friend WithEvents lbChoice As System.Windows.Forms.Label
    Friend WithEvents chkDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents gbDbLinks As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnModify As System.Windows.Forms.Button

End Class
