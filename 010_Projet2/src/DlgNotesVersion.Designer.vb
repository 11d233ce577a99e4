<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgNotesVersion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgNotesVersion))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lbLabelVersion = New System.Windows.Forms.Label()
        Me.lbVerDate = New System.Windows.Forms.Label()
        Me.lbVerAuteur = New System.Windows.Forms.Label()
        Me.lbVerDesc = New System.Windows.Forms.Label()
        Me.dtpVerDate = New System.Windows.Forms.DateTimePicker()
        Me.tbLabelVersion = New System.Windows.Forms.TextBox()
        Me.tbVerAuteur = New System.Windows.Forms.TextBox()
        Me.tbVerDesc = New System.Windows.Forms.TextBox()
        Me.lbLastLabelVersion = New System.Windows.Forms.Label()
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
        Me.OK_Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'lbLabelVersion
        '
        resources.ApplyResources(Me.lbLabelVersion, "lbLabelVersion")
        Me.lbLabelVersion.ForeColor = System.Drawing.Color.White
        Me.lbLabelVersion.Name = "lbLabelVersion"
        '
        'lbVerDate
        '
        resources.ApplyResources(Me.lbVerDate, "lbVerDate")
        Me.lbVerDate.ForeColor = System.Drawing.Color.White
        Me.lbVerDate.Name = "lbVerDate"
        '
        'lbVerAuteur
        '
        resources.ApplyResources(Me.lbVerAuteur, "lbVerAuteur")
        Me.lbVerAuteur.ForeColor = System.Drawing.Color.White
        Me.lbVerAuteur.Name = "lbVerAuteur"
        '
        'lbVerDesc
        '
        resources.ApplyResources(Me.lbVerDesc, "lbVerDesc")
        Me.lbVerDesc.ForeColor = System.Drawing.Color.White
        Me.lbVerDesc.Name = "lbVerDesc"
        '
        'dtpVerDate
        '
        Me.dtpVerDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpVerDate, "dtpVerDate")
        Me.dtpVerDate.Name = "dtpVerDate"
        '
        'tbLabelVersion
        '
        resources.ApplyResources(Me.tbLabelVersion, "tbLabelVersion")
        Me.tbLabelVersion.Name = "tbLabelVersion"
        '
        'tbVerAuteur
        '
        resources.ApplyResources(Me.tbVerAuteur, "tbVerAuteur")
        Me.tbVerAuteur.Name = "tbVerAuteur"
        '
        'tbVerDesc
        '
        Me.tbVerDesc.AcceptsReturn = True
        resources.ApplyResources(Me.tbVerDesc, "tbVerDesc")
        Me.tbVerDesc.Name = "tbVerDesc"
        '
        'lbLastLabelVersion
        '
        resources.ApplyResources(Me.lbLastLabelVersion, "lbLastLabelVersion")
        Me.lbLastLabelVersion.ForeColor = System.Drawing.Color.White
        Me.lbLastLabelVersion.Name = "lbLastLabelVersion"
        '
        'DlgNotesVersion
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lbLastLabelVersion)
        Me.Controls.Add(Me.tbVerDesc)
        Me.Controls.Add(Me.tbVerAuteur)
        Me.Controls.Add(Me.tbLabelVersion)
        Me.Controls.Add(Me.dtpVerDate)
        Me.Controls.Add(Me.lbVerDesc)
        Me.Controls.Add(Me.lbVerAuteur)
        Me.Controls.Add(Me.lbVerDate)
        Me.Controls.Add(Me.lbLabelVersion)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgNotesVersion"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbLabelVersion As System.Windows.Forms.Label
    Friend WithEvents lbVerDate As System.Windows.Forms.Label
    Friend WithEvents lbVerAuteur As System.Windows.Forms.Label
    Friend WithEvents lbVerDesc As System.Windows.Forms.Label
    Friend WithEvents dtpVerDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents tbLabelVersion As System.Windows.Forms.TextBox
    Friend WithEvents tbVerAuteur As System.Windows.Forms.TextBox
    Friend WithEvents tbVerDesc As System.Windows.Forms.TextBox
    Friend WithEvents lbLastLabelVersion As System.Windows.Forms.Label

End Class
