<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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

    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents lbLogin As System.Windows.Forms.Label
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents txtLogin As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Peut être modifié à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.lbLogin = New System.Windows.Forms.Label
        Me.lbPwd = New System.Windows.Forms.Label
        Me.txtLogin = New System.Windows.Forms.TextBox
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbBdChoice = New System.Windows.Forms.Label
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.lbBdConn = New System.Windows.Forms.Label
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbLogin
        '
        Me.lbLogin.AccessibleRole = System.Windows.Forms.AccessibleRole.Link
        Me.lbLogin.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbLogin, "lbLogin")
        Me.lbLogin.Name = "lbLogin"
        Me.lbLogin.UseCompatibleTextRendering = True
        '
        'lbPwd
        '
        Me.lbPwd.AccessibleRole = System.Windows.Forms.AccessibleRole.Link
        Me.lbPwd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbPwd.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbPwd, "lbPwd")
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.UseCompatibleTextRendering = True
        '
        'txtLogin
        '
        resources.ApplyResources(Me.txtLogin, "txtLogin")
        Me.txtLogin.Name = "txtLogin"
        '
        'txtPwd
        '
        resources.ApplyResources(Me.txtPwd, "txtPwd")
        Me.txtPwd.Name = "txtPwd"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.AccessibleRole = System.Windows.Forms.AccessibleRole.Link
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'lbBdChoice
        '
        resources.ApplyResources(Me.lbBdChoice, "lbBdChoice")
        Me.lbBdChoice.AccessibleRole = System.Windows.Forms.AccessibleRole.Link
        Me.lbBdChoice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbBdChoice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbBdChoice.ForeColor = System.Drawing.Color.White
        Me.lbBdChoice.Name = "lbBdChoice"
        '
        'LogoPictureBox
        '
        resources.ApplyResources(Me.LogoPictureBox, "LogoPictureBox")
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.TabStop = False
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'lbBdConn
        '
        resources.ApplyResources(Me.lbBdConn, "lbBdConn")
        Me.lbBdConn.BackColor = System.Drawing.Color.Transparent
        Me.lbBdConn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbBdConn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbBdConn.ForeColor = System.Drawing.Color.White
        Me.lbBdConn.Name = "lbBdConn"
        '
        'frmLogin
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = My.Resources.wwBgi1
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.lbBdConn)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbBdChoice)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtLogin)
        Me.Controls.Add(Me.lbPwd)
        Me.Controls.Add(Me.lbLogin)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbBdChoice As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lbBdConn As System.Windows.Forms.Label
End Class
