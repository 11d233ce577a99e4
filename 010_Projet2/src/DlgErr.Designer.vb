<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgErr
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgErr))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.btnDetail = New System.Windows.Forms.Button
        Me.lbMes1 = New System.Windows.Forms.Label
        Me.lbMes2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.SystemColors.Control
        Me.OK_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'btnDetail
        '
        resources.ApplyResources(Me.btnDetail, "btnDetail")
        Me.btnDetail.BackColor = System.Drawing.SystemColors.Control
        Me.btnDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.UseVisualStyleBackColor = False
        '
        'lbMes1
        '
        resources.ApplyResources(Me.lbMes1, "lbMes1")
        Me.lbMes1.ForeColor = System.Drawing.Color.White
        Me.lbMes1.Name = "lbMes1"
        '
        'lbMes2
        '
        resources.ApplyResources(Me.lbMes2, "lbMes2")
        Me.lbMes2.ForeColor = System.Drawing.Color.White
        Me.lbMes2.Name = "lbMes2"
        '
        'DlgErr
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BackgroundImage = My.Resources.wwBgi1
        Me.Controls.Add(Me.lbMes1)
        Me.Controls.Add(Me.lbMes2)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.btnDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgErr"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents btnDetail As System.Windows.Forms.Button
    Friend WithEvents lbMes1 As System.Windows.Forms.Label
    Friend WithEvents lbMes2 As System.Windows.Forms.Label

End Class
