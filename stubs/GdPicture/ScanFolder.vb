' Stand-in for the scanner that GdPicture drives through TWAIN or WIA, a device that can't be had
' here. Its pages are the image files of a folder named by the setting GdPictureScanFolder (the
' program's appSettings, else the environment variable of that name), in name order, every page
' of a multi-page TIFF in turn. With no folder, or no image in it, there is no device. Opening the
' source loads the feeder with those pages; each acquisition takes the next one, turned to grey
' or black and white as the source is set, at the set resolution.
Imports System.Configuration
Imports System.Drawing
Imports System.IO

Namespace GdPicture

    Friend Class ScanFolder
        Friend Const FeederWidth As Double = 8.5
        Private Shared ReadOnly extensions As String() = {".png", ".jpg", ".jpeg", ".bmp", ".gif", ".tif", ".tiff"}
        Private ReadOnly feeder As New Queue(Of Bitmap)

        Public Property IsOpen As Boolean
        Public Property HideUI As Boolean = True
        Public Property Resolution As Single = 200
        Public Property Intent As WiaImageIntent = WiaImageIntent.WIA_INTENT_IMAGE_TYPE_COLOR
        Public Property Paper As TwainPaperSize = TwainPaperSize.A4
        Public Property Layout As Double() = {0, 0, 8.267, 11.692}
        Public Property LastError As WiaStatus = WiaStatus.WIA_OK

        Public ReadOnly Property Folder As String
            Get
                Dim f = ConfigurationManager.AppSettings("GdPictureScanFolder")
                If String.IsNullOrEmpty(f) Then f = Environment.GetEnvironmentVariable("GdPictureScanFolder")
                Return If(f, "")
            End Get
        End Property

        Private Function Files() As String()
            If Folder = "" OrElse Not Directory.Exists(Folder) Then Return New String() {}
            Return Directory.GetFiles(Folder).Where(Function(f) extensions.Contains(Path.GetExtension(f).ToLowerInvariant())).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
        End Function

        Public ReadOnly Property Present As Boolean
            Get
                Return Files().Length > 0
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return "Scan folder " & Path.GetFileName(Folder.TrimEnd(Path.DirectorySeparatorChar))
            End Get
        End Property

        Public ReadOnly Property Loaded As Boolean
            Get
                Return IsOpen AndAlso feeder.Count > 0
            End Get
        End Property

        ''' <summary>A page was taken since the source opened and more are waiting (TWAIN's transfer-ready state).</summary>
        Public ReadOnly Property Pending As Boolean
            Get
                Return started AndAlso Loaded
            End Get
        End Property
        Private started As Boolean

        ''' <summary>Opens the source and loads the feeder; an open source keeps what is left in it.</summary>
        Public Function Open() As Boolean
            If IsOpen Then Return True
            Dim found = Files()
            If found.Length = 0 Then Return False
            For Each f In found
                Try
                    For Each page In ImageStore.LoadPages(File.ReadAllBytes(f))
                        feeder.Enqueue(page)
                    Next
                Catch ex As Exception
                End Try
            Next
            IsOpen = feeder.Count > 0
            started = False
            LastError = WiaStatus.WIA_OK
            Return IsOpen
        End Function

        Public Sub Close()
            While feeder.Count > 0
                feeder.Dequeue().Dispose()
            End While
            IsOpen = False
        End Sub

        ''' <summary>The next page as an image id, or 0 when the source is closed or the feeder is empty.</summary>
        Public Function Acquire() As Integer
            If Not Loaded Then
                LastError = If(IsOpen, WiaStatus.WIA_ERROR_PAPER_EMPTY, WiaStatus.WIA_ERROR_OFFLINE)
                Return 0
            End If
            LastError = WiaStatus.WIA_OK
            started = True
            Dim page = feeder.Dequeue()
            page.SetResolution(Resolution, Resolution)
            Dim id = ImageStore.Add(page)
            Using imaging As New GdPictureImaging
                If Intent = WiaImageIntent.WIA_INTENT_IMAGE_TYPE_TEXT Then imaging.ConvertTo1Bpp(id)
                If Intent = WiaImageIntent.WIA_INTENT_IMAGE_TYPE_GRAYSCALE Then imaging.FxGrayscale(id)
            End Using
            Return id
        End Function
    End Class

End Namespace
