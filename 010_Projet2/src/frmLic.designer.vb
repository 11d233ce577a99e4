<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLic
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLic))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tbPwd = New System.Windows.Forms.TextBox()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.lbResult = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lbCompKey = New System.Windows.Forms.Label()
        Me.tbCompKey = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Empty
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Empty
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = False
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
        Me.lbPwd.UseCompatibleTextRendering = True
        '
        'lbResult
        '
        Me.lbResult.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbResult, "lbResult")
        Me.lbResult.ForeColor = System.Drawing.Color.White
        Me.lbResult.Name = "lbResult"
        Me.lbResult.UseCompatibleTextRendering = True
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
        'frmLic
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.wwBgi1
        Me.Controls.Add(Me.tbCompKey)
        Me.Controls.Add(Me.lbCompKey)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lbResult)
        Me.Controls.Add(Me.tbPwd)
        Me.Controls.Add(Me.lbPwd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLic"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tbPwd As System.Windows.Forms.TextBox
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents lbResult As System.Windows.Forms.Label
    Private WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lbCompKey As System.Windows.Forms.Label
    Friend WithEvents tbCompKey As System.Windows.Forms.TextBox
End Class
