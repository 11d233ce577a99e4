Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuestionDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuestionDialog))
        Me.QuestionLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'QuestionLabel
        '
        resources.ApplyResources(Me.QuestionLabel, "Ⴃ")
        Me.QuestionLabel.BackColor = System.Drawing.Color.Transparent
        Me.QuestionLabel.ForeColor = System.Drawing.Color.White
        Me.QuestionLabel.Name = "Ⴃ"
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "Ⴐ")
        Me.OkButton.BackColor = System.Drawing.Color.Transparent
        Me.OkButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.OkButton.ForeColor = System.Drawing.Color.White
        Me.OkButton.Name = "Ⴐ"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "Ⴈ")
        Me.CancelButton.BackColor = System.Drawing.Color.Transparent
        Me.CancelButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.CancelButton.ForeColor = System.Drawing.Color.White
        Me.CancelButton.Name = "Ⴈ"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'dlgExportRecap
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.GetImage
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.QuestionLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExportRecap"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents QuestionLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
End Class
End Namespace
