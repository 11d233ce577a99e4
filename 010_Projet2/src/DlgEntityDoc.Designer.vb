<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgEntityDoc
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgEntityDoc))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.LbName = New System.Windows.Forms.Label()
        Me.TbName = New System.Windows.Forms.TextBox()
        Me.CbDocSubType1 = New System.Windows.Forms.ComboBox()
        Me.LbSubName = New System.Windows.Forms.Label()
        Me.LbDocSubType1 = New System.Windows.Forms.Label()
        Me.LbAddress1 = New System.Windows.Forms.Label()
        Me.LbAddress2 = New System.Windows.Forms.Label()
        Me.LbTel = New System.Windows.Forms.Label()
        Me.LbNotes = New System.Windows.Forms.Label()
        Me.TbNotes = New System.Windows.Forms.TextBox()
        Me.TbTel = New System.Windows.Forms.TextBox()
        Me.TbAddress2 = New System.Windows.Forms.TextBox()
        Me.TbAddress1 = New System.Windows.Forms.TextBox()
        Me.TbSubName = New System.Windows.Forms.TextBox()
        Me.LbCreaDate = New System.Windows.Forms.Label()
        Me.LbMajDate = New System.Windows.Forms.Label()
        Me.DtpCreaDate = New System.Windows.Forms.DateTimePicker()
        Me.DtpMajDate = New System.Windows.Forms.DateTimePicker()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.SystemColors.Control
        Me.OK_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'LbName
        '
        resources.ApplyResources(Me.LbName, "LbName")
        Me.LbName.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbName.Name = "LbName"
        '
        'TbName
        '
        resources.ApplyResources(Me.TbName, "TbName")
        Me.TbName.Name = "TbName"
        '
        'CbDocSubType1
        '
        Me.CbDocSubType1.FormattingEnabled = True
        resources.ApplyResources(Me.CbDocSubType1, "CbDocSubType1")
        Me.CbDocSubType1.Name = "CbDocSubType1"
        '
        'LbSubName
        '
        resources.ApplyResources(Me.LbSubName, "LbSubName")
        Me.LbSubName.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbSubName.Name = "LbSubName"
        '
        'LbDocSubType1
        '
        resources.ApplyResources(Me.LbDocSubType1, "LbDocSubType1")
        Me.LbDocSubType1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbDocSubType1.Name = "LbDocSubType1"
        '
        'LbAddress1
        '
        resources.ApplyResources(Me.LbAddress1, "LbAddress1")
        Me.LbAddress1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbAddress1.Name = "LbAddress1"
        '
        'LbAddress2
        '
        resources.ApplyResources(Me.LbAddress2, "LbAddress2")
        Me.LbAddress2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbAddress2.Name = "LbAddress2"
        '
        'LbTel
        '
        resources.ApplyResources(Me.LbTel, "LbTel")
        Me.LbTel.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbTel.Name = "LbTel"
        '
        'LbNotes
        '
        resources.ApplyResources(Me.LbNotes, "LbNotes")
        Me.LbNotes.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbNotes.Name = "LbNotes"
        '
        'TbNotes
        '
        Me.TbNotes.AcceptsReturn = True
        resources.ApplyResources(Me.TbNotes, "TbNotes")
        Me.TbNotes.Name = "TbNotes"
        '
        'TbTel
        '
        resources.ApplyResources(Me.TbTel, "TbTel")
        Me.TbTel.Name = "TbTel"
        '
        'TbAddress2
        '
        resources.ApplyResources(Me.TbAddress2, "TbAddress2")
        Me.TbAddress2.Name = "TbAddress2"
        '
        'TbAddress1
        '
        resources.ApplyResources(Me.TbAddress1, "TbAddress1")
        Me.TbAddress1.Name = "TbAddress1"
        '
        'TbSubName
        '
        resources.ApplyResources(Me.TbSubName, "TbSubName")
        Me.TbSubName.Name = "TbSubName"
        '
        'LbCreaDate
        '
        resources.ApplyResources(Me.LbCreaDate, "LbCreaDate")
        Me.LbCreaDate.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbCreaDate.Name = "LbCreaDate"
        '
        'LbMajDate
        '
        resources.ApplyResources(Me.LbMajDate, "LbMajDate")
        Me.LbMajDate.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbMajDate.Name = "LbMajDate"
        '
        'DtpCreaDate
        '
        Me.DtpCreaDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        resources.ApplyResources(Me.DtpCreaDate, "DtpCreaDate")
        Me.DtpCreaDate.Name = "DtpCreaDate"
        '
        'DtpMajDate
        '
        Me.DtpMajDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        resources.ApplyResources(Me.DtpMajDate, "DtpMajDate")
        Me.DtpMajDate.Name = "DtpMajDate"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.Button1, 0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Name = "Button2"
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.Button3, 0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button4.Name = "Button4"
        '
        'DlgEntityDoc
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.DtpMajDate)
        Me.Controls.Add(Me.DtpCreaDate)
        Me.Controls.Add(Me.LbMajDate)
        Me.Controls.Add(Me.LbCreaDate)
        Me.Controls.Add(Me.TbSubName)
        Me.Controls.Add(Me.TbAddress1)
        Me.Controls.Add(Me.TbAddress2)
        Me.Controls.Add(Me.TbTel)
        Me.Controls.Add(Me.TbNotes)
        Me.Controls.Add(Me.LbNotes)
        Me.Controls.Add(Me.LbTel)
        Me.Controls.Add(Me.LbAddress2)
        Me.Controls.Add(Me.LbAddress1)
        Me.Controls.Add(Me.LbDocSubType1)
        Me.Controls.Add(Me.LbSubName)
        Me.Controls.Add(Me.CbDocSubType1)
        Me.Controls.Add(Me.TbName)
        Me.Controls.Add(Me.LbName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgEntityDoc"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LbName As System.Windows.Forms.Label
    Friend WithEvents TbName As System.Windows.Forms.TextBox
    Friend WithEvents CbDocSubType1 As System.Windows.Forms.ComboBox
    Friend WithEvents LbSubName As System.Windows.Forms.Label
    Friend WithEvents LbDocSubType1 As System.Windows.Forms.Label
    Friend WithEvents LbAddress1 As System.Windows.Forms.Label
    Friend WithEvents LbAddress2 As System.Windows.Forms.Label
    Friend WithEvents LbTel As System.Windows.Forms.Label
    Friend WithEvents LbNotes As System.Windows.Forms.Label
    Friend WithEvents TbNotes As System.Windows.Forms.TextBox
    Friend WithEvents TbTel As System.Windows.Forms.TextBox
    Friend WithEvents TbAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents TbAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents TbSubName As System.Windows.Forms.TextBox
    Friend WithEvents LbCreaDate As System.Windows.Forms.Label
    Friend WithEvents LbMajDate As System.Windows.Forms.Label
    Friend WithEvents DtpCreaDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpMajDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button

End Class
