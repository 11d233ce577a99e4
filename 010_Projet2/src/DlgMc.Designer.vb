<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgMc
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose afin de nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgMc))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.cbTypeMc = New System.Windows.Forms.ComboBox
        Me.tbProxi = New System.Windows.Forms.TextBox
        Me.lbTypeMc = New System.Windows.Forms.Label
        Me.lbMc = New System.Windows.Forms.Label
        Me.lbMcs = New System.Windows.Forms.Label
        Me.lbProxi = New System.Windows.Forms.Label
        Me.lbOrdre = New System.Windows.Forms.Label
        Me.chbOrdre = New System.Windows.Forms.CheckBox
        Me.tbMc1 = New System.Windows.Forms.TextBox
        Me.tbMc3 = New System.Windows.Forms.TextBox
        Me.tbMc4 = New System.Windows.Forms.TextBox
        Me.tbMc2 = New System.Windows.Forms.TextBox
        Me.tbMc5 = New System.Windows.Forms.TextBox
        Me.lbxMc = New System.Windows.Forms.ListBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        Me.OK_Button.AccessibleDescription = Nothing
        Me.OK_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackgroundImage = Nothing
        Me.OK_Button.Font = Nothing
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AccessibleDescription = Nothing
        Me.Cancel_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackgroundImage = Nothing
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = Nothing
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'cbTypeMc
        '
        Me.cbTypeMc.AccessibleDescription = Nothing
        Me.cbTypeMc.AccessibleName = Nothing
        resources.ApplyResources(Me.cbTypeMc, "cbTypeMc")
        Me.cbTypeMc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbTypeMc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbTypeMc.BackgroundImage = Nothing
        Me.cbTypeMc.Font = Nothing
        Me.cbTypeMc.FormattingEnabled = True
        Me.cbTypeMc.Items.AddRange(New Object() {resources.GetString("cbTypeMc.Items"), resources.GetString("cbTypeMc.Items1"), resources.GetString("cbTypeMc.Items2")})
        Me.cbTypeMc.Name = "cbTypeMc"
        '
        'tbProxi
        '
        Me.tbProxi.AccessibleDescription = Nothing
        Me.tbProxi.AccessibleName = Nothing
        resources.ApplyResources(Me.tbProxi, "tbProxi")
        Me.tbProxi.BackgroundImage = Nothing
        Me.tbProxi.Font = Nothing
        Me.tbProxi.Name = "tbProxi"
        '
        'lbTypeMc
        '
        Me.lbTypeMc.AccessibleDescription = Nothing
        Me.lbTypeMc.AccessibleName = Nothing
        resources.ApplyResources(Me.lbTypeMc, "lbTypeMc")
        Me.lbTypeMc.Name = "lbTypeMc"
        '
        'lbMc
        '
        Me.lbMc.AccessibleDescription = Nothing
        Me.lbMc.AccessibleName = Nothing
        resources.ApplyResources(Me.lbMc, "lbMc")
        Me.lbMc.Name = "lbMc"
        '
        'lbMcs
        '
        Me.lbMcs.AccessibleDescription = Nothing
        Me.lbMcs.AccessibleName = Nothing
        resources.ApplyResources(Me.lbMcs, "lbMcs")
        Me.lbMcs.Name = "lbMcs"
        '
        'lbProxi
        '
        Me.lbProxi.AccessibleDescription = Nothing
        Me.lbProxi.AccessibleName = Nothing
        resources.ApplyResources(Me.lbProxi, "lbProxi")
        Me.lbProxi.Name = "lbProxi"
        '
        'lbOrdre
        '
        Me.lbOrdre.AccessibleDescription = Nothing
        Me.lbOrdre.AccessibleName = Nothing
        resources.ApplyResources(Me.lbOrdre, "lbOrdre")
        Me.lbOrdre.Name = "lbOrdre"
        '
        'chbOrdre
        '
        Me.chbOrdre.AccessibleDescription = Nothing
        Me.chbOrdre.AccessibleName = Nothing
        resources.ApplyResources(Me.chbOrdre, "chbOrdre")
        Me.chbOrdre.BackgroundImage = Nothing
        Me.chbOrdre.Font = Nothing
        Me.chbOrdre.Name = "chbOrdre"
        Me.chbOrdre.UseVisualStyleBackColor = True
        '
        'tbMc1
        '
        Me.tbMc1.AccessibleDescription = Nothing
        Me.tbMc1.AccessibleName = Nothing
        resources.ApplyResources(Me.tbMc1, "tbMc1")
        Me.tbMc1.BackgroundImage = Nothing
        Me.tbMc1.Font = Nothing
        Me.tbMc1.Name = "tbMc1"
        Me.tbMc1.Tag = "0"
        '
        'tbMc3
        '
        Me.tbMc3.AccessibleDescription = Nothing
        Me.tbMc3.AccessibleName = Nothing
        resources.ApplyResources(Me.tbMc3, "tbMc3")
        Me.tbMc3.BackgroundImage = Nothing
        Me.tbMc3.Font = Nothing
        Me.tbMc3.Name = "tbMc3"
        '
        'tbMc4
        '
        Me.tbMc4.AccessibleDescription = Nothing
        Me.tbMc4.AccessibleName = Nothing
        resources.ApplyResources(Me.tbMc4, "tbMc4")
        Me.tbMc4.BackgroundImage = Nothing
        Me.tbMc4.Font = Nothing
        Me.tbMc4.Name = "tbMc4"
        '
        'tbMc2
        '
        Me.tbMc2.AccessibleDescription = Nothing
        Me.tbMc2.AccessibleName = Nothing
        resources.ApplyResources(Me.tbMc2, "tbMc2")
        Me.tbMc2.BackgroundImage = Nothing
        Me.tbMc2.Font = Nothing
        Me.tbMc2.Name = "tbMc2"
        '
        'tbMc5
        '
        Me.tbMc5.AccessibleDescription = Nothing
        Me.tbMc5.AccessibleName = Nothing
        resources.ApplyResources(Me.tbMc5, "tbMc5")
        Me.tbMc5.BackgroundImage = Nothing
        Me.tbMc5.Font = Nothing
        Me.tbMc5.Name = "tbMc5"
        '
        'lbxMc
        '
        Me.lbxMc.AccessibleDescription = Nothing
        Me.lbxMc.AccessibleName = Nothing
        resources.ApplyResources(Me.lbxMc, "lbxMc")
        Me.lbxMc.BackColor = System.Drawing.Color.LemonChiffon
        Me.lbxMc.BackgroundImage = Nothing
        Me.lbxMc.Font = Nothing
        Me.lbxMc.FormattingEnabled = True
        Me.lbxMc.Name = "lbxMc"
        '
        'DlgMc
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lbxMc)
        Me.Controls.Add(Me.tbMc5)
        Me.Controls.Add(Me.tbMc3)
        Me.Controls.Add(Me.tbMc4)
        Me.Controls.Add(Me.tbMc2)
        Me.Controls.Add(Me.tbMc1)
        Me.Controls.Add(Me.chbOrdre)
        Me.Controls.Add(Me.lbOrdre)
        Me.Controls.Add(Me.lbProxi)
        Me.Controls.Add(Me.lbMcs)
        Me.Controls.Add(Me.lbMc)
        Me.Controls.Add(Me.lbTypeMc)
        Me.Controls.Add(Me.tbProxi)
        Me.Controls.Add(Me.cbTypeMc)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgMc"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbTypeMc As System.Windows.Forms.ComboBox
    Friend WithEvents tbProxi As System.Windows.Forms.TextBox
    Friend WithEvents lbTypeMc As System.Windows.Forms.Label
    Friend WithEvents lbMc As System.Windows.Forms.Label
    Friend WithEvents lbMcs As System.Windows.Forms.Label
    Friend WithEvents lbProxi As System.Windows.Forms.Label
    Friend WithEvents lbOrdre As System.Windows.Forms.Label
    Friend WithEvents chbOrdre As System.Windows.Forms.CheckBox
    Friend WithEvents tbMc1 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc3 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc4 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc2 As System.Windows.Forms.TextBox
    Friend WithEvents tbMc5 As System.Windows.Forms.TextBox
    Friend WithEvents lbxMc As System.Windows.Forms.ListBox

End Class
