Namespace ColumnVisibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadingDialog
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

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoadingDialog))
        Me.BarSourceLabel = New System.Windows.Forms.Label()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbBarSource
        '
        resources.ApplyResources(Me.BarSourceLabel, "lbBarSource")
        TaggedTextCell.ApplyLabelFlag(Me.BarSourceLabel, True, 788, 805)
        My.Resources.Resources.SetColors(Me.BarSourceLabel, TaggedTextCell.PickCellColor(95, 98), 810, 817)
        My.Resources.Resources.SetColors(Me.BarSourceLabel, TaggedTextCell.PickCellColor(580, 638), 85, 79)
        Me.BarSourceLabel.Name = "lbBarSource"
        '
        'pBarSource
        '
        resources.ApplyResources(Me.ProgressBar, "pBarSource")
        My.Resources.Resources.SetColors(Me.ProgressBar, TaggedTextCell.PickCellColor(815, 789), 412, 391)
        My.Resources.Resources.SetColors(Me.ProgressBar, TaggedTextCell.PickCellColor(661, 683), 786, 776)
        Me.ProgressBar.Name = "pBarSource"
        Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OkButton, "OK_Button")
        Me.OkButton.BackColor = TaggedTextCell.PickCellColor(619, 598)
        My.Resources.Resources.SetColors(Me.OkButton, TaggedTextCell.PickCellColor(831, 773), 786, 776)
        Me.OkButton.Name = "OK_Button"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'pree
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(50, 50, 50)
        Me.BackgroundImage = My.Resources.Resources.LoadingBackground
        Me.ControlBox = False
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.BarSourceLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "pree"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BarSourceLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents OkButton As System.Windows.Forms.Button
End Class
End Namespace
