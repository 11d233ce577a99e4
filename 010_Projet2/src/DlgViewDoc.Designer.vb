<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgViewDoc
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgViewDoc))
        Me.btnRotate = New System.Windows.Forms.Button
        Me.btnZoomPlus = New System.Windows.Forms.Button
        Me.btnZoomMoins = New System.Windows.Forms.Button
        Me.btnZoomBestFit = New System.Windows.Forms.Button
        Me.btnZoom100 = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lbNumPage = New System.Windows.Forms.Label
        Me.btnSearchPrevMC = New System.Windows.Forms.Button
        Me.cbSearchMC = New System.Windows.Forms.ComboBox
        Me.btnSearchNextMC = New System.Windows.Forms.Button
        Me.chkEntireW = New System.Windows.Forms.CheckBox
        Me.tbSearchText = New System.Windows.Forms.TextBox
        Me.btnSearchPrevText = New System.Windows.Forms.Button
        Me.btnSearchNextText = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnFirst = New System.Windows.Forms.Button
        Me.lbWait = New System.Windows.Forms.Label
        Me.btnSetupPrint = New System.Windows.Forms.Button
        Me.lbSearchText = New System.Windows.Forms.Label
        Me.lbSearchMC = New System.Windows.Forms.Label
        Me.dgr1 = New System.Windows.Forms.DataGridView
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'lbNumPage
        '
        resources.ApplyResources(Me.lbNumPage, "lbNumPage")
        Me.lbNumPage.ForeColor = System.Drawing.Color.White
        Me.lbNumPage.Name = "lbNumPage"
        '
        'btnSearchPrevMC
        '
        Me.btnSearchPrevMC.BackColor = System.Drawing.Color.White
        Me.btnSearchPrevMC.BackgroundImage = Global.Projet2.My.Resources.Resources.ArrowLeft2
        resources.ApplyResources(Me.btnSearchPrevMC, "btnSearchPrevMC")
        Me.btnSearchPrevMC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearchPrevMC.ForeColor = System.Drawing.Color.Navy
        Me.btnSearchPrevMC.Name = "btnSearchPrevMC"
        Me.btnSearchPrevMC.UseVisualStyleBackColor = False
        '
        'cbSearchMC
        '
        Me.cbSearchMC.ForeColor = System.Drawing.Color.Navy
        Me.cbSearchMC.FormattingEnabled = True
        resources.ApplyResources(Me.cbSearchMC, "cbSearchMC")
        Me.cbSearchMC.Name = "cbSearchMC"
        '
        'btnSearchNextMC
        '
        Me.btnSearchNextMC.BackColor = System.Drawing.Color.White
        Me.btnSearchNextMC.BackgroundImage = Global.Projet2.My.Resources.Resources.ArrowRight2
        resources.ApplyResources(Me.btnSearchNextMC, "btnSearchNextMC")
        Me.btnSearchNextMC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearchNextMC.ForeColor = System.Drawing.Color.Navy
        Me.btnSearchNextMC.Name = "btnSearchNextMC"
        Me.btnSearchNextMC.UseVisualStyleBackColor = False
        '
        'chkEntireW
        '
        resources.ApplyResources(Me.chkEntireW, "chkEntireW")
        Me.chkEntireW.ForeColor = System.Drawing.Color.White
        Me.chkEntireW.Name = "chkEntireW"
        Me.chkEntireW.UseVisualStyleBackColor = True
        '
        'tbSearchText
        '
        resources.ApplyResources(Me.tbSearchText, "tbSearchText")
        Me.tbSearchText.Name = "tbSearchText"
        '
        'btnSearchPrevText
        '
        Me.btnSearchPrevText.BackColor = System.Drawing.Color.White
        Me.btnSearchPrevText.BackgroundImage = Global.Projet2.My.Resources.Resources.ArrowLeft2
        resources.ApplyResources(Me.btnSearchPrevText, "btnSearchPrevText")
        Me.btnSearchPrevText.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearchPrevText.ForeColor = System.Drawing.Color.Navy
        Me.btnSearchPrevText.Name = "btnSearchPrevText"
        Me.btnSearchPrevText.UseVisualStyleBackColor = False
        '
        'btnSearchNextText
        '
        Me.btnSearchNextText.BackColor = System.Drawing.Color.White
        Me.btnSearchNextText.BackgroundImage = Global.Projet2.My.Resources.Resources.ArrowRight2
        resources.ApplyResources(Me.btnSearchNextText, "btnSearchNextText")
        Me.btnSearchNextText.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearchNextText.ForeColor = System.Drawing.Color.Navy
        Me.btnSearchNextText.Name = "btnSearchNextText"
        Me.btnSearchNextText.UseVisualStyleBackColor = False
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
        'lbWait
        '
        Me.lbWait.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lbWait, "lbWait")
        Me.lbWait.ForeColor = System.Drawing.Color.Navy
        Me.lbWait.Name = "lbWait"
        '
        'btnSetupPrint
        '
        Me.btnSetupPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSetupPrint.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnSetupPrint, "btnSetupPrint")
        Me.btnSetupPrint.ForeColor = System.Drawing.Color.Navy
        Me.btnSetupPrint.Name = "btnSetupPrint"
        Me.btnSetupPrint.UseVisualStyleBackColor = False
        '
        'lbSearchText
        '
        resources.ApplyResources(Me.lbSearchText, "lbSearchText")
        Me.lbSearchText.ForeColor = System.Drawing.Color.White
        Me.lbSearchText.Name = "lbSearchText"
        '
        'lbSearchMC
        '
        resources.ApplyResources(Me.lbSearchMC, "lbSearchMC")
        Me.lbSearchMC.ForeColor = System.Drawing.Color.White
        Me.lbSearchMC.Name = "lbSearchMC"
        '
        'dgr1
        '
        Me.dgr1.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.dgr1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgr1, "dgr1")
        Me.dgr1.Name = "dgr1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'DlgViewDoc
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.dgr1)
        Me.Controls.Add(Me.btnSetupPrint)
        Me.Controls.Add(Me.btnRotate)
        Me.Controls.Add(Me.btnLast)
        Me.Controls.Add(Me.btnZoomBestFit)
        Me.Controls.Add(Me.btnZoomPlus)
        Me.Controls.Add(Me.btnZoom100)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnZoomMoins)
        Me.Controls.Add(Me.lbSearchMC)
        Me.Controls.Add(Me.chkEntireW)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnSearchNextMC)
        Me.Controls.Add(Me.btnFirst)
        Me.Controls.Add(Me.btnSearchNextText)
        Me.Controls.Add(Me.btnSearchPrevText)
        Me.Controls.Add(Me.tbSearchText)
        Me.Controls.Add(Me.btnSearchPrevMC)
        Me.Controls.Add(Me.lbSearchText)
        Me.Controls.Add(Me.cbSearchMC)
        Me.Controls.Add(Me.lbWait)
        Me.Controls.Add(Me.lbNumPage)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgViewDoc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.dgr1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnLast As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents btnZoomPlus As System.Windows.Forms.Button
    Friend WithEvents btnZoomMoins As System.Windows.Forms.Button
    Friend WithEvents btnZoomBestFit As System.Windows.Forms.Button
    Friend WithEvents btnZoom100 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lbNumPage As System.Windows.Forms.Label
    Friend WithEvents btnSearchNextMC As System.Windows.Forms.Button
    Friend WithEvents cbSearchMC As System.Windows.Forms.ComboBox
    Friend WithEvents btnSearchPrevMC As System.Windows.Forms.Button
    Friend WithEvents tbSearchText As System.Windows.Forms.TextBox
    Friend WithEvents btnSearchPrevText As System.Windows.Forms.Button
    Friend WithEvents btnSearchNextText As System.Windows.Forms.Button
    Friend WithEvents chkEntireW As System.Windows.Forms.CheckBox
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents lbWait As System.Windows.Forms.Label
    Friend WithEvents btnSetupPrint As System.Windows.Forms.Button
    Friend WithEvents lbSearchText As System.Windows.Forms.Label
    Friend WithEvents lbSearchMC As System.Windows.Forms.Label
    Friend WithEvents dgr1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip

End Class
