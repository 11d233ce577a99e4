<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgBdAdmin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgBdAdmin))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.btnAction = New System.Windows.Forms.Button
        Me.lbWait = New System.Windows.Forms.Label
        Me.tbCryptKey = New System.Windows.Forms.TextBox
        Me.lbCryptKey = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.Color.White
        Me.OK_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.OK_Button.ForeColor = System.Drawing.Color.White
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'btnAction
        '
        Me.btnAction.BackColor = System.Drawing.Color.Transparent
        Me.btnAction.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnAction.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnAction, "btnAction")
        Me.btnAction.ForeColor = System.Drawing.Color.White
        Me.btnAction.Name = "btnAction"
        Me.btnAction.UseVisualStyleBackColor = False
        '
        'lbWait
        '
        Me.lbWait.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbWait, "lbWait")
        Me.lbWait.ForeColor = System.Drawing.Color.White
        Me.lbWait.Name = "lbWait"
        '
        'tbCryptKey
        '
        resources.ApplyResources(Me.tbCryptKey, "tbCryptKey")
        Me.tbCryptKey.Name = "tbCryptKey"
        '
        'lbCryptKey
        '
        Me.lbCryptKey.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbCryptKey, "lbCryptKey")
        Me.lbCryptKey.ForeColor = System.Drawing.Color.White
        Me.lbCryptKey.Name = "lbCryptKey"
        '
        'DlgBdAdmin
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = My.Resources.wwBgi1
        Me.Controls.Add(Me.lbCryptKey)
        Me.Controls.Add(Me.tbCryptKey)
        Me.Controls.Add(Me.lbWait)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.btnAction)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgBdAdmin"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents btnAction As System.Windows.Forms.Button
    Friend WithEvents lbWait As System.Windows.Forms.Label
    Friend WithEvents tbCryptKey As System.Windows.Forms.TextBox
    Friend WithEvents lbCryptKey As System.Windows.Forms.Label

End Class
