<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgFileExport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgFileExport))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.LbExportPath = New System.Windows.Forms.Label()
        Me.rbPdfFormat = New System.Windows.Forms.RadioButton()
        Me.rbOriginFormat = New System.Windows.Forms.RadioButton()
        Me.LbExportPathValue = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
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
        Me.OK_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.OK_Button.ForeColor = System.Drawing.Color.Black
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ForeColor = System.Drawing.Color.Black
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'LbExportPath
        '
        resources.ApplyResources(Me.LbExportPath, "LbExportPath")
        Me.LbExportPath.ForeColor = System.Drawing.Color.White
        Me.LbExportPath.Name = "LbExportPath"
        '
        'rbPdfFormat
        '
        resources.ApplyResources(Me.rbPdfFormat, "rbPdfFormat")
        Me.rbPdfFormat.ForeColor = System.Drawing.Color.White
        Me.rbPdfFormat.Name = "rbPdfFormat"
        Me.rbPdfFormat.TabStop = True
        Me.rbPdfFormat.UseVisualStyleBackColor = True
        '
        'rbOriginFormat
        '
        resources.ApplyResources(Me.rbOriginFormat, "rbOriginFormat")
        Me.rbOriginFormat.ForeColor = System.Drawing.Color.White
        Me.rbOriginFormat.Name = "rbOriginFormat"
        Me.rbOriginFormat.TabStop = True
        Me.rbOriginFormat.UseVisualStyleBackColor = True
        '
        'LbExportPathValue
        '
        Me.LbExportPathValue.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.LbExportPathValue, "LbExportPathValue")
        Me.LbExportPathValue.Name = "LbExportPathValue"
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnBrowse.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnBrowse.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnBrowse.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'DlgFileExport
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.LbExportPathValue)
        Me.Controls.Add(Me.rbOriginFormat)
        Me.Controls.Add(Me.rbPdfFormat)
        Me.Controls.Add(Me.LbExportPath)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgFileExport"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LbExportPath As System.Windows.Forms.Label
    Friend WithEvents rbPdfFormat As System.Windows.Forms.RadioButton
    Friend WithEvents rbOriginFormat As System.Windows.Forms.RadioButton
    Friend WithEvents LbExportPathValue As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button

End Class
