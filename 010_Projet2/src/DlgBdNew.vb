' Lists the template database files found in a configured folder and copies the one the user picks
' to a new location, which becomes the new database. The constructor fills the list through
' initLv1. The OK button then runs one of two copy paths, chosen by the flag given to the
' constructor. Both paths read and write settings through MData.oDataSettings and take every
' message from oDataRsx. The public newDataBaseFile carries the result: a full path on success,
' "none/null" or an empty string otherwise, and OK_Button_Click turns it into the dialog result.
Imports Projet2Library
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Public Class DlgBdNew
    ''' <summary>
    ''' Result read by the caller after the dialog closes. "none/null" means nothing was created and
    ''' "" means the save step stopped early; both give DialogResult.Cancel.
    ''' </summary>
    Public newDataBaseFile As String

    ''' <summary>
    ''' Full paths of the template files found by the constructor; initLv1 copies each one into the
    ''' hidden second column of lv1.
    ''' </summary>
    Dim m_dbNames() As String
    ''' <summary>
    ''' Resource lookup used for every caption and message shown by this form, keyed by resource
    ''' names such as "CBdNew_DLG3".
    ''' </summary>
    Dim oDataRsx As DataRsx
    ''' <summary>
    ''' Chooses the copy path in OK_Button_Click: True runs creaNewBd(True), False runs creaNewBd2.
    ''' </summary>
    Protected m_mb As Boolean
    Public Sub New(ByVal mb As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        MForm.setForm(Me, True)

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)
        Dim mainBdPath As String
        ' The resource base name's extension part is dropped on the next line. For example,
        ' "App.My.Resources" gives "App.My", and that name, with this form's name, the assembly of
        ' frmLogin and the current culture, selects the resources.
        Dim appPath As String = My.Resources.ResourceManager.BaseName

        oDataRsx = New DataRsx(System.IO.Path.GetFileNameWithoutExtension(appPath), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        ' The template folder is the resource value appended to the executable's folder.
        ' Directory.GetFiles throws if that folder is missing, and the exception leaves the
        ' constructor.
        mainBdPath = My.Application.Info.DirectoryPath & "\" & oDataRsx.GetDataRsx("CSETTINGS_BDDIR")
        ' Only .sqlite files directly inside the folder are listed; subfolders are not searched.
        Me.m_dbNames = System.IO.Directory.GetFiles(mainBdPath, "*.sqlite", System.IO.SearchOption.TopDirectoryOnly)
        ' With no template found, the list stays unbuilt, m_mb keeps False and newDataBaseFile
        ' stays Nothing.
        If Not IsNothing(m_dbNames) AndAlso m_dbNames.Length > 0 Then
            m_mb = mb
            initLv1()
            ' Starting from the sentinel lets OK_Button_Click report Cancel when a copy path
            ' returns before choosing a file.
            Me.newDataBaseFile = "none/null"
        End If

    End Sub



    Private Sub DlgBdNew_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        lv1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Builds a two-column details view: a visible name column and a zero-width column holding the
    ''' full path. creaNewBd, creaNewBd2 and getIdDefaultBdModel read that path through SubItems(1).
    ''' </summary>
    Sub initLv1()
        Dim dbFullPath As String
        Dim bdFileNameLongUi As String
        Dim bdFileNameShortUi As String
        Dim Item As System.Windows.Forms.ListViewItem

        With lv1
            .View = View.Details
            .FullRowSelect = True
            .Scrollable = True
            .Sorting = SortOrder.None
            .MultiSelect = False
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

            ' The first column takes almost the whole control width, so the hidden path column
            ' never shows.
            .Columns.Add(oDataRsx.GetDataRsx("CBASECHOIX_NAME"), .Width - 5, HorizontalAlignment.Left)
            .Columns.Add("", 0, HorizontalAlignment.Center)
            .ShowItemToolTips = True
        End With

        For ib As Integer = 0 To m_dbNames.Length - 1

            ' A failure on one template is swallowed, so only that row is missing and the loop
            ' goes on with the next file.
            Try

                bdFileNameShortUi = System.IO.Path.GetFileNameWithoutExtension(m_dbNames(ib))
                ' The description file sits next to the template with the same base name. For
                ' example, Base\Model.sqlite pairs with Base\Model.txt.
                dbFullPath = System.IO.Path.GetDirectoryName(m_dbNames(ib)) & "\" & System.IO.Path.GetFileNameWithoutExtension(m_dbNames(ib)) & ".txt"
                bdFileNameLongUi = readBdFileTxt(dbFullPath)

                Item = New System.Windows.Forms.ListViewItem(bdFileNameShortUi, 0)
                Item.Checked = True
                '*acces
                Item.SubItems.Add(m_dbNames(ib).ToString)
                ' The tooltip is the text of the paired description file, or empty when that file
                ' can't be read.
                Item.ToolTipText = bdFileNameLongUi
                lv1.Items.Add(Item)
                '/*acces
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Returns the whole text of a file, or "" on any error such as a missing file.
    ''' FileShare.ReadWrite lets the read succeed while another process has the file open for
    ''' writing, and Encoding.Default decodes it with the system's default code page.
    ''' </summary>
    Public Function readBdFileTxt(ByVal fileNameTxt As String) As String
        Dim fs As System.IO.FileStream
        Dim sr As System.IO.StreamReader
        Dim txt As String = ""
        Try
            fs = New System.IO.FileStream(fileNameTxt, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            sr = New System.IO.StreamReader(fs, System.Text.Encoding.Default)
            txt = sr.ReadToEnd()
            sr.Close()
            fs.Close()
        Catch ex As Exception
            txt = ""
        End Try
        Return txt
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A row must be selected. Without one, an error message is shown and the form stays open.
        If lv1.SelectedIndices.Count > 0 Then
            If m_mb Then
                creaNewBd(True)
            Else
                creaNewBd2()
            End If


            ' Only a real path counts as success. The sentinel and the empty string both close the
            ' form with Cancel.
            If Me.newDataBaseFile <> "none/null" AndAlso Me.newDataBaseFile <> "" Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.Close()
        Else

            '*acces
            Dim oDataQuestion As DlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CSETTINGS_INITERROR1"),
                                                                   oDataRsx.GetDataRsx("CSETTINGS_INITERROR3"), False)
            oDataQuestion.ShowDialog()

            '/*acces
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ' Créé une nouvelle bd à partir d'un dossier dont la source est contenu dans DB3DDOCUMENET/BASE
    ' et contenant toute la structure ainsi que les trace de la bd myDoc3D
    Sub creaNewBd(ByVal choixBd As Boolean)
        Dim source As String
        Dim id As Integer
        Dim ddpath As String
        ' The save dialog is created up front but shown only after the user confirms the copy.
        Dim SaveFileDialog_dd As New SaveFileDialog
        Dim sDate As String
        Dim oDataQuestion As DlgQuestion


        If lv1.SelectedIndices.Count <> 0 Then
            ' With no selection, getIdDefaultBdModel picks a row by matching settings text against
            ' the stored paths.
            id = lv1.SelectedIndices(0)
        Else
            id = getIdDefaultBdModel(lv1)
        End If

        If id >= 0 Then
            '*acces
            source = lv1.Items(id).SubItems(1).Text
            ' The stored default database path is cut down to its folder when it compares greater
            ' than the sentinel string.
            ddpath = CStr(MData.oDataSettings.getSettingsVal("ProjectName", "DatabaseFile", "defaultDdPath"))
            If ddpath > "none/null" Then
                ddpath = System.IO.Path.GetDirectoryName(ddpath)
            End If
            '/*acces

        Else
            Exit Sub
        End If


        Dim dateFileProps As New FileInfo(source)
        ' A template that has vanished since the list was built ends the method silently, leaving
        ' newDataBaseFile unchanged.
        If Not dateFileProps.Exists Then
            Exit Sub
        End If

        ' si bd choisie comme base au lancement
        If choixBd Then
            ' *acces
            ''**DlgBdChoice********************
            oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG2"),
                                            oDataRsx.GetDataRsx("CBdNew_DLG3") &
                                            lv1.Items(id).SubItems(0).Text & vbLf &
                                            oDataRsx.GetDataRsx("CBdNew_DLG4"), True)
            ''**/DlgBdChoice******************
            '/*acces
        Else
            ''**DlgMcBuild********************
            '*acces
            oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG5"),
                                            oDataRsx.GetDataRsx("CBdNew_DLG6"), True)
            '/*acces
            oDataQuestion.StartPosition = FormStartPosition.CenterScreen
            ''**/DlgMcBuild********************
        End If

        '##############################################################################################
        oDataQuestion.ShowDialog()

        ' Declining the confirmation leaves newDataBaseFile as set by the constructor, so the
        ' caller gets Cancel.
        If oDataQuestion.DialogResult <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        '##############################################################################################

        sDate = Now.ToShortDateString & "_" & Now.ToShortTimeString
        ' Slashes and colons are removed because they cannot appear in a file name. Under a
        ' dd/MM/yyyy and HH:mm culture this gives BkLocalddMMyyyy_HHmm_3DDOC.sqlite. Other separators
        ' a culture may use stay in the name.
        Me.newDataBaseFile = Replace(sDate, "/", "")
        Me.newDataBaseFile = Replace(Me.newDataBaseFile, ":", "")
        Me.newDataBaseFile = "BkLocal" & Me.newDataBaseFile & "_3DDOC.sqlite"

        SaveFileDialog_dd.InitialDirectory = CStr(MData.oDataSettings.getSettingsVal("BdPath", "CBdNew_DLG1", "CSETTINGS_BDDIR"))
        SaveFileDialog_dd.FileName = Me.newDataBaseFile
        SaveFileDialog_dd.CheckPathExists = True
        SaveFileDialog_dd.DereferenceLinks = True
        ' No overwrite prompt comes from the save dialog. With UIOption.AllDialogs, the
        ' confirmation for an existing target is left to the copy's own dialogs.
        SaveFileDialog_dd.OverwritePrompt = False
        SaveFileDialog_dd.AddExtension = True
        ' RestoreDirectory puts the process's current folder back after the dialog, so later
        ' relative paths are not changed by the user's browsing.
        SaveFileDialog_dd.RestoreDirectory = True
        SaveFileDialog_dd.Filter = oDataRsx.GetDataRsx("CBdNew_DLG32") & "|*.sqlite"
        SaveFileDialog_dd.FilterIndex = 1

        If SaveFileDialog_dd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            ' Cancelling the save dialog sets "", which skips the copy and the final settings
            ' write.
            Me.newDataBaseFile = ""
        Else
            Me.newDataBaseFile = SaveFileDialog_dd.FileName

            ' This check is case-sensitive, so ".SQLITE" is also rewritten. For example, "Copy.bak"
            ' becomes "Copy.sqlite". The user is told before the name changes.
            If System.IO.Path.GetExtension(Me.newDataBaseFile) <> ".sqlite" Then
                oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG13"),
                                                oDataRsx.GetDataRsx("CBdNew_DLG14"), False)
                If Not choixBd Then
                    oDataQuestion.StartPosition = FormStartPosition.CenterScreen
                End If
                oDataQuestion.ShowDialog()
                Me.newDataBaseFile = Path.Combine(Path.GetDirectoryName(Me.newDataBaseFile), Path.GetFileNameWithoutExtension(Me.newDataBaseFile) + ".sqlite")
            End If

            If Me.newDataBaseFile <> "none/null" AndAlso Me.newDataBaseFile <> "" Then
                ' The wait cursor is reset after the Try block, so it is cleared on both success
                ' and failure.
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Try
                    ' ThrowException makes a cancel in the shell dialog raise an exception, so a
                    ' cancelled copy ends in the Catch below just like a failed one. FileIO.FileSystem is
                    ' called itself: under Mono, My.Computer.FileSystem.CopyFile with a UIOption copies a folder.
                    Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(source, Me.newDataBaseFile,
                                                    Microsoft.VisualBasic.FileIO.UIOption.AllDialogs,
                                                    Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)

                    ' Only a finished copy records the new file as the default database path.
                    MData.oDataSettings.setSettingsVal("ProjectName", "DatabaseFile", "defaultDdPath", Me.newDataBaseFile)

                    ''**DlgBdChoice********************
                    oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CArchivageTermine_WR"),
                                                    oDataRsx.GetDataRsx("CArchivageNouv_WR1") & vbLf & Me.newDataBaseFile, False)
                    If Not choixBd Then
                        oDataQuestion.StartPosition = FormStartPosition.CenterScreen
                    End If
                    oDataQuestion.ShowDialog()
                    ''**/DlgBdChoice******************
                Catch ex As Exception
                    oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG9"),
                                                    oDataRsx.GetDataRsx("CSETTINGS_BASECHOIXFAIL"), False)
                    If Not choixBd Then
                        oDataQuestion.StartPosition = FormStartPosition.CenterScreen
                    End If
                    oDataQuestion.ShowDialog()
                    ' After a failure or cancel, the sentinel makes the check below skip the
                    ' model-folder update and makes OK_Button_Click return Cancel.
                    Me.newDataBaseFile = "none/null"
                End Try

                Me.Cursor = System.Windows.Forms.Cursors.Default
            End If
        End If

        If Me.newDataBaseFile = "none/null" OrElse Me.newDataBaseFile = "" Then Exit Sub


        ' Records the new database's folder, so later runs can start from it.
        MData.oDataSettings.setDataSettings("DATABASE/MODELDIR", "BdModelBasePath", "_myDoc3DLibrary", Path.GetDirectoryName(Me.newDataBaseFile))


    End Sub

    ''' <summary>
    ''' Copies the selected template to a file whose name must equal a configured name, and never
    ''' over an existing file. On success it stores the new path in settings.
    ''' </summary>
    Sub creaNewBd2()
        Dim source As String
        Dim dirBdName As String
        Dim idModel As Integer
        Dim ddModel As String
        Dim SaveFileDialog_dd As New SaveFileDialog
        Dim oDataQuestion As DlgQuestion


        ' The configured file name. The save dialog suggests it, filters on it, and the check
        ' below requires it.
        dirBdName = CStr(MData.oDataSettings.getSettingsVal("DATABASE/CBDDIR", "CBR9RED", "CBDNEW_DLG40"))

        If lv1.SelectedIndices.Count <> 0 Then
            idModel = lv1.SelectedIndices(0)
        Else
            idModel = getIdDefaultBdModel(lv1)
        End If

        If idModel >= 0 Then
            '*acces
            source = lv1.Items(idModel).SubItems(1).Text


            ' The folder of the last stored path becomes the save dialog's starting folder; when
            ' no path is stored, the Documents folder is used instead.
            ddModel = CStr(MData.oDataSettings.getSettingsVal("DATABASE/MODELDIR", "BdModelBasePath", "_myDoc3DLibrary_dir"))
            If ddModel > "" Then
                ddModel = System.IO.Path.GetDirectoryName(ddModel)
            End If


            '/*acces

        Else
            Exit Sub
        End If

        Dim dateFileProps As New FileInfo(source)
        If Not dateFileProps.Exists Then
            Exit Sub
        End If
        '*acces
        ' Création d'un nouveau fichier de données

        oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG6"),
                oDataRsx.GetDataRsx("CBdNew_DLG3") & lv1.Items(idModel).SubItems(0).Text & oDataRsx.GetDataRsx("CBdNew_DLG7"),
                                                               True)
        '/*acces
        oDataQuestion.ShowDialog()

        If oDataQuestion.DialogResult <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Me.newDataBaseFile = dirBdName


        SaveFileDialog_dd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If ddModel <> "none/null" AndAlso ddModel <> "" Then
            ' Répertoire de la dernière base d'archive
            SaveFileDialog_dd.InitialDirectory = ddModel
        End If

        SaveFileDialog_dd.FileName = dirBdName
        SaveFileDialog_dd.CheckPathExists = True
        SaveFileDialog_dd.DereferenceLinks = True
        SaveFileDialog_dd.OverwritePrompt = False
        SaveFileDialog_dd.AddExtension = True
        SaveFileDialog_dd.RestoreDirectory = True

        ' The filter pattern is the configured name itself, so only files with exactly that name
        ' are listed.
        SaveFileDialog_dd.Filter = oDataRsx.GetDataRsx("CBdNew_DLG31") & " (" & dirBdName & ")|" & dirBdName

        SaveFileDialog_dd.FilterIndex = 1
        SaveFileDialog_dd.CheckFileExists = False

        If (SaveFileDialog_dd.ShowDialog() <> Windows.Forms.DialogResult.OK) Then
            Exit Sub
        End If

        ' The base name must match the configured name exactly. For example, with a configured
        ' name "Base", "Other.sqlite" is refused and "" is returned.
        If System.IO.Path.GetFileNameWithoutExtension(SaveFileDialog_dd.FileName) <> dirBdName Then
            ''*DlgMcBuild********************
            oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG10"),
                    oDataRsx.GetDataRsx("CBdNew_DLG11"), False)
            oDataQuestion.ShowDialog()
            Me.newDataBaseFile = ""
            Exit Sub
            ''**DlgMcBuild********************
        End If

        ' An existing file at the chosen path stops the copy with a message, and the sentinel is
        ' returned.
        If Dir(SaveFileDialog_dd.FileName, FileAttribute.Normal) > "" Then
            oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG16"),
                    oDataRsx.GetDataRsx("CBdNew_DLG17"), False)
            oDataQuestion.ShowDialog()
            Me.newDataBaseFile = "none/null"
            Exit Sub
        End If

        Me.newDataBaseFile = SaveFileDialog_dd.FileName

        If System.IO.Path.GetExtension(Me.newDataBaseFile) <> ".sqlite" Then
            oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG8"),
                    oDataRsx.GetDataRsx("CBdNew_DLG15"), False)
            oDataQuestion.ShowDialog()
            ' Here a wrong extension is replaced by "_3DDOC.sqlite", not just ".sqlite" as in creaNewBd.
            ' For example, "Base.dat" becomes "Base_3DDOC.sqlite".
            Me.newDataBaseFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Me.newDataBaseFile), System.IO.Path.GetFileNameWithoutExtension(Me.newDataBaseFile) + "_3DDOC.sqlite")
        End If

        If Me.newDataBaseFile = "none/null" OrElse Me.newDataBaseFile = "" Then
            Exit Sub
        End If
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            ' As in creaNewBd, a cancel in the shell dialog ends in the Catch below, which sets
            ' the sentinel.
            Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(source, Me.newDataBaseFile,
                                            Microsoft.VisualBasic.FileIO.UIOption.AllDialogs,
                                            Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)

            ' The full path of the new file is stored. Its folder is what this method later reads
            ' back to choose the dialog's starting folder.
            MData.oDataSettings.setSettingsVal("DATABASE/MODELDIR",
                           "BdModelBasePath", "_myDoc3DLibrary",
                           Me.newDataBaseFile)

            oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CArchivageNouvBd"),
                                            oDataRsx.GetDataRsx("CArchivageBaseCreee"), False)
            oDataQuestion.ShowDialog()
        Catch ex As Exception
            ''*DlgMcBuild********************
            oDataQuestion = New DlgQuestion(oDataRsx.GetDataRsx("CBdNew_DLG8"),
                                                               oDataRsx.GetDataRsx("CBdNew_DLG9"), False)
            oDataQuestion.ShowDialog()
            Me.newDataBaseFile = "none/null"
            ''**DlgMcBuild********************
        End Try

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Returns the first row whose hidden path contains either of two settings values, compared
    ''' without regard to case. For example, if one value is "std", the paths "Base\A.sqlite" and
    ''' "Base\STD.sqlite" give 1. If nothing matches, it returns 0 even for an empty list, so
    ''' callers still check the row against the list.
    ''' </summary>
    Private Function getIdDefaultBdModel(ByVal lv As ListView) As Integer
        '*acces'
        Dim idef As Integer = 0
        Dim sc As String = CStr(MData.oDataSettings.getSettingsVal("DATABASE/MODELDIR", "BdModelBasePath", "CBdNew_DLG12"))
        Dim sc2 As String = CStr(MData.oDataSettings.getSettingsVal("DATABASE/MODELDIR", "BdModelBasePath", "default"))
        For i As Integer = 0 To lv.Items.Count - 1 'checkListidDefaultBd
            ' Or evaluates both InStr calls. The second result is an Integer, and any non-zero
            ' position counts as a match.
            If InStr(lv.Items(i).SubItems(1).Text, sc, CompareMethod.Text) > 0 Or
                    InStr(lv.Items(i).SubItems(1).Text, sc2, CompareMethod.Text) Then
                idef = i
                Exit For
            End If
        Next
        Return idef
        '/*acces'
    End Function

    ' Proxy (key1 Xor key2 = 61): loads the user's files being imported.
    Friend Shared Sub LoadMainDocFiles(ByVal oDataDocFileTemp As DataDocFileTemp, ByVal idTLogin As Integer, ByVal changeUsed As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Forwards the login id and the changeUsed flag to getDocFilesMain. It uses no state of
        ' the dialog, which is why it can be Shared.
        oDataDocFileTemp.getDocFilesMain(idTLogin, changeUsed)
    End Sub
End Class
