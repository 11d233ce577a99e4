' Lets the user drag a rectangle across a borderless form that covers the first screen, then
' copies that screen region into vBitmap and saves it to PathImage. Load prepares the form like
' the colour picker, optionally fading the open forms while the background image is set. MouseDown
' stores the start point and sets ptEnd to -1 to mean "no move yet". MouseMove draws a dashed
' reversible frame and erases the previous one by drawing it again. MouseUp erases the last frame,
' captures the region and closes the form. rectifier turns two client points into the ordered
' screen rectangle that all three mouse handlers share.
Imports System.IO

Public Class FPickImage
    Public vBitmap As Bitmap
    Public HideScreen As Boolean
    Public FileImage As String
    ''' <summary>
    ''' File path handed to Bitmap.Save; it must be set before a drag ends with a non-empty area.
    ''' </summary>
    Public PathImage As String
    ''' <summary>
    ''' True only between MouseDown and MouseUp; MouseMove ignores motion while it is False.
    ''' </summary>
    Private bpdown As Boolean
    Private ptStart As New Point
    Private ptEnd As New Point
    Private openedforms As FormCollection

    Public Sub New(ByVal openforms As FormCollection)
        MyBase.New()

        'Cet appel est requis par le concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent()
        openedforms = openforms
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True) 'critical order
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, False)
        Me.SetStyle(ControlStyles.Opaque, False)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub 'New

    Private Sub FPickImage_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim curMemoryStream As New MemoryStream(My.Resources.pointer)
        Dim i As Integer

        Me.Update()
        bpdown = False
        If HideScreen Then
            For i = 0 To openedforms.Count - 1
                openedforms.Item(i).Opacity = 0
                openedforms.Item(i).Refresh()
            Next i
            Application.DoEvents()
            Me.BackgroundImage = My.Resources.calque
            For i = 0 To openedforms.Count - 1
                openedforms.Item(i).Opacity = 1
            Next i
        Else
            Me.BackgroundImage = My.Resources.calque
        End If 'if hidescreen

        Me.Top = 0
        Me.Left = 0
        Me.ClientSize = System.Windows.Forms.Screen.AllScreens(0).Bounds.Size
        FormBorderStyle = FormBorderStyle.None
        Cursor = New Cursor(curMemoryStream)

        curMemoryStream.Close()
        curMemoryStream.Dispose()
        curMemoryStream = Nothing

    End Sub 'FPickImage_Load

    Private Sub FPickImage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not ptStart.IsEmpty Then
            ' Assigning Nothing to a Point resets it to (0,0).
            ptStart = Nothing
        End If
        If Not ptEnd.IsEmpty Then
            ptEnd = Nothing
        End If
        Dispose()
    End Sub 'FPickImage_FormClosing

    Private Sub FPickImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        bpdown = True
        ptStart.X = e.X
        ptStart.Y = e.Y

        ' -1 marks that no move has happened yet, so MouseMove knows there is no old frame to
        ' erase and MouseUp skips the capture for a plain click.
        ptEnd.X = -1
        ptEnd.Y = -1
    End Sub 'FPickImage_MouseDown

    Private Sub FPickImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim curr As New Point
        Dim rect As Rectangle

        If Not bpdown Then
            Exit Sub
        End If

        curr = New Point(e.X, e.Y)
        ' Reversible frames invert screen pixels, so drawing the previous rectangle a second time
        ' erases it; the first move has nothing to erase.
        If ptEnd.X = -1 Then
            ptEnd = curr
        Else
            rect = rectifier(ptStart, ptEnd)
            ControlPaint.DrawReversibleFrame(rect, BackColor, FrameStyle.Dashed)
            ptEnd = curr
        End If
        rect = rectifier(ptStart, ptEnd)
        ControlPaint.DrawReversibleFrame(rect, BackColor, FrameStyle.Dashed)
        curr = Nothing

    End Sub ' fpickimage_mousemove

    Private Sub FPickImage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim rectangl As Rectangle
        Dim graph As Graphics

        If ptEnd.X <> -1 Then
            rectangl = rectifier(ptStart, ptEnd)
            ' A zero width or height, as from a purely vertical drag, skips the capture, but the
            ' form still closes.
            If rectangl.Width > 0 And rectangl.Height > 0 Then

                ' The last frame is drawn once more to erase it before CopyFromScreen, otherwise
                ' the dashed outline would appear in the captured image.
                ControlPaint.DrawReversibleFrame(rectangl, BackColor, FrameStyle.Dashed)
                graph = Me.CreateGraphics()

                Me.vBitmap = New Bitmap(rectangl.Width, rectangl.Height)

                graph.Dispose()
                graph = Graphics.FromImage(vBitmap)
                graph.CopyFromScreen(rectangl.X, rectangl.Y, 0, 0, New Size(rectangl.Width, rectangl.Height))

                vBitmap.Save(PathImage)
                rectangl = Nothing
                graph.Dispose()
            End If
        End If

        bpdown = False
        ptEnd.X = -1
        ptEnd.Y = -1
        Me.Close()
    End Sub ' FPickImage_MouseUp

    ''' <summary>
    ''' Converts both client points to screen coordinates, because DrawReversibleFrame and
    ''' CopyFromScreen work in screen space, then orders them so width and height are never
    ''' negative. Example with the form at the screen origin: start (50,40) and end (10,90) give x
    ''' 10, y 40, width 40, height 50.
    ''' </summary>
    Private Function rectifier(ptSt As Point, ptEnd As Point) As Rectangle
        Dim x As Integer
        Dim y As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim ptnU As Point = PointToScreen(ptSt)
        Dim ptnE As Point = PointToScreen(ptEnd)

        If ptnU.X < ptnE.X Then
            x = ptnU.X
        Else
            x = ptnE.X
        End If
        If ptnU.Y < ptnE.Y Then
            y = ptnU.Y
        Else
            y = ptnE.Y
        End If
        Width = Math.Abs(ptnU.X - ptnE.X)
        Height = Math.Abs(ptnU.Y - ptnE.Y)
        Rectifier = New Rectangle(x, y, Width, Height)

    End Function 'rectifier
End Class
