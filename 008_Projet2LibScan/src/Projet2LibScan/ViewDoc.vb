' Hosts a GdPicture GdViewer inside a Panel to display a document, navigate and zoom it, rotate or
' delete pages, print, and highlight text. When a PDF is opened through the path constructor, it
' is held in a GdPicturePDF. Page rotations and deletions are then applied to that object, shown
' by the viewer and returned as bytes by getUpdatedPdf. Text positions go into one shared
' DataTable. setHighLight fills it with the matches of a preset list of texts, which showHighLight
' paints page by page as navigation reaches each page, while initSearchText clears and refills it
' with the matches of a free search. The search methods step through rows selected from that table
' and draw the current match as a red-bordered region under one shared name, so each new result
' replaces the previous one, and viewer mouse and page events are re-raised as this control's own
' events.
Imports GdPicture
Imports Imaging.Utilities

Namespace Projet2LibScan
''' <summary>
''' The panel owns its viewer: each constructor creates it and sizes it to the panel, and it is
''' closed and disposed when the panel is disposed.
''' </summary>
Public Class ViewDoc
    Inherits Panel

    'Viewer
    Private WithEvents oGdViewer As GdViewer
    ''' <summary>
    ''' setHighLight groups entries with equal values. All entries of one group share a page cursor
    ''' and a match counter, so each entry's search continues where the previous entry of the group
    ''' stopped.
    ''' </summary>
    Private hlMcText() As String 'tableau list - recherche highlight de plusieurs textes à la fois
    ''' <summary>
    ''' The text actually searched in the PDF for the hlMcText entry at the same index. It also keys
    ''' the per-text occurrence counters and is stored in the NumPage column.
    ''' </summary>
    Private hlMcTextOri() As String 'tableau list original
    ''' <summary>
    ''' For each entry, the rank of the whole-word match whose coordinates are recorded. It is
    ''' counted from page 1 and continues across earlier entries of the same hlMcText group, and
    ''' setHighLight indexes it in parallel with hlMcText.
    ''' </summary>
    Private hlMcOccur() As Integer 'tableau occurence text par texte
    ''' <summary>
    ''' Shared by highlight and free search. Body holds the display text, NumPage the searched text,
    ''' NumMc the page number, pspWPage the occurrence number on that page, and pspHpage, X, Y, H
    ''' the left, top, width and height of the match.
    ''' </summary>
    Private dtHighLight As DataTable 'datatable qui va servir a mettre les coordonnées des textes trouvés
    ''' <summary>
    ''' Set only by the highlight constructor when a non-empty list is given; it gates
    ''' setHihLightMc, showHighLight and the lazy highlighting done on each page change.
    ''' </summary>
    Private isHighLight As Boolean
    ''' <summary>
    ''' Indexed by page number and allocated only by setHighLight. Navigation reads it whenever
    ''' isHighLight is set, so setHighLight must have run before any page change in highlight mode.
    ''' </summary>
    Private pageHighLighted() As Boolean    'utiliser dans le highLight
    ''' <summary>
    ''' Text of the current free search. runSearch compares it to the requested text to decide
    ''' whether to start a new search, and getPage clears it outside highlight mode.
    ''' </summary>
    Private searchedText As String
    Private searchPage As String 'Page dont la position est en cours
    Private searchOccurrence As String
    ''' <summary>
    ''' The rows of dtHighLight being stepped through by the search methods; Nothing until
    ''' initSearchMC or initSearchText has run.
    ''' </summary>
    Private searchRows() As DataRow
    ''' <summary>
    ''' Position in searchRows of the displayed result; initSearchText sets it to -1 when there is
    ''' no result.
    ''' </summary>
    Private searchIndex As Integer
    ''' <summary>
    ''' 1 for whole-word search and 0 otherwise; runSearch compares it alongside searchedText to
    ''' detect a new search.
    ''' </summary>
    Private searchEntireW As Integer
    ''' <summary>
    ''' Every search-result region is added under this single name, so
    ''' RemoveRegionByName(regionName) removes the previous result before the next one is drawn or
    ''' the page changes.
    ''' </summary>
    Private regionName As String = ""
    ''' <summary>
    ''' Only created by the path constructor. PDF rotations and deletions go through this object,
    ''' and getUpdatedPdf saves it.
    ''' </summary>
    Private oPdf As GdPicturePDF
    ''' <summary>
    ''' True only after LoadFromFile succeeded; the PDF edit methods and getUpdatedPdf branch on it.
    ''' </summary>
    Private isPdfLoaded As Boolean


#Region "Delegates and underlying events"
    'Evènement lancé lorsque la page change
    Public Event ChangePage(ByVal CurrentPage As Integer)

    'Evènement lancé lorsque la page s'affiche
    Public Event DisplayPage(ByVal CurrentPage As Integer, ByVal PageCount As Integer)
    ''' <summary>
    ''' Carries screen coordinates, read from Control.MousePosition at the moment the right button
    ''' is down.
    ''' </summary>
    Public Event MouseRightDown(ByVal positionX As Integer, ByVal positionY As Integer)
    ''' <summary>
    ''' Raised on viewer mouse moves above the 20-pixel strip along the viewer's lower edge, with
    ''' coordinates relative to the viewer.
    ''' </summary>
    Public Event MouseBottom(ByVal posX As Integer, ByVal posY As Integer)

#End Region


    ''' <summary>
    ''' Permet d'initilialiser un control permettant d'afficher un document
    ''' </summary>
    ''' <param name="ln1">clé de licence GDPICTUREPDF </param>
    ''' <param name="ln2">clé de licence GDPICTUREIMAGING</param>
    ''' <param name="width"></param>
    ''' <param name="height"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal width As Integer, ByVal height As Integer)

        ' Width and height must be set before InitViewer, which sizes the viewer from them.
        Me.Width = width
        Me.Height = height

        Me.isHighLight = False
        Me.oGdViewer = New GdViewer
        'On initialise la licence 
        Dim l As New LicenseManager
        ' Each key is passed through ScanHelpers.BuildThumbnailKey and registered with the
        ' GdPicture LicenseManager before the viewer is configured or any document is shown.
        l.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln1))
        l.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln2))

        'On ajoute le control sur la view
        Me.Controls.Add(Me.oGdViewer)
        ' InitViewer runs after the viewer has joined the panel's controls and uses the panel size
        ' set above.
        InitViewer()

        'Creation d'un datatable qui va servir a recuperer les coordonnées des mots/phrases  a hightlight
        Me.dtHighLight = New DataTable("ImageToHighLight")
        ' Every column is typed as String, so page numbers, occurrences and coordinates are stored
        ' as text. Readers convert them back, as showHighLight and showSearchMC do with CInt and
        ' CStr.
        Me.dtHighLight.Columns.Add(New DataColumn("Body", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("NumPage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("NumMc", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("pspWPage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("pspHpage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("X", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("Y", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("H", Type.GetType("System.String")))

        'Initialisation du pdf - doc importé
        Me.isPdfLoaded = False

    End Sub
    ''' <summary>
    ''' Permet d'initilialiser un control permettant d'afficher un document highLIGhte
    ''' </summary>
    ''' <param name="ln1">clé de licence GDPICTUREPDF </param>
    ''' <param name="ln2">clé de licence GDPICTUREIMAGING</param>
    ''' <param name="width"></param>
    ''' <param name="height"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal width As Integer, ByVal height As Integer, ByVal listHLMcText() As String, ByVal listHLMcTextOri() As String, ByVal listHLMcOccur() As Integer)

        Me.Width = width
        Me.Height = height

        ' Highlight mode is enabled only for a non-null, non-empty text list. The other two arrays
        ' are not checked, yet setHighLight indexes them at the same positions as hlMcText, so
        ' each needs at least as many entries.
        If Not IsNothing(listHLMcText) AndAlso listHLMcText.Length > 0 Then
            '1 -On recupere les tableaux
            Me.isHighLight = True
            ' Array assignment keeps the caller's arrays by reference, so later changes made by
            ' the caller are seen here.
            Me.hlMcText = listHLMcText
            Me.hlMcTextOri = listHLMcTextOri
            Me.hlMcOccur = listHLMcOccur
        Else
            Me.isHighLight = False
        End If

        Me.oGdViewer = New GdViewer

        'On ajoute le control sur la view
        Me.Controls.Add(Me.oGdViewer)
        InitViewer()

        'Creation d'un datatable qui va servir a recuperer les coordonnées des mots/phrases  a hightlight
        Me.dtHighLight = New DataTable("ImageToHighLight")
        Me.dtHighLight.Columns.Add(New DataColumn("Body", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("NumPage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("NumMc", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("pspWPage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("pspHpage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("X", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("Y", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("H", Type.GetType("System.String")))

        Me.isPdfLoaded = False

    End Sub

#Region "constructors"

    ''' <summary>
    ''' Permet d'initilialiser un control permettant d'afficher un document a partir d'un chemin
    ''' </summary>
    ''' <param name="ln1">clé de licence GDPICTUREPDF </param>
    ''' <param name="ln2">clé de licence GDPICTUREIMAGING</param>
    ''' <param name="width"></param>
    ''' <param name="height"></param>
    ''' <param name="filePath">chemin du pdf</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal width As Integer, ByVal height As Integer, ByVal filePath As String)

        Me.Width = width
        Me.Height = height

        Me.isHighLight = False

        Me.oGdViewer = New GdViewer
        'On initialise la licence 
        Dim l As New LicenseManager
        l.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln1))
        l.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln2))
        'On ajoute le control sur la view
        Me.Controls.Add(Me.oGdViewer)
        InitViewer()

        'Creation d'un datatable qui va servir a recuperer les coordonnées des mots/phrases  a hightlight
        Me.dtHighLight = New DataTable("ImageToHighLight")
        Me.dtHighLight.Columns.Add(New DataColumn("Body", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("NumPage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("NumMc", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("pspWPage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("pspHpage", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("X", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("Y", Type.GetType("System.String")))
        Me.dtHighLight.Columns.Add(New DataColumn("H", Type.GetType("System.String")))

        ' The PDF is loaded into a GdPicturePDF and the viewer displays that object. Rotations and
        ' deletions made on oPdf therefore show in the viewer and are included when getUpdatedPdf
        ' saves it.
        Me.oPdf = New GdPicturePDF
        If Me.oPdf.LoadFromFile(filePath, False) = GdPictureStatus.OK Then
            Me.isPdfLoaded = True
            ' ajout pour import pdf avant de sauvegarder 
            Me.oGdViewer.DisplayFromGdPicturePDF(oPdf)
        Else
            ' On load failure oPdf is dropped and isPdfLoaded stays False, so the PDF edit methods
            ' take their non-PDF branch or do nothing.
            Me.oPdf = Nothing
            Me.isPdfLoaded = False
        End If

    End Sub

#End Region

#Region "Evènements du contrôle"
    ''' <summary>
    ''' Runs when the panel is disposed. The viewer is closed before it is disposed, and the
    ''' highlight table is emptied and released.
    ''' </summary>
    Private Sub Dispose_Event(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        Me.oGdViewer.Close()
        Me.oGdViewer.Dispose()
        Me.oGdViewer = Nothing
        If Not IsNothing(Me.dtHighLight) Then
            Me.dtHighLight.Clear()
            Me.dtHighLight.Dispose()
            Me.dtHighLight = Nothing
        End If
        If Not IsNothing(Me.searchRows) Then
            Me.searchRows = Nothing
        End If
        If Not IsNothing(Me.oPdf) Then
            Me.oPdf = Nothing
        End If
    End Sub

    'On signale le déplacement de la souris hors du bas du viewer
    Private Sub OnViewerMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oGdViewer.MouseMove
        ' The test holds for every point above the bottom 20-pixel band, so MouseBottom fires for
        ' most moves and stays silent only inside that band.
        If e.Y < Me.oGdViewer.Height - 20 Then
            RaiseEvent MouseBottom(e.X, e.Y)
        End If
    End Sub

    'On signale le clic droit sur le viewer
    Private Sub OnViewerMouseDown() Handles oGdViewer.MouseDown
        ' The button state and cursor position are read from the static Control properties when
        ' the event runs, so the raised position is in screen coordinates, not viewer coordinates.
        If System.Windows.Forms.Control.MouseButtons = System.Windows.Forms.MouseButtons.Right Then
            RaiseEvent MouseRightDown(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
        End If
    End Sub

    'On lance l'evenement de la page affiche manuellement suite au chargement d'un doc
    Private Sub PageDisplayed() Handles oGdViewer.PageDisplayed

        ' Forwards the viewer's current page and page count after each page display.
        RaiseEvent DisplayPage(Me.oGdViewer.CurrentPage, Me.oGdViewer.PageCount)
    End Sub

    ''' <summary>
    ''' on demarre l'evenement de changement de page avec la molette de souris
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PageChanged() Handles oGdViewer.PageChanged
        RaiseEvent ChangePage(Me.oGdViewer.CurrentPage)
    End Sub
#End Region

#Region "Fonctions publics du control"
    ''' <summary>
    ''' Displays a file directly in the viewer without touching oPdf or isPdfLoaded. DoEvents lets
    ''' pending window messages run before returning, and the result is always True.
    ''' </summary>
    Public Function showDoc(ByVal fileName As String) As Boolean
        Me.oGdViewer.DisplayFromFile(fileName)
        Application.DoEvents()
        Return True
    End Function
    Public Function showDoc(ByVal fileBytes() As Byte) As Boolean
        ' The status of DisplayFromByteArray is kept in a variable but not tested; True is
        ' returned whatever it is.
        Dim status As GdPictureStatus = Me.oGdViewer.DisplayFromByteArray(fileBytes)
        Return True
    End Function
    ''' <summary>
    ''' Delegates to setHighLight only in highlight mode and returns True in every case, including
    ''' when the highlight run was stopped.
    ''' </summary>
    Public Function setHihLightMc(ByRef stopHighLight As Boolean, ByVal pBarImport As ProgressBar, ByVal nbMc As Integer) As Boolean
        If Me.isHighLight Then
            Me.setHighLight(stopHighLight, pBarImport, nbMc)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Function qui sert a re-déifinir la taille du doc et le rezoom
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setNewSize()
        ' Zoom mode and value are saved before resizing and restored after, so a custom zoom
        ' survives the resize while other modes are reapplied to the new size.
        Dim lastZoomMode As ViewerZoomMode = Me.oGdViewer.ZoomMode
        Dim lastZoom As Double = Me.oGdViewer.Zoom
        Me.oGdViewer.Size = New Size(Me.Width, Me.Height)

        Me.oGdViewer.ZoomMode = lastZoomMode
        If lastZoomMode = ViewerZoomMode.ZoomModeCustom Then

            Me.oGdViewer.Zoom = lastZoom
        End If
    End Sub
    Public Function getPageWidth() As Integer
        Return Me.oGdViewer.PageWidth
    End Function
    Public Sub resetShowDoc()
        ' Closes the displayed document; oPdf and isPdfLoaded are left unchanged.
        Me.oGdViewer.Close()
    End Sub
    Public Function getUpdatedPdf(ByRef bPdf() As Byte) As Boolean

        ' Returns False and leaves bPdf untouched unless a PDF was loaded by the path constructor.
        If Me.isPdfLoaded Then
            'on récupère le document construit dans le viewDoc
            Dim ms As IO.MemoryStream
            Dim bin As IO.BinaryReader
            ms = New IO.MemoryStream
            ' Saves the current state of oPdf, including rotations and deletions, into memory. The
            ' reader rewinds the stream to its start before reading its whole length into bPdf.
            Me.oPdf.SaveToStream(ms)
            ReDim bPdf(CInt(ms.Length - 1))

            bin = New IO.BinaryReader(ms)
            bin.BaseStream.Seek(0, IO.SeekOrigin.Begin)
            bPdf = bin.ReadBytes(CInt(ms.Length))
            bin.Close()
            bin = Nothing
            ms.Close()
            ms.Dispose()
            ms = Nothing
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Navigation"

    ''' <summary>
    ''' Each navigation method removes the search-result region first. In highlight mode it then
    ''' paints the highlight regions of the page it lands on the first time that page is shown, and
    ''' pageHighLighted keeps a page from being painted twice.
    ''' </summary>
    Public Sub getFirstPage()
        Me.oGdViewer.RemoveRegionByName(Me.regionName)
        Me.oGdViewer.DisplayFirstPage()

        If Me.isHighLight Then
            If Me.pageHighLighted(Me.oGdViewer.CurrentPage) <> True Then
                Me.showHighLight(Me.oGdViewer.CurrentPage)
            End If
        End If

    End Sub

    Public Sub getPreviousPage()
        Me.oGdViewer.RemoveRegionByName(Me.regionName)
        Me.oGdViewer.DisplayPreviousPage()

        If Me.isHighLight Then
            If Me.pageHighLighted(Me.oGdViewer.CurrentPage) <> True Then
                Me.showHighLight(Me.oGdViewer.CurrentPage)
            End If
        End If

    End Sub

    Public Sub getNextPage()
        Me.oGdViewer.RemoveRegionByName(Me.regionName)
        Me.oGdViewer.DisplayNextPage()

        If Me.isHighLight Then
            If Me.pageHighLighted(Me.oGdViewer.CurrentPage) <> True Then
                Me.showHighLight(Me.oGdViewer.CurrentPage)
            End If
        End If
    End Sub

    Public Sub getLastPAge()
        Me.oGdViewer.RemoveRegionByName(Me.regionName)
        Me.oGdViewer.DisplayLastPage()

        If Me.isHighLight Then
            If Me.pageHighLighted(Me.oGdViewer.CurrentPage) <> True Then
                Me.showHighLight(Me.oGdViewer.CurrentPage)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Used by showSearchMC to move to a result's page, so that page's highlights are painted
    ''' before the result is drawn.
    ''' </summary>
    Public Sub getPage(ByVal numPage As Integer)
        Me.oGdViewer.RemoveRegionByName(Me.regionName)
        Me.oGdViewer.DisplayPage(numPage)

        If Me.isHighLight Then
            If Me.pageHighLighted(Me.oGdViewer.CurrentPage) <> True Then
                Me.showHighLight(Me.oGdViewer.CurrentPage)
            End If
        End If
        ' Outside highlight mode the free-search text is forgotten. The next runSearch step then
        ' sees a different text and starts a new search from the newly shown page.
        If Not Me.isHighLight Then
            Me.searchedText = Nothing
        End If

    End Sub
#End Region

#Region "Zoom Methode"

    ''' <summary>
    ''' Permet de zoomer sur l'image
    ''' </summary>
    ''' <param name="oButton">Boutton cliqué</param>
    ''' <remarks></remarks>
    Public Sub zoomIn(ByVal oButton As System.Windows.Forms.Button)
        ' The button argument is not used.
        Me.oGdViewer.ZoomIN()
    End Sub
    Public Sub zoomOUT()
        'On reduit le pourcentage de zoom du control
        Me.oGdViewer.ZoomOUT()

    End Sub
    Public Sub zoom100p100()
        Me.oGdViewer.Zoom = 1
    End Sub
    Public Sub zoomBestFit()
        Me.oGdViewer.ZoomMode = ViewerZoomMode.ZoomModeWidthViewer
        ' Redisplaying the current page applies the width-fit mode right away.
        Me.oGdViewer.DisplayPage(Me.oGdViewer.CurrentPage)
    End Sub

    Public Function getZoom() As Double
        Return Me.oGdViewer.Zoom
    End Function

    Public Sub setZoom(ByVal zoom As Double)
        Me.oGdViewer.Zoom = zoom
    End Sub

    Public Sub rotate90()
        ' Rotates only the displayed view; oPdf is not modified.
        Me.oGdViewer.Rotate(System.Drawing.RotateFlipType.Rotate90FlipNone)
    End Sub
#End Region

#Region "modif PDF doc rotate remove"
    Public Sub rotate(ByRef ImageList1 As ImageList, ByVal angleRotation As Integer)
        Dim pages As Integer
        If Me.isPdfLoaded = True Then
            ' ImageList indexes start at 0 and pages at 1: rotating page 3 replaces the thumbnail
            ' at index 2.
            pages = Me.oPdf.GetCurrentPage
            Me.oPdf.RotatePage(angleRotation)
            Me.oGdViewer.Redraw()
            'rebuild image
            ImageList1.Images(pages - 1) = CType(Me.oGdViewer.GetPageThumbnail(120, 120, pages, Color.White), Image)
        Else
            ' Without a loaded PDF only the view rotates; any angle other than 90, 180 or 270
            ' leaves it unchanged.
            Select Case angleRotation
                Case 90
                    Me.oGdViewer.Rotate(System.Drawing.RotateFlipType.Rotate90FlipNone)
                Case 180
                    Me.oGdViewer.Rotate(System.Drawing.RotateFlipType.Rotate180FlipNone)
                Case 270
                    Me.oGdViewer.Rotate(System.Drawing.RotateFlipType.Rotate270FlipNone)
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Rotates each listed page. On a PDF this goes through SelectPage and RotatePage, with a fresh
    ''' thumbnail per page and one Redraw at the end. Otherwise each page is displayed and its view
    ''' rotated, which leaves the last listed page shown.
    ''' </summary>
    Public Sub rotate(ByRef ImageList1 As ImageList, ByVal angleRotation As Integer, ByVal alPageNumber As ArrayList)
        Dim i As Integer
        Dim iMax As Integer
        If Me.isPdfLoaded = True Then
            iMax = alPageNumber.Count - 1
            For i = 0 To iMax
                Me.oPdf.SelectPage(CInt(alPageNumber(i)))
                Me.oPdf.RotatePage(angleRotation)

                'rebuild image
                ImageList1.Images(alPageNumber(i) - 1) = Me.oGdViewer.GetPageThumbnail(120, 120, CInt(alPageNumber(i)), Color.White)
            Next
            Me.oGdViewer.Redraw()
        Else
            iMax = alPageNumber.Count - 1
            For i = 0 To iMax
                Me.oGdViewer.DisplayPage(CInt(alPageNumber(i)))
                Select Case angleRotation
                    Case 90
                        Me.oGdViewer.Rotate(System.Drawing.RotateFlipType.Rotate90FlipNone)
                    Case 180
                        Me.oGdViewer.Rotate(System.Drawing.RotateFlipType.Rotate180FlipNone)
                    Case 270
                        Me.oGdViewer.Rotate(System.Drawing.RotateFlipType.Rotate270FlipNone)
                End Select
            Next
        End If


    End Sub

    ''' <summary>
    ''' The thumbnail is removed first, using the current page number before DeletePage changes the
    ''' page set; nothing happens without a loaded PDF.
    ''' </summary>
    Public Sub remove(ByRef ImageList1 As ImageList)
        If Me.isPdfLoaded = True Then
            ImageList1.Images.RemoveAt(Me.oPdf.GetCurrentPage - 1)
            Me.oPdf.DeletePage(Me.oPdf.GetCurrentPage)
            Me.oGdViewer.Redraw()
        End If

    End Sub
    ''' <summary>
    ''' Pages are deleted in list order, and each deletion renumbers the pages after it, so the list
    ''' {2, 3} removes what were pages 2 and 4. A list in descending order removes exactly the
    ''' listed pages, and the ImageList shifts the same way, keeping thumbnails aligned with pages.
    ''' </summary>
    Public Sub remove(ByRef ImageList1 As ImageList, ByVal alPageNumber As ArrayList)
        If Me.isPdfLoaded = True Then
            Dim i As Integer
            Dim iMax As Integer = alPageNumber.Count - 1
            For i = 0 To iMax
                Me.oPdf.DeletePage(CInt(alPageNumber(i)))
                ImageList1.Images.RemoveAt(CInt(alPageNumber(i) - 1))
            Next
            Me.oGdViewer.Redraw()
        End If

    End Sub
#End Region

#Region "HighLight"
    ''' <summary>
    ''' Hightlight sur les docs sans modif pdf sur l'ensemble d'un view image
    ''' A la premiere/ derniere page
    ''' </summary>
    ''' <remarks></remarks>
    Public Function setHighLight(ByRef stopHighLight As Boolean, ByVal pBarImport As ProgressBar, ByVal nbMc As Integer) As Boolean

        '1. DEBUT D'UN HIGHLIGHT
        'liste pour stocker les textes en double
        Dim liste_double As New Collections.ArrayList
        ' One 1-based occurrence counter per distinct hlMcTextOri value, in the order of
        ' liste_double. All counters are reset to 1 whenever the search moves to a new page or
        ' starts a new group.
        Dim nbDoublon() As Integer
        ' Marks the hlMcText entries already handled as part of an earlier group, so each group is
        ' searched only once.
        Dim textDone() As Boolean
        Dim x As Object
        Dim i As Integer
        Dim indText As Integer
        Dim indSame As Integer
        Dim value As Integer
        Dim nbFound As Integer
        Dim occurrence As Integer
        Dim currentText As String
        Dim stopSearch As Boolean
        Dim foundLeft As Single
        Dim foundTop As Single
        Dim foundWidth As Single
        Dim foundHeight As Single
        Dim reader As DataRow

        'Recupere la liste et on supprimer les doublons
        For i = 0 To (Me.hlMcTextOri.Length - 1)
            ' liste_double receives each distinct search text once, giving GetNbOccurrences and
            ' SetNbOccurrences a stable index for that text's counter.
            If Not liste_double.Contains(Me.hlMcTextOri(i)) Then
                liste_double.Add(Me.hlMcTextOri(i))
            End If
        Next

        'Remplir le tableau avec des zeros
        ReDim nbDoublon(liste_double.Count - 1)
        ' The maximum is nbMc times the page count, and one step is performed per PdfSearchText
        ' call below.
        pBarImport.Minimum = 1
        pBarImport.Maximum = nbMc * Me.oGdViewer.PageCount
        pBarImport.Value = 1
        pBarImport.Step = 1
        ReDim textDone(Me.hlMcText.Length - 1)

        value = 1
        For i = 0 To Me.hlMcText.Length - 1
            textDone(i) = False
        Next

        indText = 0
        x = Me.Parent
        'je prend tous les textes du premier jusqu'au dernier
        While indText < Me.hlMcText.Length And Not stopHighLight
            ' A group is the current entry plus every later entry with the same hlMcText. Its
            ' entries are searched in turn with one shared page cursor (value) and match count
            ' (nbFound), so a later entry resumes where the earlier one stopped.
            If Not textDone(indText) Then
                currentText = Me.hlMcText(indText)
                value = 1
                Me.SetNbOccurrences(nbDoublon)
                nbFound = 1
                For indSame = indText To Me.hlMcText.Length - 1
                    If currentText = Me.hlMcText(indSame) Then
                        stopSearch = False
                        ' Walks pages from the cursor. On each page PdfSearchText is asked for the
                        ' occurrence held by the text's counter, and a miss moves to the next page
                        ' with every counter reset to 1.
                        While value <= Me.oGdViewer.PageCount And Not stopSearch And Not stopHighLight
                            pBarImport.PerformStep()
                            Application.DoEvents()
                            ' Counters are kept per search text rather than per entry because
                            ' several entries can share the same hlMcTextOri.
                            occurrence = Me.GetNbOccurrences(Me.hlMcTextOri(indSame), liste_double, nbDoublon)
                            If Me.oGdViewer.PdfSearchText(value, Me.hlMcTextOri(indSame), occurrence, False, foundLeft, foundTop, foundWidth, foundHeight) Then
                                ' Only whole-word matches count toward nbFound. The raw counter
                                ' still advances after a rejected hit, so the next call asks
                                ' PdfSearchText for the following raw match.
                                If Me.ctrlSearchText(1, value, Me.hlMcTextOri(indSame), foundLeft, foundTop, foundWidth, foundHeight) Then
                                    ' Example with hlMcOccur 2, if page 1's raw matches read chat,
                                    ' chats, chat: occurrence 1 passes and nbFound goes from 1 to
                                    ' 2. Occurrence 2 fails the whole-word check. Occurrence 3
                                    ' passes with nbFound 2, so its coordinates are stored and
                                    ' this entry stops.
                                    If nbFound = Me.hlMcOccur(indSame) Then
                                        stopSearch = True
                                        '------- creation du datatable -------------
                                        reader = Me.dtHighLight.NewRow
                                        ' Columns receive the display text, the searched text, the
                                        ' page, the raw occurrence number on that page, then left,
                                        ' top, width and height. This is the layout that
                                        ' showHighLight and showSearchMC read back.
                                        reader("Body") = Me.hlMcText(indSame)
                                        reader("NumPage") = Me.hlMcTextOri(indSame)
                                        reader("NumMc") = value
                                        If value = 15 Then
                                            x = 1
                                        End If
                                        reader("pspWPage") = occurrence
                                        reader("pspHpage") = foundLeft
                                        reader("X") = foundTop
                                        reader("Y") = foundWidth
                                        reader("H") = foundHeight
                                        Me.dtHighLight.Rows.Add(reader)
                                        '------- fin de creation du datatable -------------
                                    End If
                                    nbFound = nbFound + 1
                                End If
                                Me.SetNbOccurrences(Me.hlMcTextOri(indSame), liste_double, nbDoublon)
                            Else
                                value = value + 1
                                Me.SetNbOccurrences(nbDoublon)
                            End If
                        End While
                        ' The entry is marked done even when no match was found or the run was
                        ' stopped, so it is not retried.
                        textDone(indSame) = True
                    End If
                Next
            End If
            indText = indText + 1
        End While

        ' A stopped run discards all partial results, so showHighLight then paints nothing.
        If stopHighLight Then
            Me.dtHighLight.Clear()
        End If

        ' ReDim with PageCount gives indices 0 to PageCount, so page numbers index it directly,
        ' and every page starts unpainted.
        ReDim Me.pageHighLighted(Me.oGdViewer.PageCount)
        For i = 0 To Me.oGdViewer.PageCount - 1
            Me.pageHighLighted(i) = False
        Next

        ' False tells the caller that the run was stopped.
        If stopHighLight Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' initialise le tableau de liste_double
    ''' </summary>
    ''' <param name="tbl"></param>
    ''' <remarks></remarks>
    Private Sub SetNbOccurrences(ByRef tbl() As Integer)
        'Remplir le tableau avec la valeur 1
        Dim value, max As Integer
        ' Counters restart at 1 because PdfSearchText occurrence numbers here start at 1 on each
        ' page.
        max = tbl.Length - 1
        For value = 0 To max
            tbl(value) = 1
        Next

    End Sub

    ''' <summary>
    ''' determine le nombre d'occurrences du texte dans le document
    ''' </summary>
    ''' <param name="vText"></param>
    ''' <param name="liste_double"></param>
    ''' <param name="tbl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetNbOccurrences(ByVal vText As String, ByVal liste_double As Collections.ArrayList, ByRef tbl() As Integer) As Integer
        ' liste_double is built from hlMcTextOri, and setHighLight only passes texts from that
        ' array, so the index found is never -1.
        Dim tbIndex As Integer
        'get occurence index of txt
        tbIndex = liste_double.IndexOf(vText)
        'return value
        Return tbl(tbIndex)
    End Function

    ''' <summary>
    ''' incremente le nombre d'occurence dans le document
    ''' </summary>
    ''' <param name="vText"></param>
    ''' <param name="liste_double"></param>
    ''' <param name="tbl"></param>
    ''' <remarks></remarks>
    Private Sub SetNbOccurrences(ByVal vText As String, ByVal liste_double As Collections.ArrayList, ByRef tbl() As Integer)
        ' Advances the counter of one text only; other texts keep their current occurrence on this
        ' page.
        Dim tbIndex As Integer
        'get occurence index of txt
        tbIndex = liste_double.IndexOf(vText)
        'Increment value of tbl[tbIndex]
        tbl(tbIndex) += 1

    End Sub

    ''' <summary>
    ''' Paints every stored match of one page. Rows are selected by page number, and each match is
    ''' found again from its searched text and occurrence number. Its rectangle then becomes a
    ''' yellow mask region named after the display text and occurrence.
    ''' </summary>
    Public Sub showHighLight(ByVal ipage As Integer)


        If Me.isHighLight Then
            Dim x, y, W_, H_ As Single
            Dim lList() As DataRow
            If ipage <= Me.oGdViewer.PageCount Then
                ' NumMc is a String column, so the page is compared as a quoted string; a page
                ' beyond PageCount is ignored and not marked.
                lList = Me.dtHighLight.Select("NumMc='" & CStr(ipage) & "'")
                Dim inIl As Integer
                For inIl = 0 To (lList.Length - 1)
                    ' The coordinates come from the viewer rectangle read right after a successful
                    ' search.
                    If Me.oGdViewer.PdfSearchText(CStr(lList(inIl).Item("NumPage")), CInt(lList(inIl).Item("pspWPage")), False) Then

                        Me.oGdViewer.GetRectCoordinatesOnDocument(x, y, W_, H_)

                        Me.oGdViewer.AddRegion("NumMc=" & lList(inIl).Item("Body") & "::" & lList(inIl).Item("pspWPage"), CInt(x), CInt(y), CInt(W_), CInt(H_), ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
                    End If

                Next
                ' The rectangle used to read coordinates is cleared so only the regions stay
                ' visible, and the page is marked so navigation does not paint it again.
                Me.oGdViewer.ClearRect()
                Me.pageHighLighted(ipage) = True
            End If

        End If

    End Sub
    ''' <summary>
    ''' Highlights all occurrences of texts in a document.
    ''' </summary>
    ''' <param name="vText"></param>
    ''' <remarks></remarks>
    Public Sub showHighLightTest(ByVal vText As String)
        ' Replaces all regions with one yellow region per match of vText. It asks for occurrence
        ' 1, 2, 3 and so on until PdfSearchText reports no further match, and the region name
        ' carries that occurrence number after the page= prefix.
        Dim i As Integer
        Dim x, y, W_, H_ As Single

        i = 1
        Me.oGdViewer.RemoveAllRegions()
        While Me.oGdViewer.PdfSearchText(vText, i, True)

            Me.oGdViewer.GetRectCoordinatesOnDocument(x, y, W_, H_)
            Me.oGdViewer.AddRegion("page=" & CStr(i), CInt(x), CInt(y), CInt(W_), CInt(H_), ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))

            i = i + 1
        End While
    End Sub

    ''' <summary>
    ''' obtenir le nombre de page du document
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getPageCount() As Integer
        Return Me.oGdViewer.PageCount
    End Function

    ''' <summary>
    ''' Construit la miniature d'une page dans la liste d'images
    ''' </summary>
    ''' <param name="ImageList1"></param>
    ''' <param name="indPage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function initOneThumbNails(ByVal ImageList1 As ImageList, ByVal indPage As Integer) As Boolean
        ' Builds a 120 by 120 thumbnail of page indPage at ImageList index indPage - 1. The
        ' GdPicture image is copied into a new Bitmap before being released, so the list keeps its
        ' own pixels. True means only that the page number was within PageCount, even when no
        ' image id was returned.
        Dim oImaging As GdPictureImaging
        Dim result As Boolean
        Dim imageId As Integer
        Dim page As Integer

        oImaging = New GdPictureImaging
        If indPage <= Me.oGdViewer.PageCount Then
            page = indPage
            imageId = Me.oGdViewer.GetPageThumbnailEx(120, 120, page, Color.Transparent)
            If imageId <> 0 Then
                ImageList1.Images(indPage - 1) = New Bitmap(CType(oImaging.GetBitmapFromGdPictureImage(imageId), Image))
                Me.oGdViewer.ReleaseGdPictureImage(imageId)
            End If
            result = True
        Else
            result = False
        End If
        oImaging.Dispose()
        oImaging = Nothing
        Return result
    End Function
#End Region

#Region "search MC"
    ''' <summary>
    ''' McText is used as the whole DataTable.Select filter expression, so it must be a valid filter
    ''' over the dtHighLight columns, such as NumPage='chat'. The first matching row is shown at
    ''' once.
    ''' </summary>
    Public Sub initSearchMC(ByVal McText As String)
        Me.searchedText = McText
        Me.searchRows = Me.dtHighLight.Select("" & McText & "", "")
        If Me.searchRows.Length > 0 Then
            Me.searchIndex = 0
            Me.showSearchMC()
        End If
    End Sub

    ''' <summary>
    ''' Returns to the first row of the last MC selection. McText is not used, so initSearchMC must
    ''' have run first to fill searchRows.
    ''' </summary>
    Public Function restartSearchMC(ByVal McText As String) As Boolean
        If Me.searchRows.Length > 0 Then
            Me.searchIndex = 0
            Me.showSearchMC()
            Return True
        Else
            Return False
        End If
    End Function

    Public Function nextSearchMC() As Boolean
        ' With no selection, or an empty one, True is returned without moving; False means the
        ' last row is already shown.
        If IsNothing(Me.searchRows) Then
            Return True
        End If
        If Me.searchRows.Length > 0 Then
            If Me.searchIndex < Me.searchRows.Length - 1 Then
                Me.searchIndex = Me.searchIndex + 1
                Me.showSearchMC()
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    Public Function previousSearchMC() As Boolean
        ' False means the first row is already shown; no selection, or an empty one, gives True
        ' without moving.
        If IsNothing(Me.searchRows) Then
            Return True
        End If
        If Me.searchRows.Length > 0 Then
            If Me.searchIndex > 0 Then
                Me.searchIndex = Me.searchIndex - 1
                Me.showSearchMC()
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Affiche le résultat courant de la recherche
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub showSearchMC()
        Dim x, y, W_, H_ As Single
        Dim indexRegion As Integer

        ' The previous result region is removed before the page may change. The result's page and
        ' occurrence are then read from NumMc and pspWPage.
        Me.oGdViewer.RemoveRegionByName(Me.regionName)
        Me.searchPage = CStr(Me.searchRows(Me.searchIndex).Item("NumMc"))
        Me.searchOccurrence = CStr(Me.searchRows(Me.searchIndex).Item("pspWPage"))
        ' getPage is used rather than DisplayPage so the page's highlight regions are painted as
        ' well.
        If Me.oGdViewer.CurrentPage <> CDbl(Me.searchPage) Then
            getPage(CInt(Me.searchPage))
        End If
        If Me.oGdViewer.PdfSearchText(CStr(Me.searchRows(Me.searchIndex).Item("NumPage")), CInt(Me.searchOccurrence), False) Then
            Me.oGdViewer.GetRectCoordinatesOnDocument(x, y, W_, H_)
            ' The region is padded by 2 on every side and given a 2-wide red border, which sets it
            ' apart from the yellow highlights. The view is centred on it only when it is not
            ' fully inside the displayed area.
            indexRegion = Me.oGdViewer.AddRegion(Me.regionName, CInt(x - 2), CInt(y - 2), CInt(W_ + 4), CInt(H_ + 4), ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
            Me.oGdViewer.SetRegionBorderWidth(indexRegion, 2)
            Me.oGdViewer.SetRegionBorderColor(indexRegion, Color.Red)
            If Not Me.IsRectVisible(CInt(x - 2), CInt(y - 2), CInt(W_ + 4), CInt(H_ + 4)) Then
                Me.oGdViewer.CenterOnRect()
            End If
            Me.oGdViewer.ClearRect()
        End If
    End Sub

    ''' <summary>
    ''' Indique si le rectangle est entièrement dans la zone affichée
    ''' </summary>
    ''' <remarks></remarks>
    Private Function IsRectVisible(ByVal rLeft As Integer, ByVal rTop As Integer, ByVal rWidth As Integer, ByVal rHeight As Integer) As Boolean
        ' Uses strict comparisons, so a rectangle touching an edge counts as not visible. With an
        ' area at left 0 and width 800, a rectangle at left 0 fails, while one from 10 with width
        ' 780 ends at 790 and passes.
        Dim visible As Boolean
        Dim areaLeft, areaTop, areaWidth, areaHeight As Integer

        visible = False
        Me.oGdViewer.GetDisplayedArea(areaLeft, areaTop, areaWidth, areaHeight)
        If rLeft > areaLeft And rLeft + rWidth < areaLeft + areaWidth Then
            If rTop > areaTop And rTop + rHeight < areaTop + areaHeight Then
                visible = True
            End If
        End If
        Return visible
    End Function
#End Region

#Region "tool menu"
    Public Function initTouch() As Boolean
        ' Switches the viewer to another setup: no file drop, the wheel zooms instead of
        ' scrolling, pages appear in continuous view, and there is no context menu. It always
        ' returns True.
        Me.oGdViewer.AllowDropFile = False
        Me.oGdViewer.MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeZoom
        Me.oGdViewer.ContinuousViewMode = True
        Me.oGdViewer.EnableMenu = False
        Return True
    End Function

#End Region

#Region "search"
    ''' <summary>
    ''' Code 0 restarts at page 1; the flag becomes 1 for whole-word matching and 0 otherwise, as in
    ''' the next two methods with codes 1 and 2.
    ''' </summary>
    Public Function reStartSearchText(ByVal bEntireW As Boolean, ByVal searchedText As String) As Boolean
        If bEntireW Then
            Return Me.runSearch(0, 1, searchedText)
        Else
            Return Me.runSearch(0, 0, searchedText)
        End If
    End Function

    Public Function nextSearchText(ByVal bEntireW As Boolean, ByVal searchedText As String) As Boolean
        If bEntireW Then
            Return Me.runSearch(1, 1, searchedText)
        Else
            Return Me.runSearch(1, 0, searchedText)
        End If
    End Function

    Public Function previousSearchText(ByVal bEntireW As Boolean, ByVal searchedText As String) As Boolean
        If bEntireW Then
            Return Me.runSearch(2, 1, searchedText)
        Else
            Return Me.runSearch(2, 0, searchedText)
        End If
    End Function

    ''' <summary>
    ''' Lance la recherche : 0 = depuis le début, 1 = suivant, 2 = précédent
    ''' </summary>
    ''' <remarks></remarks>
    Private Function runSearch(ByVal code As Integer, ByVal entireW As Integer, ByVal sText As String) As Boolean
        Dim result As Boolean
        Dim currentPage As Integer
        Dim lastIndex As Integer

        ' The starting page and index are saved so a failed step can restore the previous
        ' position.
        currentPage = Me.oGdViewer.CurrentPage
        lastIndex = Me.searchIndex
        Me.oGdViewer.RemoveRegionByName(Me.regionName)
        result = True
        ' Code 0 searches forward from page 1 with the stored searchedText; neither sText nor
        ' entireW is stored in this branch.
        If code = 0 Then
            result = Me.initSearchText(1, entireW, 1)
        ElseIf sText <> Me.searchedText Or entireW <> Me.searchEntireW Then
            Me.searchedText = sText
            Me.searchEntireW = entireW
            result = Me.initSearchText(code, entireW, Me.oGdViewer.CurrentPage)
        ElseIf code = 1 Then
            ' Next moves within the current page's rows first, and only searches from the
            ' following page once the last row is reached.
            If Me.searchIndex < Me.searchRows.Length - 1 Then
                Me.searchIndex = Me.searchIndex + 1
            Else
                result = Me.initSearchText(code, entireW, Me.oGdViewer.CurrentPage + 1)
            End If
        Else
            ' Previous steps back within the page; the backward search from the preceding page
            ' sets searchIndex to that page's last row.
            If Me.searchIndex > 0 Then
                Me.searchIndex = Me.searchIndex - 1
            Else
                result = Me.initSearchText(code, entireW, Me.oGdViewer.CurrentPage - 1)
            End If
        End If

        If result Then
            Me.showSearchText()
            Return True
        Else
            ' On failure the current page is searched again to rebuild its rows and the saved
            ' index is restored. All regions are then cleared, including highlights painted by
            ' showHighLight, and the page is redisplayed. For example, next on the last match of
            ' the last page asks for page PageCount + 1, which is out of range, and ends here.
            result = Me.initSearchText(code, entireW, currentPage)
            Me.searchIndex = lastIndex
            Me.oGdViewer.RemoveAllRegions()
            Me.oGdViewer.DisplayPage(Me.oGdViewer.CurrentPage)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Initialisation du viewer
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitViewer()
        ' LockViewer is set before the property batch and released at the end. The viewer fills
        ' the panel from the top-left corner, pans with the left button, scrolls with the wheel
        ' and fits pages to its width.
        With Me.oGdViewer
            .LockViewer = True
            .AllowDrop = True
            .AnimateGIF = False
            .AutoSize = False
            .BackColor = Color.White
            .BackgroundImage = Nothing
            .BackgroundImageLayout = ImageLayout.None
            .ContinuousViewMode = False
            .Cursor = Cursors.Default
            .DisplayQuality = DisplayQuality.DisplayQualityAutomatic
            .DisplayQualityAuto = True
            .DocumentAlignment = ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
            .DocumentPosition = ViewerDocumentPosition.DocumentPositionTopLeft
            .EnabledProgressBar = True
            .EnableMenu = True
            .EnableICM = False
            .ForceScrollBars = False
            .ForceTemporaryModeForImage = False
            .ForeColor = Color.Black
            .Gamma = 1
            .IgnoreDocumentResolution = False
            .KeepDocumentPosition = False
            .Location = New Point(0, 0)
            .LockViewer = False
            .MouseButtonForMouseMode = MouseButton.MouseButtonLeft
            .MouseMode = ViewerMouseMode.MouseModePan
            .MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeVerticalScroll
            .Name = "oGdViewer"
            .PdfDisplayFormField = True
            .RectBorderColor = Color.Black
            .RectBorderSize = 1
            .RectIsEditable = True
            .ScrollBars = True
            .ScrollLargeChange = 50
            .ScrollSmallChange = 1
            .SilentMode = False
            .Size = New Size(Me.Width, Me.Height)
            .TabIndex = 6
            .ZoomCenterAtMousePosition = False
            .ZoomStep = 20
            .ZoomMode = ViewerZoomMode.ZoomModeWidthViewer
            .ForceTemporaryModeForPDF = True
            .LockViewer = False
        End With
        ' Regions cannot be moved or resized by the user, so highlight and result regions stay
        ' where the code puts them.
        Me.oGdViewer.RegionsAreEditable = False

    End Sub
#End Region

#Region "Print Save"
    ''' <summary>
    ''' Prints without a dialog and without auto-rotation; any exception is reported as False.
    ''' </summary>
    Public Function printWithoutSetup() As Boolean
        Try
            Me.oGdViewer.PrintSetAutoRotation(False)
            Me.oGdViewer.PrintSetDocumentName("")
            Me.oGdViewer.Print()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function printWithSetup() As Boolean
        Try
            Me.oGdViewer.PrintSetDocumentName("")
            ' Returns the result of the print dialog; any exception is reported as False.
            Return Me.oGdViewer.PrintDialog(Me)
        Catch ex As Exception
            Return False
        End Try
    End Function


#End Region

#Region "ctrl+"
    ''' <summary>
    ''' Recherche le texte à partir d'une page, le surligne et affiche la page trouvée
    ''' </summary>
    ''' <param name="code">1 : recherche vers l'avant, sinon vers l'arrière</param>
    ''' <returns>True if the text has been found, false otherwhise</returns>
    ''' <remarks></remarks>
    Public Function initSearchText(ByVal code As Integer, ByVal entireW As Integer, ByVal SearchPage As Integer) As Boolean
        Dim rowResult As DataRow
        ' Padding in inches around each match region: 0.08 left and right, 0.04 above and below. A
        ' match at x 1.00 with width 0.50 gives a region starting at 0.92 that is 0.66 wide.
        Dim offset As Single = 0.08F
        Dim page As Integer
        Dim occ As Integer
        Dim found As Boolean
        Dim foundX As Single
        Dim foundY As Single
        Dim foundW As Single
        Dim foundH As Single

        ' A page outside 1 to PageCount ends the search at once. Existing rows are kept,
        ' searchIndex becomes 0 if any remain or -1 otherwise, and False is returned, which is
        ' what runSearch meets at the document's ends.
        If SearchPage > 0 And SearchPage <= Me.oGdViewer.PageCount Then
            Me.oGdViewer.RemoveAllRegions()

            'set flag
            found = False

            If code = 1 Then
                page = SearchPage
                occ = 0
                ' The table is shared with setHighLight, so a free search clears any stored
                ' highlight rows, and pages not yet painted lose their highlights.
                Me.dtHighLight.Clear()
                'On lance la recherche par page
                While Me.dtHighLight.Rows.Count = 0 And page <= Me.oGdViewer.PageCount
                    ' occ counts every raw match on the page, accepted or not. pspWPage therefore
                    ' stores the raw occurrence number that showSearchText later passes back to
                    ' PdfSearchText.
                    While Me.oGdViewer.PdfSearchText(page, Me.searchedText, occ + 1, False, foundX, foundY, foundW, foundH)
                        occ = occ + 1
                        If Me.ctrlSearchText(entireW, page, Me.searchedText, foundX, foundY, foundW, foundH) Then
                            rowResult = Me.dtHighLight.NewRow
                            rowResult.Item("Body") = Me.GetText(Me.searchedText)
                            rowResult.Item("NumPage") = Me.searchedText
                            rowResult.Item("NumMc") = page
                            rowResult.Item("pspWPage") = occ
                            rowResult.Item("pspHpage") = foundX
                            rowResult.Item("X") = foundY
                            rowResult.Item("Y") = foundW
                            rowResult.Item("H") = foundH
                            Me.dtHighLight.Rows.Add(rowResult)
                            ' Only the first accepted match switches the displayed page; every
                            ' accepted match also gets a yellow region.
                            If Not found Then
                                found = True
                                Me.oGdViewer.DisplayPage(page)
                            End If
                            Me.oGdViewer.AddRegionInches("NumMc=" & CStr(page) & "::" & CStr(occ), foundX - offset, foundY - offset / 2.0F, foundW + offset * 2.0F, foundH + offset, ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
                        End If
                    End While
                    ' occ restarts at 0 for each new page because occurrence numbers are counted
                    ' per page.
                    If Me.dtHighLight.Rows.Count = 0 Then
                        page = page + 1
                        occ = 0
                    End If
                End While
            Else
                page = SearchPage
                occ = 0
                Me.dtHighLight.Clear()
                'On lance la recherche par page en remontant
                While Me.dtHighLight.Rows.Count = 0 And page > 0
                    While Me.oGdViewer.PdfSearchText(page, Me.searchedText, occ + 1, False, foundX, foundY, foundW, foundH)
                        occ = occ + 1
                        If Me.ctrlSearchText(entireW, page, Me.searchedText, foundX, foundY, foundW, foundH) Then
                            rowResult = Me.dtHighLight.NewRow
                            rowResult.Item("Body") = Me.GetText(Me.searchedText)
                            rowResult.Item("NumPage") = Me.searchedText
                            rowResult.Item("NumMc") = page
                            rowResult.Item("pspWPage") = occ
                            rowResult.Item("pspHpage") = foundX
                            rowResult.Item("X") = foundY
                            rowResult.Item("Y") = foundW
                            rowResult.Item("H") = foundH
                            Me.dtHighLight.Rows.Add(rowResult)
                            If Not found Then
                                found = True
                                Me.oGdViewer.DisplayPage(page)
                            End If
                            Me.oGdViewer.AddRegionInches("NumMc=" & CStr(page) & "::" & CStr(occ), foundX - offset, foundY - offset / 2.0F, foundW + offset * 2.0F, foundH + offset, ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
                        End If
                    End While
                    If Me.dtHighLight.Rows.Count = 0 Then
                        page = page - 1
                        occ = 0
                    End If
                End While
            End If

            ' searchRows is selected from the table with a filter built from the normalized search
            ' text. A forward search starts at its first row and a backward one at its last, so
            ' stepping keeps the direction.
            Me.searchRows = Me.dtHighLight.Select("" & Replace(Me.GetText(Me.searchedText), "", "") & "", "")
            If Me.dtHighLight.Rows.Count > 0 Then
                If code = 1 Then
                    Me.searchIndex = 0
                Else
                    Me.searchIndex = Me.searchRows.Length - 1
                End If
                Return True
            Else
                Me.searchIndex = -1
                Return False
            End If
        Else
            If Me.dtHighLight.Rows.Count > 0 Then
                Me.searchIndex = 0
            Else
                Me.searchIndex = -1
            End If
            'set flag
            Return False
        End If

    End Function

    ''' <summary>
    ''' Search the requested text
    ''' </summary>
    ''' <returns>True if the text has been found, false otherwhise</returns>
    ''' <remarks></remarks>
    Public Function ctrlSearchText(ByVal entireW As Integer, ByVal ipage As Integer, ByVal sText As String, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Boolean
        ' For entireW 1, the page text under the match box is read and compared by CompareText; if
        ' none is found, the box is grown before each retry. Any other entireW accepts every
        ' match.
        Dim offset As Single = 0.01F
        Dim found As String
        Dim i As Integer
        If entireW = 1 Then
            found = Me.oGdViewer.GetPageTextArea(ipage, Left, Top, Width, Height)
            i = 0
            'on élargit la zone tant qu'aucun texte n'est trouvé
            While found = "" And i < 10
                i = i + 1
                ' Each try widens the box by 0.01 per side: at try 3 it spans from Left - 0.03 to
                ' Left + Width + 0.03, and after 10 tries the search gives up with the last text
                ' read.
                found = Me.oGdViewer.GetPageTextArea(ipage, Left - (i * offset), Top - (i * offset), Width + (i * 2 * offset), Height + (i * 2 * offset))
            End While

            If Me.CompareText(found, sText) = 1 Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Permet d'afficher la recherche fait
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub showSearchText()
        ' Pads the result region by 3 on each side, in the units returned by
        ' GetRectCoordinatesOnDocument.
        Dim offset As Single = 3.0F

        Dim x As Single
        Dim y As Single
        Dim W_ As Single
        Dim H_ As Single
        Dim indexRegion As Integer
        ' searchRows must already exist from an earlier initSearchText; with index -1 nothing is
        ' drawn.
        If Me.searchIndex >= 0 And Me.searchRows.Length > 0 Then
            Me.searchOccurrence = CStr(Me.searchRows(Me.searchIndex).Item("pspWPage"))

            ' Only the row's raw occurrence number is passed back, matching the count kept by
            ' initSearchText for searchedText.
            If Me.oGdViewer.PdfSearchText(Me.searchedText, CInt(Me.searchOccurrence), False) Then
                Me.oGdViewer.GetRectCoordinatesOnDocument(x, y, W_, H_)

                indexRegion = Me.oGdViewer.AddRegion(Me.regionName, CInt(x - offset), CInt(y - offset), CInt(W_ + 2.0F * offset), CInt(H_ + 2.0F * offset), ForegroundMixMode.ForegroundMixModeMASKPEN, Me.oGdViewer.ARGB(255, 255, 255, 0))
                Me.oGdViewer.SetRegionBorderWidth(indexRegion, 2)
                Me.oGdViewer.SetRegionBorderColor(indexRegion, Color.Red)
                If Not Me.IsRectVisible(CInt(x - offset), CInt(y - offset), CInt(W_ + 2.0F * offset), CInt(H_ + 2.0F * offset)) Then
                    Me.oGdViewer.CenterOnRect()
                End If
                Me.oGdViewer.ClearRect()

            End If
        End If
    End Sub

#End Region

#Region "méthodes privées du contrôle"
    ''' <summary>
    ''' Permet de  comparer deux chaines indépendamment de leur casse
    ''' Retourne 1 si la chaine 2 correspond à la chaine 1 ou à l'un de ses mots, -1 sinon
    ''' </summary>
    ''' <param name="string1">chaine 1 a comparer</param>
    ''' <param name="string2">chaine 2 a comparer</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CompareText(ByVal string1 As String, ByVal string2 As String) As Integer
        ' Both texts are normalized by GetText, and if the area text has spaces, any one of its
        ' words equal to the searched text is a match. For example, the area Le Chat, becomes le
        ' chat and CHAT becomes chat, which equals the second word, giving 1. Searching cha finds
        ' no equal word and gives -1, which rejects partial-word hits.
        Dim result As Integer
        Dim text1 As String
        Dim text2 As String
        Dim words() As String
        Dim i As Integer

        result = -1
        text2 = GetText(string2)
        text1 = GetText(string1)
        If InStr(text1, " ") > 0 Then
            words = Split(text1, " ")
            For i = 0 To words.Length - 1
                ' Empty entries come from runs of spaces that GetText leaves inside the text, and
                ' are skipped.
                If words(i) > "" Then
                    If Me.NoCaseSensitiveCompareText(text2, words(i)) = 1 Then
                        result = 1
                        Exit For
                    End If
                End If
            Next
        ElseIf Me.NoCaseSensitiveCompareText(text2, text1) = 1 Then
            result = 1
        Else
            result = -1
        End If
        Return result
    End Function
    ''' <summary>
    ''' Permet de  comparer deux chaines , case sensitive
    ''' </summary>
    ''' <param name="string1">chaine 1 a comparer</param>
    ''' <param name="string2">chaine 2 a comparer</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function NoCaseSensitiveCompareText(ByVal string1 As String, ByVal string2 As String) As Integer
        ' Returns 1 only for a non-empty string2 equal to string1; CompareText has already
        ' lowercased both through GetText.
        If string2 > "" Then
            If string1 = string2 Then
                Return 1
            Else
                Return -1
            End If
        Else
            Return -1
        End If

    End Function
    ''' <summary>
    ''' Retourne une chaine en minuscules sans les caracteres speciaux
    ''' </summary>
    ''' <param name="vText">chaine à retraiter</param>
    ''' <returns>chaine retraitée sans caractere speciaux.</returns>
    ''' <remarks></remarks>
    Private Function GetText(ByVal vText As String) As String
        ' Normalizes text for matching. It lowercases, keeps ASCII letters and digits, maps
        ' accented letters as listed, keeps a few symbols, turns each underscore into :: and every
        ' other character into a space, then trims. For example, Prix: 12€ gives prix  12€ with
        ' two inner spaces.
        Dim builder As New Text.StringBuilder
        Dim lowerText As String
        Dim caractere As Char
        Dim previous As Char
        Dim cadic As Char
        Dim i As Integer

        lowerText = LCase(vText)
        For i = 1 To Len(lowerText)
            caractere = CChar(Mid(lowerText, i, 1))
            cadic = caractere
            If cadic >= "a"c AndAlso cadic <= "z"c Then
                builder.Append(caractere)
            ElseIf cadic >= "0"c AndAlso cadic <= "9"c Then
                builder.Append(caractere)
            Else
                Select Case cadic
                    Case "à"c, "â"c, "ä"c, "ã"c, "á"c, "å"c
                        builder.Append("a")
                    Case "æ"c
                        builder.Append("æ")
                    Case "ç"c
                        builder.Append("c")
                    Case "é"c, "è"c, "ê"c, "ë"c
                        builder.Append("e")
                    Case "î"c, "ï"c, "ì"c, "í"c
                        builder.Append("i")
                    Case "ñ"c
                        builder.Append("n")
                    Case "ô"c, "ö"c, "ð"c, "ò"c, "ó"c
                        builder.Append("o")
                    Case "œ"c
                        builder.Append("oe")
                    Case "ù"c, "ú"c, "û"c, "ü"c
                        builder.Append("u")
                    Case "ý"c, "ÿ"c
                        builder.Append("u")
                    Case "&"c, "#"c, "\"c, "+"c, "@"c, "£"c, "$"c, "€"c, "%"c, "µ"c, "§"c, "*"c
                        builder.Append(caractere)
                    Case "_"c
                        If CStr(previous) = "::" Then
                            builder.Append(" ")
                        Else
                            builder.Append("::")
                        End If
                    Case Else
                        builder.Append(" ")
                End Select
            End If
            previous = caractere
        Next

        'retourner la valeur reformatée 
        Dim str As String = builder.ToString
        ' Trim removes only leading and trailing spaces, so CompareText can still meet empty inner
        ' words after splitting.
        Return Trim(str)

    End Function
#End Region

End Class
End Namespace
