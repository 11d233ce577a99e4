Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttachmentListForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttachmentListForm))
        Me.OkButton = New System.Windows.Forms.Button
        Me.ItemsList = New System.Windows.Forms.ListBox
        Me.RowMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CancelButton = New System.Windows.Forms.Button
        Me.ListLabel = New System.Windows.Forms.Label
        Me.RowMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "btnOk")
        Me.OkButton.BackColor = Global.My.MyApplication.ChooseColor(184, 170)
        Me.OkButton.FlatAppearance.MouseOverBackColor = Global.My.MyApplication.ChooseColor(925, 911)
        Me.OkButton.ForeColor = Global.My.MyApplication.ChooseColor(913, 897)
        Me.OkButton.Name = "btnOk"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'ItemsList
        '
        resources.ApplyResources(Me.ItemsList, "ListBox1")
        Me.ItemsList.ContextMenuStrip = Me.RowMenu
        Me.ItemsList.FormattingEnabled = True
        Me.ItemsList.Name = "ListBox1"
        '
        'RowMenu
        '
        Me.RowMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteItem, Me.CopyItem})
        Me.RowMenu.Name = "CMS1"
        resources.ApplyResources(Me.RowMenu, "CMS1")
        '
        'DeleteItem
        '
        Me.DeleteItem.Name = "SupprimerToolStripMenuItem"
        resources.ApplyResources(Me.DeleteItem, "SupprimerToolStripMenuItem")
        '
        'CopyItem
        '
        Me.CopyItem.Name = "CopierToolStripMenuItem"
        resources.ApplyResources(Me.CopyItem, "CopierToolStripMenuItem")
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "btnCancel")
        Me.CancelButton.BackColor = Global.My.MyApplication.ChooseColor(886, 868)
        Me.CancelButton.FlatAppearance.MouseOverBackColor = Global.My.MyApplication.ChooseColor(233, 251)
        Me.CancelButton.ForeColor = System.Drawing.Color.White
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'ListLabel
        '
        Me.ListLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ListLabel, "lbListe")
        Me.ListLabel.ForeColor = System.Drawing.Color.White
        Me.ListLabel.Name = "lbListe"
        '
        'AttachmentListForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.BackgroundImage = Global.My.Resources.Resources.GetImage
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ItemsList)
        Me.Controls.Add(Me.ListLabel)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLANNEVEL"
        Me.ShowInTaskbar = False
        Me.RowMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents ItemsList As System.Windows.Forms.ListBox
    Friend WithEvents RowMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteItem As System.Windows.Forms.ToolStripMenuItem
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents CopyItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListLabel As System.Windows.Forms.Label

End Class
End Namespace
