''' <summary>Scale between the 2D view and the 3D scene of the search results.</summary>
Public Class CDrawControl

    ''' <summary>
    ''' Pixels a shift of one unit in depth moves a point on screen at view angle alpha: the
    ''' vanishing point lies at (3000 sin alpha, 3000 cos alpha) for a depth of 3000 (CVol.perspect).
    ''' </summary>
    Public Shared Function scalePixelsToMm(ByVal alpha As Single) As Double
        Return Math.Cos(alpha)
    End Function
End Class
