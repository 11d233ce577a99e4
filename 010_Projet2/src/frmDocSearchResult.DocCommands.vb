' Runs the search-result window's context-menu commands, its closing and resizing, and its
' first-page preview. Print and export first load the document through
' oDataDoc.getDocumentFromDocFile and then read getFirstDocFile for the current document id. Each
' then picks one of two paths: code 1 takes one, any other value takes the other. Rename works on
' the document's first file and, when it succeeds, updates the result entry and stamps the
' database date. Closing saves the window size and splitter position, then frees the grid and data
' objects.
Imports Projet2Library
Imports Projet2LibPdf

Partial Public Class frmDocSearchResult
    Inherits System.Windows.Forms.Form

#Region "Menu session"

#End Region

#Region "Menus"

    ''' <summary>
    ''' Prints only after the document loads and the user confirms the print dialog. Code 1 builds
    ''' the PDF from the value getFirstDocFile returned; any other code builds it from idTDocFile
    ''' itself.
    ''' </summary>
    Public Sub printDoc(ByVal Code As Integer, ByVal idTDocFile As Integer)
        Dim Size As Integer
        If oDataDoc.getDocumentFromDocFile(idTDocFile) Then
            Size = MData.oDataDoc.getFirstDocFile(MData.oDataDoc.getCurrentidTDoc)
            ' With page ranges turned off, the whole PDF goes to the chosen printer settings.
            Me.PrintDialog1.AllowSomePages = False
            Me.PrintDialog1.UseEXDialog = True
            Dim result As DialogResult = Me.PrintDialog1.ShowDialog
            If result = Windows.Forms.DialogResult.OK Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Dim bFile() As Byte
                Dim oScanViewDoc As New DocFile(CStr(MData.oDataSettings.getSettingsVal("", "", "")), GdLicense, GdLicenseTessera, liZipFile, TempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, CStr(MData.oDataSettings.getSettingsVal("", "", "")))
                If Code = 1 Then
                    ' The arguments differ by branch: getPdfBytes takes the getFirstDocFile
                    ' result, while getPdfBytes2 takes the file id.
                    bFile = oScanViewDoc.getPdfBytes(Size, 0, Nothing, False)
                Else
                    bFile = oScanViewDoc.getPdfBytes2(idTDocFile, Nothing, True, False)
                End If
                Dim opdf As New PdfFile
                opdf.printWithSetup(Me.PrintDialog1.PrinterSettings, bFile)
                opdf.Dispose()

                Me.Cursor = Cursors.WaitCursor

                ' The DocFile is disposed only after printWithSetup has consumed bFile.
                oScanViewDoc.dispose()
                oScanViewDoc = Nothing
                bFile = Nothing
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

#Region "Edit"

    ''' <summary>
    ''' Exports with code 1, which makes exportDoc build its dialog from the getFirstDocFile value.
    ''' </summary>
    Private Sub cms2Item10_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cms2Item10.Click

        If isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then

            Dim idTDocFile As Integer = CInt(oCDgeGen.CurrentRow.Cells("").Value)

            exportDoc(1, idTDocFile)
        End If
    End Sub

#End Region
#Region "Doc"
    ''' <summary>
    ''' Exports with code 2, so exportDoc builds the dialog from the selected file id instead.
    ''' </summary>
    Private Sub cms2Item101_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cms2Item101.Click

        If isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then

            Dim idTDocFile As Integer = CInt(oCDgeGen.CurrentRow.Cells("").Value)

            exportDoc(2, idTDocFile)

        End If
    End Sub
#End Region

    ''' <summary>
    ''' The value read from the current row selects the document. The rename then targets that
    ''' document's first file, which is not necessarily the row's own file.
    ''' </summary>
    Private Sub cms2Item11_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cms2Item11.Click
        Dim collName As String = ""
        Dim idDRes As Integer
        If isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then

            idDRes = CInt(oCDgeGen.CurrentRow.Cells("").Value)
            ' A negative id skips the whole rename.
            If idDRes >= 0 Then

                If oDataDoc.getDocumentFromDocFile(idDRes) Then

                    Dim idTdocFile As Integer = MData.oDataDoc.getFirstDocFile(MData.oDataDoc.getCurrentidTDoc)
                    ' The DataTable row index of the first file is needed because renameFileDoc
                    ' takes both the file id and its position in oDataDoc.dt.
                    Dim docFileRow As DataRow = MData.oDataDoc.dt.Select("IdTDocFile=" & idTdocFile)(0)
                    Dim ind As Integer = MData.oDataDoc.dt.Rows.IndexOf(docFileRow)

                    If renameFileDoc(collName, idTdocFile, oDataDoc, ind, CStr(MData.oDataSettings.getSettingsVal("", "", "")), GdLicense, GdLicenseTessera, liZipFile, CStr(MData.oDataSettings.getSettingsVal("", "", "")), TempDirPdf, pwdZipFile) Then
                        ' Follow-up work runs only if collName holds text after the call. A rename
                        ' that returns True but leaves collName empty changes nothing here.
                        If collName > "" Then
                            NameChanged = True

                            ' The result entry is updated first, then the database info is
                            ' reloaded and its last date is set to now, so other readers can see
                            ' the change.
                            oDataDocSearchRes.updateDocRes(idTdocFile, idDRes)

                            MData.oDataDbGen.getDbGen()
                            MData.oDataDbGen.setLastDateDatabase("", DateTime.Now)
                        End If

                    Else
                        ' This is reached when renameFileDoc returns False.
                        oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
                        oDlgQuestion.ShowDialog()

                    End If
                End If
            End If
        End If
    End Sub

    Private Sub cms2Item12_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cms2Item12.Click

        extractList(oCDgeGen, Me.m_searchMcTitle, m_searchFilterTitle, True)


    End Sub
    ''' <summary>
    ''' The selection is checked again here, so a call with more or fewer than one selected row does
    ''' nothing. Code 1 checks features (1,1) and (1,4), while other codes check (1,2) and (1,4).
    ''' Each flag also needs gapu to be true.
    ''' </summary>
    Public Sub exportDoc(ByVal code As Integer, ByVal idTDocFile As Integer)
        Dim dis As DlgFileExport
        Dim bExportLight As Boolean
        Dim bExportHL As Boolean
        Dim FileSize As Integer
        If isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then

            If oDataDoc.getDocumentFromDocFile(idTDocFile) Then

                FileSize = MData.oDataDoc.getFirstDocFile(MData.oDataDoc.getCurrentidTDoc)

                If code = 1 Then
                    bExportLight = MData.oCtrPrf.gapu("") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1)

                    bExportHL = MData.oCtrPrf.gapu("") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4)

                    ' This dialog takes the getFirstDocFile value plus a 0 and Nothing. The other
                    ' branch passes only idTDocFile.
                    dis = New DlgFileExport(FileSize, 0, _lvmd3d, bExportLight, bExportHL, Nothing)

                Else
                    bExportLight = MData.oCtrPrf.gapu("") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 2)

                    bExportHL = MData.oCtrPrf.gapu("") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4)

                    dis = New DlgFileExport(idTDocFile, _lvmd3d, bExportLight, bExportHL)

                End If
                dis.ShowDialog()
            End If
        End If

    End Sub
    Private Sub cms2Item171_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cms2Item171.Click
        ' X is the client-space mouse X minus the form's Left. For example, client X 300 with Left
        ' 100 gives 200. Y repeats the same sequence with a fresh PointToClient call and Top.
        Dim pt As Drawing.Point = Me.PointToClient(MousePosition)

        MDoc.copyOfCopyPast(Nothing, Me.oCDgeGen, pt.X - Me.Left, Me.PointToClient(MousePosition).Y - Me.Top, TempDirPdf, pwdZipFile, GdLicense, GdLicenseTessera, True)
    End Sub

    Private Sub cms2Item172_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cms2Item172.Click
        Dim pt As Drawing.Point = Me.PointToClient(MousePosition)

        ' This handler differs from cms2Item171 only in the final False argument.
        MDoc.copyOfCopyPast(Nothing, Me.oCDgeGen, pt.X - Me.Left, Me.PointToClient(MousePosition).Y - Me.Top, TempDirPdf, pwdZipFile, GdLicense, GdLicenseTessera, False)
    End Sub
#End Region


#Region "Resize"

    Private Sub frmDocSearchResult_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.enableBGI = True
    End Sub
    ''' <summary>
    ''' Temp files are purged before the window width, height and splitter distance are saved to
    ''' settings.
    ''' </summary>
    Private Sub frmDocSearchResult_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        MDoc.purgeTempFiles(Me.TempDirFile)

        MData.oDataSettings.setDataSettings("", "", "", Me.Width)
        MData.oDataSettings.setDataSettings("", "", "", Me.Height)
        MData.oDataSettings.setDataSettings("", "", "", Me.SplitContainer1.SplitterDistance)

    End Sub

    ''' <summary>
    ''' The grid is closed first. Each data object is then disposed and set to Nothing, and the
    ''' IsNothing guards make a second pass harmless.
    ''' </summary>
    Private Sub frmDocSearchResult_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        oCDgeGen.CDgrClose()

        If Not IsNothing(Me.oDataDocSearchRes) Then
            Me.oDataDocSearchRes.dispose()
            Me.oDataDocSearchRes = Nothing

        End If

        If Not IsNothing(Me.oDataDocImg) Then
            Me.oDataDocImg.dispose()
            Me.oDataDocImg = Nothing

        End If


    End Sub

    ''' <summary>
    ''' Refreshes the preview for the current grid row.
    ''' </summary>
    Private Sub showDoc()

        ' The previous image is disposed before being replaced, so its bitmap is released rather
        ' than left for collection.
        If Not IsNothing(Me.PictureBox1.Image) Then
            Me.PictureBox1.Image.Dispose()
            Me.PictureBox1.Image = Nothing

        End If

        ' bFirstPage is cleared so that when no row is current, a page from an earlier row is not
        ' kept.
        MData.bFirstPage = Nothing
        Dim showImg As Boolean

        If Not IsNothing(Me.oCDgeGen.CurrentRow) Then

            MData.bFirstPage = oDataDocImg.getImage(CInt(Me.oCDgeGen.CurrentRow.Cells("").Value))

            If Not IsNothing(MData.bFirstPage) Then
                If MData.bFirstPage.Length > 0 Then
                    showImg = True
                Else
                    showImg = False
                End If
            Else
                showImg = False
            End If
        Else
            showImg = False
        End If


        ' showImg is True only when a current row exists and getImage returned a non-empty array.
        ' A null or zero-length result shows the docIllisible placeholder instead.
        If showImg Then

            Dim oScanViewDoc As New DocFile(CStr(MData.oDataSettings.getSettingsVal("", "", "")), GdLicense, GdLicenseTessera, liZipFile, TempDirPdf, pwdZipFile, My.Application.Culture.EnglishName, CStr(MData.oDataSettings.getSettingsVal("", "", "")))

            ' The bytes, the firstImgSize target dimensions and the picture box's Image are handed
            ' to getFirstPageResized. Refresh then repaints the box.
            oScanViewDoc.getFirstPageResized(MData.bFirstPage, firstImgSize.Width, firstImgSize.Height, PictureBox1.Image)

            PictureBox1.Refresh()

            oScanViewDoc.dispose()
            oScanViewDoc = Nothing

        Else
            PictureBox1.Image = New System.Drawing.Bitmap(MData.docIllisible)

        End If

    End Sub

#End Region


    ' Proxy: sets a switch of a file dialog (key1 Xor key2 = 11 CheckPathExists, 10 RestoreDirectory).
    Friend Shared Sub SetFileDialogOption(ByVal dlg As OpenFileDialog, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ' For example, 9 Xor 2 is binary 1011, which is 11, so CheckPathExists is set. 8 Xor 2
        ' gives 10. Any result other than 11, not just 10, sets RestoreDirectory.
        If (key1 Xor key2) = 11 Then
            dlg.CheckPathExists = value
        Else
            dlg.RestoreDirectory = value
        End If
    End Sub

#Region "Named stand-ins for lost constants"
    ' Settings tables and columns the result window reads its paths, licences and sizes from.
    Friend Const dsParamTabTableName As String = "dsParamTabTableName"
    Friend Const dsParamTabSettingsColCrit As String = "dsParamTabSettingsColCrit"
    Friend Const dsParamTabSettingsColSize As String = "dsParamTabSettingsColSize"
    Friend Const dsParamTabSettingsColDetails As String = "dsParamTabSettingsColDetails"
    ' Column of the result table holding the id of a document's search entry.
    Private Const GtsEmgpId As String = "GtsEmgpId"

    ''' <summary>Columns of the result table (TDocRes, DataDocSearchRes).</summary>
    Private Class DataGridFieldName
        ''' <summary>
        ''' The values are the literal column names the grid and table use.
        ''' </summary>
        Public Const IDTAB As String = "idTDocFile"
        Public Const IDDOC As String = "idTDoc"
        Public Const FILENAME As String = "docFileName"
        Public Const PERSO As String = "PERSO"
    End Class

    ''' <summary>Sections, keys and properties of the settings the property editor reads.</summary>
    Private Class DataVueUtilisateur
        Public Const S_DATABASE As String = "S_DATABASE"
        Public Const S_CONNECTION As String = "S_CONNECTION"
        Public Const S_PARAM As String = "S_PARAM"
        Public Const S_GENERAL As String = "S_GENERAL"
        Public Const S_PATHS As String = "S_PATHS"
        Public Const S_IMPORTDOC As String = "S_IMPORTDOC"
        Public Const S_SERVER As String = "S_SERVER"
        Public Const S_DOCSRV As String = "S_DOCSRV"
        Public Const S_WEB As String = "S_WEB"
        Public Const S_MFIELDS As String = "S_MFIELDS"
        Public Const S_DOCSRVMFIELDS As String = "S_DOCSRVMFIELDS"
        Public Const S_PATHFILEMETHOD As String = "S_PATHFILEMETHOD"
        Public Const S_GRAPHICS As String = "S_GRAPHICS"
        Public Const S_DIRGRAPH As String = "S_DIRGRAPH"
    End Class
#End Region
End Class
