' Defines small value types for 3D and 2D points, faces made of vertex arrays and a camera as
' nested structures of CVol, and a CVolComb subclass that draws one document as a box with a row
' for each Mc count. The constructor puts positions into the inherited origin and camera fields,
' and it stores colours, fonts, grid settings, the image and the count array. calculPos sizes the
' box and runs the inherited face setup. After that, draw paints the box and isPathF hit-tests it.
' incOriZ and setInitialOriZ shift the stored 3D origin depth and restore it.
Imports myDoc3DLibrary.CImage
Imports myDoc3DLibrary.Functions
Imports myDoc3DLIbrary.CnbTypedMc
Imports DgObjects
Imports Projet2LibScan
Imports System.Drawing.Drawing2D

Partial Public Class CVol
    Structure TPoint3d
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
    End Structure
    Structure TPoint2d
        Dim x As Integer
        Dim y As Integer

    End Structure
    Structure Sommet 'une face a 4 sommets
        Dim p3d As TPoint3d
        Dim p2d As TPoint2d
    End Structure
    Structure TFace
        Dim sommets As Sommet()
    End Structure

    Structure TCamera
        Dim zoom As Integer
        Dim p3d As TPoint3d
    End Structure
End Class

Partial Public Class CVolComb
    Inherits CVol
    ''' <summary>
    ''' A value of 0 means unselected. Any other value makes draw use the selection colour on the
    ''' top and side faces.
    ''' </summary>
    Public selected As Integer
    ''' <summary>
    ''' Each entry is one front row. The array's length sets totalHeight and the number of bands
    ''' that draw paints.
    ''' </summary>
    Private m_tnbMc As Integer() 'les Mc dans l'ordre
    ''' <summary>
    ''' This list and m_tMcNbMin are kept by reference and are not copied. They go to countColor
    ''' together with a row index, so edits the caller makes to these lists show up in later draws.
    ''' </summary>
    Private m_tMcNbMAx As List(Of Integer)
    Private m_tMcNbMin As List(Of Integer)

    Dim m_x3DHeader As Integer
    Dim m_y3DHeader As Integer
    Dim m_z3DHeader As Integer
    Dim m_offsetX As Integer
    Dim m_mcWidth As Integer
    Dim m_etDepth As Integer
    Dim m_mcDepth As Integer
    Dim m_mcHeight As Integer
    ''' <summary>
    ''' mcHeight 20 with 3 counts gives 20 * (3 + 1) = 80. The extra row is the header band at index
    ''' 0 in draw.
    ''' </summary>
    Dim totalHeight As Integer 'hauteur apres multiplication par le nb de Mc
    Dim gWidth As Integer
    Dim gHeight As Integer
    Dim m_docBackColor As Color
    Dim m_selectBackColor As Color
    Dim m_mcFont As Font
    Dim m_mcforeColor As Color
    Dim m_mcBackColor As Color
    Dim m_gridWidth As Single
    Dim m_gridDocWidth As Single
    Dim m_gridColor As Color
    Dim m_gridDocColor As Color
    Dim m_valpha As Single
    Dim m_docImg As Image
    Public Sub New(ByVal ii As Integer, ByVal jj As Integer,
                   ByVal x0 As Integer,
                   ByVal y0 As Integer,
                   ByVal x3DHeader As Integer,
                   ByVal y3DHeader As Integer,
                   ByVal z3DHeader As Integer,
                   ByVal camX As Integer, ByVal camY As Integer, ByVal camZ As Integer,
                   ByVal mcWidth As Integer,
                   ByVal etDepth As Integer,
                   ByVal mcDepth As Integer,
                   ByVal mcHeight As Integer,
                   ByVal mcFont As Font,
                   ByVal docBackColor As Color,
                   ByVal selectBackColor As Color,
                   ByVal mcforeColor As Color,
                   ByVal mcBackColor As Color,
                   ByVal tnbMc As Integer(),
                   ByVal tMcNbMAx As List(Of Integer),
                   ByVal tMcNbMin As List(Of Integer),
                   ByVal gridWidth As Single,
                   ByVal gridDocWidth As Single,
                   ByVal gridColor As Color,
                   ByVal gridDocColor As Color,
                   ByVal docImg As Image)
        m_x3DHeader = x3DHeader
        m_y3DHeader = y3DHeader
        m_z3DHeader = z3DHeader

        origine2D.x = x0
        origine2D.y = y0

        origine3D.x = x3DHeader
        origine3D.y = y3DHeader
        origine3D.z = z3DHeader
        ' The starting depth is kept so that setInitialOriZ can undo any number of incOriZ shifts.
        initial3dZ = origine3D.z
        camera.p3d.x = camX
        camera.p3d.y = camY
        camera.p3d.z = camZ

        ' The array is copied, so later edits to the caller's array do not change this unit; if
        ' tnbMc is empty, m_tnbMc is set to an empty array.
        If tnbMc.Length > 0 Then
            ReDim m_tnbMc(tnbMc.Length - 1)
            Array.Copy(tnbMc, m_tnbMc, tnbMc.Length)
        Else
            m_tnbMc = New Integer() {}
        End If

        m_tMcNbMAx = tMcNbMAx
        m_tMcNbMin = tMcNbMin
        m_mcWidth = mcWidth
        m_etDepth = etDepth
        m_mcDepth = mcDepth
        m_mcHeight = mcHeight
        totalHeight = mcHeight * (m_tnbMc.Length + 1)
        m_docBackColor = docBackColor
        m_selectBackColor = selectBackColor
        m_mcFont = mcFont
        m_mcforeColor = mcforeColor
        m_mcBackColor = mcBackColor
        m_gridWidth = gridWidth
        m_gridDocWidth = gridDocWidth
        m_gridColor = gridColor
        m_gridDocColor = gridDocColor
        m_docImg = docImg
    End Sub
    ''' <summary>
    ''' Only the count array is released. After this, draw sees Nothing and paints zero count rows.
    ''' </summary>
    Public Sub dispose()
        m_tnbMc = Nothing
    End Sub
    ''' <summary>
    ''' Stores alpha and offset, then gives the inherited size fields the Mc width, the total height
    ''' and the Mc depth. It then runs the three inherited face steps in this order, and it should
    ''' be called before drawing so the faces match the current alpha and offset.
    ''' </summary>
    Public Sub calculPos(ByVal valpha As Single, ByVal offsetX As Integer)
        m_valpha = valpha
        m_offsetX = offsetX

        'redimensionnement de l'objet :
        'sa largeur A = MCWidth
        'sa profondeur = Depth
        'sa hauteur = MCHeight * nombre de MC verticaux

        ww = m_mcWidth
        hh = totalHeight
        pp = m_mcDepth

        initSommetsFaces()
        initDimFaces()
        calculSommetsFaces(valpha, offsetX)
    End Sub
    ''' <summary>
    ''' Shifts add up. From z 100, two calls with 5 give 105 and then 110.
    ''' </summary>
    Public Sub incOriZ(ByVal deltaZ As Integer)
        origine3D.z += deltaZ
    End Sub
    Public Sub setInitialOriZ()
        origine3D.z = initial3dZ
    End Sub

    ''' <summary>
    ''' Draws a found document: its top shows the document image, its side the document colour
    ''' (the selection colour when selected), its front one row per keyword coloured by how often
    ''' the document holds it; DisplayCode 1 also writes the counts.
    ''' </summary>
    Public Sub draw(ByVal g As Graphics, ByVal DisplayCode As Integer, ByVal zPosHeaderMin As Integer, ByVal zPosHeaderMax As Integer)
        ' Guards against the Nothing left by dispose, so that path draws only the header band.
        Dim n As Integer = If(m_tnbMc Is Nothing, 0, m_tnbMc.Length)
        Dim back As Color = If(selected = 0, m_docBackColor, m_selectBackColor)
        drawFace(g, facePoints(3), back, m_gridDocWidth, m_gridDocColor)
        If m_docImg IsNot Nothing Then
            ' The image is painted only when isFlat reports that the top face is not flat.
            If Not isFlat(facePoints(3)) Then drawFaceImage(g, facePoints(3), m_docImg)
        End If
        drawFace(g, facePoints(4), back, m_gridDocWidth, m_gridDocColor)
        ' The front is split into n + 1 bands. With 3 counts, band 0 is the header in the
        ' background colour and bands 1 to 3 hold the counts.
        drawFace(g, bandPoints(0, 0, n + 1), back, m_gridWidth, m_gridColor)
        For i As Integer = 0 To n - 1
            ' Band i + 1 shows count i. Its colour comes from countColor, given the count, its row
            ' index, the min and max lists and both colours.
            drawFace(g, bandPoints(0, i + 1, n + 1), countColor(m_tnbMc(i), i, m_tMcNbMin, m_tMcNbMAx, m_mcBackColor, m_docBackColor), m_gridWidth, m_gridColor)
            If DisplayCode = 1 Then
                drawFaceTexte(g, bandPoints(0, i + 1, n + 1), m_mcWidth, m_mcHeight, CStr(m_tnbMc(i)), m_mcFont, m_mcforeColor)
            End If
        Next
    End Sub

    ''' <summary>The face under (x, y): 0 front, 3 top, 4 side, or -1.</summary>
    Public Function isPathF(ByVal x As Integer, ByVal y As Integer) As Integer
        ' Returns what hitFace reports when asked about the front (0), top (3) and side (4) faces.
        Return hitFace(x, y, 0, 3, 4)
    End Function
End Class
