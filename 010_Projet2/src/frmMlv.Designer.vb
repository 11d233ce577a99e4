<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMlv
    Inherits System.Windows.Forms.Form

    'Le formulaire remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Ne pas la modifier à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMlv))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnEnreg = New System.Windows.Forms.Button()
        Me.tbPwd = New System.Windows.Forms.TextBox()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.lbResult = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lbCompKey = New System.Windows.Forms.Label()
        Me.tbCompKey = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.BackColor = System.Drawing.Color.DimGray
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnEnreg
        '
        resources.ApplyResources(Me.btnEnreg, "btnEnreg")
        Me.btnEnreg.BackColor = System.Drawing.Color.DimGray
        Me.btnEnreg.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnEnreg.ForeColor = System.Drawing.Color.White
        Me.btnEnreg.Name = "btnEnreg"
        Me.btnEnreg.UseVisualStyleBackColor = False
        '
        'tbPwd
        '
        resources.ApplyResources(Me.tbPwd, "tbPwd")
        Me.tbPwd.Name = "tbPwd"
        '
        'lbPwd
        '
        Me.lbPwd.BackColor = System.Drawing.Color.Transparent
        Me.lbPwd.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbPwd, "lbPwd")
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.UseWaitCursor = True
        '
        'lbResult
        '
        Me.lbResult.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbResult, "lbResult")
        Me.lbResult.ForeColor = System.Drawing.Color.White
        Me.lbResult.Name = "lbResult"
        Me.lbResult.UseWaitCursor = True
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Name = "lblStatus"
        '
        'lbCompKey
        '
        Me.lbCompKey.BackColor = System.Drawing.Color.Transparent
        Me.lbCompKey.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbCompKey, "lbCompKey")
        Me.lbCompKey.Name = "lbCompKey"
        Me.lbCompKey.UseWaitCursor = True
        '
        'tbCompKey
        '
        resources.ApplyResources(Me.tbCompKey, "tbCompKey")
        Me.tbCompKey.Name = "tbCompKey"
        '
        'frmMlv
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BackgroundImage = Global.Projet2.My.Resources.Resources.wwBgi1
        Me.Controls.Add(Me.tbCompKey)
        Me.Controls.Add(Me.lbCompKey)
        Me.Controls.Add(Me.btnEnreg)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lbResult)
        Me.Controls.Add(Me.tbPwd)
        Me.Controls.Add(Me.lbPwd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMlv"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnEnreg As System.Windows.Forms.Button
    Friend WithEvents tbPwd As System.Windows.Forms.TextBox
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents lbResult As System.Windows.Forms.Label
    Private WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lbCompKey As System.Windows.Forms.Label
    Friend WithEvents tbCompKey As System.Windows.Forms.TextBox
End Class
