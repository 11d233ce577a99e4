<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgDatesChoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgDatesChoice))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.cbWhen = New System.Windows.Forms.ComboBox()
        Me.DtpWhenSince = New System.Windows.Forms.DateTimePicker()
        Me.dtpWhenUntil = New System.Windows.Forms.DateTimePicker()
        Me.lbWhenSince = New System.Windows.Forms.Label()
        Me.lbWhenUntil = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'cbWhen
        '
        Me.cbWhen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbWhen, "cbWhen")
        Me.cbWhen.FormattingEnabled = True
        Me.cbWhen.Items.AddRange(New Object() {resources.GetString("cbWhen.Items"), resources.GetString("cbWhen.Items1"), resources.GetString("cbWhen.Items2"), resources.GetString("cbWhen.Items3")})
        Me.cbWhen.Name = "cbWhen"
        '
        'DtpWhenSince
        '
        resources.ApplyResources(Me.DtpWhenSince, "DtpWhenSince")
        Me.DtpWhenSince.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DtpWhenSince.Name = "DtpWhenSince"
        '
        'dtpWhenUntil
        '
        resources.ApplyResources(Me.dtpWhenUntil, "dtpWhenUntil")
        Me.dtpWhenUntil.CalendarForeColor = System.Drawing.Color.Navy
        Me.dtpWhenUntil.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpWhenUntil.Name = "dtpWhenUntil"
        '
        'lbWhenSince
        '
        Me.lbWhenSince.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbWhenSince, "lbWhenSince")
        Me.lbWhenSince.ForeColor = System.Drawing.Color.White
        Me.lbWhenSince.Name = "lbWhenSince"
        '
        'lbWhenUntil
        '
        Me.lbWhenUntil.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbWhenUntil, "lbWhenUntil")
        Me.lbWhenUntil.ForeColor = System.Drawing.Color.White
        Me.lbWhenUntil.Name = "lbWhenUntil"
        '
        'DlgDatesChoice
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lbWhenUntil)
        Me.Controls.Add(Me.lbWhenSince)
        Me.Controls.Add(Me.dtpWhenUntil)
        Me.Controls.Add(Me.DtpWhenSince)
        Me.Controls.Add(Me.cbWhen)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgDatesChoice"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbWhen As System.Windows.Forms.ComboBox
    Friend WithEvents DtpWhenSince As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpWhenUntil As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbWhenSince As System.Windows.Forms.Label
    Friend WithEvents lbWhenUntil As System.Windows.Forms.Label

End Class
