''' <summary>
''' Draws one labelled 3D box: a main title band above it, depth-coloured top and side faces, and a
''' front face split into a title row over one row per keyword label. The constructor copies
''' positions, camera, sizes, colours, fonts and per-keyword min/max counts into fields. calculPos
''' must run before draw, because it loads the box's width, height and depth into the inherited
''' dimensions and rebuilds the projected faces that draw reads through facePoints and bandPoints.
''' incOriZ moves the box along z, and setInitialOriZ restores the z given at construction.
''' </summary>
Public Class CVolEtMc
    Inherits CVol

    ''' <summary>
    ''' Minimum and maximum wanted counts per keyword, matched to labels by index; draw reads them
    ''' only where an index exists in both.
    ''' </summary>
    Private m_tMcNbMAx As List(Of Integer)
    Private m_tMcNbMin As List(Of Integer)
    ''' <summary>
    ''' One entry per keyword row; its length fixes the row count, so it must not be Nothing when
    ''' the constructor runs.
    ''' </summary>
    Private m_tMcLabel() As Object
    Private m_labelTitle As String
    Private m_labelNbMc As String
    Private m_labelMc As String

    Private m_x3DHeader As Integer
    Private m_y3DHeader As Integer
    Private m_z3DHeader As Integer

    Private m_totalWidth As Integer
    Private m_mcWidth As Integer
    Private m_totalDepth As Integer
    Private m_mcHeight As Integer
    Private totalHeight As Integer
    Private m_mainTitleFont As Font
    Private m_secondTitleFont As Font
    Private m_mcFont As Font
    Private m_mainTitleForeColor As Color
    Private m_mainTitleBackColor As Color
    Private m_secondTitleBackColor As Color
    Private m_mcforeColor As Color
    Private m_mcBackColor As Color
    Private m_mainTitleHeight As Integer '(gen) hauteur du titre principal
    Private m_gridWidth As Single
    Private m_gridColor As Color

    Private m_titleGridColor As Color
    Private m_depthBackColor As Color
    Private m_offsetX As Integer
    Public Sub New(ByVal x0 As Integer, ByVal y0 As Integer _
                         , ByVal x3DHeader As Integer, ByVal y3DHeader As Integer, ByVal z3DHeader As Integer _
                         , ByVal camX As Integer, ByVal camY As Integer, ByVal camZ As Integer _
                         , ByVal totalWidth As Integer, ByVal mcWidth As Integer, ByVal totalDepth As Integer _
                         , ByVal mcHeight As Integer _
                         , ByVal mainTitleHeight As Integer _
                         , ByVal mainTitleFont As Font, ByVal secondTitleFont As Font, ByVal mcFont As Font _
                         , ByVal mainTitleforeColor As Color, ByVal mainTitleBackColor As Color _
                         , ByVal secondTitleBackColor As Color _
                         , ByVal mcforeColor As Color, ByVal mcBackColor As Color, ByVal titleGridColor As Color _
                         , ByVal depthBackColor As Color _
                         , ByVal tMcNbMAx As List(Of Integer), ByVal tMcNbMin As List(Of Integer) _
                         , ByVal tMcLabel() As Object, ByVal labelTitle As String, ByVal labelNbMc As String _
                         , ByVal labelMc As String, ByVal gridWidth As Single, ByVal gridColor As Color)

        m_x3DHeader = x3DHeader
        m_y3DHeader = y3DHeader
        m_z3DHeader = z3DHeader

        origine2D.x = x0
        origine2D.y = y0
        origine3D.x = x3DHeader
        origine3D.y = y3DHeader
        origine3D.z = z3DHeader
        ' Kept so setInitialOriZ can undo any number of incOriZ shifts.
        initial3dZ = origine3D.z

        camera.p3d.x = camX
        camera.p3d.y = camY
        camera.p3d.z = camZ

        m_tMcNbMAx = tMcNbMAx
        m_tMcNbMin = tMcNbMin
        m_tMcLabel = tMcLabel
        m_labelTitle = labelTitle
        m_labelNbMc = labelNbMc
        m_labelMc = labelMc

        m_totalWidth = totalWidth
        m_mcWidth = mcWidth

        m_totalDepth = totalDepth
        m_mcHeight = mcHeight
        ' For example, 5 labels with mcHeight 20 give a height of 120: five keyword rows plus the
        ' title row.
        totalHeight = mcHeight * (m_tMcLabel.Length + 1) 'une ligne suppl pour le titre

        m_mainTitleHeight = mainTitleHeight
        m_mainTitleFont = mainTitleFont
        m_secondTitleFont = secondTitleFont
        m_mcFont = mcFont
        m_mainTitleForeColor = mainTitleforeColor
        m_mainTitleBackColor = mainTitleBackColor
        m_secondTitleBackColor = secondTitleBackColor
        m_mcforeColor = mcforeColor
        m_mcBackColor = mcBackColor
        m_gridWidth = gridWidth
        m_gridColor = gridColor
        m_titleGridColor = titleGridColor
        m_depthBackColor = depthBackColor

    End Sub
    ''' <summary>
    ''' The box dimensions never change after construction, so each call only reprojects the same
    ''' box for the given angle and horizontal offset.
    ''' </summary>
    Public Sub calculPos(ByVal valpha As Single, ByVal offsetX As Integer)
        m_offsetX = offsetX

        'les largeur largeur profondeur hauteur de cette étape sont statiques puisque construits par 
        'ajout de paves. Donc ces attributs sont initialisés une fois dans le constructeur

        ww = m_totalWidth

        hh = totalHeight

        pp = m_totalDepth

        ' The inherited width, height and depth are set first, then the face vertices and sizes
        ' are rebuilt and projected.
        initSommetsFaces()
        initDimFaces()

        calculSommetsFaces(valpha, offsetX)

    End Sub

    Public Sub incOriZ(ByVal deltaZ As Integer)
        origine3D.z += deltaZ
    End Sub
    Public Sub setInitialOriZ()
        origine3D.z = initial3dZ
    End Sub


    ' Proxy (key1 Xor key2 = 61): the path of a special folder.
    Friend Shared Function GetSpecialFolderPath(ByVal folder As Environment.SpecialFolder, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Environment.GetFolderPath(folder)
    End Function

    ''' <summary>
    ''' Draws the keyword header: the main title above it, its top and side in the depth colour,
    ''' its front as a title row and one row per keyword label; DisplayCode 1 adds to each label
    ''' the least and most wanted counts.
    ''' </summary>
    Public Sub draw(ByVal g As Graphics, ByVal DisplayCode As Integer)
        ' The front face is cut into n + 1 equal bands: band 0 is the title row and band i + 1 is
        ' label i.
        Dim n As Integer = m_tMcLabel.Length
        Dim p As Point() = facePoints(0)
        Dim txt As String
        Using br As New SolidBrush(m_mainTitleBackColor), fr As New SolidBrush(m_mainTitleForeColor)
            ' The title band sits directly above the front face's first corner and spans to the
            ' second corner; Math.Max keeps the width at least 1 when the projected face collapses
            ' or reverses.
            Dim rt As New Rectangle(p(0).X, p(0).Y - m_mainTitleHeight, Math.Max(1, p(1).X - p(0).X), m_mainTitleHeight)
            g.FillRectangle(br, rt)
            g.DrawString(m_labelTitle, m_mainTitleFont, fr, rt)
        End Using
        ' The top and side faces use the title grid colour, unlike the keyword rows, which use the
        ' ordinary grid colour.
        drawFace(g, facePoints(3), m_depthBackColor, m_gridWidth, m_titleGridColor)
        drawFace(g, facePoints(4), m_depthBackColor, m_gridWidth, m_titleGridColor)
        drawFace(g, bandPoints(0, 0, n + 1), m_secondTitleBackColor, m_gridWidth, m_titleGridColor)
        ' The title row shows the keyword label text and the count label text, separated by a
        ' space.
        drawFaceTexte(g, bandPoints(0, 0, n + 1), m_totalWidth, m_mcHeight, m_labelMc & " " & m_labelNbMc, m_secondTitleFont, m_mcforeColor)
        For i As Integer = 0 To n - 1
            drawFace(g, bandPoints(0, i + 1, n + 1), m_mcBackColor, m_gridWidth, m_gridColor)
            txt = CStr(m_tMcLabel(i))
            ' Counts are appended only when both lists cover this index; for example, label "x"
            ' with min 2 and max 5 becomes "x (2-5)".
            If DisplayCode = 1 AndAlso m_tMcNbMin IsNot Nothing AndAlso i < m_tMcNbMin.Count AndAlso i < m_tMcNbMAx.Count Then
                txt &= " (" & m_tMcNbMin(i) & "-" & m_tMcNbMAx(i) & ")"
            End If
            drawFaceTexte(g, bandPoints(0, i + 1, n + 1), m_totalWidth, m_mcHeight, txt, m_mcFont, m_mcforeColor, 0)
        Next
    End Sub
End Class
