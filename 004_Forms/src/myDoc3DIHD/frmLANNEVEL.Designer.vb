Namespace myDoc3DIHD
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANNEVEL
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLANNEVEL))
        Me.SourceLabel = New System.Windows.Forms.Label
        Me.SourceProgressBar = New System.Windows.Forms.ProgressBar
        Me.CancelButton = New System.Windows.Forms.Button
        Me.PjLabel = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.ErrorLabel = New System.Windows.Forms.Label
        Me.ErrorButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'SourceLabel
        '
        Me.SourceLabel.AutoEllipsis = True
        Me.SourceLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SourceLabel, "lbSource")
        Me.SourceLabel.ForeColor = System.Drawing.Color.White
        Me.SourceLabel.Name = "lbSource"
        '
        'SourceProgressBar
        '
        Me.SourceProgressBar.BackColor = System.Drawing.Color.White
        Me.SourceProgressBar.ForeColor = Global.My.MyApplication.ChooseColor(829, 812)
        resources.ApplyResources(Me.SourceProgressBar, "pBarSource")
        Me.SourceProgressBar.Name = "pBarSource"
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "btnCancel")
        Me.CancelButton.BackColor = System.Drawing.Color.Transparent
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.ForeColor = System.Drawing.Color.White
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'PjLabel
        '
        Me.PjLabel.AutoEllipsis = True
        Me.PjLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PjLabel, "lbPJ")
        Me.PjLabel.ForeColor = System.Drawing.Color.White
        Me.PjLabel.Name = "lbPJ"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Name = "Button1"
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "btnOk")
        Me.OkButton.BackColor = System.Drawing.Color.Transparent
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OkButton.ForeColor = System.Drawing.Color.White
        Me.OkButton.Name = "btnOk"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'ErrorLabel
        '
        Me.ErrorLabel.AutoEllipsis = True
        Me.ErrorLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ErrorLabel, "lbErr")
        Me.ErrorLabel.ForeColor = System.Drawing.Color.White
        Me.ErrorLabel.Name = "lbErr"
        '
        'ErrorButton
        '
        resources.ApplyResources(Me.ErrorButton, "btnErr")
        Me.ErrorButton.BackColor = System.Drawing.Color.Transparent
        Me.ErrorButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ErrorButton.ForeColor = System.Drawing.Color.White
        Me.ErrorButton.Name = "btnErr"
        Me.ErrorButton.UseVisualStyleBackColor = False
        '
        'frmLANNEVEL
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.BackgroundImage = Global.My.Resources.Resources.GetImage
        Me.Controls.Add(Me.ErrorButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PjLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.SourceProgressBar)
        Me.Controls.Add(Me.SourceLabel)
        Me.Controls.Add(Me.ErrorLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLANNEVEL"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SourceLabel As System.Windows.Forms.Label
    Friend WithEvents SourceProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents PjLabel As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents ErrorLabel As System.Windows.Forms.Label
    Friend WithEvents ErrorButton As System.Windows.Forms.Button
End Class
End Namespace
