' Holds the dimensions of a 3D grid of combinations and draws its floor with GDI+. The constructor
' sets the 2D and 3D origins, the camera position and the total height, width and depth. calculPos
' must run before draw. It records the first shown combination and the horizontal offset, derives
' the visible width and computes the face vertices. draw then reads vertices through facePoints
' and bandPoints and uses the stored first index to count the columns.
Partial Public Class CGridComb
    Inherits CVol
    Dim m_nbMc, m_nbComb As Integer
    ''' <summary>
    ''' Fixed at 30, this sets both the number of depth bands in draw and totalDepth.
    ''' </summary>
    Dim nbDoc As Integer = 30
    Dim m_titleLabel As String ' Libellé associé au Grid

    ' Dimensions générales du Grid
    Dim m_x3DHeader, m_y3DHeader, m_z3DHeader, m_etDepth, m_mcWidth As Integer
    Dim m_mcDepth, m_mcHeight, m_titleHeight As Integer
    Dim totalHeight, totalWidth, totalDepth As Integer

    Dim m_titleFont As Font
    Dim m_foreColor As Color
    Dim m_BackColor As Color

    Dim m_gridWidth As Single
    Dim m_gridColor As Color
    Dim m_gridTitleWidth As Single
    Dim m_gridTitleColor As Color

    Dim m_offsetX As Integer
    Dim m_firstIndTComb As Integer

    Public Sub New(ByVal x0 As Integer, ByVal y0 As Integer, _
                   ByVal x3DHeader As Integer, ByVal y3DHeader As Integer, _
                   ByVal z3DHeader As Integer, _
                   ByVal camX As Integer, ByVal camY As Integer, ByVal camZ As Integer, _
                   ByVal mcWidth As Integer, ByVal etDepth As Integer, _
                   ByVal mcDepth As Integer, _
                   ByVal mcHeight As Integer, ByVal titleHeight As Integer, _
                   ByVal titleFont As Font, ByVal foreColor As Color, _
                   ByVal BackColor As Color, _
                   ByVal nbMc As Integer, ByVal nbComb As Integer, _
                   ByVal titleLabel As String, _
                   ByVal gridWidth As Single, ByVal gridColor As Color, _
                   ByVal gridTitleWidth As Single, ByVal gridTitleColor As Color)

        m_x3DHeader = x3DHeader
        m_y3DHeader = y3DHeader
        m_z3DHeader = z3DHeader

        Me.origine2D.x = x0
        Me.origine2D.y = y0

        Me.origine3D.x = x3DHeader
        Me.origine3D.y = y3DHeader
        Me.origine3D.z = z3DHeader

        Me.camera.p3d.x = camX
        Me.camera.p3d.y = camY
        Me.camera.p3d.z = camZ

        m_nbMc = nbMc
        m_nbComb = nbComb
        m_titleLabel = titleLabel

        m_mcWidth = mcWidth
        m_etDepth = etDepth
        m_mcDepth = mcDepth
        m_mcHeight = mcHeight

        m_titleHeight = titleHeight

        ' The height has one more row than there are nbMc, so mcHeight 20 and nbMc 4 give 100.
        totalHeight = mcHeight * (m_nbMc + 1)
        totalWidth = mcWidth * m_nbComb
        totalDepth = mcDepth * nbDoc

        m_titleFont = titleFont
        m_foreColor = foreColor
        m_BackColor = BackColor

        m_gridWidth = gridWidth
        m_gridColor = gridColor

        m_gridTitleWidth = gridTitleWidth
        m_gridTitleColor = gridTitleColor
    End Sub

    Public Sub calculPos(ByVal valpha As Single, ByVal offsetX As Integer, ByVal firstIndTComb As Integer)

        m_offsetX = offsetX
        m_firstIndTComb = firstIndTComb

        ' Recherche de l'origine de l'axe des Z
        Me.initial3dZ = Me.origine3D.z
        ' Only the combinations from m_firstIndTComb onward are counted. For example, mcWidth 50
        ' and nbComb 10 give totalWidth 500, and first index 3 leaves ww = 500 - 150 = 350.
        Me.ww = Me.totalWidth - Me.m_firstIndTComb * Me.m_mcWidth

        Me.hh = Me.totalHeight
        Me.pp = Me.totalDepth

        ' Calcul des Sommets et Dimensions des Faces
        Me.initSommetsFaces()
        Me.initDimFaces()

        ' Recherche des coordonnées des Sommets des Faces
        Me.calculSommetsFaces(valpha, offsetX)
    End Sub


    ' Proxy (key1 Xor key2 = 64): an integer as text.
    Friend Shared Function IntegerToString(ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' Both keys are ignored; the result is just CStr of the value, so 42 gives "42".
        Return CStr(value)
    End Function

    ''' <summary>
    ''' Draws the floor under the shown combinations: one column per combination from the first
    ''' shown, one line per document depth, and the grid's title under its front edge.
    ''' </summary>
    Public Sub draw(ByVal g As Graphics)
        ' With nbComb 10 and first index 3 this gives 7 columns. Math.Max keeps at least one
        ' column when the first index reaches or passes nbComb.
        Dim nCol As Integer = Math.Max(1, m_nbComb - m_firstIndTComb)
        Dim p As Point()
        For k As Integer = 0 To nCol - 1
            drawFace(g, bandPoints(1, k, nCol, False), m_BackColor, m_gridWidth, m_gridColor)
        Next
        ' The loop starts at 1 and stops at nbDoc - 1, so only the 29 lines between the 30 bands
        ' are drawn.
        For k As Integer = 1 To nbDoc - 1
            p = bandPoints(1, k, nbDoc)
            Using pen As New Pen(m_gridColor, m_gridWidth)
                g.DrawLine(pen, p(0), p(1))
            End Using
        Next
        p = facePoints(1)
        Using pen As New Pen(m_gridTitleColor, m_gridTitleWidth), br As New SolidBrush(m_foreColor)
            g.DrawPolygon(pen, p)
            ' The title box starts at the face's fourth vertex and spans to the third vertex's X.
            ' Its width is held to at least 1, and its height is m_titleHeight.
            g.DrawString(m_titleLabel, m_titleFont, br, New RectangleF(p(3).X, p(3).Y, Math.Max(1, p(2).X - p(3).X), m_titleHeight))
        End Using
    End Sub
End Class
