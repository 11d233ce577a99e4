<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgSourceScanner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgSourceScanner))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.PanelScan = New System.Windows.Forms.Panel()
        Me.gpVisu = New System.Windows.Forms.GroupBox()
        Me.btnRotate = New System.Windows.Forms.Button()
        Me.btnZoomPlus = New System.Windows.Forms.Button()
        Me.btnZoomMoins = New System.Windows.Forms.Button()
        Me.btnZoomBestFit = New System.Windows.Forms.Button()
        Me.btnZoom100 = New System.Windows.Forms.Button()
        Me.gpScan = New System.Windows.Forms.GroupBox()
        Me.btnLanguage = New System.Windows.Forms.Button()
        Me.btnMultiScan = New System.Windows.Forms.Button()
        Me.btnSavePageNextDoc = New System.Windows.Forms.Button()
        Me.btnScan = New System.Windows.Forms.Button()
        Me.btnSavePage = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuParamScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.lbCurrentScan = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PanelScan.SuspendLayout()
        Me.gpVisu.SuspendLayout()
        Me.gpScan.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackColor = System.Drawing.SystemColors.Control
        Me.OK_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.UseVisualStyleBackColor = False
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
        'PanelScan
        '
        resources.ApplyResources(Me.PanelScan, "PanelScan")
        Me.PanelScan.BackColor = System.Drawing.Color.DimGray
        Me.PanelScan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelScan.Controls.Add(Me.gpVisu)
        Me.PanelScan.Controls.Add(Me.gpScan)
        Me.PanelScan.Name = "PanelScan"
        '
        'gpVisu
        '
        Me.gpVisu.Controls.Add(Me.btnRotate)
        Me.gpVisu.Controls.Add(Me.btnZoomPlus)
        Me.gpVisu.Controls.Add(Me.btnZoomMoins)
        Me.gpVisu.Controls.Add(Me.btnZoomBestFit)
        Me.gpVisu.Controls.Add(Me.btnZoom100)
        resources.ApplyResources(Me.gpVisu, "gpVisu")
        Me.gpVisu.ForeColor = System.Drawing.Color.White
        Me.gpVisu.Name = "gpVisu"
        Me.gpVisu.TabStop = False
        '
        'btnRotate
        '
        Me.btnRotate.BackColor = System.Drawing.Color.White
        Me.btnRotate.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnRotate, "btnRotate")
        Me.btnRotate.ForeColor = System.Drawing.Color.Navy
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.UseVisualStyleBackColor = False
        '
        'btnZoomPlus
        '
        Me.btnZoomPlus.BackColor = System.Drawing.Color.White
        Me.btnZoomPlus.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnZoomPlus, "btnZoomPlus")
        Me.btnZoomPlus.ForeColor = System.Drawing.Color.Navy
        Me.btnZoomPlus.Name = "btnZoomPlus"
        Me.btnZoomPlus.UseVisualStyleBackColor = False
        '
        'btnZoomMoins
        '
        Me.btnZoomMoins.BackColor = System.Drawing.Color.White
        Me.btnZoomMoins.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnZoomMoins, "btnZoomMoins")
        Me.btnZoomMoins.ForeColor = System.Drawing.Color.Navy
        Me.btnZoomMoins.Name = "btnZoomMoins"
        Me.btnZoomMoins.UseVisualStyleBackColor = False
        '
        'btnZoomBestFit
        '
        Me.btnZoomBestFit.BackColor = System.Drawing.Color.White
        Me.btnZoomBestFit.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnZoomBestFit, "btnZoomBestFit")
        Me.btnZoomBestFit.ForeColor = System.Drawing.Color.Navy
        Me.btnZoomBestFit.Name = "btnZoomBestFit"
        Me.btnZoomBestFit.UseVisualStyleBackColor = False
        '
        'btnZoom100
        '
        Me.btnZoom100.BackColor = System.Drawing.Color.White
        Me.btnZoom100.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnZoom100, "btnZoom100")
        Me.btnZoom100.ForeColor = System.Drawing.Color.Navy
        Me.btnZoom100.Name = "btnZoom100"
        Me.btnZoom100.UseVisualStyleBackColor = False
        '
        'gpScan
        '
        Me.gpScan.Controls.Add(Me.btnLanguage)
        Me.gpScan.Controls.Add(Me.btnMultiScan)
        Me.gpScan.Controls.Add(Me.btnSavePageNextDoc)
        Me.gpScan.Controls.Add(Me.btnScan)
        Me.gpScan.Controls.Add(Me.btnSavePage)
        Me.gpScan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.gpScan, "gpScan")
        Me.gpScan.ForeColor = System.Drawing.Color.White
        Me.gpScan.Name = "gpScan"
        Me.gpScan.TabStop = False
        '
        'btnLanguage
        '
        Me.btnLanguage.BackColor = System.Drawing.Color.White
        Me.btnLanguage.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnLanguage, "btnLanguage")
        Me.btnLanguage.ForeColor = System.Drawing.Color.Navy
        Me.btnLanguage.Name = "btnLanguage"
        Me.btnLanguage.UseVisualStyleBackColor = False
        '
        'btnMultiScan
        '
        Me.btnMultiScan.BackColor = System.Drawing.Color.White
        Me.btnMultiScan.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnMultiScan, "btnMultiScan")
        Me.btnMultiScan.ForeColor = System.Drawing.Color.Navy
        Me.btnMultiScan.Name = "btnMultiScan"
        Me.btnMultiScan.UseVisualStyleBackColor = False
        '
        'btnSavePageNextDoc
        '
        Me.btnSavePageNextDoc.BackColor = System.Drawing.Color.White
        Me.btnSavePageNextDoc.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnSavePageNextDoc, "btnSavePageNextDoc")
        Me.btnSavePageNextDoc.ForeColor = System.Drawing.Color.Navy
        Me.btnSavePageNextDoc.Name = "btnSavePageNextDoc"
        Me.btnSavePageNextDoc.UseVisualStyleBackColor = False
        '
        'btnScan
        '
        Me.btnScan.BackColor = System.Drawing.Color.White
        Me.btnScan.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnScan, "btnScan")
        Me.btnScan.ForeColor = System.Drawing.Color.Navy
        Me.btnScan.Name = "btnScan"
        Me.btnScan.UseVisualStyleBackColor = False
        '
        'btnSavePage
        '
        Me.btnSavePage.BackColor = System.Drawing.Color.White
        Me.btnSavePage.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnSavePage, "btnSavePage")
        Me.btnSavePage.ForeColor = System.Drawing.Color.Navy
        Me.btnSavePage.Name = "btnSavePage"
        Me.btnSavePage.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuParamScan})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'mnuParamScan
        '
        Me.mnuParamScan.Name = "mnuParamScan"
        resources.ApplyResources(Me.mnuParamScan, "mnuParamScan")
        '
        'lbCurrentScan
        '
        resources.ApplyResources(Me.lbCurrentScan, "lbCurrentScan")
        Me.lbCurrentScan.ForeColor = System.Drawing.Color.White
        Me.lbCurrentScan.Name = "lbCurrentScan"
        '
        'DlgSourceScanner
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lbCurrentScan)
        Me.Controls.Add(Me.PanelScan)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpButton = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgSourceScanner"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PanelScan.ResumeLayout(False)
        Me.gpVisu.ResumeLayout(False)
        Me.gpScan.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents PanelScan As System.Windows.Forms.Panel
    Friend WithEvents gpVisu As System.Windows.Forms.GroupBox
    Friend WithEvents btnZoomPlus As System.Windows.Forms.Button
    Friend WithEvents btnZoomMoins As System.Windows.Forms.Button
    Friend WithEvents btnZoomBestFit As System.Windows.Forms.Button
    Friend WithEvents btnZoom100 As System.Windows.Forms.Button
    Friend WithEvents gpScan As System.Windows.Forms.GroupBox
    Friend WithEvents btnSavePageNextDoc As System.Windows.Forms.Button
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents btnSavePage As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuParamScan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents lbCurrentScan As System.Windows.Forms.Label
    Friend WithEvents btnMultiScan As System.Windows.Forms.Button
    Friend WithEvents btnLanguage As System.Windows.Forms.Button

End Class
