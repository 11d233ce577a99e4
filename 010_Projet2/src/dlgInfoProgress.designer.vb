<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgInfoProgress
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
    'Elle peut être modifiée à l'aide du Concepdteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbOut = New System.Windows.Forms.Label()
        Me.pBarSource = New System.Windows.Forms.ProgressBar()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbOut
        '
        Me.lbOut.AutoSize = True
        Me.lbOut.Location = New System.Drawing.Point(12, 25)
        Me.lbOut.Name = "lbOut"
        Me.lbOut.Size = New System.Drawing.Size(32, 14)
        Me.lbOut.TabIndex = 12
        Me.lbOut.Text = "label"
        Me.lbOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pBarSource
        '
        Me.pBarSource.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pBarSource.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pBarSource.Location = New System.Drawing.Point(12, 80)
        Me.pBarSource.Name = "pBarSource"
        Me.pBarSource.Size = New System.Drawing.Size(506, 13)
        Me.pBarSource.TabIndex = 56
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOk.Location = New System.Drawing.Point(451, 99)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(67, 19)
        Me.btnOk.TabIndex = 57
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'dlgInfoProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = Global.Projet2.My.Resources.Resources.wwBgi1
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(523, 123)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.pBarSource)
        Me.Controls.Add(Me.lbOut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgInfoProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "myDoc3D le 3ème opérateur invisible"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbOut As System.Windows.Forms.Label
    Friend WithEvents pBarSource As System.Windows.Forms.ProgressBar
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
