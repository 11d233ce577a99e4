<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgImportOption
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgImportOption))
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.lbQuestion1 = New System.Windows.Forms.Label()
        Me.lbTitre = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnVersion = New System.Windows.Forms.Button()
        Me.lbQuestion2 = New System.Windows.Forms.Label()
        Me.chkDefault = New System.Windows.Forms.CheckBox()
        Me.lbVersion = New System.Windows.Forms.Label()
        Me.tbVersion = New System.Windows.Forms.TextBox()
        Me.btnDuplicate = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnReplace
        '
        Me.btnReplace.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btnReplace, "btnReplace")
        Me.btnReplace.ForeColor = System.Drawing.Color.Navy
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.UseVisualStyleBackColor = False
        '
        'lbQuestion1
        '
        Me.lbQuestion1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbQuestion1, "lbQuestion1")
        Me.lbQuestion1.ForeColor = System.Drawing.Color.White
        Me.lbQuestion1.Name = "lbQuestion1"
        '
        'lbTitre
        '
        Me.lbTitre.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbTitre, "lbTitre")
        Me.lbTitre.ForeColor = System.Drawing.Color.White
        Me.lbTitre.Name = "lbTitre"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.ForeColor = System.Drawing.Color.Navy
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnVersion
        '
        Me.btnVersion.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btnVersion, "btnVersion")
        Me.btnVersion.ForeColor = System.Drawing.Color.Navy
        Me.btnVersion.Name = "btnVersion"
        Me.btnVersion.UseVisualStyleBackColor = False
        '
        'lbQuestion2
        '
        Me.lbQuestion2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbQuestion2, "lbQuestion2")
        Me.lbQuestion2.ForeColor = System.Drawing.Color.White
        Me.lbQuestion2.Name = "lbQuestion2"
        '
        'chkDefault
        '
        resources.ApplyResources(Me.chkDefault, "chkDefault")
        Me.chkDefault.BackColor = System.Drawing.Color.Transparent
        Me.chkDefault.ForeColor = System.Drawing.Color.White
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.UseVisualStyleBackColor = False
        '
        'lbVersion
        '
        Me.lbVersion.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbVersion, "lbVersion")
        Me.lbVersion.ForeColor = System.Drawing.Color.White
        Me.lbVersion.Name = "lbVersion"
        '
        'tbVersion
        '
        resources.ApplyResources(Me.tbVersion, "tbVersion")
        Me.tbVersion.Name = "tbVersion"
        '
        'btnDuplicate
        '
        Me.btnDuplicate.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btnDuplicate, "btnDuplicate")
        Me.btnDuplicate.ForeColor = System.Drawing.Color.Navy
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.UseVisualStyleBackColor = False
        '
        'dlgImportOption
        '
        Me.AcceptButton = Me.btnReplace
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = Global.Projet2.My.Resources.Resources.wwBgi1
        Me.Controls.Add(Me.btnDuplicate)
        Me.Controls.Add(Me.tbVersion)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.chkDefault)
        Me.Controls.Add(Me.lbQuestion2)
        Me.Controls.Add(Me.btnVersion)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lbTitre)
        Me.Controls.Add(Me.lbQuestion1)
        Me.Controls.Add(Me.btnReplace)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgImportOption"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents lbQuestion1 As System.Windows.Forms.Label
    Friend WithEvents lbTitre As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnVersion As System.Windows.Forms.Button
    Friend WithEvents lbQuestion2 As System.Windows.Forms.Label
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents tbVersion As System.Windows.Forms.TextBox
    Friend WithEvents btnDuplicate As System.Windows.Forms.Button
End Class
