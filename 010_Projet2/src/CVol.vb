Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Class CVol
	Const pi As Double = 3.14

	'camera ?l?mentaire inutilis?e
	Public camera As TCamera

	'point 2D origine de l'image
	Public origine2D As TPoint2d
	'point 3D origine de l'image monde
	Public origine3D As TPoint3d

	Public ww As Integer
	Public hh As Integer
	Public pp As Integer
	Public minDist As Integer
	Public initial3dZ As Integer

	'**********************
	'Partie de code ajoutée
	'**********************

    Public sommets1() As Sommet
    Public sommets2() As Sommet       'liste des sommets transform?s ie des points 2D

    Public faces() As TFace        'liste des 6 faces
    Public ordreFaces() As Integer 'ordre de parcours des faces
    Public pFuite As Sommet       'point de fuite
    'angle de vue
    Public alpha As Single
    ''R?alisation du volume
    '+++++++++++++++++++++++++++++++++++++++++++++++

    Public Sub initSommetsFaces()
        '****************************************
        'Initialise les structures de donn?es relatives au volume
        'sommets - sommets d?cal?s - 6 faces - ordre de parcours des faces - point de fuite
        '****************************************
        'point de fuite
        pFuite.p3d.z = -3000

        'tableaux des 2x8 sommets
        ReDim sommets1(7)
        ' ww, hh, pp and origine3D must be set before this call, because all eight vertices are
        ' derived from them.
        ReDim sommets2(7)

        'les 8 sommets
        sommets1(0).p3d.x = origine3D.x
        sommets1(0).p3d.y = origine3D.y
        sommets1(0).p3d.z = origine3D.z

        sommets1(1).p3d.x = origine3D.x + ww
        sommets1(1).p3d.y = origine3D.y
        sommets1(1).p3d.z = origine3D.z

        sommets1(2).p3d.x = origine3D.x + ww
        sommets1(2).p3d.y = origine3D.y + hh
        sommets1(2).p3d.z = origine3D.z

        sommets1(3).p3d.x = origine3D.x
        sommets1(3).p3d.y = origine3D.y + hh
        sommets1(3).p3d.z = origine3D.z

        ' Vertices 4 to 7 lie pp units deeper: 4 is behind 1, 5 behind 0, 6 behind 3 and 7 behind
        ' 2.
        sommets1(4).p3d.x = origine3D.x + ww
        sommets1(4).p3d.y = origine3D.y
        sommets1(4).p3d.z = origine3D.z - pp

        sommets1(5).p3d.x = origine3D.x
        sommets1(5).p3d.y = origine3D.y
        sommets1(5).p3d.z = origine3D.z - pp

        sommets1(6).p3d.x = origine3D.x
        sommets1(6).p3d.y = origine3D.y + hh
        sommets1(6).p3d.z = origine3D.z - pp

        sommets1(7).p3d.x = origine3D.x + ww
        sommets1(7).p3d.y = origine3D.y + hh
        sommets1(7).p3d.z = origine3D.z - pp

    End Sub

    Public Sub initDimFaces()
        '****************************************
        'Initialisation des faces : chaque face est d?finie par 4 sommets
        '****************************************
        Dim i As Integer
        'tableau des 6 faces
        ReDim faces(5)
        For i = 0 To 5
            'chaque face comprend 4 sommets 
            ReDim faces(i).sommets(3)
        Next
        ReDim ordreFaces(5)
    End Sub


    Public Sub calculSommetsFaces(ByVal valpha As Single, _
   ByVal offsetX As Integer)

        '****************************************
        'Param?tres
        ' valpha : angle de vue
        ' offsetX : d?calage en X du volume
        '****************************************

        alpha = valpha
        'calcul du point de fuite en 2D
        pFuite.p2d.x = Abs(pFuite.p3d.z) * Sin(alpha)
        ' alpha is in radians (System.Math Sin and Cos). The vanishing point lies 3000 units from
        ' the 2D origin in direction alpha, so alpha = 0 gives (0, 3000).
        pFuite.p2d.y = Abs(pFuite.p3d.z) * Cos(alpha)

        'calcul des coordonn?es 2D des sommets de la face arri?re
        'le ss-programme perspect renvoit un TPoint2d

        Dim i As Integer
        ' initSommetsFaces and initDimFaces must have been called, since sommets1, sommets2 and
        ' faces are sized there. offsetX is added to sommets2 only, starting again from sommets1
        ' on every call.
        For i = 0 To 7

            'copie des sommets dans sommets2
            sommets2(i).p3d = sommets1(i).p3d
            'decalage de sommets2 dans le plan XY
            sommets2(i).p3d.x += offsetX

            sommets2(i).p2d = perspect(sommets2(i).p3d, offsetX)

        Next

        'face arri?re
        faces(0).sommets(0) = sommets2(0)
        ' Corners are listed going round each face, so corners 0 and 2 are opposite.
        ' drawFaceImage, the warps and drawFaceNormTexte all depend on this order.
        faces(0).sommets(1) = sommets2(1)
        faces(0).sommets(2) = sommets2(2)
        faces(0).sommets(3) = sommets2(3)

        'face avant
        faces(1).sommets(0) = sommets2(6)
        ' Vertices 6, 7, 2 and 3 all have y = origine3D.y + hh.
        faces(1).sommets(1) = sommets2(7)
        faces(1).sommets(2) = sommets2(2)
        faces(1).sommets(3) = sommets2(3)

        'face du haut
        faces(2).sommets(0) = sommets2(5)
        ' Vertices 5, 4, 7 and 6 all have z = origine3D.z - pp.
        faces(2).sommets(1) = sommets2(4)
        faces(2).sommets(2) = sommets2(7)
        faces(2).sommets(3) = sommets2(6)

        'face droite
        faces(3).sommets(0) = sommets2(5)
        faces(3).sommets(1) = sommets2(4)
        faces(3).sommets(2) = sommets2(1)
        faces(3).sommets(3) = sommets2(0)

        'face gauche
        faces(4).sommets(0) = sommets2(1)
        ' Vertices 1, 4, 7 and 2 all have x = origine3D.x + ww.
        faces(4).sommets(1) = sommets2(4)
        faces(4).sommets(2) = sommets2(7)
        faces(4).sommets(3) = sommets2(2)

        'face du bas
        faces(5).sommets(0) = sommets2(0)
        faces(5).sommets(1) = sommets2(5)
        faces(5).sommets(2) = sommets2(6)
        faces(5).sommets(3) = sommets2(3)

    End Sub

    Public Function perspect(ByVal point As TPoint3d, ByVal offsetX As Integer) As TPoint2d
        '*************************************************
        'Transformation perspective d'un point 3D en 2D
        'param?tres :	Point3d : point 3D ? transformer en 2D
        '				offsetX : d?calage en X
        'retour :		Point2d : point 2D
        '*************************************************

        Dim PointPerspect As TPoint2d

        Dim tmpX As Single
        Dim tmpY As Single

        Dim rapp As Single
        ' rapp is the depth ratio z / 3000, with the vanishing point at z = -3000.
        ' initSommetsFaces must have run first, or the divisor is zero. A point at z = 0 gets rapp
        ' = 0 and maps to itself plus origine2D.
        rapp = point.z / (-pFuite.p3d.z)

        ' Worked example with alpha = 0 (vanishing point at 0, 3000) and point (100, 50, -300):
        ' rapp = -0.1 and tmpX = 10, so x = 90 + origine2D.x.
        tmpX = (pFuite.p2d.x - point.x) * rapp
        PointPerspect.x = point.x - tmpX + origine2D.x

        ' Both branches compute (pFuite.p2d.y + Abs(y)) * rapp. For the example above tmpY = -305,
        ' giving y = -255 + origine2D.y.
        If point.y > 0 Then
            tmpY = (pFuite.p2d.y + point.y) * rapp
        Else
            tmpY = (pFuite.p2d.y - point.y) * rapp
        End If
        PointPerspect.y = point.y + tmpY + origine2D.y

        perspect = PointPerspect

    End Function

#Region "Main draw des faces"
    Public Sub drawFaceColor(ByVal g As System.Drawing.Graphics, _
                 ByVal polyPoints As System.Drawing.Point(), _
                 ByVal backColor As System.Drawing.Color, _
                 ByVal penWidth As Single, _
                 ByVal penColor As System.Drawing.Color)
        '*******************************************
        'Dessin d'une face en couleurs unies
        'Params : g le contexte graphique GDI+
        'Params : polyPoints les 4 points 2D
        'param?tres couleur et contour de la face
        '*******************************************

        Dim bckBrush As Brush
        Dim penFore As System.Drawing.Pen

        bckBrush = New SolidBrush(backColor)
        penFore = New System.Drawing.Pen(penColor, penWidth)
        ' Inset keeps the outline inside the filled polygon.
        penFore.Alignment = PenAlignment.Inset

        g.FillPolygon(bckBrush, polyPoints)
        g.DrawPolygon(penFore, polyPoints)

        penFore.Dispose()
        bckBrush.Dispose()
        ' Only the local reference is cleared; the caller's array is left as is.
        polyPoints = Nothing
    End Sub

    Public Sub drawFaceMotif(ByVal g As System.Drawing.Graphics, _
               ByVal polyPoints As System.Drawing.Point(), _
               ByVal foreColor As System.Drawing.Color, _
               ByVal backColor As System.Drawing.Color, _
               ByVal penWidth As Single, _
               ByVal penColor As System.Drawing.Color)

        '*******************************************
        'Dessin d'une face en motif
        'Params : g le contexte graphique GDI+
        'Params : polyPoints les 4 points 2D
        'param?tres couleurs et contour de la face
        '*******************************************

        Dim grBrush As PathGradientBrush = Nothing
        Dim gbackPath As GraphicsPath = Nothing
        Dim penFore As System.Drawing.Pen = Nothing

        ' Any exception here is swallowed, so no error reaches the caller.
        Try

            gbackPath = New GraphicsPath
            gbackPath.AddPolygon(polyPoints)
            grBrush = New PathGradientBrush(gbackPath)
            grBrush.CenterColor = foreColor
            ' With a single surround colour the whole outline is backColor, fading to foreColor at
            ' the path centre.
            Dim colors As Color() = {backColor}
            grBrush.SurroundColors = colors
            g.FillPath(grBrush, gbackPath)
            penFore = New System.Drawing.Pen(penColor, penWidth)
            penFore.Alignment = PenAlignment.Inset
            g.DrawPath(penFore, gbackPath)
            polyPoints = Nothing
        Catch ex As Exception

        Finally
            If penFore IsNot Nothing Then penFore.Dispose()
            If grBrush IsNot Nothing Then grBrush.Dispose()
            If gbackPath IsNot Nothing Then gbackPath.Dispose()
        End Try

    End Sub

    Public Sub drawFaceImage(ByVal g As System.Drawing.Graphics, _
             ByVal polyPoints As System.Drawing.Point(), _
             ByVal img As System.Drawing.Image)

        '*******************************************
        'Dessin d'une face image
        'L'image est dessin?e en affectant un
        'tableau de Point d?crivant un parall?logramme
        'arguments :
        '	Graphics : g contexte graphique GDI+
        '	Points : polyPoints sommets de la face : 4 sommets
        '	Image : l'image ? dessiner
        'retours : aucun
        '*******************************************

        'le tableau des sommets doit ne contenir que 3 points 
        Dim adestPoints(2) As PointF

        ' DrawImage with three points takes the upper-left, upper-right and lower-left corners and
        ' infers the fourth. The image is therefore a parallelogram, and corner 2 of a perspective
        ' face is ignored.
        adestPoints(0) = polyPoints(0)
        adestPoints(1) = polyPoints(1)
        adestPoints(2) = polyPoints(3)
        g.DrawImage(img, adestPoints)

    End Sub

    Public Sub drawFaceTexte(ByVal g As System.Drawing.Graphics, _
               ByVal polyPoints As System.Drawing.Point(), _
               ByVal mcW As Integer, ByVal mcH As Integer, _
               ByVal vTexte As String, _
               ByVal vFont As Font, _
               ByVal foreColor As Color)

        '*******************************************
        'Dessin d'une face avec du texte
        'le texte est ?crit suivant les param?tres :
        '	texte, couleur d'?criture, font,
        'param?tres : G, le contexte graphique GDI+
        '	polyPoints les 4 points
        '	mcW - la largeur du rectangle ? afficher
        '	mcH - la hauteur du rectangle
        '	'Pour le texte
        '	vTexte - le texte ? afficher
        '	vFont - la font
        '	foreColor - la couleur du texte
        'resultats : rien (g est transmis par r?f?rence
        'donc est affect?)
        '*******************************************


        Dim vStrFormat As StringFormat
        ' A face whose edges 0-3 and 1-2 are vertical and whose edges 0-1 and 2-3 are horizontal
        ' gets text in a plain rectangle. Any other shape gets warped text.
        vStrFormat = New StringFormat
        vStrFormat.LineAlignment = StringAlignment.Center
        vStrFormat.Alignment = StringAlignment.Center

        'v?rifie si la face est parall?le par rapport au plan de l'?cran . 
        If polyPoints(0).X <> polyPoints(3).X Or _
                   polyPoints(1).X <> polyPoints(2).X Or _
                       polyPoints(0).Y <> polyPoints(1).Y Or _
                       polyPoints(2).Y <> polyPoints(3).Y Then

            'Trace un texte personnalis? dans la face
            drawFacePersTexte(g, polyPoints, mcW, mcH, vTexte, vFont, foreColor, vStrFormat)

        Else
            'Trace un texte dans un rectangle de la face
            drawFaceNormTexte(g, polyPoints, vTexte, vFont, foreColor, vStrFormat)
        End If

        vStrFormat.Dispose()
    End Sub

    Public Sub drawFaceTexte(ByVal g As System.Drawing.Graphics, _
           ByVal polyPoints As System.Drawing.Point(), _
           ByVal mcW As Integer, ByVal mcH As Integer, _
           ByVal vTexte As String, _
           ByVal vFont As Font, _
           ByVal foreColor As Color, ByVal codeAlign As Integer)
        '*******************************************
        'Dessin d'une face avec du texte align?
        'selon la valeur de codeAlign
        '*******************************************

        Dim vStrFormat As StringFormat
        vStrFormat = New StringFormat

        ' codeAlign 0 gives left alignment; every other value centres.
        Select Case codeAlign
            Case 0  'alignement à gauche
                vStrFormat.Alignment = StringAlignment.Near
            Case Else   'alignement au centre
                vStrFormat.Alignment = StringAlignment.Center
        End Select

        vStrFormat.LineAlignment = StringAlignment.Center

        ' Trailing spaces are counted in the layout, so they are kept and shift centred text to
        ' the left.
        vStrFormat.FormatFlags = StringFormatFlags.MeasureTrailingSpaces

        'v?rifie si la face est parall?le par rapport au plan de l'?cran . 
        If polyPoints(0).X <> polyPoints(3).X Or _
                    polyPoints(1).X <> polyPoints(2).X Or _
                        polyPoints(0).Y <> polyPoints(1).Y Or _
                        polyPoints(2).Y <> polyPoints(3).Y Then

            'Trace un texte personnalis? dans la face
            drawFacePersTexte(g, polyPoints, mcW, mcH, vTexte, vFont, foreColor, vStrFormat)

        Else
            'Trace un texte dans un rectangle de la face
            drawFaceNormTexte(g, polyPoints, vTexte, vFont, foreColor, vStrFormat)
        End If

        vStrFormat.Dispose()
    End Sub

    Private Sub drawFaceNormTexte(ByVal g As System.Drawing.Graphics, _
               ByVal polyPoints As System.Drawing.Point(), _
               ByVal vTexte As String, _
               ByVal vFont As Font, _
               ByVal foreColor As Color, _
               ByVal vStrFormat As StringFormat)

        '*************************************************
        'Trace un texte normalement dans un rectangle de la face
        '*************************************************

        Dim rectText As RectangleF
        Dim textBrush As Brush

        ' Corners 0 and 2 give the rectangle. If corner 2 is left of or above corner 0, the width
        ' or height is negative.
        rectText = New RectangleF(polyPoints(0).X, polyPoints(0).Y, _
                       polyPoints(2).X - polyPoints(0).X, _
                       polyPoints(2).Y - polyPoints(0).Y)

        textBrush = New SolidBrush(foreColor)

        'trace le texte face
        g.DrawString(vTexte, vFont, textBrush, rectText, vStrFormat)

        textBrush.Dispose()
        rectText = Nothing
    End Sub

    Private Sub drawFacePersTexte(ByVal g As System.Drawing.Graphics, _
            ByVal polyPoints As System.Drawing.Point(), _
            ByVal mcW As Integer, ByVal mcH As Integer, _
            ByVal vTexte As String, _
            ByVal vFont As Font, _
            ByVal foreColor As Color, _
            ByVal vStrFormat As StringFormat)

        '*************************************************
        'Trace un texte personnalis? dans la face - Smooth
        '*************************************************

        'trace le texte face
        'le texte suivra la perspective

        Dim DestSmooth(3) As PointF

        Dim rectText As RectangleF
        ' The text is laid out in an mcW x mcH box at the origin, then Warp maps that box onto the
        ' face corners. The ratio of mcW to mcH sets how the text is stretched.
        rectText = New Rectangle(0, 0, mcW, mcH)
        Dim vfamFont As FontFamily
        vfamFont = vFont.FontFamily

        Dim vfontFormat As FontStyle

        vfontFormat = vFont.Style
        ' The em size passed to AddString is the font size plus 4.
        Dim gpath As New GraphicsPath
        gpath.AddString(vTexte, vfamFont, _
            vfontFormat, vFont.Size + 4, _
            rectText, vStrFormat)

        Dim matrix As New Matrix()
        ' Warp expects upper-left, upper-right, lower-left, lower-right, hence the order 0, 1, 3,
        ' 2.
        DestSmooth(0) = polyPoints(0)
        DestSmooth(1) = polyPoints(1)
        DestSmooth(2) = polyPoints(3)
        DestSmooth(3) = polyPoints(2)
        matrix.Translate(0, 0)
        gpath.Warp(DestSmooth, rectText, matrix, _
           WarpMode.Perspective, 0.0F)

        ' The antialias mode stays set on g after this returns.
        g.SmoothingMode = SmoothingMode.AntiAlias
        Using textBrush As New SolidBrush(foreColor)
            g.FillPath(textBrush, gpath)
        End Using

        Erase DestSmooth
        rectText = Nothing
        matrix.Dispose()
        gpath.Dispose()
    End Sub

    Public Sub drawFaceCoche(ByVal g As System.Drawing.Graphics, _
         ByVal polyPoints As System.Drawing.Point(), _
         ByVal vColor As System.Drawing.Color, _
         ByVal mcW As Integer, ByVal mcH As Integer)
        '*******************************************
        'Dessin d'une pi?ce la coche
        '*******************************************


        Dim pathCoche As System.Drawing.Pen
        Dim vMatrix As Matrix
        Dim vPath As GraphicsPath

        pathCoche = New System.Drawing.Pen(vColor, 2)

        vPath = New GraphicsPath

        'v?rifie si la face est parall?le par rapport au plan de l'?cran . 
        If polyPoints(0).X <> polyPoints(3).X Or _
        polyPoints(1).X <> polyPoints(2).X Or _
        polyPoints(0).Y <> polyPoints(1).Y Or _
        polyPoints(2).Y <> polyPoints(3).Y Then
            'la coche suit la perspective de la face

            Dim rectPath As Rectangle
            ' As with the text, the tick is built in an mcW x mcH box at the origin and then
            ' warped onto the face.
            rectPath = New Rectangle(0, 0, mcW, mcH)

            Dim pathTmp2 As RectangleF
            pathTmp2 = rectPath

            drawcoche(New Point(pathTmp2.X(), pathTmp2.Y()), New Point(pathTmp2.X() + pathTmp2.Width(), pathTmp2.Y() + pathTmp2.Height()), vPath)

            Dim myPoints(3) As PointF

            myPoints(0) = polyPoints(0)
            myPoints(1) = polyPoints(1)
            myPoints(2) = polyPoints(3)
            myPoints(3) = polyPoints(2)

            vMatrix = New Matrix

            vMatrix.Translate(0, 0)
            vPath.Warp(myPoints, pathTmp2, vMatrix, WarpMode.Perspective, 0.0F)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.DrawPath(pathCoche, vPath)

            pathCoche.Dispose()
            vPath.Dispose()

            'd?charge la m?moire
            pathTmp2 = Nothing
            Erase myPoints
            vMatrix.Dispose()

        Else
            'la coche est trac?e directement dans la face
            drawcoche(polyPoints(0), polyPoints(2), vPath)
            ' Here the tick is drawn unwarped between corners 0 and 2, and g.SmoothingMode is left
            ' unchanged.
            g.DrawPath(pathCoche, vPath)
            vPath.Dispose()

            pathCoche.Dispose()
        End If

    End Sub

    Private Sub drawcoche(ByVal P0 As Point, _
            ByVal p2 As Point, _
            ByVal vpath As GraphicsPath)
        '*************************************************
        'Trace le ? choisi avec du GraphicsPath
        '*************************************************
        'Range une coche dans un GraphicsPath
        Dim PtMid, Pt1, Pt2, Pt3, Pt4, Pt5, Pt6, Pt7, Pt8 As Point

        ' PtMid is the top-left of a 12.5 x 17.5 tick box centred between P0 and p2. With P0 = (0,
        ' 0) and p2 = (100, 100): X = Int(43.75) = 43 and Y = Int(41.25) = 41.
        PtMid.X = (P0.X() + Int((p2.X() - P0.X() - 12.5) / 2))
        PtMid.Y = (P0.Y() + Int((p2.Y() - P0.Y() - 17.5) / 2))

        ' Point coordinates are Integer, so half offsets are rounded to even on assignment: 43 +
        ' 3.5 gives 46 and 43 + 12.5 gives 56.
        Pt1.X = PtMid.X() + 0 : Pt1.Y = PtMid.Y + 10
        Pt2.X = PtMid.X() + 3.5 : Pt2.Y = PtMid.Y + 10

        Pt3.X = PtMid.X() + 4.5 : Pt3.Y = PtMid.Y + 12.5
        Pt4.X = PtMid.X() + 5 : Pt4.Y = PtMid.Y + 17.5

        ' The down stroke ends at (5, 17.5) from PtMid, where the second curve starts and rises to
        ' the upper right.
        vpath.AddBezier(Pt1, Pt2, Pt3, Pt4)

        Pt5.X = PtMid.X() + 5 : Pt5.Y = PtMid.Y + 17.5
        Pt6.X = PtMid.X() + 6 : Pt6.Y = PtMid.Y + 9

        Pt7.X = PtMid.X() + 10 : Pt7.Y = PtMid.Y + 5
        Pt8.X = PtMid.X() + 12.5 : Pt8.Y = PtMid.Y + 2.5

        vpath.AddBezier(Pt5, Pt6, Pt7, Pt8)
        Pt1 = Nothing : Pt2 = Nothing : Pt3 = Nothing : Pt4 = Nothing : Pt5 = Nothing
        Pt6 = Nothing : Pt7 = Nothing : Pt8 = Nothing
    End Sub
#End Region

End Class
