<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgViewDocHL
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgViewDocHL))
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.PanelImport = New System.Windows.Forms.Panel
        Me.PBarImport = New System.Windows.Forms.ProgressBar
        Me.lbImport = New System.Windows.Forms.Label
        Me.PanelImport.SuspendLayout()
        Me.SuspendLayout()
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
        'PanelImport
        '
        Me.PanelImport.BackColor = System.Drawing.Color.Transparent
        Me.PanelImport.Controls.Add(Me.PBarImport)
        Me.PanelImport.Controls.Add(Me.lbImport)
        resources.ApplyResources(Me.PanelImport, "PanelImport")
        Me.PanelImport.Name = "PanelImport"
        '
        'PBarImport
        '
        resources.ApplyResources(Me.PBarImport, "PBarImport")
        Me.PBarImport.Name = "PBarImport"
        '
        'lbImport
        '
        Me.lbImport.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbImport, "lbImport")
        Me.lbImport.ForeColor = System.Drawing.Color.Red
        Me.lbImport.Name = "lbImport"
        '
        'DlgViewDocHL
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.PanelImport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgViewDocHL"
        Me.ShowInTaskbar = False
        Me.PanelImport.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents PanelImport As System.Windows.Forms.Panel
    Friend WithEvents PBarImport As System.Windows.Forms.ProgressBar
    Friend WithEvents lbImport As System.Windows.Forms.Label
End Class
