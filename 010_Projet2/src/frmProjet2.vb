' Designer-managed half of the main application form: it owns the disposal of designer components
' and declares the menu items for licence, encryption, database cleanup, scanner, mail client,
' version control and document modes. It also holds fields that other partial parts of the class
' share. These include references to the child screens, colour and cursor state, and the data kept
' from an Outlook or file drop until that drop is processed.
Imports QlmLicenseLib
Imports Projet2Library
Imports Projet2LibScan
Imports Projet2LibMail
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components
            ' must not be touched. The container stays Nothing when no designer component was ever
            ' added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in any part of this partial class subscribe to each item's
    ''' Click event.
    ''' </summary>
    Friend WithEvents AProposDeMyDoc3DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SiteWebToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutilsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnregistrezVotreLicenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ValiditéDeVotreLicenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CryptageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CrypterLaBaseDeDonnéesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CléDeCryptageEnCoursToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClésDeCryptageDéjaUtiliséesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NettoyageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SuppressionMCMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompacterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ScannerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParamétrageScannerMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientDeMessagerieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CtrlVersionsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StandardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabletteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The child screens are stored as fields so that the same instance stays reachable from every
    ''' event handler of the form, rather than living only inside one method.
    ''' </summary>
    Private fMain As frmMain
    Private fDoc As frmDocChoice
    Private fImport As frmImport
    Private fSearch As frmSearch
    Private fExport As frmExport

    Private oDataRsx As Projet2Library.DataRsx
    Private bLogOk As Boolean
    Dim computerID As String
    Dim tooltip1 As System.Windows.Forms.ToolTip

    Private startup As Boolean

    Private oColor As Color

    Private oSplashScreen1 As SplashScreen1

    Private savedCursor As Cursor
    Private oViewDocPdf As DlgViewDoc

    '-------------
    ' OUTLOOK
    '-------------
    Private eventDropOutlook As DragEventArgs
    ''' <summary>
    ''' These fields keep the Outlook drop's helper, import type, format and file names alive beyond
    ''' the DragDrop handler, so code that runs later can still read the dropped data.
    ''' </summary>
    Private oDropOutlook As Projet2LibMAil.DropOutlook
    Private typeImport As Integer
    Private formatImport As String
    Private listFileName() As String

    '------------
    ' DragNdrop
    '------------
    Private dragEventArgs As DragEventArgs
    ''' <summary>
    ''' These fields hold the chosen document type and the integer result of processing a file drop,
    ''' for the code that runs after the drop finishes.
    ''' </summary>
    Private dragDropDocChoice As Projet2Library.DocChoice
    Private resultProcess As Integer

    ''' <summary>
    ''' Invoked on the form's thread once the drop has been processed, with the name of the screen
    ''' to refresh (majAftertDragDrop).
    ''' </summary>
    Public Delegate Sub aftertDragDropHandler(ByVal lastFormName As String)
End Class
