' Runs an import as a separate process whose whole setup arrives as command-line arguments: a
' folder and list file give the paths of the items to import, and an import mode picks the routine
' that processes them (dropped files, Outlook or Thunderbird). State is shared through
' ControlHelpers: settings, resource texts, the document choice, and the lists that the import
' routines fill with ids and errors. The constructor must fill settings and resources before
' anything else runs. The Shown event then calls displayer, which runs pTraitementFic. Afterwards
' the process either exits at once or shows counts and exits when Cancel is clicked, with an exit
' code that summarises what was imported.
Imports Projet2Library
Imports System.IO
Imports Forms
Namespace myDoc3DIHD
Public Class frmLANNEVEL
    ''' <summary>
    ''' First command-line argument. It is passed both to DataDocFileTemp and to UpdateChoiceText.
    ''' </summary>
    Private pathRunWindows As String
    Private ficDATA As String
    Private myHelp As String
    Private myHelpSection As String
    ''' <summary>
    ''' 1 imports files, 2 Outlook mails, 3 Thunderbird mails, and 4 mails from the client named by
    ''' mailClient. Any other value runs no import routine, but the return file is still written.
    ''' </summary>
    Private modeImport As Integer
    Private mailClient As String
    ''' <summary>
    ''' Full paths, each built from the argument folder and one line of the list file. It stays
    ''' Nothing when the file count argument is 0, and then Shown starts no import.
    ''' </summary>
    Private tFicRef() As String
    ''' <summary>
    ''' Read from the arguments but used only as a greater-than-zero test, then replaced by the
    ''' number of lines in the list file.
    ''' </summary>
    Private nbFic As Integer

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.SourceLabel.Visible = False
        Me.PjLabel.Visible = False
        Me.ErrorLabel.Visible = False
        Me.SourceProgressBar.Visible = False
        Me.Button1.Visible = False
        Me.OkButton.Visible = False
        Me.CancelButton.Visible = False
        Me.ErrorButton.Visible = False
        ' Cancel treats a true IsBusy as a running import and only clears it, so starting at False
        ' lets Cancel close the window.
        ControlHelpers.IsBusy = False
        ControlHelpers.ApplyFlatButtonStyle(Me.OkButton)
        ControlHelpers.ApplyFlatButtonStyle(Me.CancelButton)
        ControlHelpers.ApplyFlatButtonStyle(Me.ErrorButton)
        ' The settings wrapper must exist before the argument block writes values into it.
        ControlHelpers.CurrentSettings = New DataSettings(My.Settings)
        FormHelpers.SetHelpButtonVisible(Me, True, 527, 615)
        'Lecture des paramètres
        Dim tParam() As String = Environment.GetCommandLineArgs()
        Dim ficLANNEVEL As String
        Dim n As Integer
        Dim pathFicLANNEVEL As String
        Dim posForm As Point
        Dim tLR() As String
        Dim tCont As String
        Dim fR As StreamReader
        ' With only the executable path on the command line, no field is set and the saved window
        ' position is not applied.
        If tParam.Length > 1 Then
            pathRunWindows = tParam(1)
            ' The connection string of the database, under the name the import modules read it.
            ControlHelpers.CurrentSettings.setDataSettings("App", "DataBase", "Connection", tParam(1))
            myHelp = tParam(2)
            myHelpSection = tParam(3)
            ficDATA = tParam(4)
            ' Both values are handed to LoadDocFiles. A nonzero ChunkSize also makes displayer
            ' exit straight after the import without showing any message.
            ControlHelpers.RetryCount = CInt(tParam(5))
            ControlHelpers.ChunkSize = CInt(tParam(6))
            ' InitFichier is the folder holding both the list file read below and the return file
            ' named by InitLigneMin.
            ControlHelpers.CurrentSettings.setDataSettings("ParamApp", "InitFichier", "", tParam(7))
            ficLANNEVEL = tParam(8)
            ControlHelpers.CurrentSettings.setDataSettings("ParamApp", "InitLigneMin", "", tParam(9))
            ' Resources are loaded first because DocChoice is built from ResourceData.
            Call loadRsx()
            ControlHelpers.CurrentChoice = New DocChoice(ControlHelpers.ResourceData)
            ControlHelpers.CurrentChoice.init(False)
            ControlHelpers.CurrentChoice.idTentityDocType = CInt(tParam(10))
            ControlHelpers.CurrentChoice.idTentityDoc = CInt(tParam(11))
            ControlHelpers.CurrentChoice.idTContactDoc = CInt(tParam(12))
            ControlHelpers.CurrentChoice.idTDocType = CInt(tParam(13))
            ControlHelpers.CurrentChoice.idTDocClass1 = CInt(tParam(14))
            ControlHelpers.CurrentChoice.idTDocClass2 = CInt(tParam(15))
            modeImport = CInt(tParam(16))
            mailClient = tParam(17)
            nbFic = CInt(tParam(18))
            If nbFic > 0 Then
                pathFicLANNEVEL = tParam(19)
                ' Drops one trailing backslash so the join below yields a single separator, e.g.
                ' "C:\in\" becomes "C:\in" and line "a.msg" becomes "C:\in\a.msg".
                If pathFicLANNEVEL.Length > 0 AndAlso CStr(pathFicLANNEVEL.Chars(pathFicLANNEVEL.Length - 1)) = "\" Then
                    pathFicLANNEVEL = Strings.Left(pathFicLANNEVEL, pathFicLANNEVEL.Length - 1)
                End If
                'Lecture des fichiers
                fR = New StreamReader(CStr(ControlHelpers.CurrentSettings.getSettingsVal("ParamApp", "InitFichier", "")) & "\" & ficLANNEVEL)
                tCont = fR.ReadToEnd
                fR.Close()
                fR = Nothing
                ' Each CRLF-separated line becomes one entry. A final CRLF produces an empty last
                ' line, whose entry is the folder path followed by "\".
                tLR = Split(tCont, vbCrLf)
                nbFic = tLR.Length
                ReDim tFicRef(nbFic - 1)
                For n = 0 To nbFic - 1
                    tFicRef(n) = pathFicLANNEVEL & "\" & tLR(n)
                Next
            End If
            'Position du formulaire
            posForm = CType(ControlHelpers.CurrentSettings.getSettingsVal("frmLANNEVEL", "locFrmLANNEVEL", ""), Point)
            If IsNothing(posForm) = True Then
                Me.StartPosition = FormStartPosition.CenterScreen
            ElseIf posForm.X = -1 And posForm.Y = -1 Then
                Me.StartPosition = FormStartPosition.CenterScreen
            Else
                Me.Location = posForm
            End If
        End If
    End Sub

    ''' <summary>
    ''' The import runs only once the window is displayed, so its labels and progress bar can be
    ''' updated during processing.
    ''' </summary>
    Private Sub frmLANNEVEL_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        QuestionDialog.RefreshControl(Me, 549, 592)
        If tFicRef IsNot Nothing AndAlso tFicRef.Length > 0 Then
            FormHelpers.UpdateChoiceText(ControlHelpers.CurrentChoice, pathRunWindows, 162, 214)
            Call displayer()
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Call displayer()
    End Sub

    ''' <summary>
    ''' Hides the result controls, runs the import, then either exits or writes the counts and
    ''' errors into the window.
    ''' </summary>
    Private Sub displayer()
        Dim titre As String = ""
        Dim textePJ As String = ""
        Dim nbFicOk As Integer
        Dim nbPJ As Integer
        Me.SourceLabel.Visible = False
        Me.PjLabel.Visible = False
        Me.ErrorLabel.Visible = False
        Me.OkButton.Visible = False
        ' Receives the imported item count and the attachment count through the ByRef parameters
        ' of pTraitementFic.
        Call pTraitementFic(nbFicOk, nbPJ)
        QuestionDialog.RefreshControl(Me, 389, 499)
        ' In this branch the exit code is always 0 whatever was imported; the window position is
        ' saved before the process ends.
        If ControlHelpers.ChunkSize <> 0 Then
            ControlHelpers.ProcessedCount = 0
            Call savePosition()
            Environment.Exit(ControlHelpers.ProcessedCount)
        Else
            'Ecriture du message dans l'IHM
            If nbFicOk > 0 Then
                If nbFicOk = 1 Then
                    titre = ControlHelpers.ResourceData.GetDataRsx("msgFileImported") & My.Resources.Resources.GetChoiceTitle(ControlHelpers.CurrentChoice, 216, 203)
                Else
                    titre = Replace(ControlHelpers.ResourceData.GetDataRsx("msgFilesImported"), "%1", CStr(nbFicOk)) & My.Resources.Resources.GetChoiceTitle(ControlHelpers.CurrentChoice, 314, 297)
                End If
                Me.SourceLabel.Visible = True
                Me.SourceLabel.Text = titre
                Me.PjLabel.Visible = False
            End If
            If nbPJ > 0 Then
                If nbPJ = 1 Then
                    textePJ = ControlHelpers.ResourceData.GetDataRsx("msgAttachImported")
                Else
                    textePJ = Replace(ControlHelpers.ResourceData.GetDataRsx("msgAttachsImported"), "%1", CStr(nbPJ))
                End If
                Me.PjLabel.Visible = True
                Me.PjLabel.Text = textePJ
            End If
            ' Both counts zero replaces any title with the no-import message.
            If nbFicOk = 0 And nbPJ = 0 Then
                Me.SourceLabel.Visible = True
                titre = ControlHelpers.ResourceData.GetDataRsx("msgNoImport")
                Me.SourceLabel.Text = titre
                Me.PjLabel.Visible = False
            End If
            ' The import routines fill DocumentList; the error button opens it in a list window.
            If ControlHelpers.DocumentList.Count > 0 Then
                Me.ErrorLabel.Visible = True
                Me.ErrorButton.Visible = True
                If ControlHelpers.DocumentList.Count > 1 Then
                    Me.ErrorLabel.Text = Replace(ControlHelpers.ResourceData.GetDataRsx("msgErrors"), "%1", CStr(ControlHelpers.DocumentList.Count))
                Else
                    Me.ErrorLabel.Text = ControlHelpers.ResourceData.GetDataRsx("msgError")
                End If
            End If
            'Code de retour
            If nbFicOk = 0 And nbPJ = 0 Then
                ControlHelpers.ProcessedCount = 0
            ElseIf nbFicOk > 0 And nbPJ > 0 Then
                ControlHelpers.ProcessedCount = 2
            ElseIf nbFicOk > 0 Then
                ControlHelpers.ProcessedCount = 1
            ElseIf nbPJ > 0 Then
                ControlHelpers.ProcessedCount = 2
            End If
            ' After the report, Cancel is relabelled Close and is the only way out; it exits with
            ' ProcessedCount.
            Me.OkButton.Visible = False
            Me.CancelButton.Text = ControlHelpers.ResourceData.GetDataRsx("btnClose")
            Me.CancelButton.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' During an import, the first click only clears IsBusy. Otherwise it saves the position and
    ''' ends the process with the current exit code.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        If ControlHelpers.IsBusy = True Then
            ControlHelpers.IsBusy = False
        Else
            Call savePosition()
            Environment.Exit(ControlHelpers.ProcessedCount)
        End If
    End Sub

    ''' <summary>
    ''' Shows the errors in a modal list window; its Cancel is hidden and OK takes its place,
    ''' leaving a single closing button.
    ''' </summary>
    Private Sub btnErr_ClickBis(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ErrorButton.Click
        If ControlHelpers.DocumentList.Count > 0 Then
            Dim myErr As New AttachmentListForm(1, ControlHelpers.DocumentList)
            myErr.ItemsList.HorizontalScrollbar = True
            myErr.CancelButton.Visible = False
            myErr.OkButton.Left = myErr.CancelButton.Left
            myErr.Text = ControlHelpers.ResourceData.GetDataRsx("btnErr")
            myErr.ListLabel.Text = ""
            myErr.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Iln and nbLn come back to displayer as the item and attachment counts set by the chosen
    ''' import routine.
    ''' </summary>
    Private Sub pTraitementFic(ByRef Iln As Integer, ByRef nbLn As Integer)
        Dim n As Integer
        Dim tLigne() As String
        Dim tCont As String
        Dim fW As StreamWriter

        ' A temporary document file is created for this run and disposed at the end of the method.
        ControlHelpers.TempDocFile = New DataDocFileTemp(pathRunWindows)
        My.MyComputer.LoadDocFiles(ControlHelpers.TempDocFile, ControlHelpers.RetryCount, ControlHelpers.ChunkSize, 763, 712)
        ' New lists on each call, so a second run through OK does not add to the previous ids or
        ' errors.
        ControlHelpers.DocumentList = New ArrayList
        ControlHelpers.PendingFiles = New ArrayList
        Me.CancelButton.Visible = True
        If modeImport = 1 Then
            Me.Text = ControlHelpers.ResourceData.GetDataRsx("titleFiles")
            Me.CancelButton.Text = ControlHelpers.ResourceData.GetDataRsx("lblCancel") & " " & ControlHelpers.ResourceData.GetDataRsx("lblFiles")
            Me.CancelButton.Visible = True
            modDD.sourceDD(Me, Me.SourceProgressBar, Me.SourceLabel, Iln, nbLn, tFicRef)
        ElseIf modeImport = 2 Then
            Me.Text = ControlHelpers.ResourceData.GetDataRsx("titleMails")
            Me.CancelButton.Text = ControlHelpers.ResourceData.GetDataRsx("lblCancel") & " " & ControlHelpers.ResourceData.GetDataRsx("lblMails")
            Me.CancelButton.Visible = True
            ModOutlook.sourceOutlook(Me, Me.SourceProgressBar, Me.SourceLabel, Me.PjLabel, Iln, nbLn, tFicRef, False)
        ElseIf modeImport = 3 Then
            Me.Text = ControlHelpers.ResourceData.GetDataRsx("titleMails")
            Me.CancelButton.Text = ControlHelpers.ResourceData.GetDataRsx("lblCancel") & " " & ControlHelpers.ResourceData.GetDataRsx("lblMails")
            Me.CancelButton.Visible = True
            modThunderbird.sourceThunderbird(Me, Me.SourceProgressBar, Me.SourceLabel, Me.PjLabel, Iln, nbLn, tFicRef, False)
        ElseIf modeImport = 4 Then
            Me.Text = ControlHelpers.ResourceData.GetDataRsx("titleMails")
            Me.CancelButton.Text = ControlHelpers.ResourceData.GetDataRsx("lblCancel") & " " & ControlHelpers.ResourceData.GetDataRsx("lblMails")
            Me.CancelButton.Visible = True
            ' "mailDefault" selects Outlook; any other mailClient value selects Thunderbird. Both
            ' calls pass True as the last argument, where modes 2 and 3 pass False.
            If mailClient = "mailDefault" Then
                ModOutlook.sourceOutlook(Me, Me.SourceProgressBar, Me.SourceLabel, Me.PjLabel, Iln, nbLn, tFicRef, True)
            Else
                modThunderbird.sourceThunderbird(Me, Me.SourceProgressBar, Me.SourceLabel, Me.PjLabel, Iln, nbLn, tFicRef, True)
            End If
        End If
        'Ecriture du fichier de retour
        ReDim tLigne(ControlHelpers.PendingFiles.Count - 1)
        For n = 0 To ControlHelpers.PendingFiles.Count - 1
            tLigne(n) = CStr(ControlHelpers.PendingFiles(n))
        Next
        ' 010 splits the ids on commas (frmProjet2.majAftertDragDrop).
        tCont = String.Join(",", tLigne)
        ' The return file is overwritten on every run.
        fW = New StreamWriter(ControlHelpers.CurrentSettings.getSettingsVal("ParamApp", "InitFichier", "").ToString() & "\" & ControlHelpers.CurrentSettings.getSettingsVal("ParamApp", "InitLigneMin", "").ToString())
        fW.Write(tCont)
        fW.Close()
        fW = Nothing
        ControlHelpers.TempDocFile.dispose()
        ControlHelpers.TempDocFile = Nothing
    End Sub

    ''' <summary>
    ''' Writes the current location into the settings and saves them, so the next launch places the
    ''' window there from the constructor.
    ''' </summary>
    Private Sub savePosition()
        ControlHelpers.CurrentSettings.setDataSettings("frmLANNEVEL", "locFrmLANNEVEL", "", Me.Location)
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Opens the help file's table of contents, then the page html/&lt;section&gt;.htm for this
    ''' window. Nothing happens if no help path was given.
    ''' </summary>
    Private Sub frmLANNEVEL_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        If Not IsNothing(myHelp) Then
            ' Dir returns an empty string when no file matches, so this test requires the help
            ' file to exist.
            If Dir(myHelp, FileAttribute.Normal) > "" Then
                Help.ShowHelp(Me, myHelp, HelpNavigator.TableOfContents)
                Help.ShowHelp(Me, myHelp, "html/" & myHelpSection & ".htm")
            End If
        End If
    End Sub

    ' The texts of this window (Dialogs.frmLANNEVEL in this program's resources).
    Private Sub loadRsx()
        ' Texts are looked up for this form's name in the current UI culture.
        ControlHelpers.ResourceData = New DataRsx("", Me.Name, GetType(frmLANNEVEL).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
    End Sub

    ' Proxy (key1 Xor key2 = 15).
    Friend Shared Sub SetDialogResult(ByVal frm As Form, ByVal result As DialogResult, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Setting DialogResult on a form shown modally closes it with that result.
        frm.DialogResult = result
    End Sub
End Class
End Namespace
