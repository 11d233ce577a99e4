Imports System.Drawing.Drawing2D

''' <summary>
''' Classe qui permet de créer des 3D barre avec dégradés de couleur
''' </summary>
Public Class C3DBar
    Implements System.IDisposable
    Public Structure TPoint2d
        Public x, y As Integer
    End Structure
    Dim m_nbTot, m_nbShowed As Integer ' On doit avoir le nombre total de valeur pour calculer le volume rempli
    Dim wwComb As Integer
    Dim m_ww, m_hh As Integer
    Dim x1, x2, x3, x4 As Integer
    Dim y1, y2, y3, y4 As Integer
    Dim containerPath, cursorPath As GraphicsPath
    Dim m_color1, m_color2 As System.Drawing.Color
    Sub New(ByVal nbTot As Integer, ByVal nbShowed As Integer, ByVal color1 As System.Drawing.Color, ByVal color2 As System.Drawing.Color)
        m_nbTot = nbTot
        m_nbShowed = nbShowed
        m_color1 = color1
        m_color2 = color2
    End Sub

    ' Dispose method to release the graphics paths
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The paths are released only when called with True; a False call frees nothing.
        If disposing Then
            ' A path may still be Nothing here, so each one is checked before it is released.
            If Not IsNothing(containerPath) Then
                containerPath.Dispose()
            End If
            If Not IsNothing(cursorPath) Then
                cursorPath.Dispose()
            End If
        End If
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Dispose(True) has already released the paths, so no finalization is needed.
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub drawVol(ByVal g As Graphics)
        ' The container is filled first so the cursor fill stays on top of it; outlines are drawn
        ' last so no fill covers them.
        g.FillPath(New System.Drawing.SolidBrush(m_color2), containerPath)
        g.FillPath(New System.Drawing.SolidBrush(m_color1), cursorPath)
        g.DrawPath(New System.Drawing.Pen(Color.FromArgb(&HFF, &HC2, &H21)), containerPath)
        g.DrawPath(New System.Drawing.Pen(Drawing.Color.Black), cursorPath)
    End Sub
End Class
