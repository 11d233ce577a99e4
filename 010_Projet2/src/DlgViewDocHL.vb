Imports myDoc3DLibScan
Imports myDoc3DLibrary
''' <summary>
''' class de la fenêtre de visualisation des documents trouvés (avec OCR)
''' </summary>
''' <remarks></remarks>
Public Class DlgViewDocHL

    ''' <summary>
    ''' Set to True only by Cancel_Button_Click, and handed to setHihLightMc with the progress bar.
    ''' </summary>
    Public stopHighLight As Boolean
    Dim m_oViewDoc As Projet2LibScan.ViewDoc
    Dim m_nbMc As Int32 'permet dobtenir le nb de mots correctement lu
    ''' <summary>
    ''' Starts at 1 so that the handler runs the highlighting only once. It runs on Shown: Mono
    ''' raises Activated only when a window manager gives the dialog the focus (none under Xvfb),
    ''' and the modal dialog then never closed.
    ''' </summary>
    Dim init As Int32 = 1 'init à 1 permet de recuperer les var d'init coté form: à la premiere activation puis de les repasser à 0
    ''' <summary>
    ''' constructeur de la fenetre de visualisatino avec ocr
    ''' </summary>
    ''' <param name="oViewDoc"></param>
    ''' <param name="nbMc"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal oViewDoc As Projet2LibScan.ViewDoc, ByVal nbMc As Int32)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        '---------------------------------------------------------
        ' 1) Controls displayed on a form with docking / anchoring
        ' 2) Custom icon for this form
        ' ------------------------------------------------------

        setForm(Me, True)
        Me.Icon = My.Resources.myDoc3D_icon
        setButton(Cancel_Button)


        '---------------------------------------------------------
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        m_oViewDoc = oViewDoc
        m_nbMc = nbMc
    End Sub
    ''' <summary>
    ''' a l'activation de la fenetre de visaulisation avec ocr, appel de la fonction d'ocr pour afficher les documents trouvés
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DlgViewDocHL_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'si nous sommes à l'initialisation
        If init = 1 Then
            Me.Visible = False 'rend la fenetre invisible
            ' Cleared before the long setHihLightMc call, so a later activation cannot start the
            ' highlighting again.
            init = 0 'aucune possibilité de revenir à l'initialisation
            '----si nous avons trouvé des mots -------------------------------------------
            If m_oViewDoc.setHihLightMc(stopHighLight, Me.PBarImport, m_nbMc) Then
                'ouvre le dlg
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                ' A False result gives the same Cancel as the user's button, so the caller cannot
                ' tell the two apart.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            ' The dialog always closes once setHihLightMc returns, whatever the result.
            Me.Close() 'on ferme
        End If
    End Sub
    ''' <summary>
    ''' à l'appel bu boutton Avanver : on arrete l'ocr(si l'utilisateur n'etait pas satifait et ne souhaite plus continuer
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        'arret de l'ocr
        stopHighLight = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgViewDocHL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
