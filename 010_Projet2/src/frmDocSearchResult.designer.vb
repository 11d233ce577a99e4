<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocSearchResult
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocSearchResult))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.BackColor = System.Drawing.Color.Gray
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox1)
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.MaximumSize = New System.Drawing.Size(591, 836)
        Me.PictureBox1.MinimumSize = New System.Drawing.Size(591, 836)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'frmDocSearchResult
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Controls.Add(Me.SplitContainer1)
        Me.HelpButton = True
        Me.MinimizeBox = False
        Me.Name = "frmDocSearchResult"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Public NotesChanged As Boolean
    Public NameChanged As Boolean
    Public DocRemoved As Boolean
    Public NewVersion As Boolean


    Friend WithEvents oCDgeGen As CDgrGen

#Region "Var I/O DatBase, search and display"
    Private oDataDocSearchRes As Projet2Library.DataDocSearchRes
    Private oDataDocImg As Projet2Library.DataDocImg
    Private m_dtTDocRes As DataTable

    Private oDataDocSub1 As Projet2Library.DataDocSub

    Private oDataDocSub2 As Projet2Library.DataDocSub

    Private oDataDocSub3 As Projet2Library.DataDocSub

    Private oDataDocSub4 As Projet2Library.DataDocSub

#End Region
#Region "Combo type Criteria and DbField"
    Private cms1 As ContextMenuStrip
    Private cms1IndexColumn As Integer
    Friend WithEvents cms1Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item11 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents cms1Item2 As System.Windows.Forms.ToolStripMenuItem


    Friend WithEvents cms1Item4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item6 As System.Windows.Forms.ToolStripMenuItem

    Private cms2 As ContextMenuStrip
    Private cms2IndexColumn As Integer
    Friend WithEvents cms2Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item61 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item81 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item91 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item101 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item171 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item172 As System.Windows.Forms.ToolStripMenuItem
#End Region

    Private oDataRsx As Projet2Library.DataRsx
    Private oDataFrmSettings As Projet2Library.DataSettings

    Private lbTitre As Label
    Private idDocFileList As System.Text.StringBuilder
    Private GdLicense As String
    Private GdLicenseTessera As String
    Private liZipFile As String
    Private TempDirPdf As String
    Private pwdZipFile As String
    Private TempDirFile As String
    Private m_bufFilterMc As String
    Private m_searchFilterTitle As String
    Private m_searchMcTitle As String
    Private lockShowDoc As Boolean           ' Lock flag for viewDoc 
    Protected _lvmd3d As LicenseValidator

#Region "Fields a revoir"
    Dim firstImgSize As Size
    Private oDlgQuestion As DlgQuestion
#End Region

#Region "TextBox and zoom & Help combo"
    Dim tSpecialSort As String()
    Dim enableBGI As Boolean
    Dim currentZoom As Integer

#End Region

End Class
