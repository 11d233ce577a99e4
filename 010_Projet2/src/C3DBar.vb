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

    ''' <summary>
    ''' Places the bar in the box (x, y, w, h): containerPath is the box, cursorPath the part that
    ''' stands for the nbShowed combinations shown from iFirstComb (0-based) of the nbTot.
    ''' </summary>
    Public Sub Init(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal iFirstComb As Integer)
        m_ww = w
        m_hh = h
        x1 = x : y1 = y
        x2 = x + w : y2 = y + h
        If m_nbTot > 0 Then
            wwComb = w \ m_nbTot
            x3 = x + CInt(w * iFirstComb / m_nbTot)
            x4 = x + CInt(w * Math.Min(m_nbTot, iFirstComb + m_nbShowed) / m_nbTot)
        Else
            wwComb = 0
            x3 = x : x4 = x2
        End If
        y3 = y + 2 : y4 = y2 - 2
        Dispose(True)
        containerPath = New GraphicsPath()
        containerPath.AddRectangle(New Rectangle(x1, y1, w, h))
        cursorPath = New GraphicsPath()
        cursorPath.AddRectangle(New Rectangle(x3, y3, Math.Max(1, x4 - x3), Math.Max(1, y4 - y3)))
    End Sub

    Public Sub drawVol(ByVal g As Graphics)
        ' The container is filled first so the cursor fill stays on top of it; outlines are drawn
        ' last so no fill covers them.
        Using b As New System.Drawing.SolidBrush(m_color2)
            g.FillPath(b, containerPath)
        End Using
        Using b As New System.Drawing.SolidBrush(m_color1)
            g.FillPath(b, cursorPath)
        End Using
        Using p As New System.Drawing.Pen(Color.FromArgb(&HFF, &HC2, &H21))
            g.DrawPath(p, containerPath)
        End Using
        Using p As New System.Drawing.Pen(Drawing.Color.Black)
            g.DrawPath(p, cursorPath)
        End Using
    End Sub
End Class
