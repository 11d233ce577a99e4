''' <summary>
''' Builds a CVolEtMc volume from per-item minimum and maximum lists, labels and title strings, and
''' lets mouse actions rotate or move it. The constructor passes the stored data, fonts, colours and
''' fixed sizes to Vol. After that, each operation changes Vol's angle or Z origin and then calls
''' Vol.calculPos with the current alpha, so the 2D positions are current before the next draw.
''' allPushPull and translateEntete guard their Z moves with the on-screen position of face 0 and
''' with a Z limit supplied by the caller. Dispose frees the three fonts and sets Vol to Nothing.
''' </summary>
Public Class CSearchHeader : Implements IDisposable

#Region "Attributs"
    Public currentVol As Integer    'entier indiquant la position du Vol dans la GridVol
    Public Vol As CVolEtMc
    Private m_tMcNbMAx As List(Of Integer)
    Private m_tMcNbMin As List(Of Integer)
    Private m_tMcLabel() As Object
    Private m_labelTitle As String
    Private m_labelNbMc As String
    Private m_labelMc As String
    Private m_x3DHeader As Integer
    Private m_y3DHeader As Integer
    Private m_z3DHeader As Integer
    ''' <summary>
    ''' The value is copied into Vol when the object is built, so changing this public field later
    ''' does not resize Vol.
    ''' </summary>
    Public totalWidth As Integer = 150
    Dim etWidth As Integer = 70
    Dim totalHeight As Integer
    Dim mainTitleHeight As Integer = 50
    Private m_gWidth As Integer
    ''' <summary>
    ''' This is the bottom pixel bound in allPushPull and translateEntete: a move is refused once
    ''' face 0's third vertex reaches it.
    ''' </summary>
    Private m_gHeight As Integer
    Private alpha As Single
    Private Const pi As Double = 3.14
    Private mainTitleFont As Font = New Font(My.Settings.fontName, 11, FontStyle.Bold)
    Private secondTitleFont As Font = New Font("Arial", 10, FontStyle.Bold)
    Private mcFont As Font = New Font(My.Settings.fontName, 9, FontStyle.Bold)
    Private mainTitleBackColor As Color = Color.FromArgb(0, 255, 255, 255)
    Private secondTitleBackColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private mcforeColor As Color = Color.FromArgb(255, 0, 0, 255)
    Private mainTitleforeColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private mcBackColor As Color = Color.FromArgb(255, 125, 125, 125)
    Private gridWidth As Single = 1
    Private gridColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private titleGridColor As Color = Color.FromArgb(255, 150, 150, 150)
    Private depthBackColor As Color = Color.FromArgb(255, 255, 255, 255)
#End Region


#Region "Constructeurs et Destructeurs"
    Public Sub New(ByVal valpha As Single, ByVal x0 As Integer, ByVal y0 As Integer, ByVal x3DHeader As Integer, ByVal y3DHeader As Integer, ByVal z3DHeader As Integer, ByVal camX As Integer, ByVal camY As Integer, ByVal camZ As Integer, ByVal etDepth As Integer, ByVal mcWidth As Integer, ByVal mcHeight As Integer, ByVal mcDepth As Integer, ByVal gWidth As Integer, ByVal gHeight As Integer, ByVal tMcNbMin As List(Of Integer), ByVal tMcNbMax As List(Of Integer), ByVal tMcLabel() As Object, ByVal labelTitle As String, ByVal labelNbMc As String, ByVal labelMc As String)
        alpha = valpha
        m_x3DHeader = x3DHeader
        m_y3DHeader = y3DHeader
        m_z3DHeader = z3DHeader
        m_tMcNbMAx = tMcNbMax
        m_tMcNbMin = tMcNbMin
        m_tMcLabel = tMcLabel

        m_gWidth = gWidth
        m_gHeight = gHeight
        m_labelTitle = labelTitle
        m_labelNbMc = labelNbMc
        m_labelMc = labelMc
        ' Field initializers have already run, so the fonts, colours, totalWidth, etWidth and
        ' mainTitleHeight passed here hold their declared values.
        Vol = New CVolEtMc(x0, y0, x3DHeader, y3DHeader, z3DHeader, camX, camY, camZ, totalWidth, etWidth, etDepth, mcHeight, mainTitleHeight, mainTitleFont, secondTitleFont, mcFont, mainTitleforeColor, mainTitleBackColor, secondTitleBackColor, mcforeColor, mcBackColor, titleGridColor, depthBackColor, m_tMcNbMAx, m_tMcNbMin, m_tMcLabel, m_labelTitle, m_labelNbMc, m_labelMc, gridWidth, gridColor)
    End Sub
    ' Protected implementation of Dispose pattern. 
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            Vol = Nothing
            mainTitleFont.Dispose()
            secondTitleFont.Dispose()
            mcFont.Dispose()
        End If
    End Sub

    ' Disposables types implement a Dispose() function.
    ' Do not make this method overridable
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


#Region "Méthodes"

    Public Sub calculPosGraphic(ByVal valpha As Single, ByVal offset As Integer)
        ' Storing the angle keeps later push/pull and translate calls, which recompute with alpha,
        ' in step with the last rotation.
        alpha = valpha
        Vol.calculPos(alpha, offset)
    End Sub

    Public Sub affichGraphic(ByVal g As Graphics, ByVal DisplayCode As Integer)
        Vol.draw(g, DisplayCode)
    End Sub

    Public Function rotateTComb(ByVal newX As Integer, ByVal oldX As Integer, ByVal offsetX As Integer) As Boolean
        Dim limit As Single = 0.26166666 'limite de fermeture de la perspective (valeur arbitraire!!)
        ' Each 1000 pixels of horizontal drag equals 1 radian; for example, alpha 1.2 with a
        ' 150-pixel drag gives 1.35, which is above the upper bound of about 1.308 and is refused.
        Dim newAlpha As Single = alpha + (newX - oldX) / 1000
        If newAlpha > 0 And newAlpha < pi / 2 - limit Then
            alpha = newAlpha
            Me.calculPosGraphic(newAlpha, offsetX)
            Return True
        Else
            Return False
        End If
    End Function


    '''<summary>Effectue le movePull pour tout le departement (entete et commentaires fils)</summary>
    Public Function allPushPull(ByVal Code As Integer, ByVal deltaMove As Integer, ByVal xTComb As Integer, ByVal zTComb As Integer, ByVal offsetX As Integer) As Boolean
        allPushPull = False
        ' Code 1 moves by deltaMove and code 2 resets. Any other code returns False and changes
        ' nothing.
        If Code = 1 Then
            If deltaMove > 0 Then
                ' xTComb minus face 0's on-screen width must stay positive. For example, xTComb
                ' 300 and a width of 120 leave 180, so the move may go ahead.
                If xTComb - (Vol.faces(0).sommets(1).p2d.x - Vol.faces(0).sommets(0).p2d.x) > 0 Then
                    ' A forward move also needs face 0's first vertex right of x = 0 and its third
                    ' vertex above the graphic's bottom edge.
                    If Vol.faces(0).sommets(0).p2d.x > 0 And Vol.faces(0).sommets(2).p2d.y < m_gHeight Then
                        allPushPull = True
                        Vol.incOriZ(deltaMove)
                        Vol.calculPos(alpha, offsetX)
                    End If
                End If
            Else
                ' A zero or negative deltaMove skips the screen checks. It is allowed only while
                ' face 0's first vertex has a 3D z greater than zTComb.
                If Vol.faces(0).sommets(0).p3d.z > zTComb Then
                    allPushPull = True
                    Vol.incOriZ(deltaMove)
                    Vol.calculPos(alpha, offsetX)
                End If
            End If
        Else
            If Code = 2 Then
                allPushPull = True
                ' This returns the Z origin to its starting value from any position, with no bound
                ' check.
                Vol.setInitialOriZ()
                Vol.calculPos(alpha, offsetX)
            End If
        End If

    End Function

    '''<summary>Translate l'entete par rapport à l'axe horiz x</summary>
    Public Function translateEntete(ByVal newY As Integer, ByVal oldY As Integer, ByVal zTComb As Integer, ByVal offsetX As Integer) As Boolean
        Dim dy As Integer
        translateEntete = False
        ' The guards match allPushPull, with the direction taken from the vertical drag; a zero
        ' drag goes to the Z-limit branch.
        If newY - oldY > 0 Then
            If Vol.faces(0).sommets(0).p2d.x > 0 And Vol.faces(0).sommets(2).p2d.y < m_gHeight Then
                translateEntete = True
                dy = newY - oldY
                ' The pixel drag dy is divided by CDrawControl.scalePixelsToMm(alpha) before being added to the Z
                ' origin.
                Vol.incOriZ(dy / (CDrawControl.scalePixelsToMm(alpha)))
                Vol.calculPos(alpha, offsetX)
            End If
        Else
            ' Upward drags may continue only while face 0's first vertex stays beyond the caller's
            ' Z limit zTComb.
            If Vol.faces(0).sommets(0).p3d.z > zTComb Then
                translateEntete = True
                dy = newY - oldY
                Vol.incOriZ(dy / (CDrawControl.scalePixelsToMm(alpha)))
                Vol.calculPos(alpha, offsetX)
            End If
        End If
        Return True
    End Function

#End Region


    ' Proxy (key1 Xor key2 = 121): the value of a grid cell.
    Friend Shared Function GetCellValue(ByVal cell As DataGridViewCell, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        ' The cell's Value is returned as an Object, with no type conversion.
        Return cell.Value
    End Function
End Class
