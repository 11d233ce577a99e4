Imports Projet2Library

Public Class DlgBdChoice
    ' Lets a form follow the system font size that screen magnifiers change.
    Private NotInheritable Class Common
        Public Shared Sub SupportScreenMagnifier(ByVal frm As Form, ByVal enable As Boolean)
            If enable Then frm.AutoScaleMode = AutoScaleMode.Font
        End Sub
    End Class

    Dim oDataRsx As DataRsx
    Dim bs As BindingSource
    ''' <summary>
    ''' Contruction des compsants du Form et de l'objet ressources - 
    ''' Affichage des informations saisies lors des précédentes sessions
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Cet appel de méthode est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        ' Set this to "true" to make the form bigger, and adjust other properties accordingly
        ' This is here for users who need forms to work with screen magnifiers
        ' that modify the screen font size
        Common.SupportScreenMagnifier(Me, True)

        MForm.setIcon(Me, My.Resources.myDoc3D_icon)
        ' --------------------------------------------------------
        ' Initalisations      
        setButton2(Button1)
        setButton(btnAdd)
        setButton(btnModify)
        setButton(btnRemove)
        setButton(OK_Button)
        setButton(Cancel_Button)

        ' --------------------------------------------------------
        Dim baseName As String = My.Resources.ResourceManager.BaseName
        oDataRsx = New DataRsx(Trim(baseName), Me.Name, GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.Culture.Name))
        Me.Text = oDataRsx.GetDataRsx(My.MySettings.Default.companyName)

        Dim oDBsetting As System.Collections.Specialized.StringCollection = CType(oDataSettings.getSettingsVal(CVol.constDbSettings, My.MySettings.Default.appSettingMyDocname, CVol.defaultConnectFields), System.Collections.Specialized.StringCollection)
        Dim path As String
        Dim nameDB As String
        ' The settings call may return Nothing or an empty collection. In that case the lists stay
        ' empty and the first-time path below runs.
        If oDBsetting IsNot Nothing AndAlso oDBsetting.Count > 0 Then
            ' Remplissage des combos de sélection des bases
            lbChoix.BeginUpdate()
            lbChoixPath.BeginUpdate()
            Dim nTmp As System.Collections.Specialized.StringEnumerator = oDBsetting.GetEnumerator
            While nTmp.MoveNext
                path = nTmp.Current
                nameDB = IO.Path.GetFileNameWithoutExtension(path)
                ' lbChoix and lbChoixPath are parallel lists: item i of one always describes item
                ' i of the other. Every add, replace and remove below touches both at the same
                ' index, and lbChoix.SelectedIndex is used to read lbChoixPath.
                Me.lbChoix.Items.Add(nameDB)
                Me.lbChoixPath.Items.Add(path)
            End While
            lbChoix.EndUpdate()
            lbChoixPath.EndUpdate()
        End If

        ' Mise en évidence de la BD par défaut
        If MSql.DataBaseName > CVol.constDBPath Then
            ' The match is an exact string compare, so the path must be stored exactly as
            ' MSql.DataBaseName spells it.
            Dim nPosDefDB As Int32 = lbChoixPath.Items.IndexOf(MSql.DataBaseName)
            If nPosDefDB >= 0 Then lbChoix.SelectedIndex = nPosDefDB
        End If
        ' Lecture du paramètre de visu de la fiche DB
        If CType(oDataSettings.getSettingsVal(CVol.constDbDispVisu, My.MySettings.Default.appSettingUseDBDisp, My.MySettings.Default.propsNameUseDBDisp), Boolean) Then
            chkDisplay.Checked = True
        End If

        ' Liste DB  ---- ------------
        If IsNothing(oDBsetting) OrElse oDBsetting.Count <= 0 Then
            ' Aucune base définie
            Me.StartPosition = FormStartPosition.CenterScreen
            ' Avertissement 
            Dim oAvertissemement As New DlgQuestion(oDataRsx.GetDataRsx(CVol.constFirstTime), oDataRsx.GetDataRsx(My.MySettings.Default.constMessageToCreateDB), False)
            oAvertissemement.StartPosition = FormStartPosition.CenterScreen
            oAvertissemement.ShowDialog()
            ' La laisser traiter
            Dim oNwDB As New DlgBdNew(True)
            oNwDB.creaNewBd(False)
            ' Not selected unless the new-database step produced a non-empty file name.
            If oNwDB.newDataBaseFile > "" Then
                Me.lbChoix.Items.Add(System.IO.Path.GetFileName(oNwDB.newDataBaseFile))
                Me.lbChoixPath.Items.Add(oNwDB.newDataBaseFile)
                ' Positionner la sélection sur la BD précédemment créée
                Dim nPosDBNwe As Integer = lbChoixPath.Items.IndexOf(oNwDB.newDataBaseFile)
                Me.lbChoix.SelectedIndex = nPosDBNwe
                showCurrentBdPath()
                ' Saves the list and closes with OK when the new file exists.
                choixBd()
            End If

            oNwDB.Dispose()
        End If
    End Sub

    Private Sub DlgBdChoice_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        showHelp(Me, My.MySettings.Default.appHelp)
    End Sub

    Private Sub lbChoix_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbChoix.SelectedIndexChanged
        ' Quel est l'index choisi?
        showCurrentBdPath()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim newBdPath As String = getNewBdPath()
        Dim IdList As Int32
        ' An empty path means the browse was cancelled or the file was rejected, so the lists stay
        ' unchanged.
        If newBdPath > "" Then
            ' OpenFileDialog1.FileName still holds the path just returned by getNewBdPath, so both
            ' lists get the same entry.
            Dim newValue As String = IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName)
            lbChoix.Items.Add(newValue)
            lbChoixPath.Items.Add(OpenFileDialog1.FileName)
            ' Positionner la sélection sur la BD précédemment créée
            IdList = lbChoixPath.Items.IndexOf(OpenFileDialog1.FileName)
            lbChoix.SelectedIndex = IdList
            showCurrentBdPath()
        End If
    End Sub

    Private Sub BtnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        Dim IndexInCombo As Int32 = lbChoix.SelectedIndex
        ' With no selection the index is -1. Only the label is refreshed.
        If IndexInCombo >= 0 Then
            ' Rempalcer l'élément dans la liste
            Dim newBdPath As String = getNewBdPath()
            If newBdPath > "" Then
                ' Both lists are replaced at the same index to keep them aligned.
                lbChoix.Items(IndexInCombo) = IO.Path.GetFileNameWithoutExtension(newBdPath)
                lbChoixPath.Items(IndexInCombo) = newBdPath
            End If
        End If
        showCurrentBdPath()
    End Sub

    Private Sub BtnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' Retirer de la liste
        Dim nIdx As Int32 = lbChoix.SelectedIndex
        If nIdx >= 0 Then
            lbChoix.Items.RemoveAt(nIdx)
            ' Removed at the same index as lbChoix to keep the pair aligned.
            lbChoixPath.Items.RemoveAt(nIdx)
        End If
        showCurrentBdPath()
    End Sub

    ''' <summary>
    ''' Create a new DB
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        createNewBd()
    End Sub

    ''' <summary>
    ''' Create a new DB
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub createNewBd()
        ' Création d'une nouvelle base
        Dim oNwDB As New DlgBdNew(True)
        ' Offset so the new dialog opens over this one.
        oNwDB.Top = Me.Top + 40
        oNwDB.Left = Me.Left + 20
        oNwDB.BringToFront()
        ' Only a confirmed creation is added to the lists.
        If oNwDB.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Insérer le nouvel objet dans la liste des objets traités dans cet affichage
            lbChoix.Items.Add(IO.Path.GetFileNameWithoutExtension(oNwDB.newDataBaseFile))
            lbChoixPath.Items.Add(oNwDB.newDataBaseFile)
            ' Positionner la sélection sur la BD précédemment créée
            Dim nPosDBNwe As Integer = lbChoixPath.Items.IndexOf(oNwDB.newDataBaseFile)
            lbChoix.SelectedIndex = nPosDBNwe
            showCurrentBdPath()
        End If
        oNwDB.Dispose()
    End Sub


    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click, lbChoix.DoubleClick
        choixBd()
    End Sub

    ''' <summary>
    ''' Traitement sur clic 'OK_Button'
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub choixBd()
        ' récupérer l'item sélectionné dans la liste des Bd
        Dim nIdx As Int32 = lbChoix.SelectedIndex
        Dim newDefaultDB As System.Collections.Specialized.StringCollection = Nothing
        Dim oQuestion As DlgQuestion
        If nIdx >= 0 Then
            ' Tester que ce fichier existe
            If Dir(lbChoixPath.Items(nIdx), FileAttribute.Normal) > "" Then
                newDefaultDB = New System.Collections.Specialized.StringCollection
                ' Always true here because nIdx >= 0. An empty list never gets this far.
                If lbChoix.Items.Count > 0 Then
                    ' lire dans la liste toutes les DB, les enréginter
                    For Each newFileDB As String In lbChoixPath.Items
                        newDefaultDB.Add(newFileDB)
                    Next
                End If
                ' The whole list is saved, not only the selected entry. Additions, replacements
                ' and removals are therefore kept only when OK succeeds.
                oDataSettings.setDataSettings(CVol.constDbSettings, My.MySettings.Default.appSettingMyDocname, CVol.defaultConnectFields, newDefaultDB)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                ' Fermer
                Me.Close()
            Else
                ' Avertissement 
                oQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettings.Default.companyName), oDataRsx.GetDataRsx("MsgDbFileNotFound"), False)
                ' The dialog stays open so the user can pick another entry.
                oQuestion.ShowDialog()
            End If
        Else
            ' Avertissement 
            oQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettings.Default.companyName), oDataRsx.GetDataRsx("MsgNoDbSelected"), False)
            oQuestion.ShowDialog()
        End If
        If Not IsNothing(newDefaultDB) Then
            newDefaultDB = Nothing
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Closing here writes nothing, so list edits made in this session are dropped.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Return a string with Bd path and file name 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getNewBdPath() As String
        Dim newBdPath As String = ""

        ' défini le chemin d'accès en partant du path stocke en local (sinon, C:\Program Files\Microsoft Shared\VSTO\9.0 )
        OpenFileDialog1.InitialDirectory = CType(oDataSettings.getSettingsVal(My.MySettings.Default.appSettingName, CVol.constFileToScan, My.MySettings.Default.propsNameFiles), String)
        ' For an extension of ".db" this builds "Doc Db files (*.db)|*.db". The setting must
        ' include the leading dot.
        OpenFileDialog1.Filter = "Doc Db files (*" & My.MySettings.Default.defaultFileExtension & ")|*" & My.MySettings.Default.defaultFileExtension
        OpenFileDialog1.FilterIndex = 1
        ' File existance is checked by OpenFileDialog1 treatment
        OpenFileDialog1.CheckFileExists = True
        ' Choisir une BD existante
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
            ' Laisser tomber
            Return ""
        End If
        ' --------------
        ' Recupérer le nom choisi  myDoc3DDBFile
        If Dir(OpenFileDialog1.FileName, FileAttribute.Normal) = "" Then
            ' Dir gives an empty string for a missing file, so that case returns "".
            Return ""
        End If
        ' --------------
        ' Sauvegarder comme répertoire par défaut
        newBdPath = OpenFileDialog1.FileName
        ' The chosen folder becomes the starting folder for the next browse.
        oDataSettings.setDataSettings(My.MySettings.Default.appSettingName, CVol.constFileToScan, My.MySettings.Default.propsNameFiles, IO.Path.GetDirectoryName(OpenFileDialog1.FileName))
        Return newBdPath
    End Function

    Private Sub showCurrentBdPath()
        Dim nIdx As Int32 = lbChoix.SelectedIndex
        If nIdx >= 0 Then
            ' Inscrire ce répertoire is it existing
            lbChoice.Text = lbChoixPath.Items(Me.lbChoix.SelectedIndex)
        Else
            ' Shown when nothing is selected.
            lbChoice.Text = CVol.constDBPath
        End If
    End Sub

    ''' <summary>
    ''' The setting is written as soon as the box is clicked, so Cancel does not undo it. By the
    ''' time Click fires, Checked already holds the new state.
    ''' </summary>
    Private Sub chkDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplay.Click
        If chkDisplay.Checked Then
            oDataSettings.setDataSettings(CVol.constDbDispVisu, My.MySettings.Default.appSettingUseDBDisp, My.MySettings.Default.propsNameUseDBDisp, True)
        Else
            oDataSettings.setDataSettings(CVol.constDbDispVisu, My.MySettings.Default.appSettingUseDBDisp, My.MySettings.Default.propsNameUseDBDisp, False)
        End If
    End Sub

    ' Proxy (key1 Xor key2 = 119): the file name that matches a path, "" when none does.
    Friend Shared Function FindFirstFile(ByVal path As String, ByVal attributes As FileAttribute, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Dir(path, attributes)
    End Function

    ' Proxy (key1 Xor key2 = 50): releases a dialog.
    Friend Shared Sub DisposeObject(ByVal dlg As IDisposable, ByVal key1 As Integer, ByVal key2 As Integer)
        dlg.Dispose()
    End Sub

    ' Proxy (key1 Xor key2 = 63): the name of a culture.
    Friend Shared Function GetCultureName(ByVal name As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return name
    End Function
End Class
