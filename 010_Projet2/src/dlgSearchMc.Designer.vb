<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSearchMc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgSearchMc))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnSearchChoice = New System.Windows.Forms.Button()
        Me.tbMc1 = New System.Windows.Forms.TextBox()
        Me.tbMc2 = New System.Windows.Forms.TextBox()
        Me.tbMc10 = New System.Windows.Forms.TextBox()
        Me.tbMc9 = New System.Windows.Forms.TextBox()
        Me.tbMc8 = New System.Windows.Forms.TextBox()
        Me.tbMc7 = New System.Windows.Forms.TextBox()
        Me.tbMc6 = New System.Windows.Forms.TextBox()
        Me.tbMc5 = New System.Windows.Forms.TextBox()
        Me.tbMc4 = New System.Windows.Forms.TextBox()
        Me.tbMc3 = New System.Windows.Forms.TextBox()
        Me.lbMc = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.OK_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.OK_Button.ForeColor = System.Drawing.Color.Black
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ForeColor = System.Drawing.Color.Black
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'btnSearchChoice
        '
        resources.ApplyResources(Me.btnSearchChoice, "btnSearchChoice")
        Me.btnSearchChoice.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnSearchChoice.ForeColor = System.Drawing.Color.Black
        Me.btnSearchChoice.Name = "btnSearchChoice"
        Me.btnSearchChoice.UseVisualStyleBackColor = False
        '
        'tbMc1
        '
        resources.ApplyResources(Me.tbMc1, "tbMc1")
        Me.tbMc1.Name = "tbMc1"
        Me.tbMc1.Tag = ""
        '
        'tbMc2
        '
        resources.ApplyResources(Me.tbMc2, "tbMc2")
        Me.tbMc2.Name = "tbMc2"
        '
        'tbMc10
        '
        resources.ApplyResources(Me.tbMc10, "tbMc10")
        Me.tbMc10.Name = "tbMc10"
        '
        'tbMc9
        '
        resources.ApplyResources(Me.tbMc9, "tbMc9")
        Me.tbMc9.Name = "tbMc9"
        '
        'tbMc8
        '
        resources.ApplyResources(Me.tbMc8, "tbMc8")
        Me.tbMc8.Name = "tbMc8"
        '
        'tbMc7
        '
        resources.ApplyResources(Me.tbMc7, "tbMc7")
        Me.tbMc7.Name = "tbMc7"
        '
        'tbMc6
        '
        resources.ApplyResources(Me.tbMc6, "tbMc6")
        Me.tbMc6.Name = "tbMc6"
        '
        'tbMc5
        '
        resources.ApplyResources(Me.tbMc5, "tbMc5")
        Me.tbMc5.Name = "tbMc5"
        '
        'tbMc4
        '
        resources.ApplyResources(Me.tbMc4, "tbMc4")
        Me.tbMc4.Name = "tbMc4"
        '
        'tbMc3
        '
        resources.ApplyResources(Me.tbMc3, "tbMc3")
        Me.tbMc3.Name = "tbMc3"
        '
        'lbMc
        '
        Me.lbMc.BackColor = System.Drawing.Color.LemonChiffon
        Me.lbMc.FormattingEnabled = True
        resources.ApplyResources(Me.lbMc, "lbMc")
        Me.lbMc.Name = "lbMc"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'dlgSearchMc
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Controls.Add(Me.lbMc)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.tbMc3)
        Me.Controls.Add(Me.tbMc4)
        Me.Controls.Add(Me.tbMc5)
        Me.Controls.Add(Me.tbMc6)
        Me.Controls.Add(Me.tbMc7)
        Me.Controls.Add(Me.tbMc8)
        Me.Controls.Add(Me.tbMc9)
        Me.Controls.Add(Me.tbMc10)
        Me.Controls.Add(Me.tbMc2)
        Me.Controls.Add(Me.tbMc1)
        Me.Controls.Add(Me.btnSearchChoice)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSearchMc"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnSearchChoice As System.Windows.Forms.Button
    Friend WithEvents tbMc1 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc2 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc10 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc9 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc8 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc7 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc6 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc5 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc4 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc3 As System.Windows.Forms.TextBox
    Friend WithEvents lbMc As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As Button

End Class
