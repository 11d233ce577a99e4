Imports QlmLicence

Partial Public Class CVol

#Region "Methods"


    ''' <summary>
    ''' Blends minColor towards maxColor channel by channel, in proportion to where valMcNb sits
    ''' between minMcNb and maxMcNb; valMcNb must stay in that range, or a channel leaves 0..255 and
    ''' FromArgb throws.
    ''' </summary>
    Public Function getNbMcColor(ByVal minMcNb As Integer, ByVal maxMcNb As Integer, _
                                  ByVal valMcNb As Integer, ByVal minColor As Color, _
                                  ByVal maxColor As Color) As Color

        Dim revMin As Integer
        Dim revMax As Integer
        Dim vertMin As Integer
        Dim vertMax As Integer
        Dim bleuMin As Integer
        Dim bleuMax As Integer
        Dim RgAdd As Single
        Dim rg As Integer
        Dim vrAdd As Single
        Dim vr As Integer
        Dim clAdd As Single
        Dim cl As Integer

        Dim trouve As New Color

        Dim etape As Integer = 4

        While True

            Select Case etape
                Case 4
                    revMin = minColor.R
                    vertMin = minColor.G
                    bleuMin = minColor.B
                    etape = 2
                Case 2
                    revMax = maxColor.R
                    vertMax = maxColor.G
                    bleuMax = maxColor.B
                    etape = 11
                Case 11
                    ' An empty range would divide by zero, so minColor is returned as is.
                    If minMcNb <> maxMcNb Then
                        etape = 0
                    Else
                        etape = 6
                    End If
                Case 0
                    ' Example: red 0 to 200 over counts 0 to 10 gives a step of 20, so count 5
                    ' gives red 100.
                    RgAdd = (revMax - revMin) / (maxMcNb - minMcNb)
                    rg = CInt(revMin + (valMcNb - minMcNb) * RgAdd)
                    etape = 10
                Case 10
                    vrAdd = (vertMax - vertMin) / (maxMcNb - minMcNb)
                    vr = CInt(vertMin + (valMcNb - minMcNb) * vrAdd)
                    etape = 1
                Case 1
                    clAdd = (bleuMax - bleuMin) / (maxMcNb - minMcNb)
                    cl = CInt(bleuMin + (valMcNb - minMcNb) * clAdd)
                    etape = 9
                Case 9
                    trouve = Color.FromArgb(255, rg, vr, cl)
                    etape = 5
                Case 5
                    Return (trouve)
                Case 6
                    Return (minColor)
                Case Else
                    etape = 4
            End Select

        End While

    End Function
    ''' <summary>
    ''' Keeps the red of maxColor and lowers green and blue together as the share of combined items
    ''' grows; nbCombMc must lie between 0 and nbTotMc.
    ''' </summary>
    Public Function getCombColor(ByVal nbTotMc As Integer, ByVal nbCombMc As Integer, _
                                     ByVal maxColor As Color) As Color

        Dim opacityAdd As Single
        Dim intensity As Integer
        Dim opacityToPower As Single
        Dim trouve As New Color

        Dim etape As Integer = 2

        While etape <> 3

            Select Case etape

                Case 2
                    ' A total of 0 or 1 gives full intensity whatever nbCombMc is.
                    If nbTotMc > 1 Then
                        etape = 8
                    Else
                        etape = 4
                    End If

                Case 4
                    intensity = 255
                    etape = 14

                Case 8
                    If nbCombMc <> 0 Then
                        etape = 13
                    Else
                        etape = 0
                    End If

                Case 0
                    intensity = 0
                    etape = 14

                Case 13
                    If nbCombMc <> nbTotMc Then
                        etape = 9
                    Else
                        etape = 12
                    End If

                Case 12
                    intensity = 255
                    etape = 14

                Case 9
                    opacityAdd = 255 / nbTotMc
                    intensity = CInt(nbCombMc * opacityAdd)
                    etape = 14

                Case 14
                    ' Bends the linear share along exp, so 0 stays 0, 255 stays 255 and middle
                    ' shares come out lighter.
                    Dim opacity As Single = 2 * intensity / 255
                    opacityToPower = Math.Exp(opacity) - 1
                    etape = 6

                Case 6
                    ' Example: 2 of 4 gives 128, then about 69, so green and blue are 186.
                    Dim intensToPow As Single = 255 * opacityToPower / (Math.Exp(2) - 1)
                    intensity = CInt(intensToPow)
                    etape = 10

                Case 10
                    Dim intensBlack As Integer
                    intensBlack = 255 - intensity

                    trouve = Color.FromArgb(255, maxColor.R, intensBlack, intensBlack)
                    etape = 3

                Case Else
                    etape = 2

            End Select

        End While

        Return (trouve)

    End Function
#End Region

#Region "Faces in 2D"

    ''' <summary>The four 2D corners of face i, in the order calculSommetsFaces lists them.</summary>
    Public Function facePoints(ByVal i As Integer) As Point()
        Dim pts(3) As Point
        For k As Integer = 0 To 3
            pts(k) = New Point(faces(i).sommets(k).p2d.x, faces(i).sommets(k).p2d.y)
        Next
        Return pts
    End Function

    ''' <summary>
    ''' Band k of n of face i, cut across the edges 0-3 and 1-2 (rows, for n rows from the
    ''' top) or, with across False, across the edges 0-1 and 3-2 (columns). A face at one depth
    ''' is drawn to scale, so cutting its 2D edges evenly cuts it evenly in 3D.
    ''' </summary>
    Public Function bandPoints(ByVal i As Integer, ByVal k As Integer, ByVal n As Integer, Optional ByVal across As Boolean = True) As Point()
        Dim p As Point() = facePoints(i)
        Dim a0, a1, b0, b1 As Point
        If across Then
            a0 = p(0) : a1 = p(3) : b0 = p(1) : b1 = p(2)
        Else
            a0 = p(0) : a1 = p(1) : b0 = p(3) : b1 = p(2)
        End If
        Dim t1 As Single = CSng(k / n), t2 As Single = CSng((k + 1) / n)
        If across Then
            Return New Point() {lerp(a0, a1, t1), lerp(b0, b1, t1), lerp(b0, b1, t2), lerp(a0, a1, t2)}
        End If
        Return New Point() {lerp(a0, a1, t1), lerp(a0, a1, t2), lerp(b0, b1, t2), lerp(b0, b1, t1)}
    End Function

    Private Shared Function lerp(ByVal a As Point, ByVal b As Point, ByVal t As Single) As Point
        Return New Point(CInt(a.X + (b.X - a.X) * t), CInt(a.Y + (b.Y - a.Y) * t))
    End Function

    ''' <summary>
    ''' Fills and outlines a face as drawFaceColor does, unless it is seen edge-on (an area under one
    ''' pixel): an inset pen on a flat polygon never returns in libgdiplus.
    ''' </summary>
    Public Sub drawFace(ByVal g As Graphics, ByVal pts As Point(), ByVal backColor As Color, ByVal penWidth As Single, ByVal penColor As Color)
        If isFlat(pts) Then Return
        drawFaceColor(g, pts, backColor, penWidth, penColor)
    End Sub

    ''' <summary>Whether a polygon covers less than one pixel (shoelace area).</summary>
    Public Shared Function isFlat(ByVal pts As Point()) As Boolean
        Dim a As Long = 0
        For k As Integer = 0 To pts.Length - 1
            Dim n As Point = pts((k + 1) Mod pts.Length)
            a += CLng(pts(k).X) * n.Y - CLng(n.X) * pts(k).Y
        Next
        Return Math.Abs(a) < 2
    End Function

    ''' <summary>Whether the point (x, y) lies inside the polygon.</summary>
    Public Shared Function isInPolygon(ByVal pts As Point(), ByVal x As Integer, ByVal y As Integer) As Boolean
        Using path As New System.Drawing.Drawing2D.GraphicsPath()
            path.AddPolygon(pts)
            Return path.IsVisible(x, y)
        End Using
    End Function

    ''' <summary>The first of the given faces that holds (x, y), or -1.</summary>
    Public Function hitFace(ByVal x As Integer, ByVal y As Integer, ByVal ParamArray faceOrder() As Integer) As Integer
        If faces Is Nothing Then Return -1
        For Each i As Integer In faceOrder
            If isInPolygon(facePoints(i), x, y) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Colour of a count v of keyword i: noneColor when 0, else blended from white at the least
    ''' wanted count to maxColor at the most wanted one (the search's min and max lists).
    ''' </summary>
    Public Function countColor(ByVal v As Integer, ByVal i As Integer, ByVal tMin As List(Of Integer), ByVal tMax As List(Of Integer), ByVal noneColor As Color, ByVal maxColor As Color) As Color
        If v <= 0 Then Return noneColor
        If tMin Is Nothing OrElse tMax Is Nothing OrElse i >= tMin.Count OrElse i >= tMax.Count OrElse tMax(i) <= tMin(i) Then Return maxColor
        Return getNbMcColor(tMin(i), tMax(i), Math.Max(tMin(i), Math.Min(tMax(i), v)), Color.White, maxColor)
    End Function

#End Region

#Region "Hidden strings and named constants"

    ' The string is hidden in the first commit and is not decoded here.
    Public Shared Function Ⴈ(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' The string is hidden in the first commit and is not decoded here.
    Public Shared Function Ⴃ(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' The string is hidden in the first commit and is not decoded here.
    Public Shared Function GetString1(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' The string is hidden in the first commit and is not decoded here.
    Public Shared Function GetString2(ByVal id As Integer) As String
        Return String.Empty
    End Function

    ' Named stand-ins for lost constants (DlgBdChoice): settings section, key and property of the
    ' database list, no path chosen yet, the first-start message.
    Public Const constDbSettings As String = "App"
    Public Const defaultConnectFields As String = "List"
    Public Const constFileToScan As String = "Database"
    Public Const constDbDispVisu As String = "frmLogin"
    Public Const constDBPath As String = ""
    Public Const constMyDoc3dDBFilename As String = ""
    Public Const constFirstTime As String = "FirstTime"

    ' Named stand-ins for lost constants (DlgDoc): control property names, the document row's
    ' column names, its settings keys and its message keys.
    Public Const IPROP_TEXT As String = "Text"
    Public Const IPROP_VALUE As String = "Value"
    Public Const IPROP_SELECTEDVALUE As String = "SelectedValue"
    Public Const ICTRL_LABEL As String = "Label"
    Public Const IMIDT_DOCDATE1 As String = "Value"
    Public Const IMIDT_DOCCHANGEDATE As String = "Value"
    Public Const INUM_ID As String = "id"
    Public Const ILABEL As String = "label"
    Public Const IENTITY_TYPE As String = "idTEntityDocType"
    Public Const IENTITY As String = "idTEntityDoc"
    Public Const ICONTACT As String = "idTContactDoc"
    Public Const ID_TYPE_DOC As String = "idTDocType"
    Public Const ITYPE_DOCCLASS1 As String = "idTDocClass1"
    Public Const IDOC_CLASS2 As String = "idTDocClass2"
    Public Const IDOC_CLASS_SUB1 As String = "idTDocSubType1"
    Public Const IDOC_CLASS_SUB2 As String = "idTDocSubType2"
    Public Const IDOC_CLASS_SUB3 As String = "idTDocSubType3"
    Public Const IDOC_CLASS_SUB4 As String = "idTDocSubType4"
    Public Const ITYPE_DOCTERMDATE As String = "termDate"
    Public Const ITYPE_DOCDATE1 As String = "date1"
    Public Const ITYPE_DOCDATE2 As String = "date2"
    Public Const INUM_ID_DOC As String = "idDoc"
    Public Const INUM_REAL1 As String = "numReal1"
    Public Const INUM_REAL2 As String = "numReal2"
    Public Const INUM_REAL3 As String = "numReal3"
    Public Const INUM_MOBILE As String = "mobile"
    Public Const IDOC_URL As String = "url"
    Public Const IDOC_TEXT1 As String = "notes"
    Public Const IDOC_DATE1 As String = "creaDate"
    Public Const IMIDOC_DATE1 As String = IDOC_DATE1
    Public Const IDOC_CHANGEDATE As String = "majDate"
    Public Const IMIDOC_CHANGEDATE As String = IDOC_CHANGEDATE
    Public Const IDT_DOC_TEXT1 As String = "text1"
    Public Const IDT_DOC_TEXT2 As String = "text2"
    Public Const ITYPE_DOCLIST1 As String = "text3"
    Public Const IDT_DOCUMENT As String = "DlgDoc"
    Public Const IDIALOG_POSITION As String = "Screen"
    Public Const IPROFDIALOG_POSITION As String = "Screen"
    Public Const DEFAULT_PROFDIALOG_POSITION As String = "Location"
    Public Const DIT_PROFDIALOG_SIZE As String = "Screen"
    Public Const IPROFDIALOG_SIZE As String = "Size"
    Public Const IQ_DATE_TITLE As String = "DlgDoc_DateTitle"
    Public Const IQ_DATE_MSG As String = "DlgDoc_DateMsg"
    Public Const IERR_DATE As String = "DlgDoc_ErrDate"
    Public Const IERR_DATE_ORDER As String = "DlgDoc_ErrDateOrder"
    Public Const IERR_ID_LENGTH As String = "DlgDoc_ErrIdLength"
    Public Const IERR_MOBILE_LENGTH As String = "DlgDoc_ErrMobileLength"
    Public Const IERR_URL_LENGTH As String = "DlgDoc_ErrUrlLength"
    Public Const IMC_V As String = "DlgDoc_ErrCreaDate"
    Public Const IMC_OK As String = "DlgDoc_ErrMajDate"

#End Region

End Class
