<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgCallProcess
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgCallProcess))
        Me.lbQuestion = New System.Windows.Forms.Label
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnDuplicate = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.lbVersion = New System.Windows.Forms.Label
        Me.tbVersion = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lbQuestion
        '
        resources.ApplyResources(Me.lbQuestion, "lbQuestion")
        Me.lbQuestion.BackColor = System.Drawing.Color.Transparent
        Me.lbQuestion.ForeColor = System.Drawing.Color.White
        Me.lbQuestion.Name = "lbQuestion"
        '
        'btnReplace
        '
        resources.ApplyResources(Me.btnReplace, "btnReplace")
        Me.btnReplace.BackColor = System.Drawing.Color.White
        Me.btnReplace.ForeColor = System.Drawing.Color.Black
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnDuplicate
        '
        resources.ApplyResources(Me.btnDuplicate, "btnDuplicate")
        Me.btnDuplicate.BackColor = System.Drawing.Color.White
        Me.btnDuplicate.ForeColor = System.Drawing.Color.Black
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.BackColor = System.Drawing.Color.Gainsboro
        Me.btnOk.FlatAppearance.BorderColor = System.Drawing.Color.Empty
        Me.btnOk.ForeColor = System.Drawing.Color.Black
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'lbVersion
        '
        resources.ApplyResources(Me.lbVersion, "lbVersion")
        Me.lbVersion.BackColor = System.Drawing.Color.Transparent
        Me.lbVersion.ForeColor = System.Drawing.Color.White
        Me.lbVersion.Name = "lbVersion"
        '
        'tbVersion
        '
        resources.ApplyResources(Me.tbVersion, "tbVersion")
        Me.tbVersion.Name = "tbVersion"
        '
        'DlgCallProcess
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = My.Resources.wwBgi1
        Me.Controls.Add(Me.tbVersion)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.btnDuplicate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lbQuestion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgCallProcess"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbQuestion As System.Windows.Forms.Label
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDuplicate As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents tbVersion As System.Windows.Forms.TextBox
End Class
