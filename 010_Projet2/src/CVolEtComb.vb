Imports System.Drawing

''' <summary>
''' A 3D block for a process step's combinations. Its width, height and depth are fixed when it is
''' built, and only its depth position moves afterwards.
''' </summary>
Public Class CVolEtComb
    Inherits CVol
    Public selected As Integer

    Private m_tnbMc() As Integer
    Private m_tMcNbMAx As List(Of Integer)
    Private m_tMcNbMin As List(Of Integer)
    Private m_combMcNbMax As Integer
    Private m_x3DHeader As Integer
    Private m_y3DHeader As Integer
    Private m_z3DHeader As Integer
    Private m_offsetX As Integer
    Private m_mcWidth As Integer
    Private m_etDepth As Integer
    Private m_mcDepth As Integer
    Private m_mcHeight As Integer
    Private totalHeight As Integer

    Private m_selectBackColor As Color
    Private m_mcFont As Font
    Private m_mcforeColor As Color
    Private m_mcBackColor As Color
    Private m_gridWidth As Single
    Private m_gridColor As Color

    Private m_depthBackColor As Color
    Private m_valpha As Single


    Private gWidth As Integer
    Private gHeight As Integer

    Public Sub New(ByVal indTest As Integer, ByVal x0 As Integer, ByVal y0 As Integer _
             , ByVal x3DHeader As Integer, ByVal y3DHeader As Integer, ByVal z3DHeader As Integer _
             , ByVal camX As Integer, ByVal camY As Integer, ByVal camZ As Integer _
             , ByVal mcWidth As Integer, ByVal etDepth As Integer, ByVal mcDepth As Integer _
             , ByVal mcHeight As Integer, ByVal mcFont As Font, ByVal selectBackColor As Color _
             , ByVal mcforeColor As Color, ByVal mcBackColor As Color, ByVal depthBackColor As Color, ByVal tnbMc() As Integer _
             , ByVal tMcNbMAx As List(Of Integer), ByVal tMcNbMin As List(Of Integer), ByVal combMcNbMax As Integer, ByVal gridWidth As Single, ByVal gridColor As Color)
        'indTest = indice de debug utile pour vérifier les cas particulier de 3D
        m_x3DHeader = x3DHeader
        m_y3DHeader = y3DHeader
        m_z3DHeader = z3DHeader
        origine2D.x = x0
        origine2D.y = y0
        origine3D.x = x3DHeader
        origine3D.y = y3DHeader
        origine3D.z = z3DHeader
        ' The starting depth is kept so that setInitialOriZ can undo any number of incOriZ moves.
        initial3dZ = origine3D.z

        camera.p3d.x = camX
        camera.p3d.y = camY
        camera.p3d.z = camZ


        ' The counts are copied, so later changes to the caller's array do not reach this block.
        ' With an empty array, m_tnbMc stays Nothing.
        If tnbMc.Length > 0 Then
            ReDim m_tnbMc(0 To tnbMc.Length - 1)
            For i As Integer = 0 To tnbMc.Length - 1
                m_tnbMc(i) = tnbMc(i)
            Next
        End If

        ' These lists are kept by reference, not copied, so dispose also empties the caller's
        ' lists.
        m_tMcNbMAx = tMcNbMAx
        m_tMcNbMin = tMcNbMin
        m_combMcNbMax = combMcNbMax

        m_mcWidth = mcWidth
        m_etDepth = etDepth
        m_mcDepth = mcDepth
        m_mcHeight = mcHeight
        ' One row per count plus one extra row. For example, mcHeight 20 with 3 counts gives 80.
        totalHeight = mcHeight * (tnbMc.Length + 1)

        m_selectBackColor = selectBackColor
        m_mcFont = mcFont
        m_mcforeColor = mcforeColor
        m_mcBackColor = mcBackColor
        m_gridWidth = gridWidth
        m_gridColor = gridColor
        m_depthBackColor = depthBackColor
    End Sub


    ''' <summary>
    ''' This disposes the Font passed to the constructor, so the caller must not use it afterwards.
    ''' Call this only once, because a second call meets Nothing lists.
    ''' </summary>
    Public Sub dispose()
        m_tnbMc = Nothing
        m_tMcNbMAx.Clear()
        m_tMcNbMAx = Nothing
        m_tMcNbMin.Clear()
        m_tMcNbMin = Nothing
        m_selectBackColor = Nothing
        m_mcFont.Dispose()
        m_mcFont = Nothing
        m_mcforeColor = Nothing
        m_mcBackColor = Nothing
        m_gridColor = Nothing
        m_depthBackColor = Nothing
    End Sub


    ''' <summary>
    ''' The dimensions are set first, then vertices and faces are prepared, and only then are they
    ''' placed for this angle and horizontal offset.
    ''' </summary>
    Public Sub calculPos(ByVal valpha As Single, ByVal offsetX As Integer)
        m_valpha = valpha
        m_offsetX = offsetX

        'les largeur largeur profondeur hauteur de cette étape sont statiques puisque construits par 
        'ajout de paves. Donc ces attributs sont initialisés une fois dans le constructeur
        ww = m_mcWidth
        hh = totalHeight
        pp = m_etDepth

        initSommetsFaces()
        initDimFaces()

        calculSommetsFaces(valpha, offsetX)
    End Sub

    ''' <summary>
    ''' Shifts depth only. The change adds up over calls until setInitialOriZ.
    ''' </summary>
    Public Sub incOriZ(ByVal deltaZ As Integer)
        origine3D.z += deltaZ
    End Sub
    Public Sub setInitialOriZ()
        origine3D.z = initial3dZ
    End Sub

    Public Function getInitialOriZ() As Integer
        Return Me.initial3dZ
    End Function


    ''' <summary>
    ''' Draws the shelf: its top and side in the depth colour, and its front as one title row
    ''' (in the selection colour when documents are selected) above one row per keyword, coloured
    ''' from the keyword's least to its most wanted count; DisplayCode 1 also writes the counts.
    ''' </summary>
    Public Sub draw(ByVal g As Graphics, ByVal DisplayCode As Integer, ByVal zPosHeaderMin As Integer, ByVal zPosHeaderMax As Integer)
        Dim n As Integer = If(m_tnbMc Is Nothing, 0, m_tnbMc.Length)
        drawFace(g, facePoints(3), m_depthBackColor, m_gridWidth, m_gridColor)
        drawFace(g, facePoints(4), m_depthBackColor, m_gridWidth, m_gridColor)
        drawFace(g, bandPoints(0, 0, n + 1), If(selected = 0, m_mcBackColor, m_selectBackColor), m_gridWidth, m_gridColor)
        For i As Integer = 0 To n - 1
            drawFace(g, bandPoints(0, i + 1, n + 1), countColor(m_tnbMc(i), i, m_tMcNbMin, m_tMcNbMAx, m_mcBackColor, m_depthBackColor), m_gridWidth, m_gridColor)
            If DisplayCode = 1 Then
                drawFaceTexte(g, bandPoints(0, i + 1, n + 1), m_mcWidth, m_mcHeight, CStr(m_tnbMc(i)), m_mcFont, m_mcforeColor)
            End If
        Next
    End Sub

    ''' <summary>The face under (x, y): 0 front, or -1 (faces 3 and 4 are a document's).</summary>
    Public Function isPathF(ByVal x As Integer, ByVal y As Integer) As Integer
        Return hitFace(x, y, 0)
    End Function

    ''' <summary>The front row under (x, y): 1 for the first keyword, 0 for the title row or none.</summary>
    Public Function getCurrentElemFace(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim n As Integer = If(m_tnbMc Is Nothing, 0, m_tnbMc.Length)
        For k As Integer = 1 To n
            If isInPolygon(bandPoints(0, k, n + 1), x, y) Then Return k
        Next
        Return 0
    End Function
End Class
