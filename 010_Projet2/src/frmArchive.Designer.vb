<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArchive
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArchive))
        Me.lv1 = New System.Windows.Forms.ListView
        Me.btnAdd = New System.Windows.Forms.Button
        Me.lbArchivage = New System.Windows.Forms.Label
        Me.CMS1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RetirerDeLarchivageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DtpBefore = New System.Windows.Forms.DateTimePicker
        Me.lbBefore1 = New System.Windows.Forms.Label
        Me.lbBefore2 = New System.Windows.Forms.Label
        Me.lbNbDoc = New System.Windows.Forms.Label
        Me.PanelOkCancel = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.chkVerArchiv = New System.Windows.Forms.CheckBox
        Me.lbVerNiv = New System.Windows.Forms.Label
        Me.tbVerNiv = New System.Windows.Forms.TextBox
        Me.CMS1.SuspendLayout()
        Me.PanelOkCancel.SuspendLayout()
        Me.SuspendLayout()
        '
        'lv1
        '
        Me.lv1.HideSelection = False
        resources.ApplyResources(Me.lv1, "lv1")
        Me.lv1.BackColor = System.Drawing.Color.White
        Me.lv1.FullRowSelect = True
        Me.lv1.Name = "lv1"
        Me.lv1.UseCompatibleStateImageBehavior = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'lbArchivage
        '
        Me.lbArchivage.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbArchivage, "lbArchivage")
        Me.lbArchivage.ForeColor = System.Drawing.Color.White
        Me.lbArchivage.Name = "lbArchivage"
        '
        'CMS1
        '
        Me.CMS1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RetirerDeLarchivageToolStripMenuItem})
        Me.CMS1.Name = "CMS1"
        resources.ApplyResources(Me.CMS1, "CMS1")
        '
        'RetirerDeLarchivageToolStripMenuItem
        '
        Me.RetirerDeLarchivageToolStripMenuItem.Name = "RetirerDeLarchivageToolStripMenuItem"
        resources.ApplyResources(Me.RetirerDeLarchivageToolStripMenuItem, "RetirerDeLarchivageToolStripMenuItem")
        '
        'DtpBefore
        '
        Me.DtpBefore.CalendarMonthBackground = System.Drawing.SystemColors.Window
        Me.DtpBefore.CalendarTitleBackColor = System.Drawing.Color.Transparent
        Me.DtpBefore.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.DtpBefore, "DtpBefore")
        Me.DtpBefore.Name = "DtpBefore"
        '
        'lbBefore1
        '
        resources.ApplyResources(Me.lbBefore1, "lbBefore1")
        Me.lbBefore1.ForeColor = System.Drawing.Color.White
        Me.lbBefore1.Name = "lbBefore1"
        '
        'lbBefore2
        '
        resources.ApplyResources(Me.lbBefore2, "lbBefore2")
        Me.lbBefore2.ForeColor = System.Drawing.Color.White
        Me.lbBefore2.Name = "lbBefore2"
        '
        'lbNbDoc
        '
        resources.ApplyResources(Me.lbNbDoc, "lbNbDoc")
        Me.lbNbDoc.ForeColor = System.Drawing.Color.White
        Me.lbNbDoc.Name = "lbNbDoc"
        '
        'PanelOkCancel
        '
        resources.ApplyResources(Me.PanelOkCancel, "PanelOkCancel")
        Me.PanelOkCancel.BackColor = System.Drawing.Color.Transparent
        Me.PanelOkCancel.Controls.Add(Me.OK_Button, 0, 0)
        Me.PanelOkCancel.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.PanelOkCancel.Name = "PanelOkCancel"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.Color.Transparent
        Me.OK_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.OK_Button.ForeColor = System.Drawing.Color.Black
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Cancel_Button.ForeColor = System.Drawing.Color.Black
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'chkVerArchiv
        '
        resources.ApplyResources(Me.chkVerArchiv, "chkVerArchiv")
        Me.chkVerArchiv.BackColor = System.Drawing.Color.Transparent
        Me.chkVerArchiv.ForeColor = System.Drawing.Color.White
        Me.chkVerArchiv.Name = "chkVerArchiv"
        Me.chkVerArchiv.UseVisualStyleBackColor = False
        '
        'lbVerNiv
        '
        resources.ApplyResources(Me.lbVerNiv, "lbVerNiv")
        Me.lbVerNiv.ForeColor = System.Drawing.Color.White
        Me.lbVerNiv.Name = "lbVerNiv"
        '
        'tbVerNiv
        '
        resources.ApplyResources(Me.tbVerNiv, "tbVerNiv")
        Me.tbVerNiv.Name = "tbVerNiv"
        '
        'frmArchive
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Controls.Add(Me.lbBefore2)
        Me.Controls.Add(Me.chkVerArchiv)
        Me.Controls.Add(Me.tbVerNiv)
        Me.Controls.Add(Me.lbVerNiv)
        Me.Controls.Add(Me.DtpBefore)
        Me.Controls.Add(Me.lbBefore1)
        Me.Controls.Add(Me.PanelOkCancel)
        Me.Controls.Add(Me.lbArchivage)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lbNbDoc)
        Me.Controls.Add(Me.lv1)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArchive"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.CMS1.ResumeLayout(False)
        Me.PanelOkCancel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lv1 As System.Windows.Forms.ListView
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lbArchivage As System.Windows.Forms.Label
    Friend WithEvents CMS1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RetirerDeLarchivageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DtpBefore As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbBefore1 As System.Windows.Forms.Label
    Friend WithEvents lbBefore2 As System.Windows.Forms.Label
    Friend WithEvents lbNbDoc As System.Windows.Forms.Label
    Friend WithEvents PanelOkCancel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents chkVerArchiv As System.Windows.Forms.CheckBox
    Friend WithEvents lbVerNiv As System.Windows.Forms.Label
    Friend WithEvents tbVerNiv As System.Windows.Forms.TextBox

End Class
