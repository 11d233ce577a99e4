Imports ColumnVisibility

Namespace brabeNex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExchOwa
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExchOwa))
        Me.MainSplitter = New System.Windows.Forms.SplitContainer()
        Me.FolderTree = New System.Windows.Forms.TreeView()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.UpdateButton = New System.Windows.Forms.Button()
        Me.MainSplitter.Panel1.SuspendLayout()
        Me.MainSplitter.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainSplitter
        '
        resources.ApplyResources(Me.MainSplitter, "SplitContainer1")
        My.Resources.Resources.SetColors(Me.MainSplitter, TaggedTextCell.PickCellColor(708, 761), 363, 368)
        Me.MainSplitter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MainSplitter.Name = "SplitContainer1"
        '
        'MainSplitter.Panel1
        '
        My.Resources.Resources.SetColors(Me.MainSplitter.Panel1, TaggedTextCell.PickCellColor(579, 638), 205, 214)
        Me.MainSplitter.Panel1.Controls.Add(Me.FolderTree)
        '
        'MainSplitter.Panel2
        '
        My.Resources.Resources.SetColors(Me.MainSplitter.Panel2, TaggedTextCell.PickCellColor(122, 71), 917, 910)
        '
        'FolderTree
        '
        resources.ApplyResources(Me.FolderTree, "tv1")
        Me.FolderTree.Name = "tv1"
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "OK_Button")
        My.Resources.Resources.SetColors(Me.OkButton, TaggedTextCell.PickCellColor(192, 250), 1014, 1004)
        Me.OkButton.Name = "OK_Button"
        '
        'UpdateButton
        '
        resources.ApplyResources(Me.UpdateButton, "btnUpdate")
        Me.UpdateButton.ForeColor = System.Drawing.Color.White
        Me.UpdateButton.Name = "btnUpdate"
        '
        'frmExchOwa
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Controls.Add(Me.UpdateButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.MainSplitter)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExchOwa"
        Me.MainSplitter.Panel1.ResumeLayout(False)
        Me.MainSplitter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents FolderTree As System.Windows.Forms.TreeView
    Friend WithEvents MainSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents UpdateButton As System.Windows.Forms.Button

End Class
End Namespace
