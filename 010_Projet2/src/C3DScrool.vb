' Builds and draws a horizontal scroll control in 3D projection: a left arrow, a right arrow and a
' bar between them, using the projection state (origins, camera, faces) inherited from CVol. The
' constructor stores the geometry and decides whether the bar is needed. calculPosGraphic must run
' before affichgraphic, because it places all three parts from the projected header corner. Mouse
' handling works in two steps: setCurrentArrow highlights and records the arrow under the cursor,
' and getCurrentArrow later unhighlights it and returns the same code. Dispose releases the three
' child parts.
Imports System
Imports System.Drawing

Public Class C3DScrool
    Inherits CVol
    Implements IDisposable

    Public showscrollbar As Boolean
    Private m_x3DHeader As Integer
    Private m_y3DHeader As Integer
    Private m_z3DHeader As Integer
    Private m_nbMc As Integer
    Private m_nbComb As Integer
    Private m_mcWidth As Integer
    Private m_mcHeight As Integer
    Private m_gWidth As Integer

    Private Const pi As Double = 3.14
    Private rightArrow As C3DArrow
    Private leftArrow As C3DArrow
    Private scrollBar As C3DBar

    Private m_nbTot As Integer
    Private m_nbShowedComb As Integer

    Private wArrow As Integer = 35
    Private hArrow As Integer = 18
    Private wScrool As Integer
    ''' <summary>
    ''' Holds the arrow code from the last hit test (1 right, 2 left, 0 none), shared by
    ''' setCurrentArrow and getCurrentArrow.
    ''' </summary>
    Private selectedArrow As Integer
    Private color1 As Color = Color.FromArgb(100, 100, 100)
    Private color2 As Color = Color.FromArgb(200, 200, 200)

    Private m_x3D0 As Integer
    Private m_y3D0 As Integer
    Private m_z3D0 As Integer

    Public Sub New(ByVal valpha As Single, _
          ByVal x0 As Integer, _
          ByVal y0 As Integer, _
          ByVal x3DHeader As Integer, _
          ByVal y3DHeader As Integer, _
          ByVal z3DHeader As Integer, _
          ByVal camX As Integer, _
          ByVal camY As Integer, _
          ByVal camZ As Integer, _
          ByVal mcWidth As Integer, _
          ByVal mcHeight As Integer, _
          ByVal gWidth As Integer, _
          ByVal nbMc As Integer, _
          ByVal nbComb As Integer, _
          ByVal nbShowedComb As Integer)

        m_x3DHeader = x3DHeader
        m_y3DHeader = y3DHeader
        m_z3DHeader = z3DHeader

        origine2D.x = x0
        origine2D.y = y0

        origine3D.x = x3DHeader
        origine3D.y = y3DHeader
        origine3D.z = z3DHeader

        initial3dZ = origine3D.z

        camera.p3d.x = camX
        camera.p3d.y = camY
        camera.p3d.z = camZ

        m_mcWidth = mcWidth
        m_mcHeight = mcHeight
        m_gWidth = gWidth

        m_nbComb = nbComb
        m_nbShowedComb = nbShowedComb

        rightArrow = New C3DArrow(color1, color2)
        leftArrow = New C3DArrow(color1, color2)
        scrollBar = New C3DBar(nbComb, m_nbShowedComb, color1, color2)

        selectedArrow = 0

        ' The scrollbar is shown only when there are more combinations than fit on screen: for
        ' example, 12 with 8 shown gives True, while 8 of 8, or zero combinations, gives False.
        If m_nbComb > 0 Then
            If m_nbComb > m_nbShowedComb Then
                showscrollbar = True
            Else
                showscrollbar = False
            End If
        Else
            showscrollbar = False
        End If

    End Sub

    ' Implement IDisposable.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        ' Only the child arrow and bar objects are released; when disposing is False, nothing is
        ' done.
        If disposing Then

            If Not IsNothing(rightArrow) Then
                rightArrow.Dispose()
            End If

            If Not IsNothing(leftArrow) Then
                leftArrow.Dispose()
            End If

            If Not IsNothing(scrollBar) Then
                scrollBar.Dispose()
            End If

        End If

    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub calculPosGraphic(ByVal valpha As Single, _
                        ByVal iFirstComb As Integer)

        Dim xLeft As Integer
        Dim yTop As Integer
        Dim wTot As Integer

        ' These inherited size fields are set before the three face calls below, which run in this
        ' order to project the shape at angle valpha.
        ww = 10
        hh = hArrow
        pp = 1

        initSommetsFaces()
        initDimFaces()
        calculSommetsFaces(valpha, 0)

        ' The first projected vertex of the first face is the top-left anchor for the bar and both
        ' arrows.
        xLeft = faces(0).sommets(0).p2d.x
        yTop = faces(0).sommets(0).p2d.y

        wTot = m_mcWidth * m_nbComb

        ' Clamps the width to the space left on the graphic; for example, mcWidth 40 and nbComb 10
        ' give wTot 400, and with gWidth 500 and x at 150 only 350 fits, so wScrool is 350.
        If wTot < (m_gWidth - faces(0).sommets(0).p2d.x) Then
            wScrool = wTot
        Else
            wScrool = m_gWidth - faces(0).sommets(0).p2d.x
        End If

        ' calcul positions des deux fleches et de la barre
        scrollBar.Init(xLeft + wArrow, yTop + 5, wScrool - 2 * wArrow, hArrow, iFirstComb)
        ' With wScrool 350 and wArrow 35, the bar starts at xLeft+35 and is 280 wide, and the
        ' right arrow starts at xLeft+315; all parts sit 5 pixels below the anchor.
        rightArrow.Init(1, xLeft + wScrool - wArrow, yTop + 5, wArrow, hArrow)
        leftArrow.Init(2, xLeft, yTop + 5, wArrow, hArrow)

    End Sub

    Public Sub affichgraphic(ByVal g As Graphics)

        ' The bar is drawn first so the arrows are painted over its ends.
        scrollBar.drawVol(g)
        rightArrow.drawVol(g)
        leftArrow.drawVol(g)

    End Sub

    Public Function setCurrentArrow(ByVal xMouse As Integer, _
                                      ByVal yMouse As Integer) As Integer

        ' The right arrow is tested first, so it wins if both arrows contain the point.
        If rightArrow.isSelected(xMouse, yMouse) Then
            selectedArrow = 1
            rightArrow.showSelected()

        ElseIf leftArrow.isSelected(xMouse, yMouse) Then
            selectedArrow = 2
            leftArrow.showSelected()

        Else
            selectedArrow = 0

        End If

        Return selectedArrow

    End Function

    Public Function getCurrentArrow() As Integer

        ' selectedArrow is not reset here, so repeated calls keep returning the same code until
        ' setCurrentArrow runs again.
        If selectedArrow = 1 Then
            rightArrow.showUnSelected()

        ElseIf selectedArrow = 2 Then
            leftArrow.showUnSelected()

        End If

        Return selectedArrow

    End Function


    ' Proxy (key1 Xor key2 = 1): sets the text of a label.
    Friend Shared Sub SetLabelText(ByVal label As Label, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        label.Text = text
    End Sub
End Class
