<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgSourceWeb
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgSourceWeb))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnUrl = New System.Windows.Forms.Button()
        Me.gpImportWeb = New System.Windows.Forms.GroupBox()
        Me.btnImage = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbUrlValue = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gpVisu = New System.Windows.Forms.GroupBox()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnFirst = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpImportWeb.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gpVisu.SuspendLayout()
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
        Me.OK_Button.BackColor = System.Drawing.Color.Navy
        Me.OK_Button.ForeColor = System.Drawing.Color.White
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackColor = System.Drawing.Color.Navy
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ForeColor = System.Drawing.Color.White
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'btnUrl
        '
        Me.btnUrl.BackColor = System.Drawing.Color.White
        Me.btnUrl.Cursor = System.Windows.Forms.Cursors.WaitCursor
        resources.ApplyResources(Me.btnUrl, "btnUrl")
        Me.btnUrl.ForeColor = System.Drawing.Color.Navy
        Me.btnUrl.Name = "btnUrl"
        Me.btnUrl.UseVisualStyleBackColor = False
        '
        'gpImportWeb
        '
        Me.gpImportWeb.Controls.Add(Me.btnUrl)
        Me.gpImportWeb.Controls.Add(Me.btnImage)
        resources.ApplyResources(Me.gpImportWeb, "gpImportWeb")
        Me.gpImportWeb.ForeColor = System.Drawing.Color.White
        Me.gpImportWeb.Name = "gpImportWeb"
        Me.gpImportWeb.TabStop = False
        '
        'btnImage
        '
        Me.btnImage.BackColor = System.Drawing.Color.White
        Me.btnImage.Cursor = System.Windows.Forms.Cursors.WaitCursor
        resources.ApplyResources(Me.btnImage, "btnImage")
        Me.btnImage.ForeColor = System.Drawing.Color.Navy
        Me.btnImage.Name = "btnImage"
        Me.btnImage.UseVisualStyleBackColor = False
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.Color.White
        Me.btnReset.Cursor = System.Windows.Forms.Cursors.WaitCursor
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.ForeColor = System.Drawing.Color.Navy
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'lbUrlValue
        '
        Me.lbUrlValue.BackColor = System.Drawing.Color.White
        Me.lbUrlValue.ForeColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.lbUrlValue, "lbUrlValue")
        Me.lbUrlValue.Name = "lbUrlValue"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.gpVisu)
        Me.Panel1.Controls.Add(Me.gpImportWeb)
        Me.Panel1.Controls.Add(Me.lbUrlValue)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Name = "Panel1"
        '
        'gpVisu
        '
        Me.gpVisu.Controls.Add(Me.btnReset)
        Me.gpVisu.Controls.Add(Me.btnLast)
        Me.gpVisu.Controls.Add(Me.btnDown)
        Me.gpVisu.Controls.Add(Me.btnUp)
        Me.gpVisu.Controls.Add(Me.btnFirst)
        resources.ApplyResources(Me.gpVisu, "gpVisu")
        Me.gpVisu.ForeColor = System.Drawing.Color.White
        Me.gpVisu.Name = "gpVisu"
        Me.gpVisu.TabStop = False
        '
        'btnLast
        '
        Me.btnLast.BackColor = System.Drawing.Color.White
        Me.btnLast.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnLast, "btnLast")
        Me.btnLast.ForeColor = System.Drawing.Color.Navy
        Me.btnLast.Image = Global.Projet2.My.Resources.Resources.ArrowBot1
        Me.btnLast.Name = "btnLast"
        Me.btnLast.UseVisualStyleBackColor = False
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDown.ForeColor = System.Drawing.Color.Navy
        Me.btnDown.Image = Global.Projet2.My.Resources.Resources.ArrowNext1
        Me.btnDown.Name = "btnDown"
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.Color.White
        Me.btnUp.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.ForeColor = System.Drawing.Color.Navy
        Me.btnUp.Image = Global.Projet2.My.Resources.Resources.ArrowPrev1
        Me.btnUp.Name = "btnUp"
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.Color.White
        Me.btnFirst.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnFirst, "btnFirst")
        Me.btnFirst.ForeColor = System.Drawing.Color.Navy
        Me.btnFirst.Image = Global.Projet2.My.Resources.Resources.ArrowTop1
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.UseVisualStyleBackColor = False
        '
        'DlgSourceWeb
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgSourceWeb"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpImportWeb.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gpVisu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnUrl As System.Windows.Forms.Button
    Friend WithEvents gpImportWeb As System.Windows.Forms.GroupBox
    Friend WithEvents btnImage As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbUrlValue As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents gpVisu As GroupBox
    Friend WithEvents btnFirst As Button
    Friend WithEvents btnUp As Button
    Friend WithEvents btnDown As Button
    Friend WithEvents btnLast As Button
End Class
