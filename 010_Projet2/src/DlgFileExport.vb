' Lets the user export a stored document to disk, either in its original format or as a PDF.
' Choosing a format through either radio button calls getFilebytes, which loads the bytes through
' a DocFile built from account settings, builds a file name and fills the path label with a
' default path. Browse can replace that path with a save-dialog choice. OK writes the held bytes
' to the path shown, first deleting any existing file there if it is closed. The load handler
' creates the DocFile and DataRsx before checking any radio button, because checking one fetches
' bytes through them.
Imports System.Globalization
Imports Projet2Library
Public Class DlgFileExport

    ''' <summary>
    ''' Document id and index used by the first constructor; the second constructor sets m_idTDoc to
    ''' -1, which getFilebytes reads as the cue to fetch by m_idTDocFile instead.
    ''' </summary>
    Private m_idTDoc As Integer
    Private m_index As Integer
    Private m_idTDocFile As Integer
    Private m_expoAuto As Boolean
    Private m_expoPdfAuto As Boolean
    Private m_labelVersion As String

    Private oDataRsx As DataRsx
    Private GdLicense As String
    Private GdLicenseTessera As String
    Private TempDirPdf As String
    Private pwdZipFile As String

    Private saveFileDialog1 As New SaveFileDialog()
    Private oDocFile As DocFile
    ''' <summary>
    ''' Suggested export name built by getFilebytes; Browse uses it as the save dialog's default
    ''' name and takes the original extension from it.
    ''' </summary>
    Private fileName As String

    ''' <summary>
    ''' Bytes of the chosen format, filled by getFilebytes and written by OK; Nothing until a format
    ''' is chosen or when the fetch returns none.
    ''' </summary>
    Private fileBytes As Byte()

    'License for 3d Visualisation
    Protected _lvmd3d As LicenseValidator

    Public Sub New(ByVal idTDoc As Integer, ByVal index As Integer, ByVal lvmd3d As LicenseValidator, ByVal expoAuto As Boolean, ByVal expoPdfAuto As Boolean, ByVal labelVersion As String)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.TopMost = True
        Icon = My.Resources.myDoc3D_icon
        setButton(Me.OK_Button)
        setButton(Me.Cancel_Button)
        setButton(Me.btnBrowse)

        m_idTDoc = idTDoc
        m_index = index
        _lvmd3d = lvmd3d
        m_expoAuto = expoAuto
        m_expoPdfAuto = expoPdfAuto
        m_labelVersion = labelVersion

    End Sub

    ''' <summary>
    ''' Opens the dialog for a document file id. No version label is passed, so m_labelVersion stays
    ''' Nothing and names get no suffix; setButton is not applied to the buttons here.
    ''' </summary>
    Public Sub New(ByVal idTDocFile As Integer, ByVal lvmd3d As LicenseValidator, ByVal expoAuto As Boolean, ByVal expoPdfAuto As Boolean)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.TopMost = True
        Icon = My.Resources.myDoc3D_icon

        m_idTDoc = -1
        m_idTDocFile = idTDocFile
        _lvmd3d = lvmd3d
        m_expoAuto = expoAuto
        m_expoPdfAuto = expoPdfAuto

    End Sub

    Private Sub DlgFileExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim baseName As String

        baseName = My.Resources.ResourceManager.BaseName

        ' Loads this form's localized strings, keyed by form name and the current culture; every
        ' message dialog here reads its text from it.
        oDataRsx = New DataRsx(IO.Path.GetFileNameWithoutExtension(baseName), Me.Name, GetType(frmLogin).Assembly, New CultureInfo(My.Application.Culture.Name))

        'Account Settings

        TempDirPdf = oDataSettings.getSettingsVal(SETTINGS_IMPORT, SETTINGS_CONVERSION_ROOT_DIR, CONV_PATH_PDF)

        pwdZipFile = oDataSettings.getSettingsVal(SETTINGS_IMPORT, SETTINGS_CONVERSION_ROOT_DIR, PWD_ZIP_FILE)

        GdLicense = oDataSettings.getSettingsVal(SETTINGS_IMPORT, DMC3D_SN, LICENSE_KEY)
        GdLicenseTessera = oDataSettings.getSettingsVal(SETTINGS_IMPORT, DMC3D_SN_CL, LICENSE_KEY)

        ' The DocFile gets the license keys, temporary PDF folder and zip password read above; all
        ' later byte fetches and the final write go through it.
        oDocFile = New DocFile(oDataSettings.getSettingsVal(SETTINGS_IMPORT, SETTINGS_FILE_FILTER, SETTINGS_LG_MAX_FR), GdLicense, GdLicenseTessera, CStr(oDataSettings.getSettingsVal(SETTINGS_IMPORT, SETTINGS_CONVERSION_ROOT_DIR, DOCHIGHLIGHT_REP)), TempDirPdf, pwdZipFile,
                                My.Application.Culture.EnglishName, CStr(oDataSettings.getSettingsVal(SETTINGS_IMPORT, SETTINGS_CONVERSION_ROOT_DIR, DOCUMENTUR_LOC_LSL)))

        LbExportPathValue.Text = NO_FILE_PATH

        ' Set once oDocFile and oDataRsx exist: checking a format fetches its bytes.
        rbOriginFormat.Checked = m_expoAuto           'True => Pas de choix du format
        rbPdfFormat.Checked = m_expoPdfAuto           'True => Pas de choix du format

        ' Automatically adds a file extension if the user does not type one in.
        ' The default is false.
        saveFileDialog1.AddExtension = False

        ' Use the AutoUpgrade feature.
        ' The default is True.
        saveFileDialog1.AutoUpgradeEnabled = True

        ' Displays a warning if the user specifies the name of a file that does not exist. 
        ' The default is False.
        saveFileDialog1.CheckFileExists = False

        ' Displays a warning if the user specifies a path that does not exist. 
        ' The default is True.
        saveFileDialog1.CheckPathExists = True
        saveFileDialog1.RestoreDirectory = True
        saveFileDialog1.FilterIndex = 1
    End Sub

    ''' <summary>
    ''' Disposes the save dialog this form owns and drops the document object and bytes.
    ''' </summary>
    Private Sub DlgFileExport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        saveFileDialog1.Dispose()

        oDocFile = Nothing
        If Not IsNothing(fileBytes) Then
            fileBytes = Nothing
        End If

    End Sub

    Private Sub rbPdfFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPdfFormat.CheckedChanged

        If rbPdfFormat.Checked Then
            rbOriginFormat.Checked = False
            getFilebytes()
        End If

    End Sub

    Private Sub rbOriginFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOriginFormat.CheckedChanged

        If rbOriginFormat.Checked Then

            rbPdfFormat.Checked = False

            getFilebytes()

        End If

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim ext As String

        Dim dlg As DlgQuestion

        If Not (rbPdfFormat.Checked Or rbOriginFormat.Checked) Then
            dlg = New DlgQuestion(Me.oDataRsx.GetDataRsx(tbSelectFirstChoice), Me.oDataRsx.GetDataRsx(tbVisualChoice), False)
            dlg.ShowDialog()
        Else

            ' Opens in the folder the last export was saved to (the filter is set below).
            saveFileDialog1.InitialDirectory = CStr(oDataSettings.getSettingsVal(SETTINGS_IMPORT, SETTINGS_CONVERSION_ROOT_DIR, IMPORT_OUTPUT_DIR))

            saveFileDialog1.FileName = fileName

            If rbPdfFormat.Checked Then
                ext = FilePDFEnd
                saveFileDialog1.Filter = "PDF Files (*" & ext & ")|*" & ext
            Else
                ' Drops the leading dot for the filter pattern, e.g. "plan.docx" gives ".docx",
                ' then "docx".
                ext = IO.Path.GetExtension(fileName)
                ext = Strings.Right(ext, ext.Length - 1)
                saveFileDialog1.Filter = oDocFile.getFileTypeProg(oDocFile.getFileType()) & " (*." & ext & ")|*." & ext
            End If

            saveFileDialog1.DefaultExt = ext

            ' Show the Dialog.
            ' If the user clicked OK in the dialog and a 
            ' file was selected, keep its path.
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then

                LbExportPathValue.Text = saveFileDialog1.FileName

                ' Stores the chosen folder so the next Browse opens there.
                oDataSettings.setDataSettings(SETTINGS_IMPORT, SETTINGS_CONVERSION_ROOT_DIR, IMPORT_OUTPUT_DIR, IO.Path.GetDirectoryName(saveFileDialog1.FileName))

            Else
                ' Cancelling clears the default path set by getFilebytes, so OK will then write
                ' nothing.
                LbExportPathValue.Text = NO_FILE_PATH
            End If

        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim err As Boolean
        Dim dlg As DlgQuestion
        Dim dlgConv As DlgQuestion

        err = False

        If rbPdfFormat.Checked Or rbOriginFormat.Checked Then

            ' The label counts as a path only when it compares greater than NO_FILE_PATH;
            ' otherwise no file is written, yet err stays False and the dialog closes with OK.
            If String.Compare(LbExportPathValue.Text, NO_FILE_PATH, False) > 0 Then

                ' Dir returns the file's name when it exists and an empty string when it does not,
                ' so this branch runs only for an existing target.
                If String.Compare(Dir(LbExportPathValue.Text, FileAttribute.Normal), "", False) > 0 Then

                    If MDoc.verifFileClosed(LbExportPathValue.Text) Then

                        Try
                            ' A failed delete is ignored; the write below then meets the file
                            ' still in place.
                            IO.File.Delete(LbExportPathValue.Text)
                        Catch ex As Exception
                        End Try

                    Else
                        err = True

                        dlg = New DlgQuestion(oDataRsx.GetDataRsx(tbBadFileProperties), oDataRsx.GetDataRsx(tbBadFileImport), False)
                        dlg.ShowDialog()
                    End If

                End If

                If Not err Then
                    ' Missing bytes block the close only for PDF; for the original format the
                    ' dialog closes with OK having written nothing.
                    If Not IsNothing(fileBytes) Then

                        oDocFile.convertBytesToFile(fileBytes, LbExportPathValue.Text)

                    ElseIf rbPdfFormat.Checked Then

                        err = True
                        dlgConv = New DlgQuestion(oDataRsx.GetDataRsx(tbSelectFirstChoice), oDataRsx.GetDataRsx(tbNo3DPerspective), False)
                        dlgConv.ShowDialog()

                    End If
                End If

            End If

            If Not err Then
                Me.DialogResult = DialogResult.OK

                oDocFile = Nothing
                fileBytes = Nothing
                Me.Close()
            End If

        Else

            dlg = New DlgQuestion(oDataRsx.GetDataRsx(tbSelectFirstChoice), oDataRsx.GetDataRsx(tbVisualChoice), False)
            dlg.ShowDialog()

        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = DialogResult.Cancel

        oDocFile = Nothing
        fileBytes = Nothing
        Me.Close()

    End Sub

    ''' <summary>
    ''' Fetches the bytes of the checked format and rebuilds fileName and the default path; both
    ''' radio handlers call it each time a format is selected. The test on m_idTDoc picks the id the
    ''' form was opened with.
    ''' </summary>
    Public Sub getFilebytes()
        Dim ext As String
        Dim dlg As DlgQuestion

        LbExportPathValue.Text = NO_FILE_PATH

        Me.Cursor = Cursors.WaitCursor

        If rbPdfFormat.Checked Then
            If m_idTDoc > -1 Then
                fileBytes = oDocFile.getPdfBytes(m_idTDoc, m_index, Nothing, False)
            Else
                fileBytes = oDocFile.getPdfBytes2(m_idTDocFile, Nothing, True, False)
            End If

            ' A null PDF result shows a message, but the name and path are still built, so OK
            ' later reports the missing bytes.
            If IsNothing(fileBytes) Then
                dlg = New DlgQuestion(Me.oDataRsx.GetDataRsx(tbPwdIncorrectMc), Me.oDataRsx.GetDataRsx(tbLogoutSession), False)
                dlg.ShowDialog()
            End If

            fileName = oDocFile.getFileName(m_idTDocFile)
            ext = IO.Path.GetExtension(fileName)

            If Not IsNothing(m_labelVersion) AndAlso String.Compare(m_labelVersion, NO_FILE_PATH, False) > 0 Then
                ' Swaps the extension for FilePDFEnd and inserts the version label, e.g.
                ' "plan.dwg" with label "B" becomes "plan_B" followed by FilePDFEnd.
                fileName = Strings.Left(fileName, fileName.Length - ext.Length) & "_" & m_labelVersion & FilePDFEnd
            Else
                fileName = Strings.Left(fileName, fileName.Length - ext.Length) & FilePDFEnd
            End If

        Else

            If m_idTDoc > -1 Then
                fileBytes = oDocFile.getOriginBytes(m_idTDoc, m_index)
            Else
                fileBytes = oDocFile.getOriginBytes(m_idTDocFile)
            End If

            ' This is a string comparison: a label such as "2" adds "_2" before the extension
            ' ("part.step" gives "part_2.step"), while "0" keeps oDocFile's name unchanged.
            If Not IsNothing(m_labelVersion) AndAlso m_labelVersion > "0" Then
                fileName = System.IO.Path.GetFileNameWithoutExtension(oDocFile.fileName) & "_" & m_labelVersion & System.IO.Path.GetExtension(oDocFile.fileName)
            Else
                fileName = oDocFile.fileName
            End If

        End If

        ' The default target is the settings folder plus the built name, so OK can export without
        ' Browse.
        LbExportPathValue.Text = oDataSettings.getSettingsVal(SETTINGS_IMPORT, TAG_DLG_TXBOX_DB_DIR, DOCUMENTUR_REP) & "\" & fileName

        Me.Cursor = Cursors.Default

    End Sub


    ' Proxy (key1 Xor key2 = 98): appends the text to the builder.
    Friend Shared Sub AppendText(ByVal sb As System.Text.StringBuilder, ByVal s As String, ByVal key1 As Integer, ByVal key2 As Integer)
        sb.Append(s)
    End Sub
End Class
