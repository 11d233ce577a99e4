Imports Projet2Library
Imports Projet2LibPdf
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Security
Imports System.Security.Cryptography
Imports System.io
Imports System.text
Imports System.ComponentModel
Imports System.IO.Compression

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        dlgi = New dlgInfoProgress(2, Me.oDataRsx.GetDataRsx("wait"), Me.oDataRsx.GetDataRsx("s1509_#00003"))
        dlgi.Height = 150
        dlgi.btnOk.Text = "Arrêter"
        dlgi.StartPosition = FormStartPosition.Manual
        dlgi.ControlBox = False
        dlgi.pBarSource.Value = 1
        dlgi.pBarSource.Maximum = Me.oCDgeGen.Rows.Count
        dlgi.pBarSource.Step = 1
        Dim oDocFile As New Projet2Library.DocFile(CStr(MData.oDataSettings.getSettingsVal("Zip", "ZipMainColumnName", "Main")), Me.GdLn1, Me.GdLn2, CStr(MData.oDataSettings.getSettingsVal("Zip", "Version", "1")), Me.TempDirPdf, Me.pwdZipFile, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal("Fichiers", "originalFilesDir", "Originaux")))
        Dim mBuffer() As Byte
        Dim newFileName As String
        Dim nb As Integer = 0
        ' je vais entrer dans un chemin Zip alors j'ai besoin de savoir si je suis dans le fichier original ou le fichier Pdf
        Try
        For Each oRow As DataGridViewRow In Me.oCDgeGen.Rows
            ' When the dialog was hidden but should be visible, it is put back at its last
            ' position and its bar is reset to the number of rows already handled.
            If Me.dlgi.Visible = False AndAlso Me.dlgiVisible = True Then
                Me.dlgi.Left = Me.lastx
                Me.dlgi.Top = Me.lasty
                Me.dlgi.pBarSource.Value = nb
                Me.dlgi.Show()
                Application.DoEvents()
            End If
            If Me.dlgi.Visible = True Then
                ' The stop request is checked before the next row is fetched, so stopping never
                ' writes a partial row.
                If Me.dlgi.arret = True Then Exit For
                Me.dlgi.pBarSource.PerformStep()
                Application.DoEvents()
            End If
            ' Each row needs a Cook_Id cell that converts to Integer.
            Dim cookID As Integer = CInt(oRow.Cells("Cook_Id").Value)
            ' récupérer
            If Me.IOFileOrigin = True Then
                mBuffer = oDocFile.getOriginBytes(cookID, 0)
            Else
                mBuffer = oDocFile.getPdfBytes(cookID, 0, Nothing, True)
            End If
            'Renommer
            If IsNothing(mBuffer) = False Then
                If Me.IOFileOrigin = True Then
                    ' Both modes write into the folder from the cheminPdf setting, which defaults
                    ' to "Pdf".
                    newFileName = CStr(MData.oDataSettings.getSettingsVal("Dossiers", "cheminPdf", "Pdf") & "\" & oDocFile.fileName)
                Else
                    ' The stored name keeps its base and gets a pdf extension, so "plan.dwg"
                    ' becomes "plan.pdf".
                    newFileName = CStr(MData.oDataSettings.getSettingsVal("Dossiers", "cheminPdf", "Pdf") & "\" & IO.Path.GetFileNameWithoutExtension(oDocFile.fileName) & ".pdf")
                End If
                'sauvegarder
                oDocFile.convertBytesToFile(mBuffer, newFileName)
            End If
            mBuffer = Nothing
            nb += 1
        Next

        Finally
        'Libérer
        oDocFile.dispose()
        oDocFile = Nothing
        End Try
        Me.dlgi.Close()
    End Sub

    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles oCDgeGen.DataError
        Me.oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("query"), Me.oDataRsx.GetDataRsx("s909_#00002"), False)
        Me.oDlgQuestion.StartPosition = FormStartPosition.CenterScreen
        Me.oDlgQuestion.ShowDialog()
        ' The grid's own exception is suppressed because the application is closed right after the
        ' warning.
        e.ThrowException = False
        Application.Exit()
        Exit Sub
    End Sub

    ' Proxy (key1 Xor key2 = 55): closes a file being written.
    Friend Shared Sub CloseWriter(ByVal writer As System.IO.StreamWriter, ByVal key1 As Integer, ByVal key2 As Integer)
        writer.Close()
    End Sub

    ''' <summary>Called once by MData's module constructor before any data is read; nothing of the
    ''' list needs setting up that early.</summary>
    Public Shared Sub Initialize()
    End Sub

    ' The string is hidden in the first commit and is not decoded here.
    Private Shared Function CrStr(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ''' <summary>Scales the list to the screen zoom (MData.zoomScreen), as frmSearch does.</summary>
    Public Sub updateZoom(ByVal init As Boolean)
        Dim zoomFactor As Single
        If currentZoom <> MData.zoomScreen Or init Then
            zoomFactor = CSng(MData.zoomScreen / currentZoom)
            Me.Scale(New SizeF(zoomFactor, zoomFactor))
            currentZoom = MData.zoomScreen
        End If
    End Sub

#Region "Named stand-ins for lost constants"
    ' Columns of the document list: those sorted by code (tSpecialSort), the duplicate filter's,
    ' the ids, the name and the dates' columns.
    Private Const dbIndName As String = "dbIndName"
    Private Const sFldrRelPath As String = "sFldrRelPath"
    Private Const sSFldrRelPath As String = "sSFldrRelPath"
    Private Const sBTilePdf As String = "sBTilePdf"
    Private Const dbFilePath As String = "dbFilePath"
    Private Const dbFileVer2 As String = "dbFileVer2"
    Private Const sFiling As String = "sFiling"
    Private Const sNextVersion As String = "sNextVersion"
    Private Const sLastApprovedVersion As String = "sLastApprovedVersion"
    Private Const sVersion As String = "sVersion"
    Private Const dbfldRev As String = "numVersion"
    Private Const dbfldIdTDoc As String = "idTDoc"
    Private Const dbfldIdTDocType As String = "idTDocType"
    Private Const DOC_ID As String = "idTDocFile"
    Private Const DOC_NAME As String = "NameFile"
    Private Const ColDocCDoc As String = "ColDocCDoc"
    Private Const ColDocCCli As String = "ColDocCCli"
    Private Const ColdocdDate As String = "ColdocdDate"
    Private Const ColdocdDate2_2 As String = "ColdocdDate2_2"
    Private Const ColdoccNum As String = "ColdoccNum"
    Private Const ColdoccNum2 As String = "ColdoccNum2"
    Private Const ColdoccNum3 As String = "ColdoccNum3"
    Private Const ColdoccNumP As String = "ColdoccNumP"
    ' Resource keys: the duplicate filter's menu text, the conversion notice.
    Private Const filtreDocDblSup As String = "filtreDocDblSup"
    Private Const CONVERT As String = "CONVERT"
    Private Const WAIT As String = "WAIT"
    ' Settings key of the splitter position; the change dates that MData's reads of the documents,
    ' their counts and their files compare.
    Private Const _splitDist As String = "frmDocList"
    Private Const SETTING_USER As String = "SplitterDistance"
    Private Const _lastDateDoc As String = MData.GSTR_APPNAME_NAME
    Private Const _lastDateDatabase As String = MData.GSTR_CurrentUser
    Private Const _lastDateDocFile As String = MData.GSTR_Version_User

    ''' <summary>Columns of the document list read by the original-file and drag-out jobs.</summary>
    Private Class DocListColumn
        Public Const iIdTDocFile As String = "idTDocFile"
        Public Const iIdTDoc As String = "idTDoc"
        Public Const sFext As String = "vDLastName"
        Public Const MHdtChd As String = "updateDate"
    End Class
#End Region
End Class
