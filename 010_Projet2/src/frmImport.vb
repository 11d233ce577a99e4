' Builds and drives the document import window, which runs standalone, as a dialog or launched
' from import, depending on the changeUsed and useAsDlg arguments. The constructor stores these
' arguments, reads layout and file settings, sets up the file picker and scales the form. Load
' then binds the appearance properties to the shared settings object, shows the step controls that
' fit the mode and loads the shared temporary file data before the grid is set up. Shown applies
' settings and transparency and may ask a question, and hiding the form releases the shared file
' data and the image memory. lockShowDoc stays True from the start of the constructor until the
' end of Load.
Imports Projet2.dlgMcBuild
Imports Projet2.DlgProfClass
Imports Projet2.MGen
Imports Projet2Library

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    Private WithEvents bgwDragDrop As System.ComponentModel.BackgroundWorker

    Dim bs1 As New BindingSource
    Dim openfiledialog1 As New OpenFileDialog

    Dim nbMaxFileToImport As Int16 = 100  ' Le nombre maximal de fichier import? Dans la table des fichiers

    ''' <summary>
    ''' Only stores the arguments and builds the layout; the grid data and the settings bindings
    ''' come later in frmImport_Load. fileBytesWeb is copied only when it is not Nothing, so a null
    ''' argument leaves m_fileBytesWeb at its default.
    ''' </summary>
    Public Sub New(ByVal changeUsed As Integer, ByVal useAsDlg As Boolean, ByVal vDocChoice As DocChoice, ByRef lvmd3d As LicenseValidator, ByVal fileBytesWeb As Byte())

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        lockShowDoc = True
        Me.oDataFrmSettings = New DataSettings(MGen.ofrmSettings)
        Me.oDataRsx = New DataRsx(My.Resources.ResourceManager.BaseName.ToString(), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))

        ' Créer les variables global du formulaire
        Me.m_changeUsed = changeUsed
        Me.m_useAsDlg = useAsDlg
        Me.m_oDocChoice = vDocChoice
        Me._lvmd3d = lvmd3d

        If Not IsNothing(fileBytesWeb) Then
            Me.m_fileBytesWeb = fileBytesWeb
        End If
        ' Set before updateZoom(True) below, so the first scale factor is zoomScreen divided by
        ' 100.
        currentZoom = 100

        ' Each string is read once here from the shared settings store, so later changes to those
        ' settings do not reach these fields unless other code reassigns them.
        Me.GdLn1 = CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634431), My.MySettingsProperty.Ⴗ(1378149367)))
        Me.GdLn2 = CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634080), My.MySettingsProperty.Ⴗ(1378149367)))
        Me.liZipFile = CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634430), My.MySettingsProperty.Ⴗ(1378149047)))
        Me.tempDirPdf = CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634430), My.MySettingsProperty.Ⴗ(1378149238)))
        Me.pwdZipFile = CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634430), My.MySettingsProperty.Ⴗ(1378149360)))

        ' CType to Size throws InvalidCastException if the stored value is not a Size, so this
        ' setting must hold one.
        Me.firstImgSize = CType(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634079), My.MySettingsProperty.Ⴗ(1378148999)), Size)

        ' Multiple selection lets one pass through the dialog return several files, and
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        Me.openfiledialog1.Multiselect = True
        Me.openfiledialog1.AutoUpgradeEnabled = True
        Me.openfiledialog1.DereferenceLinks = True
        Me.openfiledialog1.RestoreDirectory = True
        Me.openfiledialog1.ReadOnlyChecked = True
        Me.openfiledialog1.CheckPathExists = True
        Me.openfiledialog1.Filter = "Fichiers DICOM (*.dcm;*.dicom;dicom;)|*.dcm|Fichiers Analyze (*.hdr)|*.hdr|Fichiers Nifty (*.nii)|*.nii|Fichiers JPG (*.jpg;*.jpeg)|*.jpg;*.jpeg|Fichier BMP (*.bmp)|*.bmp|Fichiers image (*.TIF;*.GIF;*.PNG)|*.TIF;*.GIF;*.PNG|Fichiers PDF (*.PDF)|*.PDF|Tous les Fichiers (*.*)|*.*"
        ' FilterIndex is 1-based, so the DICOM entry, first in the filter list, is selected when
        ' the dialog opens.
        Me.openfiledialog1.FilterIndex = 1
        ' The buttons, grid, progress bar and panels are moved into the left pane of the split
        ' container, so they move with its splitter and are the controls setTransparentControls
        ' later walks.
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb1bis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb12)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb3bis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pb4bis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgr1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pBarSource)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanelChoix1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanelChoix2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanelImport)
        ' Restores the width of the left pane from the settings; CInt fails if the stored value
        ' cannot be converted to an integer.
        Me.SplitContainer1.SplitterDistance = CInt(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴃ(512233510), My.MySettingsProperty.Ⴜ(303915295), CVol.Ⴃ(1062258436)))
        Me.AllowDrop = True    ' Permet le dragdrop des fichier source dans frmEditor
        dragDropEnCours = False

        ' In this mode pb2, pb3, pb3bis, pb4, pb4bis and both choice panels are hidden, so only
        ' the source side stays visible.
        If m_changeUsed = 1 Then ' Lancé depuis import,
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.ControlBox = True
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D

            Me.ToolStrip3.Visible = False

            ' Hide Pb2;3 3bis 4 4bis 
            Me.pb2.Visible = False
            Me.pb3.Visible = False
            Me.pb3bis.Visible = False
            Me.pb4.Visible = False
            Me.pb4bis.Visible = False
            Me.PanelChoix1.Visible = False
            Me.PanelChoix2.Visible = False


        End If
        ' As a dialog the form is placed at the location saved in the settings, which must hold a
        ' Point for the CType to succeed, and firstPlay is False; in every other mode firstPlay is
        ' True.
        If m_useAsDlg = True Then
            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Me.ShowIcon = True
            Me.ShowInTaskbar = True
            Dim objLocation As Object = MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152522), CVol.Ⴈ(1709634462), My.MySettingsProperty.Ⴗ(1378148915)) ' Localisation de la fênètre
            Me.Location = CType(objLocation, Point)
            Me.Opacity = 0.99
            Me.ControlBox = True
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            Me.AutoScroll = False ' True active le SplitContainer1
            Me.ToolStrip3.Visible = False

            Me.firstPlay = False

        Else
            Me.firstPlay = True

        End If

        ' init = True forces one scaling pass even when the screen zoom already equals 100.
        Me.updateZoom(True)


        'Localisation des boutons

        Me.pb1.Image = My.Resources.Btn_Source
        Me.pb1.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb1.Cursor = System.Windows.Forms.Cursors.Hand

        ' pb12 and pb4 take their image from a resource whose name comes from the localized
        ' resource table, so the picture follows the UI culture given to DataRsx in the
        ' constructor.
        Me.pb12.Image = My.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915439)))
        Me.pb12.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb12.Cursor = System.Windows.Forms.Cursors.Hand

        Me.pb13.Image = My.Resources.btn_Mails2
        Me.pb13.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb13.Cursor = System.Windows.Forms.Cursors.Hand

        Me.pb14.Image = My.Resources.btn_Internet2
        Me.pb14.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb14.Cursor = System.Windows.Forms.Cursors.Hand

        Me.pb11.Image = My.Resources.btn_Scanner2
        Me.pb11.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb11.Cursor = System.Windows.Forms.Cursors.Hand

        ' Bouton de destination
        Me.pb3.Image = My.Resources.Btn_Destination
        Me.pb3.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb3.Cursor = System.Windows.Forms.Cursors.Hand


        Me.pb4.Image = My.Resources.ResourceManager.GetObject(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915438)))
        Me.pb4.SizeMode = PictureBoxSizeMode.Zoom
        Me.pb4.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Painting stays off while the bindings and visibility below are being set up.
        Me.enablePaint = False  'Désactivation du rafrichissement

        ' Only the standalone mode (changeUsed 0, not a dialog) starts off-screen at -10000,
        ' -10000; the other modes keep the position set in the constructor.
        If (m_changeUsed = 0 And m_useAsDlg = False) Then
            Me.Left = -10000   'Affichage extérieur à l'écran pour test
            Me.Top = -10000   'Affichage extérieur à l'écran
        End If
        MData.updateSettingsfImport = True
        If (m_changeUsed = 0 And m_useAsDlg = False) Then
            ' Each binding uses OnPropertyChanged, so a change to the form property is written
            ' back to the shared settings object at once; the explicit assignment after each
            ' binding applies the current value right away.
            Me.DataBindings.Add(New Binding(My.MySettingsProperty.Ⴓ(63152521), MGen.ofrmSettings, My.MySettingsProperty.Ⴗ(1378149361), True, DataSourceUpdateMode.OnPropertyChanged))
            Me.BackColor = MGen.ofrmSettings.frmImport_frmImport_BackColor
            Me.DataBindings.Add(New Binding(CVol.Ⴃ(1062258636), MGen.ofrmSettings, CVol.Ⴈ(1709634078), True, DataSourceUpdateMode.OnPropertyChanged))
            Me.BackgroundImageLayout = MGen.ofrmSettings.frmImport_frmImport_BackgroundImageLayout
        End If
        Me.DataBindings.Add(New Binding(My.MySettingsProperty.Ⴜ(303915441), MGen.ofrmSettings, My.MySettingsProperty.Ⴓ(63152520), True, DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = MGen.ofrmSettings.frmImport_frmImport_Font
        Me.DataBindings.Add(New Binding(My.MySettingsProperty.Ⴃ(512233636), MGen.ofrmSettings, CVol.Ⴃ(1062258493), True, DataSourceUpdateMode.OnPropertyChanged))
        Me.ForeColor = MGen.ofrmSettings.frmImport_frmImport_ForeColor

        ' As a dialog the title is not bound to the settings but taken from the localized resource
        ' table.
        If m_useAsDlg = False Then
            Me.DataBindings.Add(New Binding(My.MySettingsProperty.Ⴓ(63152151), MGen.ofrmSettings, My.MySettingsProperty.Ⴗ(1378149362), True, DataSourceUpdateMode.OnPropertyChanged))
            Me.Text = MGen.ofrmSettings.frmImport_frmImport_Text
        Else
            Me.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378148989))
        End If
        Me.PanelChoix1.DataBindings.Add(New Binding(My.MySettingsProperty.Ⴓ(63152521), MGen.ofrmSettings, My.MySettingsProperty.Ⴗ(1378149363), True, DataSourceUpdateMode.OnPropertyChanged))
        Me.PanelChoix1.BackColor = MGen.ofrmSettings.frmImport_PanelChoix1_BackColor
        Me.PanelChoix2.DataBindings.Add(New Binding(CVol.Ⴈ(1709634215), MGen.ofrmSettings, My.MySettingsProperty.Ⴃ(512233513), True, DataSourceUpdateMode.OnPropertyChanged))
        Me.PanelChoix2.BackColor = MGen.ofrmSettings.frmImport_PanelChoix2_BackColor

        initCMS2(My.Settings) ' Initialisation de l'objet contextMenu

        ' Three layouts follow: standalone (changeUsed 0), any other changeUsed value outside a
        ' dialog, and dialog mode, which sets all three step flags True and shows pb2 and pb3bis.
        If m_useAsDlg = False Then
            If m_changeUsed = 0 Then

                Me.IniToolStrip3()    'Sauvegarde de la configuration initial des boutuns dans PanelTp1

                ' Initialisation des images 1 2 y, 2 côté
                pb11.Visible = True
                pb12.Visible = True
                pb13.Visible = True
                pb14.Visible = True
                PanelChoix1.Visible = False
                PanelChoix2.Visible = False
                PanelImport.Visible = False

                pb1Ok = False
                pb2OK = False
                pb3OK = False
                dgr1.Visible = True
                pb1bis.Visible = True

                pb3bis.Visible = False
                pb4bis.Visible = False
            Else
                PanelChoix1.Visible = False
                PanelChoix2.Visible = False
                PanelImport.Visible = False

                pb2OK = False
                pb3OK = False

                pb3bis.Visible = False
                pb4bis.Visible = False

                pb1Ok = True


                pb11.Visible = True
                pb12.Visible = True
                pb13.Visible = True
                pb14.Visible = True

                dgr1.Visible = True

                pb1bis.Visible = True
                ' The grid is placed 20 px right of pb1, and the splitter 5 px past the grid's
                ' right edge; with pb1.Left 10, pb1.Width 100 and a grid 400 wide, dgr1.Left is
                ' 130 and SplitterDistance is 535.
                dgr1.Left = pb1.Left + pb1.Width + 20

                dgr1.BringToFront()  ' Mettre dgr1 a l'avant

                SplitContainer1.SplitterDistance = dgr1.Left + dgr1.Width + 5
            End If
        Else
            pb1bis.Visible = True
            pb11.Visible = False
            pb12.Visible = False
            pb13.Visible = False
            pb14.Visible = False

            pb2.Visible = True
            pb3bis.Visible = True

            pb1Ok = True
            pb2OK = True
            pb3OK = True

            dgr1.Visible = True
        End If

        ' Module qui permet d'initialiser le fichier temp
        If IsNothing(MData.oDataDocFileTemp) Then
            MData.oDataDocFileTemp = New DataDocFileTemp(CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152198), CVol.Ⴈ(1709634527))))
        End If

        ' Called before initDgr1 and before dt.Rows.Count is read, so both see the data for this
        ' login and mode.
        MData.oDataDocFileTemp.getDocFilesMain(MGen.idTLogin, m_changeUsed)

        Me.initDgr1() ' Afficher les données
        ' Any row at all marks all three steps as reached, whatever the mode branch above set.
        If MData.oDataDocFileTemp.dt.Rows.Count > 0 Then
            Me.pb1Ok = True
            Me.dgr1.Visible = True
            Me.pb2OK = True
            Me.pb3OK = True
            Me.pb1bis.Visible = True
        End If

        ' The choice panels are prepared only in mode 0; the constructor hides them when
        ' changeUsed is 1.
        If m_changeUsed = 0 Then
            Me.initPanelChoix()
        End If


        ' Cleared only here, after the grid is set up, so lockShowDoc is True through the whole of
        ' construction and loading.
        lockShowDoc = False
    End Sub

    ''' <summary>
    ''' Read when the window handle is created, so MGen.setCreateParams can adjust the creation
    ''' parameters by form name before the window exists.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            MGen.setCreateParams(Me.Name, cp)
            Return cp
        End Get
    End Property

    Private Sub frmImport_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.updateSettings()
        Me.setTransparentControls()  ' Activation du transparent des buttons des CMS

        Dim isControlKeyDown As Boolean = False

        ' The question dialog is skipped only when this setting names an existing, non-empty
        ' directory; a missing, empty or invalid path shows it.
        Dim configImport As String = CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴗ(1378148957), My.MySettingsProperty.Ⴃ(512233784), My.MySettingsProperty.Ⴜ(303915167)))

        If IsNothing(configImport) = False Then
            If System.IO.Directory.Exists(configImport) = True Then
                If configImport.ToCharArray.Length > 0 Then
                    isControlKeyDown = True
                End If
            End If
        End If

        If Not isControlKeyDown Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233971)), oDataRsx.GetDataRsx(CVol.Ⴃ(1062258190)), False)
            ' Shown modally, so Shown waits for the user; it is disposed right after, as no answer
            ' is read from it.
            oDlgQuestion.ShowDialog()
            oDlgQuestion.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Showing refreshes the form; hiding turns off enablePaint and enableBGI, disposes the shared
    ''' temp file data, clears bFirstPage and drops the displayed image.
    ''' </summary>
    Private Sub frmImport_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = True Then
            updateForm()
        Else

            Me.enablePaint = False
            Me.enableBGI = False
            If Not IsNothing(MData.oDataDocFileTemp) Then
                MData.oDataDocFileTemp.Dispose()
            End If
            MData.bFirstPage = Nothing

            Me.PictureBox1.Image = Nothing  'Frees the image buffer.
            ' Forces a collection so the memory of the released image is reclaimed now rather than
            ' at some later collection.
            GC.Collect()
        End If

    End Sub

    ' The form scaled from the zoom it was last drawn at to the screen zoom, as the other screens do.
    Sub updateZoom(ByVal init As Boolean)
        ' For example, currentZoom 100 and zoomScreen 125 give zm = 1.25, so the form grows by a
        ' quarter and currentZoom becomes 125; a later call with the same zoomScreen and init
        ' False changes nothing.
        If currentZoom <> zoomScreen Or init Then
            Dim zm As Single = CType(CType(zoomScreen, Double) / CType(currentZoom, Double), Single)
            Me.Scale(New SizeF(zm, zm))
            currentZoom = zoomScreen
        End If
    End Sub

    ' The picture buttons of the steps show the form's background through them.
    Private Sub setTransparentControls()
        ' Only direct PictureBox children of Panel1 are changed; picture boxes nested inside the
        ' panels or other containers keep their back color.
        For Each pb As PictureBox In SplitContainer1.Panel1.Controls.OfType(Of PictureBox)()
            pb.BackColor = Color.Transparent
        Next
    End Sub

    ' Shown inside the main window: no border of its own.
    Public Sub MBorderNo()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
    End Sub

    ' Proxy (key1 Xor key2 = 51): a line written to a file.
    Friend Shared Sub WriteTextLine(ByVal stw As System.IO.StreamWriter, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        stw.WriteLine(text)
    End Sub

End Class
