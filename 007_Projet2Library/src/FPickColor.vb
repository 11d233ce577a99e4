' Lets the user pick one colour by clicking anywhere on a borderless form sized to the first
' screen, and leaves that colour in vColor for the caller. The constructor keeps the application's
' open forms and turns on double-buffered user painting. Load can make those forms fully
' transparent while the background image is set, then draws the form's own client area into
' screenBitmap. MouseDown reads the pixel under the click from that snapshot and closes the form,
' and FormClosed releases the snapshot.
Imports System.IO

Public Class FPickColor
    ''' <summary>
    ''' Colour read at the click; it keeps its default value if the form closes without a click.
    ''' </summary>
    Public vColor As System.Drawing.Color
    ''' <summary>
    ''' Must be set before the form is shown, because only Load reads it.
    ''' </summary>
    Public HideScreen As Boolean
    Private openedforms As FormCollection
    Private screenBitmap As Bitmap

    Public Sub New(ByVal openforms As FormCollection) 'FPickColor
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

    Private Sub FPickColor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim curMemoryStream As New MemoryStream(My.Resources.pointer)
        Dim i As Integer

        Me.Update()
        ' With HideScreen, each open form goes to opacity 0 and is repainted, and DoEvents lets
        ' the screen update before the background image is assigned; opacity is then set back to
        ' 1.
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
        ' The snapshot is made after the resize, so it matches the client area and every click
        ' coordinate falls inside it.
        Me.screenBitmap = New Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        Me.DrawToBitmap(screenBitmap, Me.ClientRectangle)

        curMemoryStream.Close()
        curMemoryStream.Dispose()
        curMemoryStream = Nothing

    End Sub 'FPickColor_Load

    Private Sub FPickColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' Click coordinates are client coordinates, which index the snapshot directly because it
        ' was drawn from the client rectangle.
        vColor = screenBitmap.GetPixel(e.X, e.Y)
        screenBitmap.Dispose()

        Me.Close()
    End Sub 'FPickColor_MouseDown

    Private Sub FPickColor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If screenBitmap Is Nothing = False Then
            screenBitmap.Dispose()
        End If
        screenBitmap = Nothing
    End Sub 'FPickColor_FormClosed


End Class
