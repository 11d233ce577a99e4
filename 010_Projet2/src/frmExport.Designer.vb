<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExport))
        Me.pb13 = New System.Windows.Forms.PictureBox()
        Me.pb12 = New System.Windows.Forms.PictureBox()
        Me.pb11 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip3Label1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip3Label2 = New System.Windows.Forms.ToolStripLabel()
        CType(Me.pb13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pb13
        '
        Me.pb13.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.pb13, "pb13")
        Me.pb13.Name = "pb13"
        Me.pb13.TabStop = False
        '
        'pb12
        '
        Me.pb12.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.pb12, "pb12")
        Me.pb12.Name = "pb12"
        Me.pb12.TabStop = False
        '
        'pb11
        '
        Me.pb11.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.pb11, "pb11")
        Me.pb11.Name = "pb11"
        Me.pb11.TabStop = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip3Label1, Me.ToolStrip3Label2})
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.Name = "ToolStrip3"
        '
        'ToolStrip3Label1
        '
        Me.ToolStrip3Label1.Name = "ToolStrip3Label1"
        resources.ApplyResources(Me.ToolStrip3Label1, "ToolStrip3Label1")
        '
        'ToolStrip3Label2
        '
        Me.ToolStrip3Label2.Name = "ToolStrip3Label2"
        resources.ApplyResources(Me.ToolStrip3Label2, "ToolStrip3Label2")
        '
        'frmExport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.pb13)
        Me.Controls.Add(Me.pb12)
        Me.Controls.Add(Me.pb11)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.pb13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb13 As System.Windows.Forms.PictureBox
    Friend WithEvents pb12 As System.Windows.Forms.PictureBox
    Friend WithEvents pb11 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip3Label1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip3Label2 As System.Windows.Forms.ToolStripLabel
End Class
