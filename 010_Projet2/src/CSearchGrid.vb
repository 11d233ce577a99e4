''' <summary>
''' Wraps one CGridComb volume: the constructor stores the 3D header geometry and builds Vol with
''' this class's own font, colours and line widths, and every later call is forwarded to it. The
''' viewing angle alpha is kept here, so a horizontal mouse drag can be turned into a new angle and
''' checked against its allowed range before it reaches Vol.calculPos. affichGraphic draws the
''' positions produced by the last calculation. Dispose releases the title font and sets Vol to
''' Nothing, so no positioning or drawing call may follow it.
''' </summary>
Public Class CSearchGrid : Implements IDisposable

#Region "Attributs"
    Public currentVol As Integer    'position actuelle dans le td des volumes différents encontrés
    Public Vol As CGridComb
    Private m_titleLabel As String
    Private m_x3DHeader As Integer
    Private m_y3DHeader As Integer
    Private m_z3DHeader As Integer
    Private m_nbMc As Integer
    Private m_nbComb As Integer
    Private m_etDepth As Integer
    Private m_mcWidth As Integer
    Private m_mcDepth As Integer
    Private m_mcHeight As Integer
    Private alpha As Single
    Private Const pi As Double = 3.14
    ''' <summary>
    ''' The font is created here, passed to Vol by the constructor, and released in Dispose.
    ''' </summary>
    Private titleFont As New Font("Arial", 10, FontStyle.Bold)
    Private foreColor As Color = Color.FromArgb(255, 255, 255, 255)
    ''' <summary>
    ''' The first FromArgb argument is opacity, so this background is fully transparent and the grid
    ''' colour below is only faintly opaque.
    ''' </summary>
    Private BackColor As Color = Color.FromArgb(0, 0, 0, 255)
    Private gridWidth As Single = 0.5
    Private gridColor As Color = Color.FromArgb(50, 200, 200, 200)
    Private gridTitleWidth As Single = 1
    Private gridTitleColor As Color = Color.FromArgb(255, 150, 150, 150)
    Private titleHeight As Integer = 50

#End Region

#Region "Constructeurs et destructeurs"
    Public Sub New(ByVal valpha As Single, ByVal x0 As Integer, ByVal y0 As Integer, ByVal x3DHeader As Integer, ByVal y3DHeader As Integer, ByVal z3DHeader As Integer, ByVal camX As Integer, ByVal camY As Integer, ByVal camZ As Integer, ByVal etDepth As Integer, ByVal mcWidth As Integer, ByVal mcHeight As Integer, ByVal mcDepth As Integer, ByVal nbMc As Integer, ByVal nbComb As Integer, ByVal titleLabel As String)
        alpha = valpha
        m_x3DHeader = x3DHeader
        m_y3DHeader = y3DHeader
        m_z3DHeader = z3DHeader
        m_etDepth = etDepth
        m_mcWidth = mcWidth
        m_mcHeight = mcHeight
        m_mcDepth = mcDepth
        m_titleLabel = titleLabel
        ' Field initializers have already run when the constructor body executes, so the font,
        ' colours and widths passed here are set. The angle is not passed; Vol only gets it
        ' through calculPos.
        Vol = New CGridComb(x0, y0, x3DHeader, y3DHeader, z3DHeader, camX, camY, camZ, mcWidth, etDepth, mcDepth, mcHeight, titleHeight, titleFont, foreColor, BackColor, nbMc, nbComb, m_titleLabel, gridWidth, gridColor, gridTitleWidth, gridTitleColor)
    End Sub
    ' Protected implementation of Dispose pattern. 
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            Vol = Nothing
            titleFont.Dispose()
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
    ''' <summary>
    ''' Unlike the header's version, this does not store the angle it receives; rotateTComb stores
    ''' it before calling here.
    ''' </summary>
    Public Sub calculPosGraphic(ByVal alpha As Single, ByVal offset As Integer, ByVal firstIndTComb As Integer)
        Vol.calculPos(alpha, offset, firstIndTComb)
    End Sub

    Public Sub affichGraphic(ByVal g As Graphics)
        Vol.draw(g)
    End Sub

    Public Function rotateTComb(ByVal newX As Integer, ByVal oldX As Integer, ByVal offsetX As Integer, ByVal firstIndTComb As Integer) As Boolean
        Dim limit As Single = 0.26166666 'limite de fermeture de la perspective (valeur arbitraire!!)
        ' VB's / gives a fractional result, so each 1000 pixels of drag turns the view by 1
        ' radian; for example, alpha 0.5 with a drag from 400 to 600 gives 0.7.
        Dim newAlpha As Single = alpha + (newX - oldX) / 1000
        ' With pi at 3.14, the upper bound is 1.57 - 0.26166666 = about 1.308. Angles outside (0,
        ' 1.308) leave alpha and Vol unchanged and return False.
        If newAlpha > 0 And newAlpha < pi / 2 - limit Then
            alpha = newAlpha
            Me.calculPosGraphic(newAlpha, offsetX, firstIndTComb)
            Return True
        Else
            Return False
        End If

    End Function
#End Region

End Class
