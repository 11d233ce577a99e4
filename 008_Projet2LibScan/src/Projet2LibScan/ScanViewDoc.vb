' Hosts a GdPicture viewer in a WinForms panel and drives a TWAIN or WIA scanner through one
' GdPictureImaging instance, turning acquired pages into an OCR'd PDF held in memory. A source is
' chosen through getListScanners and selectListScanners, or passed to a StartScan overload;
' StartScan stores the settings, normalizes them in checkScanParameters, opens the source and
' applies them through initScanner. Pages are then acquired by ScanPageDoc, ScanMultiPagesDoc or
' the Init/ScanPage/End trio, shown in the viewer, and added to a PDF OCR session that
' StartScanDoc opens on m_ms. EndScanDoc() copies the finished PDF into m_ScanBytes, and EndScan
' closes the source. m_ScanProtocol picks the TWAIN or WIA branch in most methods.
Imports GdPicture
Imports System.IO
Imports System.Windows.Forms
Imports Imaging.Utilities
Imports Imaging.Utilities.ScanHelpers
Imports System.Threading

Namespace Projet2LibScan

''' <summary>  
''' Classe gérant la fenêtre de visualisation de l'affichage du scan d'un document dans un composant Panel
''' </summary>
Public Class ScanViewDoc : Inherits Panel

#Region "Variables"
    ''' <summary>
    ''' The single imaging engine behind every scan, image, OCR and PDF call in the class; it owns
    ''' the image ids held in m_LastImage and is disposed when the panel is disposed.
    ''' </summary>
    Private m_GdPictureImaging As GdPictureImaging
    ''' <summary>
    ''' Viewer control added to this panel's Controls in the constructor; ShowDoc displays the
    ''' current page in it and the zoom methods act on it.
    ''' </summary>
    Private m_GdViewer As GdViewer
    ''' <summary>
    ''' Window handle passed to most TWAIN calls that open a source, acquire a page or show a
    ''' dialog; some calls use the panel's own Me.Handle instead.
    ''' </summary>
    Private m_ParentHandle As IntPtr
    Private m_ScanSourceOpen As Boolean
    ''' <summary>
    ''' Id returned by PdfOCRStart; 0 means no PDF OCR session is open. ScanAlreadyStarted,
    ''' SavePageDoc, ScanMultiPagesDoc and EndScan test it to decide whether a session must be
    ''' started or stopped.
    ''' </summary>
    Private m_PdfOcrId As Integer
    ''' <summary>
    ''' Image id of the last acquired page, 0 before any acquisition; most acquisition paths release
    ''' the previous id before storing a new one, so the engine does not keep every page in memory.
    ''' </summary>
    Private m_LastImage As Integer
    Private m_PdfTempDir As String
    ''' <summary>
    ''' Set from the ScanParam argument of StartScan. For TWAIN, setSourceParam uses it to show the
    ''' setup dialog or hide the source UI; for WIA, GetSourceParam reports it back unchanged.
    ''' </summary>
    Private m_PdfAsIDF As Boolean
    ''' <summary>
    ''' Requested dpi stored by StartScan; checkScanParameters forces it into 150..300 before
    ''' initScanner applies it.
    ''' </summary>
    Private m_ScanResolution As Integer
    ''' <summary>
    ''' checkScanParameters accepts 1 to 4, and SetScanColor treats every value other than 1 or 2 as
    ''' color, so a stored 4 also scans in color.
    ''' </summary>
    Private m_ScanColor As Integer '1:bw, 2:gray, 3:color
    ''' <summary>
    ''' One of the five format strings listed by initPaperFormats; checkScanParameters replaces any
    ''' other value with ScanA4 before it is applied.
    ''' </summary>
    Private m_ScanPaperFormat As String
    ''' <summary>
    ''' Compression level stored by StartScan or SetScanPdfCompress and returned by
    ''' GetScanPdfCompress; within this class it is only stored and read back.
    ''' </summary>
    Private m_ScanPdfcompress As Integer
    ''' <summary>
    ''' Document name built by StartScanDoc from looked-up strings and the current time; getFileName
    ''' returns it.
    ''' </summary>
    Private m_FileName As String
    ''' <summary>
    ''' Page-format argument passed to every PDF OCR call; it is assigned only in the constructor.
    ''' </summary>
    Private m_sScanPaperFormat As String
    ''' <summary>
    ''' Bytes of the last finished PDF, filled by EndScanDoc() or bPdfTobPdfOcr and returned by
    ''' getScanBytes.
    ''' </summary>
    Private m_ScanBytes As Byte()
    ''' <summary>
    ''' Stream the PDF OCR session and SaveAsPDFOCR write into; each copy-out replaces it with a
    ''' new, empty stream so the next document does not start with leftover bytes.
    ''' </summary>
    Private m_ms As MemoryStream
    ''' <summary>
    ''' Public, so callers may also set it directly; any value other than 1 makes each protocol
    ''' check fall into the WIA branch.
    ''' </summary>
    Public m_ScanProtocol As Integer '1:twain, 2:wia
    ''' <summary>
    ''' Name returned to callers: for TWAIN it is read back from the default source after opening,
    ''' for WIA it comes from selectListScanners or a StartScan argument.
    ''' </summary>
    Private m_sScanSourceName As String
    ''' <summary>
    ''' Device id given to WiaOpenSource on every WIA open, so it must be set before any WIA scan.
    ''' </summary>
    Private m_sScanWiaSourceId As String
    ''' <summary>
    ''' Read by WiaOffSet when the WIA feeder is loaded: True centers the scan area, False uses
    ''' m_WiaOffsetValue.
    ''' </summary>
    Private m_WiaOffsetAuto As Boolean
    Private m_WiaOffsetValue As Double
    ''' <summary>
    ''' Thread state for the wait dialog shown during blocking WIA acquisitions; the title and
    ''' message fields are copied in first because WaitScanMsg takes no parameters.
    ''' </summary>
    Private m_waitDlgThread As ThreadStart
    Private m_thread As Thread
    Private m_waitTitle As String
    Private m_waitMessage As String
#End Region

#Region "Routines et fonctions"

    ''' <summary>
    ''' ln1 and ln2 are each turned into a key by ScanHelpers.BuildThumbnailKey and registered
    ''' before the viewer is created. The panel size is set first because ConfigureViewer reads
    ''' Me.Width and Me.Height.
    ''' </summary>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer, ByVal pdfTempDir As String)

        MyBase.Width = width
        MyBase.Height = height
        m_ParentHandle = handle
        m_PdfTempDir = pdfTempDir
        ' This is the only assignment of m_sScanPaperFormat, so every PDF OCR call receives this
        ' value.
        m_sScanPaperFormat = ScanAttente

        m_GdPictureImaging = New GdPicture.GdPictureImaging
        Dim GdPictureLicenseManager As New GdPicture.LicenseManager
        GdPictureLicenseManager.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln1))
        GdPictureLicenseManager.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln2))
        m_GdViewer = New GdPicture.GdViewer()
        Controls.Add(m_GdViewer)

        ' Depends on the size set above; setNewSize calls the same helper again after the panel is
        ' resized.
        ScanHelpers.ConfigureViewer(m_GdViewer, Me.Width, Me.Height)
        m_ScanSourceOpen = False
        m_PdfOcrId = 0
        m_LastImage = 0
        '--
        m_ms = New System.IO.MemoryStream()

    End Sub

    ''' <summary>
    ''' Releases the held page before disposing the engine, because release has to go through the
    ''' engine. It then aborts a wait-dialog thread that is still running, so its message loop does
    ''' not outlive the panel.
    ''' </summary>
    Private Sub ScanViewDoc_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not (IsNothing(m_GdPictureImaging)) Then
            If (m_LastImage > 0) Then
                m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
            End If
            m_GdPictureImaging.Dispose()
            m_GdPictureImaging = Nothing
        End If

        If Not (IsNothing(m_GdViewer)) Then
            m_GdViewer.Dispose()
            m_GdViewer = Nothing
        End If

        m_ms.Dispose()
        m_ms = Nothing

        m_ScanBytes = Nothing

        If Not (IsNothing(m_thread)) Then
            If (m_thread.IsAlive) Then
                m_thread.Abort()
            End If
        End If
    End Sub

    'get scan doc name
    Public Function getFileName() As String
        Return m_FileName
    End Function

    'set available paper formats
    Public Function initPaperFormats(ByVal oCbPaperformat As ComboBox) As Boolean
        'paper format list
        With oCbPaperformat
            .Items.Clear()
            .Items.Add(ScanA4)
            .Items.Add(ScanA3)
            .Items.Add(ScanLetter)
            .Items.Add(ScanLegal)
            .Items.Add(ScanAuto)
        End With
        Return True
    End Function

    'get the used scan protocol
    Public Function getScanProtocol() As Integer
        Return m_ScanProtocol
    End Function

    'get the scanner name
    Public Function getScanSourceName() As String
        Return m_sScanSourceName
    End Function

    'get the wia source Id
    Public Function getScanWiaSourceId() As String
        Return m_sScanWiaSourceId
    End Function

    'get scan doc color
    Public Function GetScanColor() As Integer
        Dim [ctype] As GdPicture.WiaImageIntent
        ' Reads the setting back from the open source rather than from m_ScanColor. TWAIN BW maps
        ' to 1, GRAY to 2 and any other pixel type to 3; WIA text intent maps to 1, grayscale to 2
        ' and anything else to 3.
        If (m_ScanProtocol = 1) Then
            '1:bw, 2:gray, 3:color
            If (m_GdPictureImaging.TwainGetPixelType() = TwainPixelType.TWPT_BW) Then
                Return 1
            ElseIf (m_GdPictureImaging.TwainGetPixelType() = TwainPixelType.TWPT_GRAY) Then
                Return 2
            Else
                Return 3
            End If
        Else
            [ctype] = m_GdPictureImaging.WiaGetImageIntent()
            If ([ctype] = GdPicture.WiaImageIntent.WIA_INTENT_IMAGE_TYPE_TEXT) Then
                Return 1
            ElseIf ([ctype] = GdPicture.WiaImageIntent.WIA_INTENT_IMAGE_TYPE_GRAYSCALE) Then
                Return 2
            Else
                Return 3
            End If
        End If
    End Function

    'set scan doc color
    Public Sub SetScanColor(ByVal BwGrayColor As Integer)
        ' TWAIN needs both a pixel type and a matching bit depth (1, 8 or 24 bits); WIA takes a
        ' single image intent. An open source is needed for either to take effect.
        Dim [ctype] As GdPicture.WiaImageIntent
        If (m_ScanProtocol = 1) Then
            If (BwGrayColor = 1) Then
                m_GdPictureImaging.TwainSetPixelType(TwainPixelType.TWPT_BW)
                m_GdPictureImaging.TwainSetBitDepth(1)
            ElseIf (BwGrayColor = 2) Then
                m_GdPictureImaging.TwainSetPixelType(TwainPixelType.TWPT_GRAY)
                m_GdPictureImaging.TwainSetBitDepth(8)
            Else
                m_GdPictureImaging.TwainSetPixelType(TwainPixelType.TWPT_RGB)
                m_GdPictureImaging.TwainSetBitDepth(24)
            End If
        Else
            ' The intent read here is overwritten in every branch below, so the previous setting
            ' never carries over.
            [ctype] = m_GdPictureImaging.WiaGetImageIntent()
            If (BwGrayColor = 1) Then
                [ctype] = GdPicture.WiaImageIntent.WIA_INTENT_IMAGE_TYPE_TEXT
            ElseIf (BwGrayColor = 2) Then
                [ctype] = GdPicture.WiaImageIntent.WIA_INTENT_IMAGE_TYPE_GRAYSCALE
            Else
                [ctype] = GdPicture.WiaImageIntent.WIA_INTENT_IMAGE_TYPE_COLOR
            End If
            m_GdPictureImaging.WiaSetImageIntent([ctype])
        End If
    End Sub

    'get scan doc dpi resolution
    Public Function GetScanResolution() As Integer
        ' Only the horizontal value is read; SetScanResolution sets both axes to the same dpi, so
        ' they match when set through this class.
        If (m_ScanProtocol = 1) Then
            Return m_GdPictureImaging.TwainGetHorizontalResolution()
        Else
            Return m_GdPictureImaging.WiaGetHorizontalResolution()
        End If
    End Function

    'set scan doc dpi resolution
    Public Sub SetScanResolution(ByVal resolution As Integer)
        ' TWAIN takes one resolution value, while WIA needs the horizontal and vertical axes set
        ' separately.
        If (m_ScanProtocol = 1) Then
            m_GdPictureImaging.TwainSetResolution(resolution)
        Else
            m_GdPictureImaging.WiaSetHorizontalResolution(resolution)
            m_GdPictureImaging.WiaSetVerticalResolution(resolution)
        End If
    End Sub

    'get scan doc paper format
    Public Function GetScanPaperFormat() As String
        ' TWAIN first compares the named paper size, with USLedger mapped back to ScanAuto to
        ' mirror setScanPaperFormat. Otherwise both protocols classify the image layout in inches
        ' with its size cut to whole numbers; anything unmatched gives ScanAttente.
        Dim dHeight As Double, dLeft As Double, dWidth As Double, dTop As Double
        Dim iHeight As Integer, iWidth As Integer

        If (m_ScanProtocol = 1) Then
            If (m_GdPictureImaging.TwainGetPaperSize() = GdPicture.TwainPaperSize.A4) Then Return ScanA4
            If (m_GdPictureImaging.TwainGetPaperSize() = GdPicture.TwainPaperSize.A3) Then Return ScanA3
            If (m_GdPictureImaging.TwainGetPaperSize() = GdPicture.TwainPaperSize.USLetter) Then Return ScanLetter
            If (m_GdPictureImaging.TwainGetPaperSize() = GdPicture.TwainPaperSize.USLegal) Then Return ScanLegal
            If (m_GdPictureImaging.TwainGetPaperSize() = GdPicture.TwainPaperSize.USLedger) Then Return ScanAuto

            ' Layout fallback for sources that rejected the named size and took an explicit layout
            ' from setScanPaperFormat. For example, an A4 layout of 8.3 x 11.7 becomes 8 x 11.
            m_GdPictureImaging.TwainGetImageLayout(dLeft, dTop, dWidth, dHeight)
            iWidth = CInt(Int(dWidth))
            iHeight = CInt(Int(dHeight))

            ' A4 and Letter both cut down to 8 x 11 and are told apart by the fractional height.
            ' A4 at 11.7 gives 11 < 11.7, so it is A4; Letter at 11.0 gives 11 = 11.0, so it is
            ' Letter. Legal is 8 x 14 and A3 (11.7 x 16.5) is 11 x 16.
            If (iWidth = 8) And (iHeight = 11) And (iHeight < dHeight) Then Return ScanA4
            If (iWidth = 11) And (iHeight = 16) Then Return ScanA3
            If (iWidth = 8) And (iHeight = 11) And (iHeight = dHeight) Then Return ScanLetter
            If (iWidth = 8) And (iHeight = 14) Then Return ScanLegal
            If (iWidth = 17) And (iHeight = 11) Then Return ScanAuto
            Return ScanAttente
        Else
            ' WIA has no named-size query here, so only the layout is used. The WIA A4 layout of
            ' 8.267 x 11.692 gives 8 x 11 with 11 < 11.692, which classifies as A4. The left
            ' offset from WiaOffSet does not affect the result.
            m_GdPictureImaging.WiaGetImageLayout(dLeft, dTop, dWidth, dHeight)
            iWidth = CInt(Int(dWidth))
            iHeight = CInt(Int(dHeight))

            If (iWidth = 8) And (iHeight = 11) And (iHeight < dHeight) Then Return ScanA4
            If (iWidth = 11) And (iHeight = 16) Then Return ScanA3
            If (iWidth = 8) And (iHeight = 11) And (iHeight = dHeight) Then Return ScanLetter
            If (iWidth = 8) And (iHeight = 14) Then Return ScanLegal
            If (iWidth = 17) And (iHeight = 11) Then Return ScanAuto
            Return ScanAttente
        End If
    End Function

    'set scan doc paper format
    Public Function setScanPaperFormat(ByVal paperSize As String) As Boolean
        ' Returns False only when the source refuses a format; an unrecognized string changes
        ' nothing and still returns True.
        Dim result As Boolean = True

        If (m_ScanProtocol = 1) Then
            ' For TWAIN the named paper size is tried first and the explicit layout at origin 0,0
            ' is used only if the source rejects it. ScanAuto is mapped to the 17 x 11 ledger
            ' size.
            If (paperSize = ScanA3) Then
                If Not (m_GdPictureImaging.TwainSetPaperSize(TwainPaperSize.A3)) Then
                    If Not (m_GdPictureImaging.TwainSetImageLayout(0.0, 0.0, 11.7, 16.5)) Then
                        result = False
                    End If
                End If
            ElseIf (paperSize = ScanA4) Then
                If Not (m_GdPictureImaging.TwainSetPaperSize(TwainPaperSize.A4)) Then
                    If Not (m_GdPictureImaging.TwainSetImageLayout(0.0, 0.0, 8.3, 11.7)) Then
                        result = False
                    End If
                End If
            ElseIf (paperSize = ScanLetter) Then
                If Not (m_GdPictureImaging.TwainSetPaperSize(TwainPaperSize.USLetter)) Then
                    If Not (m_GdPictureImaging.TwainSetImageLayout(0.0, 0.0, 8.5, 11.0)) Then
                        result = False
                    End If
                End If
            ElseIf (paperSize = ScanLegal) Then
                If Not (m_GdPictureImaging.TwainSetPaperSize(TwainPaperSize.USLegal)) Then
                    If Not (m_GdPictureImaging.TwainSetImageLayout(0.0, 0.0, 8.5, 14.0)) Then
                        result = False
                    End If
                End If
            ElseIf (paperSize = ScanAuto) Then
                If Not (m_GdPictureImaging.TwainSetPaperSize(TwainPaperSize.USLedger)) Then
                    If Not (m_GdPictureImaging.TwainSetImageLayout(0.0, 0.0, 17.0, 11.0)) Then
                        result = False
                    End If
                End If
            End If
        Else
            ' WIA always sets an explicit layout. The widths 8.267 and 11.692 in are A4's 210 and
            ' 297 mm, and the left edge comes from WiaOffSet so narrower paper can sit centered in
            ' the feeder.
            If (paperSize = ScanA3) Then
                If Not (m_GdPictureImaging.WiaSetImageLayout(WiaOffSet(11.7), 0.0, 11.692, 16.535)) Then
                    result = False
                End If
            ElseIf (paperSize = ScanA4) Then
                If Not (m_GdPictureImaging.WiaSetImageLayout(WiaOffSet(8.3), 0.0, 8.267, 11.692)) Then
                    result = False
                End If
            ElseIf (paperSize = ScanLetter) Then
                If Not (m_GdPictureImaging.WiaSetImageLayout(WiaOffSet(8.5), 0.0, 8.5, 11.0)) Then
                    result = False
                End If
            ElseIf (paperSize = ScanLegal) Then
                If Not (m_GdPictureImaging.WiaSetImageLayout(WiaOffSet(8.5), 0.0, 8.5, 14.0)) Then
                    result = False
                End If
            ElseIf (paperSize = ScanAuto) Then
                If Not (m_GdPictureImaging.WiaSetImageLayout(WiaOffSet(17.0), 0.0, 17.0, 11.0)) Then
                    result = False
                End If
            End If
        End If
        Return result
    End Function

    'define the width offset for wia scanner
    Private Function WiaOffSet(ByVal dt As Double) As Double
        If (m_GdPictureImaging.WiaIsFeederLoaded()) Then
            Dim limit As Double = m_GdPictureImaging.WiaGetCapacityHorizontalSize()
            If (m_WiaOffsetAuto) Then
                If (dt < limit) Then
                    Return (limit - dt) / 2.0
                End If
                Return 0
            Else
                If (m_WiaOffsetValue > 0) And (m_WiaOffsetValue < limit) Then
                    Return m_WiaOffsetValue
                End If

                Return 0
            End If
        End If
        Return 0
    End Function

    'get scan parameters
    Public Function GetSourceParam() As Boolean
        ' For TWAIN it reports whether the source UI is currently shown (hide-UI off means True);
        ' for WIA there is nothing to query, so the stored flag is returned.
        If (m_ScanProtocol = 1) Then
            If (m_GdPictureImaging.TwainGetHideUI()) Then
                Return False
            End If
            Return True
        Else
            If (m_PdfAsIDF) Then
                Return True
            End If
            Return False
        End If
    End Function

    'set scan parameters
    Public Sub setSourceParam(ByVal ScannerParam As Boolean)
        ' For TWAIN, True un-hides the source UI and opens its setup dialog right away, while
        ' False reapplies the TWAIN configuration helper and hides the UI. For WIA only True does
        ' anything: it shows the setup dialog.
        If (m_ScanProtocol = 1) Then
            If (ScannerParam) Then
                m_GdPictureImaging.TwainSetHideUI(False)
                m_GdPictureImaging.TwainShowSetupDialogSource(m_ParentHandle)
            Else
                ScanHelpers.ConfigureTwainScan(m_ScanProtocol, m_GdPictureImaging)
                m_GdPictureImaging.TwainSetHideUI(True)
            End If
        Else
            If (ScannerParam) Then
                m_GdPictureImaging.WiaShowSetupDialogSource()
            End If
        End If
    End Sub

    'get pdf with compress image
    Public Function GetScanPdfCompress() As Integer
        Return m_ScanPdfcompress
    End Function

    'set pdf with compress image
    Public Sub SetScanPdfCompress(ByVal PdfCompress As Integer)
        m_ScanPdfcompress = PdfCompress
    End Sub

    'set offset for the wia scan
    Public Function setWiaOffset(ByVal WiaFeederOffsetAuto As Boolean, ByVal WiaFeederOffsetValue As Double) As Boolean
        m_WiaOffsetAuto = WiaFeederOffsetAuto
        m_WiaOffsetValue = WiaFeederOffsetValue
        Return True
    End Function

    'get the default parameter of this scan composent
    Public Function getDefaultParam(ByVal CIValue As String, ByRef BwGrayColor As Integer, ByRef resolution As Integer, ByRef ScannerParam As Boolean, ByRef paperFormat As String) As Boolean
        BwGrayColor = 3
        resolution = 150
        ScannerParam = False
        paperFormat = ScanA4

        If (CIValue = CI_WIA_CANON) Then
            paperFormat = ScanA4
        Else
            paperFormat = ScanLetter
        End If

        If (m_ScanProtocol = 1) Then
            If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                Return True
            End If

            Return False
        Else
            If (m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)) Then
                Return True
            End If

            Return False
        End If

    End Function

    'get the default parameter of this scan component
    Public Function getDefaultParam(ByVal CIValue As String, ByRef BwGrayColor As Integer, ByRef resolution As Integer, ByRef ScannerParam As Boolean, ByRef paperFormat As String, ByRef PdfCompress As Integer) As Boolean
        BwGrayColor = 3
        resolution = 150
        ScannerParam = False
        paperFormat = ScanA4

        If (CIValue = CI_WIA_CANON) Then
            paperFormat = ScanA4
        Else
            paperFormat = ScanLetter
        End If
        PdfCompress = 66

        If (m_ScanProtocol = 1) Then
            If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                Return True
            End If

            Return False
        Else
            If (m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)) Then
                Return True
            End If

            Return False
        End If
    End Function

    'get scan image result of one page document
    Public Function getScanBytes() As Byte()
        ' Nothing until EndScanDoc() or bPdfTobPdfOcr has produced a PDF; later calls return the
        ' bytes of the most recent one.
        Return m_ScanBytes
    End Function

    'tell if the scan is already started
    Public Function ScanAlreadyStarted() As Boolean
        ' True between StartScanDoc and the EndScanDoc() or EndScan call that resets the session
        ' id.
        If (m_PdfOcrId > 0) Then
            Return True
        End If
        Return False
    End Function

    'allow to select a scanner
    Public Function SelectScanner() As String
        ' TWAIN-only. If the selection dialog does not succeed, the default name read before it is
        ' returned unchanged.
        Dim sourceName As String = m_GdPictureImaging.TwainGetDefaultSourceName(Me.Handle)
        If (m_GdPictureImaging.TwainSelectSource(Me.Handle)) Then
            sourceName = m_GdPictureImaging.TwainGetDefaultSourceName(Me.Handle)
        End If
        Return sourceName
    End Function

#Region "ListView"

    'return scanner listview
    Public Function getListScanners(ByVal lbScanners As String, ByVal lbProtocol As String, ByVal lbIndexProtocol As String) As ListView
        ' Builds a details ListView with a visible name column and two zero-width columns holding
        ' the protocol (1 or 2) and the index within that protocol. selectListScanners reads these
        ' back from the chosen row, so the column order must stay as built here.
        Dim index As Integer
        Dim Item As ListViewItem
        Dim protocol As Integer
        Dim sourceName As String
        Dim j As Integer

        Dim lv As ListView = New ListView
        lv.View = View.Details
        lv.FullRowSelect = True
        lv.AllowColumnReorder = True
        lv.Sorting = SortOrder.None
        lv.MultiSelect = False
        lv.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        lv.Columns.Add(lbScanners, lv.Width - 5, System.Windows.Forms.HorizontalAlignment.Left)
        lv.Columns.Add(lbProtocol, 0, HorizontalAlignment.Center)
        lv.Columns.Add(lbIndexProtocol, 0, HorizontalAlignment.Center)
        lv.GridLines = True

        'twain
        protocol = 1
        index = 0
        For j = 1 To m_GdPictureImaging.TwainGetSourceCount(Me.Handle)
            sourceName = m_GdPictureImaging.TwainGetSourceName(Me.Handle, j)
            ' TWAIN sources whose name contains the looked-up string (case-insensitive) are left
            ' out, and they do not advance index, so index counts listed TWAIN rows rather than
            ' source numbers j.
            If (InStr(sourceName, ViewImage.LookupString(1593487641), CompareMethod.Text) = 0) Then
                Item = New ListViewItem(sourceName, 0)
                Item.SubItems.Add(CStr(protocol))
                Item.SubItems.Add(CStr(index))
                lv.Items.Add(Item)
                index += 1
            End If
        Next

        'wia
        protocol = 2
        index = 0
        ' Each WIA source is listed, with "_" and its source type appended to the name; index is j
        ' - 1. For example, the third device (j = 3) is stored as 2, and selectListScanners adds 1
        ' back to call WiaGetSourceID(3).
        For j = 1 To m_GdPictureImaging.WiaGetSourceCount()
            sourceName = m_GdPictureImaging.WiaGetSourceName(j) & "_" & m_GdPictureImaging.WiaGetSourceType(j).ToString
            Item = New ListViewItem(sourceName, 0)
            Item.SubItems.Add(CStr(protocol))
            Item.SubItems.Add(CStr(index))
            lv.Items.Add(Item)
            index += 1
        Next

        Return lv
    End Function

    'allow to select a scanner default param in a listview list
    ' @param : selectedIndex, the listIndex of the scanner, lvScanner the listview of scanners
    Public Function selectListScanners(ByVal lvScanner As ListView, ByVal selectedIndex As Integer) As Boolean
        Dim index As Integer
        Dim found As Boolean
        Dim selectedItem As String = lvScanner.Items(selectedIndex).SubItems.Item(0).Text
        Dim selectedScanProtocol As Integer = Integer.Parse(lvScanner.Items(selectedIndex).SubItems.Item(1).Text)
        index = Integer.Parse(lvScanner.Items(selectedIndex).SubItems.Item(2).Text)

        If (selectedScanProtocol = 1) Then
            'twain source selected
            found = m_GdPictureImaging.TwainOpenSource(Me.Handle, selectedItem)
            If (found) Then
                m_ScanProtocol = 1
            End If
        Else
            'wia source selected
            found = m_GdPictureImaging.WiaOpenSource(m_GdPictureImaging.WiaGetSourceID(index + 1))
            If (found) Then
                m_ScanProtocol = 2
                m_sScanSourceName = m_GdPictureImaging.WiaGetSourceName(index + 1)
                m_sScanWiaSourceId = m_GdPictureImaging.WiaGetSourceID(index + 1)
            End If
        End If

        Return found
    End Function

#End Region

    'init the selected scanner
    Public Sub initScanner()
        ' Applies the stored settings to a source that is already open, as every caller opens it
        ' first: TWAIN configuration, dialog or hidden UI, resolution, color, then paper format.
        ScanHelpers.ConfigureTwainScan(m_ScanProtocol, m_GdPictureImaging)
        setSourceParam(m_PdfAsIDF)
        SetScanResolution(m_ScanResolution)
        SetScanColor(m_ScanColor)
        'copy paramater
        setScanPaperFormat(m_ScanPaperFormat)
        SetScanPdfCompress(m_ScanPdfcompress)
    End Sub

    ''' <summary>
    ''' True only when WiaSetup returns GdPictureStatus.OK.
    ''' </summary>
    Public Function setupWIA() As Boolean
        If (m_GdPictureImaging.WiaSetup() = GdPictureStatus.OK) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Uses the current m_ScanProtocol, so the protocol (and for WIA, m_sScanWiaSourceId) must
    ''' already be set, for example by selectListScanners. Success returns the source name; failure
    ''' to open or any exception runs EndScan to close the source and any OCR session, then returns
    ''' Nothing.
    ''' </summary>
    Public Function StartScan(ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer _
                              , ByVal ScanPaperFormat As String) As String
        Dim status As Integer

        If (m_ScanProtocol = 1) Then
            Try
                status = 1
                m_PdfAsIDF = ScanParam
                m_ScanResolution = ScanResolution
                m_ScanColor = ScanColor
                m_ScanPaperFormat = ScanPaperFormat
                checkScanParameters()
                If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                    initScanner()
                Else
                    status = -1
                End If
            Catch ex As Exception
                status = -1
            End Try

            If (status = 1) Then
                ' The TWAIN default source is opened rather than a named one, so its name is read
                ' back after a successful open.
                m_sScanSourceName = m_GdPictureImaging.TwainGetDefaultSourceName(m_ParentHandle)
                Return m_sScanSourceName
            End If
            EndScan()
            Return Nothing
        Else
            Try
                status = 1
                m_PdfAsIDF = ScanParam
                m_ScanResolution = ScanResolution
                m_ScanColor = ScanColor
                m_ScanPaperFormat = ScanPaperFormat
                checkScanParameters()
                If (m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)) Then
                    initScanner()
                Else
                    status = -1
                End If
            Catch ex As Exception
                status = -1
            End Try

            If (status = 1) Then
                ' For WIA the stored name is returned as is and is not read from the device.
                Return m_sScanSourceName
            End If
            EndScan()
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same flow as the overload above, but it also stores the PDF compression value.
    ''' </summary>
    Public Function StartScan(ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer _
                              , ByVal ScanPaperFormat As String, ByVal ScanPdfcompress As Integer) As String
        Dim status As Integer

        If (m_ScanProtocol = 1) Then

            Try
                status = 1
                m_PdfAsIDF = ScanParam
                m_ScanResolution = ScanResolution
                m_ScanColor = ScanColor
                m_ScanPaperFormat = ScanPaperFormat
                m_ScanPdfcompress = ScanPdfcompress
                checkScanParameters()
                If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                    initScanner()
                Else
                    status = -1
                End If
            Catch ex As Exception
                status = -1
            End Try

            If (status = 1) Then
                m_sScanSourceName = m_GdPictureImaging.TwainGetDefaultSourceName(m_ParentHandle)
                Return m_sScanSourceName
            End If
            EndScan()
            Return Nothing
        Else
            Try
                status = 1
                m_PdfAsIDF = ScanParam
                m_ScanResolution = ScanResolution
                m_ScanColor = ScanColor
                m_ScanPaperFormat = ScanPaperFormat
                m_ScanPdfcompress = ScanPdfcompress
                checkScanParameters()
                If (m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)) Then
                    initScanner()
                Else
                    status = -1
                End If
            Catch ex As Exception
                status = -1
            End Try

            If (status = 1) Then
                Return m_sScanSourceName
            End If
            EndScan()
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Sets the protocol, source name and WIA id from the arguments before anything else, so it can
    ''' be used without selectListScanners. The settings are stored and normalized before the Try,
    ''' and only opening and applying are guarded.
    ''' </summary>
    Public Function StartScan(ByVal ScanProtocol As Integer, ByVal ScanSourceName As String, ByVal ScanWiaSourceId As String, ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer _
                                               , ByVal ScanPaperFormat As String) As String
        Dim status As Integer

        status = 1
        m_ScanProtocol = ScanProtocol
        m_sScanSourceName = ScanSourceName
        m_sScanWiaSourceId = ScanWiaSourceId
        m_PdfAsIDF = ScanParam
        m_ScanResolution = ScanResolution
        m_ScanColor = ScanColor
        m_ScanPaperFormat = ScanPaperFormat
        checkScanParameters()

        If (m_ScanProtocol = 1) Then

            Try
                If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                    initScanner()
                Else
                    status = -1
                End If
            Catch ex As Exception
                status = -1
            End Try

            If (status = 1) Then
                m_sScanSourceName = m_GdPictureImaging.TwainGetDefaultSourceName(m_ParentHandle)
                Return m_sScanSourceName
            End If
            EndScan()
            Return Nothing
        Else

            Try
                If (m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)) Then
                    initScanner()
                Else
                    status = -1
                End If
            Catch ex As Exception
                status = -1
            End Try

            If (status = 1) Then
                Return m_sScanSourceName
            End If
            EndScan()
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same as the overload above with the PDF compression value also stored.
    ''' </summary>
    Public Function StartScan(ByVal ScanProtocol As Integer, ByVal ScanSourceName As String, ByVal ScanWiaSourceId As String, ByVal ScanParam As Boolean, ByVal ScanResolution As Integer, ByVal ScanColor As Integer _
                                               , ByVal ScanPaperFormat As String, ByVal ScanPdfcompress As Integer) As String
        Dim status As Integer

        status = 1
        m_ScanProtocol = ScanProtocol
        m_sScanSourceName = ScanSourceName
        m_sScanWiaSourceId = ScanWiaSourceId
        m_PdfAsIDF = ScanParam
        m_ScanResolution = ScanResolution
        m_ScanColor = ScanColor
        m_ScanPaperFormat = ScanPaperFormat
        m_ScanPdfcompress = ScanPdfcompress
        checkScanParameters()

        If (m_ScanProtocol = 1) Then

            Try
                If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                    initScanner()
                Else
                    status = -1
                End If
            Catch ex As Exception
                status = -1
            End Try

            If (status = 1) Then
                m_sScanSourceName = m_GdPictureImaging.TwainGetDefaultSourceName(m_ParentHandle)
                Return m_sScanSourceName
            End If
            EndScan()
            Return Nothing
        Else

            'wia
            Try
                If (m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)) Then
                    initScanner()
                Else
                    status = -1
                End If
            Catch ex As Exception
                status = -1
            End Try

            If (status = 1) Then
                Return m_sScanSourceName
            End If
            EndScan()
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns 2 on success, or the negative of the step reached on failure: -1 if the auto-feed
    ''' call or the file name failed, -2 if PdfOCRStart threw. Callers only test for a value above
    ''' 0.
    ''' </summary>
    Public Function StartScanDoc() As Integer
        Dim istatus As Integer
        Dim result As Integer

        Try
            istatus = 1
            If (m_ScanProtocol = 1) Then
                m_GdPictureImaging.TwainSetAutoFeed(True)
            End If
            ' m_FileName is only returned by getFileName; no output is written to that name here.
            m_FileName = ViewImage.LookupString(1593487647) & Format(Now, ViewImage.LookupString(1593487646)) & ViewImage.LookupString(1593487645)

            istatus = 2
            ' The session writes into m_ms, which EndScanDoc() later copies out; the remaining
            ' text arguments are all ScanAttente.
            m_PdfOcrId = m_GdPictureImaging.PdfOCRStart(m_ms, True, ScanAttente, ScanAttente, ScanAttente, ScanAttente, ScanAttente)
            result = istatus
        Catch ex As Exception
            result = -istatus
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The parameters shadow the wait fields, hence Me. on the copies below. Acquires one page and
    ''' shows it without adding it to the PDF; SavePageDoc does that. TWAIN returns 0 (open failed),
    ''' 1 (done), 2 (another page pending), -2 (no image) or -1 (exception); WIA returns the same
    ''' codes except 2, and also shows a message box on error.
    ''' </summary>
    Public Function ScanPageDoc(ByVal m_waitTitle As String, ByVal m_waitMessage As String) As Integer
        Dim istatus As Integer = -1

        If (m_ScanProtocol = 1) Then

            Try
                istatus = 1
                ' The TWAIN source is reopened and the settings reapplied only when it is not
                ' already in the source-open state, so a pending feeder transfer is not
                ' interrupted.
                If (m_GdPictureImaging.TwainGetState() <> TwainStatus.TWAIN_SOURCE_OPEN) Then
                    If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                        initScanner()
                        istatus = 1
                    Else
                        istatus = 0
                    End If
                End If

                If (istatus = 1) Then
                    If (m_LastImage <> 0) Then
                        m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
                    End If
                    m_LastImage = m_GdPictureImaging.TwainAcquireToGdPictureImage(m_ParentHandle)
                    If (m_LastImage = 0) Then
                        'no image acquired
                        istatus = -2
                    Else
                        ShowDoc(m_LastImage)
                        ' A TWAIN state above source-enabled after an acquisition means the source
                        ' still has a transfer ready, which is reported as 2.
                        If (m_GdPictureImaging.TwainGetState() > TwainStatus.TWAIN_SOURCE_ENABLED) Then
                            'another page is waiting
                            istatus = 2
                        Else
                            istatus = 1
                        End If
                    End If
                End If

            Catch ex As Exception
                istatus = -1
            End Try
            Return istatus
        Else
            Try
                ' WIA reopens the source every time and selects the feeder before initScanner, so
                ' the paper layout is computed with the feeder offset from WiaOffSet.
                If (m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)) Then
                    m_GdPictureImaging.WiaSetHideUI(False)
                    EndScanDoc(True)
                    initScanner()
                    istatus = 1
                Else
                    istatus = 0
                End If

                If (istatus = 1) Then
                    Me.m_waitTitle = m_waitTitle
                    Me.m_waitMessage = m_waitMessage
                    ' WiaAcquireToGdPictureImage blocks the calling thread, so the wait dialog
                    ' runs its own message loop on a separate thread.
                    m_waitDlgThread = New ThreadStart(AddressOf WaitScanMsg)
                    m_thread = New Thread(m_waitDlgThread)
                    m_thread.Start()

                    If (m_LastImage <> 0) Then
                        m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
                    End If
                    m_LastImage = m_GdPictureImaging.WiaAcquireToGdPictureImage()
                    ' An empty feeder switches to the flatbed; EndScanDoc(False) also reapplies
                    ' the paper format, whose offset is 0 once the feeder is no longer selected,
                    ' and then one more acquisition is tried.
                    If (m_GdPictureImaging.WiaGetLastError() = WiaStatus.WIA_ERROR_PAPER_EMPTY) Then
                        'feeder empty => try the flatbed
                        EndScanDoc(False)
                        m_LastImage = m_GdPictureImaging.WiaAcquireToGdPictureImage()
                    End If

                    ' Once the acquisition returns, the dialog thread is aborted, and the UI
                    ' thread keeps pumping messages until that thread has actually ended.
                    m_thread.Abort()
                    Do While (m_thread.IsAlive)
                        Application.DoEvents()
                    Loop
                    If Not (IsNothing(m_thread)) Then
                        m_thread = Nothing
                        m_waitDlgThread = Nothing
                    End If

                    If (m_LastImage = 0) Then
                        istatus = -2
                    Else
                        ShowDoc(m_LastImage)
                        istatus = 1
                    End If
                End If

            Catch ex As Exception
                MsgBox("ScanDoc error " & ex.Message)
                istatus = -1
            End Try
            Return istatus
        End If
    End Function

    ''' <summary>
    ''' Runs on the worker thread and reads the title and message fields set just before the thread
    ''' started; Application.Run gives the form its own message loop, which ends when the thread is
    ''' aborted or the form closes.
    ''' </summary>
    Private Sub WaitScanMsg()
        Dim mWait As DlgWait = New DlgWait(m_waitTitle, m_waitMessage)
        mWait.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        mWait.BringToFront()
        Application.Run(mWait)
    End Sub

    ''' <summary>
    ''' WIA helper that selects the feeder (True) or flatbed (False) and then reapplies the paper
    ''' format, because WiaOffSet depends on the feeder state. It shares its name with the
    ''' parameterless overload, which instead finishes the PDF.
    ''' </summary>
    Private Sub EndScanDoc(ByVal withADF As Boolean)
        m_GdPictureImaging.WiaSelectFeeder(withADF)
        setScanPaperFormat(m_ScanPaperFormat)
    End Sub

    ''' <summary>
    ''' Adds m_LastImage as a page of the PDF OCR session, starting one first if none is open.
    ''' Returns 1 when a page was passed on, -2 when no image is held, -1 on exception, or
    ''' StartScanDoc's negative code. dictShortName and DictionaryPath select the OCR dictionary.
    ''' </summary>
    Public Function SavePageDoc(ByVal dictShortName As String, ByVal DictionaryPath As String) As Integer

        Dim istatus As Integer
        Dim ocrTimeout As Integer = 5000
        Dim pdfImageFileId As String
        Dim sStatus As String

        Try
            istatus = 1
            If (m_PdfOcrId = 0) Then
                istatus = StartScanDoc()
            End If

            If istatus > 0 Then

                ' If there is at least one image
                If (m_LastImage <> 0) Then
                    ' Both branches add the page; a page that IsBlank reports at the 99.9 level
                    ' goes through the overload that also takes ocrTimeout (5000).
                    If (m_GdPictureImaging.IsBlank(m_LastImage, 99.9F)) Then
                        pdfImageFileId = m_GdPictureImaging.PdfAddGdPictureImageToPdfOCR(m_PdfOcrId, m_LastImage, dictShortName,
                                                            DictionaryPath, m_sScanPaperFormat, ocrTimeout)
                    Else
                        sStatus = m_GdPictureImaging.PdfAddGdPictureImageToPdfOCR(m_PdfOcrId, m_LastImage, dictShortName,
                                                            DictionaryPath, m_sScanPaperFormat)
                    End If
                    istatus = 1
                Else
                    istatus = -2
                End If

            End If

        Catch IOEx As Exception
            istatus = -1
        End Try

        SavePageDoc = istatus
    End Function

    ''' <summary>
    ''' Stopping the session finalizes the PDF in m_ms, which is then copied whole into m_ScanBytes.
    ''' The stream is replaced with a new one and the session id cleared; returns 1, or -1 if
    ''' anything throws, in which case the id stays set for EndScan to stop.
    ''' </summary>
    Public Function EndScanDoc() As Integer
        Dim br As BinaryReader
        Dim istatus As Integer

        Try
            m_GdPictureImaging.PdfOCRStop(m_PdfOcrId)

            ' The array allocated here is replaced by the one ReadBytes returns below.
            m_ScanBytes = New Byte(CInt(m_ms.Length - 1)) {}

            br = New BinaryReader(m_ms)
            ' The writer leaves the position at the end, so it is rewound before reading the full
            ' length.
            br.BaseStream.Position = 0
            m_ScanBytes = br.ReadBytes(CInt(m_ms.Length))

            ' Closing the BinaryReader also closes m_ms, so the Close and Dispose calls that
            ' follow act on a stream that is already closed before the field is replaced.
            br.Close()
            m_ms.Close()
            m_ms.Dispose()

            m_ms = New MemoryStream()

            m_PdfOcrId = 0 'Scan ended, update flags
            istatus = 1

        Catch ex As Exception
            istatus = -1
        End Try

        EndScanDoc = istatus
    End Function

    ''' <summary>
    ''' Scans every page the source delivers, showing each one and adding it to the PDF OCR session.
    ''' It invokes methods on dlgm by looked-up names before and after each page and pumps events so
    ''' that object can refresh. Returns a value above 0 on success, 0 when the source cannot be
    ''' opened or is in the wrong state, -2 when no page arrived, or -1 on exception. EndScanDoc()
    ''' must still be called to get the PDF bytes.
    ''' </summary>
    Public Function ScanMultiPagesDoc(ByVal dictShortName As String, ByVal DictionaryPath As String, ByVal dlgm As Object, ByVal m_waitTitle As String, ByVal m_waitMessage As String) As Integer

        Dim firstPage As Boolean
        Dim nbPages As Integer
        Dim istatus As Integer = 1
        nbPages = 0
        Dim sStat As String

        If (m_ScanProtocol = 1) Then
            Try
                ' The TWAIN source is reopened only when it is neither source-open nor
                ' transfer-ready, so a batch already waiting is kept.
                If (m_GdPictureImaging.TwainGetState() <> TwainStatus.TWAIN_SOURCE_OPEN) And
                   (m_GdPictureImaging.TwainGetState() <> TwainStatus.TWAIN_TRANSFER_READY) Then
                    If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                        initScanner()
                        istatus = 1
                    Else
                        istatus = 0
                    End If
                End If

                ' A session is started only if none is open, and its status code becomes istatus.
                If (m_PdfOcrId = 0) Then
                    istatus = StartScanDoc()
                End If

                If (istatus > 0) Then
                    m_GdPictureImaging.TwainEnableFeeder(True)
                    m_GdPictureImaging.TwainSetAutoFeed(True)

                    ' The acquisition loop runs only from the source-open state; any other state
                    ' returns 0.
                    If (m_GdPictureImaging.TwainGetState() = TwainStatus.TWAIN_SOURCE_OPEN) Then
                        Do
                            If (m_LastImage > 0) Then
                                m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
                            End If
                            ' Each page replaces the previous one, which is released first so only
                            ' the current page stays held for the viewer.
                            m_LastImage = m_GdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)
                            If (m_LastImage <> 0) Then
                                nbPages = nbPages + 1
                                ShowDoc(m_LastImage)
                                CallByName(dlgm, ViewImage.LookupString(1593487651), CallType.Method)
                                CallByName(dlgm, ViewImage.LookupString(1593487650), CallType.Method)
                                Application.DoEvents()
                                sStat = m_GdPictureImaging.PdfAddGdPictureImageToPdfOCR(m_PdfOcrId, m_LastImage, dictShortName, DictionaryPath, m_sScanPaperFormat)
                                CallByName(dlgm, ViewImage.LookupString(1593487649), CallType.Method)
                                Application.DoEvents()
                            End If
                        Loop While (m_GdPictureImaging.TwainGetState() > TwainStatus.TWAIN_SOURCE_ENABLED) And (istatus > 0)

                        ' Feeder and auto-feed are switched off once TWAIN reports no further
                        ' transfer.
                        m_GdPictureImaging.TwainEnableFeeder(False)
                        m_GdPictureImaging.TwainSetAutoFeed(False)

                        If (nbPages = 0) Then
                            'no page acquired
                            istatus = -2
                        End If
                    Else
                        istatus = 0
                    End If
                End If

            Catch ex As Exception
                istatus = -1
            End Try
        Else
            Try
                ' WIA always reopens its source; a failed open returns 0.
                If (m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)) Then
                    istatus = 1
                    If (m_PdfOcrId = 0) Then
                        istatus = StartScanDoc()
                    End If

                    ' The feeder is selected before initScanner so the layout uses the feeder
                    ' offset.
                    m_GdPictureImaging.WiaSetHideUI(False)
                    EndScanDoc(True)
                    initScanner()
                    firstPage = True

                    ' A new wait-dialog thread is started for each page, because the previous one
                    ' is aborted after its acquisition.
                    Do
                        Me.m_waitTitle = m_waitTitle
                        Me.m_waitMessage = m_waitMessage
                        m_waitDlgThread = New ThreadStart(AddressOf WaitScanMsg)
                        m_thread = New Thread(m_waitDlgThread)
                        m_thread.Start()

                        If (m_LastImage > 0) Then
                            m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
                        End If
                        m_LastImage = m_GdPictureImaging.WiaAcquireToGdPictureImage()
                        m_thread.Abort()

                        Do While (m_thread.IsAlive)
                            Application.DoEvents()
                        Loop

                        If (m_LastImage <> 0) Then
                            ShowDoc(m_LastImage)
                            CallByName(dlgm, ViewImage.LookupString(1593487651), CallType.Method)
                            Application.DoEvents()
                            sStat = m_GdPictureImaging.PdfAddGdPictureImageToPdfOCR(m_PdfOcrId, m_LastImage, dictShortName, DictionaryPath, m_sScanPaperFormat)
                            CallByName(dlgm, ViewImage.LookupString(1593487649), CallType.Method)
                            Application.DoEvents()
                            ' Each page stays held for the viewer until the next page or disposal releases it.
                        ElseIf (firstPage) Then
                            'no page acquired
                            istatus = -2
                        ElseIf (m_GdPictureImaging.WiaGetLastError() <> WiaStatus.WIA_ERROR_PAPER_EMPTY) Then
                            istatus = 0
                        End If

                        firstPage = False
                    Loop While (m_GdPictureImaging.WiaGetLastError() = WiaStatus.WIA_OK) And (istatus > 0)

                    ' Aborts a wait thread that is still running, so no dialog remains after the
                    ' loop exits.
                    If Not (IsNothing(m_thread)) Then
                        If (m_thread.IsAlive) Then
                            m_thread.Abort()
                        End If
                        m_thread = Nothing
                        m_waitDlgThread = Nothing
                    End If

                    ' The flatbed is selected again and the format reapplied, leaving the source
                    ' in its single-page state.
                    EndScanDoc(False)
                Else
                    istatus = 0
                End If

            Catch ex As Exception
                istatus = -1
            End Try
        End If
        ScanMultiPagesDoc = istatus
    End Function

    ''' <summary>
    ''' Prepares a page-by-page scan driven by the caller: ScanMultiPagesDoc_ScanPage is called
    ''' until it returns False, then ScanMultiPagesDoc_End. This path returns pages as bytes and
    ''' does not use the PDF session. For TWAIN it opens the source if needed and sets feeder and
    ''' auto-feed from withADF; for WIA it selects feeder or flatbed. Returns 1, or 0 on failure.
    ''' </summary>
    Public Function ScanMultiPagesDoc_Init(ByVal withADF As Boolean) As Integer
        Dim istatus As Integer = 1 'Success

        If (m_ScanProtocol = 1) Then
            Try
                If (m_GdPictureImaging.TwainGetState() <> TwainStatus.TWAIN_SOURCE_OPEN) And
                   (m_GdPictureImaging.TwainGetState() <> TwainStatus.TWAIN_TRANSFER_READY) Then
                    If (m_GdPictureImaging.TwainOpenDefaultSource(m_ParentHandle)) Then
                        initScanner()
                        istatus = 1
                    Else
                        istatus = 0
                    End If
                End If

                If (istatus > 0) Then
                    If (withADF) Then
                        m_GdPictureImaging.TwainEnableFeeder(True)
                        m_GdPictureImaging.TwainSetAutoFeed(True)
                    Else
                        m_GdPictureImaging.TwainEnableFeeder(False)
                        m_GdPictureImaging.TwainSetAutoFeed(False)
                    End If

                    If (m_LastImage <> 0) Then
                        m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
                    End If
                End If
            Catch ex As Exception
                istatus = 0 'Error
            End Try
        Else
            Try
                If (withADF) Then
                    EndScanDoc(True)
                Else
                    EndScanDoc(False)
                End If

                If (m_LastImage <> 0) Then
                    m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
                End If

            Catch ex As Exception
                istatus = 0

            End Try

        End If

        ScanMultiPagesDoc_Init = istatus

    End Function

    ' Scans one page of a multi pages document
    ' @param : nbPagesScan, the number of pages already scanned
    ' @params : the blankcoef : blank level acceptable (0 = no blank test)
    ' @return : true if another page can be scanned
    ' @params (ref) : blankpage , true if page (image scan) is considered as blank in regards of blankcoef
    ' @params (ref) : the image scan in bGdImage.
    Public Function ScanMultiPagesDoc_ScanPage(ByVal nbPagesScan As Integer, ByVal blankCoef As Single _
                                               , ByRef blankPage As Boolean, ByRef bGdImage As Byte()) As Boolean
        ' Each acquired page is saved as MNG bytes into bGdImage and then released at once, so the
        ' viewer is not updated and nothing is held between calls. blankPage is set only when an
        ' image was acquired, and a blankCoef of 0 skips the blank test.
        Dim dataLength As Integer
        Dim result As Boolean = False
        bGdImage = Nothing

        If (m_ScanProtocol = 1) Then
            Try
                m_LastImage = m_GdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)

                If (m_LastImage <> 0) Then
                    m_GdPictureImaging.SaveAsByteArray(m_LastImage, bGdImage, dataLength, DocumentFormat.DocumentFormatMNG, 65536)
                    If (blankCoef > 0.0) AndAlso (m_GdPictureImaging.IsBlank(m_LastImage, blankCoef)) Then
                        blankPage = True
                    Else
                        blankPage = False
                    End If
                    m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
                End If

                ' TWAIN reports another page when a transfer is still pending; m_LastImage is only
                ' tested for being nonzero here, since its image was released above.
                If (m_GdPictureImaging.TwainGetState() > TwainStatus.TWAIN_SOURCE_ENABLED) And (m_LastImage > 0) Then
                    result = True
                End If

            Catch ex As Exception
                bGdImage = Nothing
            End Try
        Else
            Try
                m_LastImage = m_GdPictureImaging.WiaAcquireToGdPictureImage()
                ' If the first WIA page yields nothing while the feeder reports paper, one flatbed
                ' acquisition is tried, and the feeder is selected again for the pages that
                ' follow.
                If (m_LastImage = 0) And (nbPagesScan = 0) And (m_GdPictureImaging.WiaIsFeederLoaded()) Then
                    'nothing acquired on the first page => try the flatbed
                    EndScanDoc(False)
                    m_LastImage = m_GdPictureImaging.WiaAcquireToGdPictureImage()
                    EndScanDoc(True)
                End If

                If (m_LastImage <> 0) Then
                    m_GdPictureImaging.SaveAsByteArray(m_LastImage, bGdImage, dataLength, DocumentFormat.DocumentFormatMNG, 65536)
                    If (blankCoef > 0.0) AndAlso (m_GdPictureImaging.IsBlank(m_LastImage, blankCoef)) Then
                        blankPage = True
                    Else
                        blankPage = False
                    End If
                    m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
                End If

                ' For WIA, another page is reported while the feeder is still loaded and this call
                ' acquired an image.
                If (m_GdPictureImaging.WiaIsFeederLoaded() And (m_LastImage > 0)) Then
                    result = True
                End If

            Catch ex As Exception
                bGdImage = Nothing
            End Try
        End If

        Return result
    End Function

    ''' <summary>
    ''' Restores the single-page state: TWAIN feeder and auto-feed off, or the WIA flatbed with the
    ''' format reapplied. The source is not closed here; EndScan does that. Returns 1, or 0 on
    ''' exception.
    ''' </summary>
    Public Function ScanMultiPagesDoc_End() As Integer
        Dim istatus As Integer = 1

        If (m_ScanProtocol = 1) Then
            Try
                m_GdPictureImaging.TwainEnableFeeder(False)
                m_GdPictureImaging.TwainSetAutoFeed(False)
            Catch ex As Exception
                istatus = 0
            End Try
        Else
            Try
                EndScanDoc(False)
            Catch ex As Exception
                istatus = 0
            End Try
        End If
        ScanMultiPagesDoc_End = istatus
    End Function

    ''' <summary>
    ''' Loads the bytes as an image, OCRs it with Tesseract (single block, two passes) and returns
    ''' the result as a searchable PDF. Below 150 dpi, for example at 96, the image is scaled with
    ''' factor 200 and given contrast 10 before OCR. Because it replaces m_ms, it must not run while
    ''' a PDF OCR session is writing into m_ms.
    ''' </summary>
    Public Function bPdfTobPdfOcr(ByVal bPdf As Byte(), ByVal dictShortName As String, ByVal DictionaryPath As String) As Byte()
        Dim br As BinaryReader
        Dim PageNmbr As Integer = m_GdPictureImaging.CreateGdPictureImageFromByteArray(bPdf)
        Dim PageResolutionX As Single = m_GdPictureImaging.GetHorizontalResolution(PageNmbr)

        If (PageResolutionX < 150.0F) Then
            m_GdPictureImaging.Scale(PageNmbr, 200.0F, System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic)
            m_GdPictureImaging.SetContrast(PageNmbr, 10)
        End If

        m_GdPictureImaging.OCRTesseractSetOCRContext(GdPicture.OCRContext.OCRContextSingleBlock)
        m_GdPictureImaging.OCRTesseractReinit()
        m_GdPictureImaging.GetStat()
        m_GdPictureImaging.OCRTesseractSetPassCount(2)

        m_ms = New MemoryStream()

        m_GdPictureImaging.SaveAsPDFOCR(PageNmbr, m_ms, dictShortName, DictionaryPath, m_sScanPaperFormat, True,
                                        ScanAttente, ScanAttente, ScanAttente, ScanAttente, ScanAttente)

        m_GdPictureImaging.OCRTesseractClear()
        m_GdPictureImaging.ReleaseGdPictureImage(PageNmbr)

        ' Same copy-out as EndScanDoc(): the buffer is replaced by ReadBytes, and closing the
        ' reader closes m_ms before a fresh stream is created.
        m_ScanBytes = New Byte(CInt(m_ms.Length - 1)) {}

        br = New BinaryReader(m_ms)
        br.BaseStream.Position = 0

        m_ScanBytes = br.ReadBytes(CInt(m_ms.Length))

        br.Close()
        m_ms.Close()
        m_ms.Dispose()

        m_ms = New MemoryStream()

        Return m_ScanBytes
    End Function

    ''' <summary>
    ''' Tears down a scan: stops any open PDF OCR session and ignores its errors, then closes the
    ''' source. TWAIN also unloads the source manager. m_ms is replaced, so a partial PDF is
    ''' discarded. Always returns 1, and the StartScan overloads call it after a failed start.
    ''' </summary>
    Public Function EndScan() As Integer
        Dim istatus As Integer = 1

        If (m_PdfOcrId <> 0) Then

            'Scan had begun and have been unexpectedly stopped
            Try
                m_GdPictureImaging.PdfOCRStop(m_PdfOcrId)
            Catch ex As Exception
            End Try
            m_PdfOcrId = 0
        End If

        Try

            If m_ScanProtocol = 1 Then
                m_GdPictureImaging.TwainCloseSource()
                m_GdPictureImaging.TwainUnloadSourceManager(m_ParentHandle)
            Else
                m_GdPictureImaging.WiaCloseSource()
            End If

            If Not IsNothing(m_ms) Then

                m_ms.Dispose()

                m_ms = New MemoryStream()
            End If

        Catch IOEx As Exception

        End Try

        EndScan = istatus
    End Function

    'shortcut for displaying another page of the multi pages scan
    Public Function ShowDoc(ByVal imageId As Integer) As Boolean
        If imageId > 0 Then
            m_GdViewer.ZoomMode = GdPicture.ViewerZoomMode.ZoomModeWidthViewer
            m_GdViewer.DisplayFromGdPictureImage(imageId)
            System.Windows.Forms.Application.DoEvents()
        End If

        Return True
    End Function

#Region "ZOOM m_GdViewer"

    Public Sub zoomIn()
        m_GdViewer.ZoomIn()
    End Sub

    Public Sub zoomOUT()
        m_GdViewer.ZoomOut()
    End Sub

    ''' <summary>
    ''' A zoom factor of 1.0 shows the page at 100 %.
    ''' </summary>
    Public Sub zoom100p100()
        m_GdViewer.Zoom = 1.0
    End Sub

    ''' <summary>
    ''' Switches back to the fit-to-width mode that ShowDoc uses for each new page.
    ''' </summary>
    Public Sub zoomBestFit()
        m_GdViewer.ZoomMode = GdPicture.ViewerZoomMode.ZoomModeWidthViewer
    End Sub

    ''' <summary>
    ''' Call after the panel is resized. The viewer is reconfigured to the new Width and Height, and
    ''' the saved zoom mode is restored afterward. The saved factor is put back only in custom mode,
    ''' because the other modes compute their own zoom.
    ''' </summary>
    Public Sub setNewSize()
        'records the current viewer zoom
        Dim zt As ViewerZoomMode
        Dim z As Single
        zt = m_GdViewer.ZoomMode
        z = CSng(m_GdViewer.Zoom)

        ScanHelpers.ConfigureViewer(m_GdViewer, Width, Height)

        m_GdViewer.ZoomMode = zt

        If zt = GdPicture.ViewerZoomMode.ZoomModeCustom Then
            m_GdViewer.Zoom = CType(z, Double)
        End If

    End Sub

#End Region

    Public Sub rotate90()
        m_GdViewer.Rotate(RotateFlipType.Rotate90FlipNone)
    End Sub

    ''' <summary>
    ''' Releases the held page through the engine and empties the viewer.
    ''' </summary>
    Public Sub resetShowDoc()
        If (m_LastImage <> 0) Then
            m_GdPictureImaging.ReleaseGdPictureImage(m_LastImage)
        End If
        m_GdViewer.Clear()
    End Sub

    ''' <summary>
    ''' Lists the source names for the current protocol, mapping 1-based source numbers into a
    ''' 0-based array. WIA names get the same "_type" suffix as in getListScanners, but TWAIN names
    ''' are not filtered here. Returns Nothing when there are no sources.
    ''' </summary>
    Public Function getScanNames() As String()
        Dim i As Integer
        Dim nb As Integer
        Dim ls As String()

        If (m_ScanProtocol = 1) Then
            nb = m_GdPictureImaging.TwainGetSourceCount(Me.Handle)
            If (nb > 0) Then
                ReDim ls(nb - 1)
                For i = 0 To nb - 1
                    ls(i) = m_GdPictureImaging.TwainGetSourceName(Me.Handle, i + 1)
                Next
                Return ls
            End If
            Return Nothing
        Else
            nb = m_GdPictureImaging.WiaGetSourceCount()
            If (nb > 0) Then
                ReDim ls(nb - 1)
                For i = 0 To nb - 1
                    ls(i) = m_GdPictureImaging.WiaGetSourceName(i + 1) & "_" & m_GdPictureImaging.WiaGetSourceType(i + 1).ToString
                Next
                Return ls
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' No As clause, so the result is an Object: the TwainCloseSource result for TWAIN, or True
    ''' after closing the WIA source.
    ''' </summary>
    Public Function closeDefaultSourceName()
        If (m_ScanProtocol = 1) Then
            Return m_GdPictureImaging.TwainCloseSource()
        Else
            m_GdPictureImaging.WiaCloseSource()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns an Object holding the open result; WIA reopens the device from the stored id.
    ''' </summary>
    Public Function openDefaultSourceName()
        If (m_ScanProtocol = 1) Then
            Return m_GdPictureImaging.TwainOpenDefaultSource(Me.Handle)
        Else
            Return m_GdPictureImaging.WiaOpenSource(m_sScanWiaSourceId)
        End If
    End Function

    ''' <summary>
    ''' TWAIN asks the source manager for its default source, while WIA returns the stored name.
    ''' </summary>
    Public Function getDefaultSourceName() As String

        If (m_ScanProtocol = 1) Then
            Return m_GdPictureImaging.TwainGetDefaultSourceName(Me.Handle)
        Else
            Return m_sScanSourceName
        End If
    End Function

    ''' <summary>
    ''' Normalizes the stored settings before a source is opened. A resolution outside 150..300
    ''' becomes 200 (600 and 100 both become 200, 150 and 300 are kept). A color outside 1..4
    ''' becomes 3, and an unknown paper format becomes ScanA4.
    ''' </summary>
    Private Sub checkScanParameters()
        If (m_ScanResolution < 150) Or (m_ScanResolution > 300) Then
            m_ScanResolution = 200
        End If

        If (m_ScanColor < 1) Or (m_ScanColor > 4) Then
            m_ScanColor = 3
        End If

        If (m_ScanPaperFormat <> ScanA3) And (m_ScanPaperFormat <> ScanA4) And (m_ScanPaperFormat <> ScanLetter) And (m_ScanPaperFormat <> ScanLegal) And (m_ScanPaperFormat <> ScanAuto) Then
            m_ScanPaperFormat = ScanA4
        End If
    End Sub

    'reduce the pdf image size
    Public Function reducePdf(ByVal scaleFactor As Single, ByVal jpegQualColor As Integer _
                              , ByVal jpegQualGray As Integer, ByVal bPdfIn As Byte() _
                              , ByRef bPdfOut As Byte()) As Boolean
        ' Passes all arguments to ScanHelpers.ConvertPdfPageToImage and returns its result; the
        ' converted bytes come back through bPdfOut.
        Return ScanHelpers.ConvertPdfPageToImage(scaleFactor, jpegQualColor, jpegQualGray, bPdfIn, bPdfOut)
    End Function

#End Region

End Class

End Namespace
