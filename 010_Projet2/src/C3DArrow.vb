''' <summary>
''' C3DArrow draws a clickable arrow button from two GraphicsPaths: a rectangle for the box and a
''' triangle inside it. Init builds both paths from a box, and drawVol fills them with the two
''' colours, swapping the colours when showSelected has set the selected flag. Init must run before
''' drawVol or isSelected, since both read the paths it creates. Dispose frees the paths, and Init
''' calls it itself to drop the old pair before rebuilding.
''' </summary>
Public Class C3DArrow
    Implements IDisposable
    Public Structure TPoint2d
        Dim x As Integer
        Dim y As Integer
    End Structure
    Private m_code As Integer
    Private m_ww As Integer
    Private m_hh As Integer
    ''' <summary>
    ''' Despite its name, this holds the whole box rectangle, which is used for filling, the outline
    ''' and hit testing.
    ''' </summary>
    Private selectedPath As System.Drawing.Drawing2D.GraphicsPath

    Private x1 As Integer
    Private x2 As Integer
    Private x3 As Integer
    Private x4 As Integer

    Private y1 As Integer
    Private y2 As Integer
    Private y3 As Integer
    Private y4 As Integer

    Private vpath As System.Drawing.Drawing2D.GraphicsPath

    Private selected As Boolean

    Private m_color1 As System.Drawing.Color
    Private m_color2 As System.Drawing.Color

    Sub New(ByVal color1 As System.Drawing.Color, ByVal color2 As System.Drawing.Color)
        m_color1 = color1
        m_color2 = color2
        selected = False
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Free other state(managed objects).
            If Not IsNothing(selectedPath) Then
                selectedPath.Dispose()
            End If
            If Not IsNothing(vpath) Then
                vpath.Dispose()
            End If
        End If

    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Public Sub drawVol(ByVal g As System.Drawing.Graphics)

        Using brush1 As New System.Drawing.SolidBrush(m_color1), brush2 As New System.Drawing.SolidBrush(m_color2), outline As New System.Drawing.Pen(System.Drawing.Color.White)
        ' When selected, the box takes color1 and the triangle color2; when not selected, the two
        ' colours are swapped.
        If selected Then
            g.FillPath(brush1, selectedPath)
            g.FillPath(brush2, vpath)
        Else
            g.FillPath(brush2, selectedPath)
            g.FillPath(brush1, vpath)

        End If
        ' The white outline is drawn after both fills so it stays on top of them.
        g.DrawPath(outline, selectedPath)
        End Using
    End Sub

    Public Function isSelected(ByVal mX As Integer, ByVal mY As Integer) As Boolean
        ' The hit test covers the whole rectangle, not just the triangle.
        If selectedPath.IsVisible(mX, mY) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Places the arrow in the box (x, y, w, h): selectedPath is the box, vpath the triangle
    ''' inside it, pointing right for code 1 and left for code 2.
    ''' </summary>
    Public Sub Init(ByVal code As Integer, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        m_code = code
        m_ww = w
        m_hh = h
        ' box corners
        x1 = x : y1 = y
        x2 = x + w : y2 = y + h
        ' triangle: base at x3, tip at x4, a quarter of the box in from each side
        If code = 1 Then
            ' For x = 0 and w = 40, code 1 gives a base at 10 and a tip at 30 (pointing right);
            ' any other code gives 30 and 10 (pointing left).
            x3 = x + w \ 4 : x4 = x + w - w \ 4
        Else
            x3 = x + w - w \ 4 : x4 = x + w \ 4
        End If
        ' For y = 0 and h = 50, y3 = 10 and y4 = 40, so the tip sits at y = 25.
        y3 = y + h \ 5 : y4 = y + h - h \ 5
        ' This disposes the paths from any earlier Init before they are replaced.
        Dispose(True)
        selectedPath = New System.Drawing.Drawing2D.GraphicsPath()
        selectedPath.AddRectangle(New System.Drawing.Rectangle(x1, y1, w, h))
        vpath = New System.Drawing.Drawing2D.GraphicsPath()
        vpath.AddPolygon(New System.Drawing.Point() {New System.Drawing.Point(x3, y3), New System.Drawing.Point(x4, (y3 + y4) \ 2), New System.Drawing.Point(x3, y4)})
    End Sub

    Public Sub showSelected()
        selected = True
    End Sub
    Public Sub showUnSelected()
        selected = False
    End Sub


    ' Proxy (key1 Xor key2 = 42): loads a new database-information object.
    Friend Shared Sub InitDbGen(ByVal oDataDbGen As Projet2Library.DataDbGen, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The method is Shared, so it reads no arrow state; the work happens in the object passed
        ' in.
        oDataDbGen.getDbGen()
    End Sub
End Class
