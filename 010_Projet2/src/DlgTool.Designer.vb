<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgTool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgTool))
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnEnregUserParam = New System.Windows.Forms.Button()
        Me.btnRestaurUserParam = New System.Windows.Forms.Button()
        Me.btnEnregDefaultParam = New System.Windows.Forms.Button()
        Me.btnRestaurDefaultParam = New System.Windows.Forms.Button()
        Me.cbCult = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, My.MySettingsProperty.Ⴜ(303915099))
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = My.MySettingsProperty.Ⴓ(63152196)
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, CVol.Ⴈ(1709634276))
        Me.Label4.Name = My.MySettingsProperty.Ⴃ(512233702)
        '
        'btnEnregUserParam
        '
        resources.ApplyResources(Me.btnEnregUserParam, My.MySettingsProperty.Ⴜ(303915367))
        Me.btnEnregUserParam.Name = My.MySettingsProperty.Ⴓ(63152455)
        Me.btnEnregUserParam.UseVisualStyleBackColor = True
        '
        'btnRestaurUserParam
        '
        resources.ApplyResources(Me.btnRestaurUserParam, CVol.Ⴈ(1709634275))
        Me.btnRestaurUserParam.Name = My.MySettingsProperty.Ⴃ(512233705)
        Me.btnRestaurUserParam.UseVisualStyleBackColor = True
        '
        'btnEnregDefaultParam
        '
        resources.ApplyResources(Me.btnEnregDefaultParam, My.MySettingsProperty.Ⴜ(303915366))
        Me.btnEnregDefaultParam.Name = My.MySettingsProperty.Ⴓ(63152454)
        Me.btnEnregDefaultParam.UseVisualStyleBackColor = True
        '
        'btnRestaurDefaultParam
        '
        resources.ApplyResources(Me.btnRestaurDefaultParam, CVol.Ⴈ(1709634274))
        Me.btnRestaurDefaultParam.Name = My.MySettingsProperty.Ⴃ(512233704)
        Me.btnRestaurDefaultParam.UseVisualStyleBackColor = True
        '
        'cbCult
        '
        Me.cbCult.FormattingEnabled = True
        resources.ApplyResources(Me.cbCult, My.MySettingsProperty.Ⴜ(303915369))
        Me.cbCult.Name = My.MySettingsProperty.Ⴓ(63152453)
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, CVol.Ⴈ(1709634519))
        Me.OK_Button.Name = My.MySettingsProperty.Ⴃ(512233880)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, My.MySettingsProperty.Ⴜ(303915090))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = My.MySettingsProperty.Ⴓ(63152252)
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, CVol.Ⴈ(1709634535))
        Me.Button1.Name = My.MySettingsProperty.Ⴃ(512233930)
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DlgTool
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, My.MySettingsProperty.Ⴃ(512233794))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cbCult)
        Me.Controls.Add(Me.btnRestaurDefaultParam)
        Me.Controls.Add(Me.btnEnregDefaultParam)
        Me.Controls.Add(Me.btnRestaurUserParam)
        Me.Controls.Add(Me.btnEnregUserParam)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = My.MySettingsProperty.Ⴗ(1378149016)
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnEnregUserParam As System.Windows.Forms.Button
    Friend WithEvents btnRestaurUserParam As System.Windows.Forms.Button
    Friend WithEvents btnEnregDefaultParam As System.Windows.Forms.Button
    Friend WithEvents btnRestaurDefaultParam As System.Windows.Forms.Button
    Friend WithEvents cbCult As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
