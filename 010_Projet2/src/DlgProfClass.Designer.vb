<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgProfClass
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgProfClass))
        Me.btnAdd = New System.Windows.Forms.Button
        Me.lbArchivage = New System.Windows.Forms.Label
        Me.CMS1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RetirerDeLarchivageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lbNbDoc = New System.Windows.Forms.Label
        Me.dgr1 = New System.Windows.Forms.DataGridView
        Me.PanOkCancel = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.CMS1.SuspendLayout()
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanOkCancel.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'lbArchivage
        '
        resources.ApplyResources(Me.lbArchivage, "lbArchivage")
        Me.lbArchivage.BackColor = System.Drawing.Color.Transparent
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
        'lbNbDoc
        '
        Me.lbNbDoc.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbNbDoc, "lbNbDoc")
        Me.lbNbDoc.ForeColor = System.Drawing.Color.White
        Me.lbNbDoc.Name = "lbNbDoc"
        '
        'dgr1
        '
        Me.dgr1.AllowUserToAddRows = False
        Me.dgr1.AllowUserToDeleteRows = False
        Me.dgr1.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgr1, "dgr1")
        Me.dgr1.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgr1.MultiSelect = False
        Me.dgr1.Name = "dgr1"
        Me.dgr1.ReadOnly = True
        Me.dgr1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'PanOkCancel
        '
        resources.ApplyResources(Me.PanOkCancel, "PanOkCancel")
        Me.PanOkCancel.BackColor = System.Drawing.Color.Transparent
        Me.PanOkCancel.Controls.Add(Me.OK_Button, 0, 0)
        Me.PanOkCancel.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.PanOkCancel.Name = "PanOkCancel"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.SystemColors.ControlLight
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
        'DlgProfClass
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Controls.Add(Me.dgr1)
        Me.Controls.Add(Me.lbNbDoc)
        Me.Controls.Add(Me.PanOkCancel)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lbArchivage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgProfClass"
        Me.ShowIcon = False
        Me.CMS1.ResumeLayout(False)
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanOkCancel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lbArchivage As System.Windows.Forms.Label
    Friend WithEvents CMS1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RetirerDeLarchivageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lbNbDoc As System.Windows.Forms.Label
    Friend WithEvents dgr1 As System.Windows.Forms.DataGridView
    Friend WithEvents PanOkCancel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
