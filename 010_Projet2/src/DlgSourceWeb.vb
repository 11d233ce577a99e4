' A Windows Forms dialog that builds a PDF from screen captures, each tied to a web address, and
' stores it as a pending document file. The user picks an address, which is the default, the
' single address ImportWeb finds, or a choice from a list. The user then captures an image with
' FPickImage and titles it in a confirm dialog. Each confirmed capture is appended to three
' parallel arrays, and saveIMages rebuilds pdfBytes from all of them, putting the bytes passed to
' the constructor first when non-empty. OK rebuilds once more and hands pdfBytes to importWebFile,
' while window position and size go through the settings store.
Imports Projet2LibPdf
Imports Projet2Library
Imports Projet2LibWeb
Imports Projet2LibScan
Imports System.Collections.Specialized

Public Class DlgSourceWeb
    Inherits Form
    Private m_oDataDocFileTemp As DataDocFileTemp
    ''' <summary>
    ''' PDF bytes supplied by the caller; when non-empty they are placed before the new captures in
    ''' every rebuilt PDF, and btnReset drops them.
    ''' </summary>
    Private m_fileBytesWeb() As Byte
    Private oImportWeb As ImportWeb
    Private url As String
    Private oDataRsx As DataRsx
    Private tempDirPdf As String
    Private pwdZipFile As String
    ''' <summary>
    ''' ImageUrl, ImageBitmapList and ImageTitle are parallel: the same index describes one capture.
    ''' All three stay Nothing until the first confirmed capture, and OK uses that to tell whether
    ''' anything was captured.
    ''' </summary>
    Private ImageUrl() As String
    Private ImageBitmapList() As Drawing.Bitmap
    Private ImageTitle() As String
    Private pathFileImageTemp, fileImageTemp As String
    Private filePdfImageName As String
    Private oPdf As PdfFile
    ''' <summary>
    ''' Read from settings; the address is cut to this many characters before it is stored.
    ''' </summary>
    Private UrlMaxLength As Integer
    ''' <summary>
    ''' Result of the latest saveIMages; shown in the viewer and stored by importWebFile.
    ''' </summary>
    Private pdfBytes() As Byte
    Private otherWebBrowsers As StringCollection
    ''' <summary>
    ''' Passed unchanged to addNewDocFileTemp.
    ''' </summary>
    Private m_changeUsed As Integer
    Private WithEvents oViewDoc As ViewDoc

    ''' <summary>
    ''' Stores the caller's data, reads paths, the zip password, the address limit and the browser
    ''' list from the settings store, and restores the saved window placement.
    ''' </summary>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal changeUsed As Integer, ByVal oDataDocFileTemp As DataDocFileTemp, ByVal fileBytesWeb() As Byte)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez toutes les initialisations après l'appel InitializeComponent().
        SetFormTitle(Me, True)
        Me.Icon = My.Resources.pelvaVex_icon
        setButton(Me.OK_Button)
        setButton(Me.Cancel_Button)
        m_oDataDocFileTemp = oDataDocFileTemp
        m_fileBytesWeb = fileBytesWeb
        m_changeUsed = changeUsed
        oImportWeb = New ImportWeb()
        Dim baseName As String = My.Resources.ResourceManager.BaseName

        oDataRsx = New DataRsx(Trim(baseName),
                           Me.GetType().Name,
                           GetType(frmLogin).Assembly,
                           New System.Globalization.CultureInfo(My.Application.Culture.Name))
        tempDirPdf = CStr(oDataSettings.getSettingsVal(My.Settings.SEC_CONFIG, My.Settings.tempPdfDir, My.Settings.DirectoryToDocPdf))
        pwdZipFile = CStr(oDataSettings.getSettingsVal(My.Settings.SEC_CONFIG, My.Settings.tempPdfDir, My.Settings.pwdPelvaVexFile))
        fileImageTemp = CStr(oDataSettings.getSettingsVal(My.Settings.SEC_CONFIG, My.Settings.tempPdfDir, My.Settings.nameImageTemp))
        pathFileImageTemp = CStr(oDataSettings.getSettingsVal(My.Settings.SEC_CONFIG, My.Settings.tempPdfDir, My.Settings.tempIMg) & path.splitPath & fileImageTemp)
        ' The name is the fileImage setting, fourteen digits from year down to second, then
        ' ".pdf", fixed for the dialog's lifetime.
        filePdfImageName = My.Settings.fileImage & Format(Now, "yyyyMMddHHmmss") & defFileDocPdf
        UrlMaxLength = CInt(oDataSettings.getSettingsVal(My.Settings.SEC_CONFIG, My.Settings.UrlBrowserSection, "UrlMaxLength"))
        Me.otherWebBrowsers = CType(oDataSettings.getSettingsVal(My.Settings.SEC_CONFIG, My.Settings.UrlBrowserSection, My.Settings.otherWebBrowsers), StringCollection)
        Dim oPoint As Object = oDataSettings.getSettingsVal(My.Settings.SEC_SCAN, My.Settings.Position, path.Point)
        ' No saved location means the dialog is centred on its parent; otherwise the saved point
        ' is reused.
        If IsNothing(oPoint) = True Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.Location = oPoint
        End If
        Dim oSize As Size = oDataSettings.getSettingsVal(My.Settings.SEC_SCAN, My.Settings.Size, path.Size)
        ' A saved size is applied only when one was found.
        If IsNothing(oSize) = False Then
            Me.Size = oSize
        End If
        ' The viewer fills the space right of gpVisu and below lbUrlValue, less a 10 px margin.
        ' For example, Panel1 width 800, gpVisu left 10 and width 200 gives 800 - 10 - 200 - 10 =
        ' 580. ResizeEnd reuses the same formulas.
        oViewDoc = New ViewDoc(ln1, ln2, Me.Panel1.Width - Me.gpVisu.Left - Me.gpVisu.Width - 10, Me.Panel1.Height - Me.lbUrlValue.Top - Me.lbUrlValue.Height - 10)

    End Sub
    Private Sub DlgSourceWeb_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Starts from the default address; it is replaced below only when ImportWeb reports
        ' exactly one address, so zero or several keep the default.
        url = My.Settings.UrlDefaultValue
        Me.lbUrlValue.Text = Me.url
        Me.oViewDoc.BorderStyle = BorderStyle.None
        Me.oViewDoc.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        Me.oViewDoc.Left = Me.gpVisu.Left + Me.gpVisu.Width + 10
        Me.oViewDoc.Top = Me.lbUrlValue.Height + Me.lbUrlValue.Top + 10
        ' Text boxes directly inside the viewer become read-only but keep their selection visible
        ' without focus.
        setEdit(Me.oViewDoc, False)
        setHideSelection(Me.oViewDoc, False)

        Me.Panel1.Controls.Add(Me.oViewDoc)
        ' initUrlList must run before getUrlList, which reads what it prepared.
        Me.oImportWeb.initUrlList(Me.otherWebBrowsers)
        Dim listUrl() As String = Me.oImportWeb.getUrlList()

        If IsNothing(listUrl) = False AndAlso listUrl.Length = 1 Then
            url = listUrl(0)
            Me.lbUrlValue.Text = url
        End If

    End Sub
    ''' <summary>
    ''' Saves location and size under the same section and keys the constructor reads, so the next
    ''' opening restores them.
    ''' </summary>
    Private Sub DlgSourceWeb_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        oDataSettings.setDataSettings(My.Settings.SEC_SCAN,
                                     My.Settings.Position,
                                     path.Point,
                                     Me.Location)
        oDataSettings.setDataSettings(My.Settings.SEC_SCAN, My.Settings.Size, path.Size, Me.Size)
    End Sub
    ''' <summary>
    ''' Releases the viewer, any open PdfFile and every captured bitmap; the arrays and bytes are
    ''' then dropped.
    ''' </summary>
    Private Sub DlgSourceWeb_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        oViewDoc.Dispose()
        oViewDoc = Nothing
        oImportWeb = Nothing
        If IsNothing(Me.oPdf) = False Then
            Me.oPdf.Dispose()
            Me.oPdf = Nothing
        End If
        If IsNothing(Me.ImageBitmapList) = False Then
            Dim J As Integer
            For J = 0 To Me.ImageBitmapList.Count() - 1 Step +1
                Me.ImageBitmapList(J).Dispose()
            Next
            ImageBitmapList = Nothing
        End If
        If IsNothing(Me.pdfBytes) = False Then
            Me.pdfBytes = Nothing
        End If

    End Sub
    Private Sub DlgSourceWeb_HelpButtonClicked(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        showHelp(Me, My.Settings.SourceWebSect)
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With at least one capture, the PDF is rebuilt, stored and the result is OK. Otherwise a
        ' question is shown, its answer is not read, and the result is Cancel.
        If IsNothing(Me.ImageBitmapList) = False Then
            saveIMages()
            importWebFile()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Dim oDlgQuestion As New DlgQuestion(confirmAnnuleSaisie(Me), dialogTitleText(Me.oDataRsx, ""), False)
            oDlgQuestion.ShowDialog()
            oDlgQuestion.Dispose()
            oDlgQuestion = Nothing
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
        If IsNothing(Me.oPdf) = False Then
            Me.oPdf.Dispose()
        End If
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If IsNothing(Me.oPdf) = False Then
            Me.oPdf.Dispose()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnUrl_Click(sender As System.Object, e As System.EventArgs) Handles btnUrl.Click
        Dim oDlgListe As DlgListe
        Dim versions() As String = Nothing
        Dim urlList() As String = Nothing
        Dim i As Integer
        ' restoreListVersion must run before the two lists are read.
        Me.oImportWeb.restoreListVersion(Me.otherWebBrowsers)
        versions = Me.oImportWeb.getSaveVersionList()
        urlList = Me.oImportWeb.getSaveDirIdxList()

        oDlgListe = New DlgListe()
        oDlgListe.Text = dialogTitleText(Me.oDataRsx, "")
        oDlgListe.ListBox1.Items.Clear()
        oDlgListe.ListBox2.Items.Clear()
        ' ListBox1 gets the directory index entries and ListBox2 the versions, paired by index.
        ' The loop runs over the version count, so urlList needs at least as many entries.
        If IsNothing(versions) = False Then
            If versions.Length > 0 Then
                For i = 0 To versions.Length() - 1 Step +1
                    oDlgListe.ListBox1.Items.Add(urlList(i))
                    oDlgListe.ListBox2.Items.Add(versions(i))
                Next
                oDlgListe.ListBox1.SelectedIndex = 0
                oDlgListe.ListBox2.SelectedIndex = 0
            End If
        End If
        oDlgListe.ShowDialog()
        ' The chosen address is the text selected in ListBox2.
        If oDlgListe.DialogResult = Windows.Forms.DialogResult.OK And oDlgListe.ListBox1.SelectedIndex >= 0 Then
            Me.url = CStr(oDlgListe.ListBox2.Items(oDlgListe.ListBox2.SelectedIndex))
            Me.lbUrlValue.Text = Me.url
        End If
        oDlgListe.Dispose()

    End Sub
    Private Sub btnImage_Click(sender As System.Object, e As System.EventArgs) Handles btnImage.Click
        Dim oDlgSourceWebConfirm As DlgSourceWebConfirm
        Dim oFpickImage As FPickImage
        oFpickImage = New FPickImage(Application.OpenForms)
        ' The dialog goes behind other windows during capture, and DoEvents lets the screen
        ' repaint before and after the picker runs.
        Me.SendToBack()
        oFpickImage.HideScreen = True
        oFpickImage.FileImage = Me.fileImageTemp
        oFpickImage.PathImage = Me.pathFileImageTemp
        Application.DoEvents()
        oFpickImage.ShowDialog()
        Application.DoEvents()
        Me.BringToFront()
        oDlgSourceWebConfirm = New DlgSourceWebConfirm()
        oDlgSourceWebConfirm.ShowDialog()
        If oDlgSourceWebConfirm.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The first capture creates arrays of length 1. Later ones grow each array by one
            ' while keeping earlier entries, so with two captures the arrays reach length 3 and
            ' the new one lands at index 2.
            If IsNothing(Me.ImageBitmapList) = True Then
                ReDim Preserve ImageUrl(0)
                ReDim Preserve ImageBitmapList(0)
                ReDim Preserve ImageTitle(0)
            Else
                ReDim Preserve ImageUrl(ImageTitle.Length())
                ReDim Preserve ImageBitmapList(ImageBitmapList.Length())
                ReDim Preserve ImageTitle(ImageTitle.Length())
            End If
            ' All three arrays use the same last index, keeping them aligned.
            ImageUrl(ImageTitle.Length() - 1) = Me.url
            ImageBitmapList(ImageBitmapList.Length() - 1) = oFpickImage.vBitmap
            ImageTitle(ImageTitle.Length() - 1) = oDlgSourceWebConfirm.tbTitre.Text
        End If
        oFpickImage.Dispose()
        oFpickImage = Nothing
        ' After each confirmed capture the PDF is rebuilt from every capture so far, and the
        ' viewer jumps to its last page, where the newest image is.
        If oDlgSourceWebConfirm.DialogResult = DialogResult.OK Then
            saveIMages()
            If IsNothing(Me.pdfBytes) = False Then
                Me.oViewDoc.showDoc(Me.pdfBytes)
                Me.oViewDoc.getLastPAge()
            End If
        End If
        oDlgSourceWebConfirm.Dispose()
        oDlgSourceWebConfirm = Nothing
    End Sub
    Private Sub btnFirst_Click(sender As System.Object, e As System.EventArgs) Handles btnFirst.Click
        ' A wait cursor is shown while the viewer changes page.
        Me.Cursor = Cursors.WaitCursor
        Me.oViewDoc.getFirstPage()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnDown_Click(sender As System.Object, e As System.EventArgs) Handles btnDown.Click
        Me.Cursor = Cursors.WaitCursor
        Me.oViewDoc.getNextPage()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnUp_Click(sender As System.Object, e As System.EventArgs) Handles btnUp.Click
        Me.Cursor = Cursors.WaitCursor
        Me.oViewDoc.getPreviousPage()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        Me.Cursor = Cursors.WaitCursor
        Me.oViewDoc.getLastPAge()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        ' Dropping the caller's bytes means the next PDF holds only captures taken after the
        ' reset. Bitmaps are disposed before their array is released.
        Me.m_fileBytesWeb = Nothing
        Me.ImageUrl = Nothing
        If IsNothing(Me.ImageBitmapList) = False Then
            For Each oBitmap As Drawing.Bitmap In Me.ImageBitmapList
                oBitmap.Dispose()
            Next
        End If
        Me.ImageBitmapList = Nothing
        Me.ImageTitle = Nothing
        Me.oViewDoc.resetShowDoc()
        If IsNothing(Me.oPdf) = False Then
            Me.oPdf.Dispose()
            Me.oPdf = Nothing
        End If
    End Sub
    ''' <summary>
    ''' A new PdfFile renders all captures with their addresses and titles into oBuffer. When the
    ''' caller's bytes are non-empty, concatene receives them followed by oBuffer and fills
    ''' pdfBytes. When they are Nothing or empty, oBuffer becomes pdfBytes as is.
    ''' </summary>
    Private Sub saveIMages()
        Dim oBuffer() As Byte
        oBuffer = Nothing
        Me.oPdf = New PdfFile()
        Me.oPdf.saveImagesInPdf(Me.ImageUrl, Me.ImageBitmapList, Me.ImageTitle, oBuffer)
        If IsNothing(Me.m_fileBytesWeb) = False Then
            If Me.m_fileBytesWeb.Length > 0 Then
                Me.oPdf.concatene(Me.m_fileBytesWeb, oBuffer, Me.pdfBytes)
            Else
                Me.pdfBytes = oBuffer
            End If
        Else
            Me.pdfBytes = oBuffer
        End If
        Me.oPdf.Dispose()
        Me.oPdf = Nothing
        oBuffer = Nothing
    End Sub
    Private Sub importWebFile()
        Dim oDocFile As DocFile
        ' Nothing is stored when no PDF was built.
        If IsNothing(Me.pdfBytes) = False Then
            ' Title, subject, author and keywords come from the scan section with a default for
            ' each, and the owner from the config section. The file lands in tempDirPdf under the
            ' timestamped name with the zip password.
            oDocFile = New DocFile(CStr(oDataSettings.getSettingsVal(My.Settings.SEC_SCAN, My.Settings.docTitre, Title_def)),
                                   CStr(oDataSettings.getSettingsVal(My.Settings.SEC_SCAN, My.Settings.sujet, Subject_def)),
                                   CStr(oDataSettings.getSettingsVal(My.Settings.SEC_SCAN, My.Settings.auteur, Author_def)),
                                   CStr(oDataSettings.getSettingsVal(My.Settings.SEC_SCAN, My.Settings.mots_clefs, Keywords_def)),
                                   Me.tempDirPdf,
                                   Me.filePdfImageName,
                                   Me.pwdZipFile,
                                   My.Application.Culture.LCID,
                                   CStr(oDataSettings.getSettingsVal(My.Settings.SEC_CONFIG, My.Settings.proprietaire, Copyright_def)))
            ' Creation and update dates are both the moment of storage.
            oDocFile.setFileCreaDate(DateTime.Now)
            oDocFile.setFileMajDate(DateTime.Now)
            ' For example, with UrlMaxLength 255 a 300-character address keeps its first 255
            ' characters.
            If Me.url.Length > Me.UrlMaxLength Then
                Me.url = Microsoft.VisualBasic.Strings.Left(Me.url, Me.UrlMaxLength)
            End If
            ' The document is added for the current login, with the caller's change value and file
            ' list, and the address is attached to it.
            Dim idx As Integer = oDocFile.addNewDocFileTemp(idTLogin, Me.m_changeUsed, Me.m_oDataDocFileTemp, Me.pdfBytes, FichierZIP, PDF, Me.url, TDOCUMENT.TEXT)
            oDocFile = Nothing
        End If
    End Sub
    ' Named stand-ins for lost constants: parts of setting names, the default file extension and
    ' the values this dialog gives a new pending file.
    Private Class path
        ''' <summary>
        ''' Joins the temporary image directory and file name in the constructor.
        ''' </summary>
        Public Const splitPath As String = "\"
        ''' <summary>
        ''' Key names under the scan section for the saved window location and size.
        ''' </summary>
        Public Const Point As String = "Location"
        Public Const Size As String = "Size"
    End Class
    Private Enum TDOCUMENT
        TEXT = 0
    End Enum
    Private Const defFileDocPdf As String = ".pdf"
    Private Const Title_def As String = "Value"
    Private Const Subject_def As String = "Value"
    Private Const Author_def As String = "Value"
    Private Const Keywords_def As String = "Value"
    Private Const Copyright_def As String = "Value"
    Private Const FichierZIP As Integer = 0
    Private Const PDF As Integer = 0

    ' Proxy (key1 Xor key2 = 41): the type of a type handle.
    Friend Shared Function GetTypeFromHandle(ByVal handle As RuntimeTypeHandle, ByVal key1 As Integer, ByVal key2 As Integer) As Type
        Return Type.GetTypeFromHandle(handle)
    End Function

    ' The text boxes inside a control: editable or not, selection kept or hidden without focus.
    Private Shared Sub setEdit(ByVal ctrl As Control, ByVal edit As Boolean)
        ' Only direct children are visited; text boxes nested deeper keep their state.
        For Each tb As TextBoxBase In ctrl.Controls.OfType(Of TextBoxBase)()
            tb.ReadOnly = Not edit
        Next
    End Sub
    Private Shared Sub setHideSelection(ByVal ctrl As Control, ByVal hide As Boolean)
        For Each tb As TextBoxBase In ctrl.Controls.OfType(Of TextBoxBase)()
            tb.HideSelection = hide
        Next
    End Sub
    ' The title of the question asked when the dialog is left with nothing captured, and a text
    ' read from the resources.
    Private Function confirmAnnuleSaisie(ByVal frm As Form) As String
        ' The question text is the caption of the form passed in.
        Return frm.Text
    End Function
    Private Shared Function dialogTitleText(ByVal rsx As DataRsx, ByVal key As String) As String
        ' The text is looked up in the dialog's resources by key; this dialog passes an empty key.
        Return rsx.GetDataRsx(key)
    End Function
    Private Sub DlgSourceWeb_ResizeEnd(sender As System.Object, e As System.EventArgs) Handles MyBase.ResizeEnd
        ' Applies the constructor's layout formulas to the new panel size, then setNewSize lets
        ' the viewer adapt its content.
        Me.oViewDoc.Left = Me.gpVisu.Left + Me.gpVisu.Width + 10
        Me.oViewDoc.Top = Me.lbUrlValue.Height + Me.lbUrlValue.Top + 10
        Me.oViewDoc.Width = Me.Panel1.Width - Me.gpVisu.Left - Me.gpVisu.Width - 10
        Me.oViewDoc.Height = Me.Panel1.Height - Me.lbUrlValue.Top - Me.lbUrlValue.Height - 10
        Me.oViewDoc.setNewSize()
    End Sub

    ' Proxy (key1 Xor key2 = 41): the type of a type handle.
    Friend Shared Function TypeFromHandle(ByVal handle As RuntimeTypeHandle, ByVal key1 As Integer, ByVal key2 As Integer) As Type
        ' Returns the type for the handle; both integer arguments are ignored.
        Return Type.GetTypeFromHandle(handle)
    End Function
End Class
