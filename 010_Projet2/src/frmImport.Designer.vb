<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport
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

    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip3Label1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip3Label2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pb4bis As System.Windows.Forms.PictureBox
    Friend WithEvents PanelImport As System.Windows.Forms.Panel
    Friend WithEvents PBarImport As System.Windows.Forms.ProgressBar
    Friend WithEvents lbImport As System.Windows.Forms.Label
    Friend WithEvents pb3bis As System.Windows.Forms.PictureBox
    Friend WithEvents PanelChoix2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbText5 As System.Windows.Forms.Label
    Friend WithEvents Lb3 As System.Windows.Forms.Label
    Friend WithEvents Lb5 As System.Windows.Forms.Label
    Friend WithEvents lbText4 As System.Windows.Forms.Label
    Friend WithEvents Lb4 As System.Windows.Forms.Label
    Friend WithEvents lbText3 As System.Windows.Forms.Label
    Friend WithEvents PanelChoix1 As System.Windows.Forms.Panel
    Friend WithEvents lbText21 As System.Windows.Forms.Label
    Friend WithEvents lbText1 As System.Windows.Forms.Label
    Friend WithEvents lbText2 As System.Windows.Forms.Label
    Friend WithEvents lb21 As System.Windows.Forms.Label
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pb1bis As System.Windows.Forms.PictureBox
    Friend WithEvents pBarSource As System.Windows.Forms.ProgressBar
    Friend WithEvents pb14 As System.Windows.Forms.PictureBox
    Friend WithEvents pb13 As System.Windows.Forms.PictureBox
    Friend WithEvents pb12 As System.Windows.Forms.PictureBox
    Friend WithEvents pb11 As System.Windows.Forms.PictureBox
    Friend WithEvents dgr1 As System.Windows.Forms.DataGridView
    Friend WithEvents pb4 As System.Windows.Forms.PictureBox
    Friend WithEvents pb3 As System.Windows.Forms.PictureBox
    Friend WithEvents pb2 As System.Windows.Forms.PictureBox
    Friend WithEvents pb1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnStopProcess As System.Windows.Forms.Button
    Friend WithEvents lbPageOcr As System.Windows.Forms.Label
    Friend WithEvents lbSource As System.Windows.Forms.Label
    Private m_useAsDlg As Boolean
    Private m_changeUsed As Integer
    Private m_fileBytesWeb As Byte()
    Private oDataFrmSettings As Projet2Library.DataSettings
    Private oDataRsx As Projet2Library.DataRsx
    Private GdLn1 As String
    Private GdLn2 As String
    Private liZipFile As String
    Private tempDirPdf As String
    Private pwdZipFile As String
    Friend WithEvents cms2 As System.Windows.Forms.ContextMenuStrip
    Private cms2IndexColumn As Integer
    Friend WithEvents cms2Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms2Item5 As System.Windows.Forms.ToolStripMenuItem
    Private targetToolStrip3 As System.Windows.Forms.ToolStrip
    Private pb1Ok As Boolean
    Private pb2OK As Boolean
    Private pb3OK As Boolean
    Private pb4OK As Boolean
    Private m_oDocChoice As Projet2Library.DocChoice
    Private lockShowDoc As Boolean
    Private enablePaint As Boolean
    Protected _lvmd3d As LicenseValidator
    Private firstImgSize As System.Drawing.Size
    Private oDlgQuestion As DlgQuestion
    Private enableBGI As Boolean
    Private firstPlay As Boolean
    Private workImage As System.Drawing.Bitmap
    Private bmpTromb As System.Drawing.Bitmap
    Private currentZoom As Integer
    Private eventDropOutlook As System.Windows.Forms.DragEventArgs
    Private oDropOutlook As Projet2LibMAil.DropOutlook
    Private typeImport As Integer
    Private formatImport As String
    Private listFileName As String()
    Private dragEventArgs As System.Windows.Forms.DragEventArgs
    Private dragDropEnCours As Boolean
    Private dragDropDocChoice As Projet2Library.DocChoice
End Class
