<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgcontactDoc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgcontactDoc))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.DtpMajDate = New System.Windows.Forms.DateTimePicker
        Me.DtpCreaDate = New System.Windows.Forms.DateTimePicker
        Me.LbMajDate = New System.Windows.Forms.Label
        Me.LbCreaDate = New System.Windows.Forms.Label
        Me.TbSubName = New System.Windows.Forms.TextBox
        Me.TbAddress1 = New System.Windows.Forms.TextBox
        Me.TbMobile = New System.Windows.Forms.TextBox
        Me.TbTel = New System.Windows.Forms.TextBox
        Me.TbNotes = New System.Windows.Forms.TextBox
        Me.LbNotes = New System.Windows.Forms.Label
        Me.LbTel = New System.Windows.Forms.Label
        Me.LbMobile = New System.Windows.Forms.Label
        Me.LbAddress1 = New System.Windows.Forms.Label
        Me.LbSubName = New System.Windows.Forms.Label
        Me.TbName = New System.Windows.Forms.TextBox
        Me.LbName = New System.Windows.Forms.Label
        Me.LbMail = New System.Windows.Forms.Label
        Me.TbMail = New System.Windows.Forms.TextBox
        Me.TbDepartment = New System.Windows.Forms.TextBox
        Me.LbDepartment = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.ForeColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = Global.Projet2.My.MySettings.Default.myPinkOne
        Me.OK_Button.ForeColor = System.Drawing.Color.White
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = Global.Projet2.My.MySettings.Default.myPinkOne
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ForeColor = System.Drawing.Color.White
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'DtpMajDate
        '
        Me.DtpMajDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.DtpMajDate, "DtpMajDate")
        Me.DtpMajDate.Name = "DtpMajDate"
        '
        'DtpCreaDate
        '
        Me.DtpCreaDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.DtpCreaDate, "DtpCreaDate")
        Me.DtpCreaDate.Name = "DtpCreaDate"
        '
        'LbMajDate
        '
        Me.LbMajDate.AutoEllipsis = True
        resources.ApplyResources(Me.LbMajDate, "LbMajDate")
        Me.LbMajDate.ForeColor = System.Drawing.Color.White
        Me.LbMajDate.Name = "LbMajDate"
        '
        'LbCreaDate
        '
        Me.LbCreaDate.AutoEllipsis = True
        resources.ApplyResources(Me.LbCreaDate, "LbCreaDate")
        Me.LbCreaDate.ForeColor = System.Drawing.Color.White
        Me.LbCreaDate.Name = "LbCreaDate"
        '
        'TbSubName
        '
        resources.ApplyResources(Me.TbSubName, "TbSubName")
        Me.TbSubName.Name = "TbSubName"
        '
        'TbAddress1
        '
        resources.ApplyResources(Me.TbAddress1, "TbAddress1")
        Me.TbAddress1.Name = "TbAddress1"
        '
        'TbMobile
        '
        resources.ApplyResources(Me.TbMobile, "TbMobile")
        Me.TbMobile.Name = "TbMobile"
        '
        'TbTel
        '
        resources.ApplyResources(Me.TbTel, "TbTel")
        Me.TbTel.Name = "TbTel"
        '
        'TbNotes
        '
        Me.TbNotes.Multiline = True
        resources.ApplyResources(Me.TbNotes, "TbNotes")
        Me.TbNotes.Name = "TbNotes"
        '
        'LbNotes
        '
        Me.LbNotes.AutoEllipsis = True
        resources.ApplyResources(Me.LbNotes, "LbNotes")
        Me.LbNotes.ForeColor = System.Drawing.Color.White
        Me.LbNotes.Name = "LbNotes"
        '
        'LbTel
        '
        Me.LbTel.AutoEllipsis = True
        resources.ApplyResources(Me.LbTel, "LbTel")
        Me.LbTel.ForeColor = System.Drawing.Color.White
        Me.LbTel.Name = "LbTel"
        '
        'LbMobile
        '
        Me.LbMobile.AutoEllipsis = True
        resources.ApplyResources(Me.LbMobile, "LbMobile")
        Me.LbMobile.ForeColor = System.Drawing.Color.White
        Me.LbMobile.Name = "LbMobile"
        '
        'LbAddress1
        '
        Me.LbAddress1.AutoEllipsis = True
        resources.ApplyResources(Me.LbAddress1, "LbAddress1")
        Me.LbAddress1.ForeColor = System.Drawing.Color.White
        Me.LbAddress1.Name = "LbAddress1"
        '
        'LbSubName
        '
        Me.LbSubName.AutoEllipsis = True
        resources.ApplyResources(Me.LbSubName, "LbSubName")
        Me.LbSubName.ForeColor = System.Drawing.Color.White
        Me.LbSubName.Name = "LbSubName"
        '
        'TbName
        '
        resources.ApplyResources(Me.TbName, "TbName")
        Me.TbName.Name = "TbName"
        '
        'LbName
        '
        Me.LbName.AutoEllipsis = True
        resources.ApplyResources(Me.LbName, "LbName")
        Me.LbName.ForeColor = System.Drawing.Color.White
        Me.LbName.Name = "LbName"
        '
        'LbMail
        '
        Me.LbMail.AutoEllipsis = True
        resources.ApplyResources(Me.LbMail, "LbMail")
        Me.LbMail.ForeColor = System.Drawing.Color.White
        Me.LbMail.Name = "LbMail"
        '
        'TbMail
        '
        resources.ApplyResources(Me.TbMail, "TbMail")
        Me.TbMail.Name = "TbMail"
        '
        'TbDepartment
        '
        resources.ApplyResources(Me.TbDepartment, "TbDepartment")
        Me.TbDepartment.Name = "TbDepartment"
        '
        'LbDepartment
        '
        Me.LbDepartment.AutoEllipsis = True
        resources.ApplyResources(Me.LbDepartment, "LbDepartment")
        Me.LbDepartment.ForeColor = System.Drawing.Color.White
        Me.LbDepartment.Name = "LbDepartment"
        '
        'DlgcontactDoc
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.TbDepartment)
        Me.Controls.Add(Me.LbDepartment)
        Me.Controls.Add(Me.TbMail)
        Me.Controls.Add(Me.LbMail)
        Me.Controls.Add(Me.DtpMajDate)
        Me.Controls.Add(Me.DtpCreaDate)
        Me.Controls.Add(Me.LbMajDate)
        Me.Controls.Add(Me.LbCreaDate)
        Me.Controls.Add(Me.TbSubName)
        Me.Controls.Add(Me.TbAddress1)
        Me.Controls.Add(Me.TbMobile)
        Me.Controls.Add(Me.TbTel)
        Me.Controls.Add(Me.TbNotes)
        Me.Controls.Add(Me.LbNotes)
        Me.Controls.Add(Me.LbTel)
        Me.Controls.Add(Me.LbMobile)
        Me.Controls.Add(Me.LbAddress1)
        Me.Controls.Add(Me.LbSubName)
        Me.Controls.Add(Me.TbName)
        Me.Controls.Add(Me.LbName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgcontactDoc"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents DtpMajDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpCreaDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LbMajDate As System.Windows.Forms.Label
    Friend WithEvents LbCreaDate As System.Windows.Forms.Label
    Friend WithEvents TbSubName As System.Windows.Forms.TextBox
    Friend WithEvents TbAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents TbMobile As System.Windows.Forms.TextBox
    Friend WithEvents TbTel As System.Windows.Forms.TextBox
    Friend WithEvents TbNotes As System.Windows.Forms.TextBox
    Friend WithEvents LbNotes As System.Windows.Forms.Label
    Friend WithEvents LbTel As System.Windows.Forms.Label
    Friend WithEvents LbMobile As System.Windows.Forms.Label
    Friend WithEvents LbAddress1 As System.Windows.Forms.Label
    Friend WithEvents LbSubName As System.Windows.Forms.Label
    Friend WithEvents TbName As System.Windows.Forms.TextBox
    Friend WithEvents LbName As System.Windows.Forms.Label
    Friend WithEvents LbMail As System.Windows.Forms.Label
    Friend WithEvents TbMail As System.Windows.Forms.TextBox
    Friend WithEvents TbDepartment As System.Windows.Forms.TextBox
    Friend WithEvents LbDepartment As System.Windows.Forms.Label

End Class
