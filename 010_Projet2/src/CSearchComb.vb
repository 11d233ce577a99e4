' Models one search result as 3D volumes: a shelf volume VolEt for the combination of found
' materials, and one CVolComb per found document file, stacked behind it in depth. A caller fills
' TCMcTrouv and TCDocFileTrouv and then calls initVol to build the volumes. It then calls
' calculPos to project them and affichGraphic to paint them. setCurrentVolFace hit-tests the mouse
' and records the hovered volume, face and element, which the selection, info and position methods
' then read. pushpull and translate slide every volume along z while keeping a CSearchHeader in
' step, and CompareTo ranks combinations for sorting.
Imports Projet2Library

Public Class CSearchComb
    Implements IComparable
    ''' <summary>
    ''' One slot per material; slot im matches element currentElemFAce = im + 1 on face 0. An empty
    ''' slot counts as zero capacity in initVol and ranks lower in CompareTo.
    ''' </summary>
    Public TCMcTrouv() As CMcTrouv
    ''' <summary>
    ''' Holds CDocFileTrouv items read late-bound (idTDocFile, TNbMcTrouv, selected); item iDoc
    ''' always pairs with Vol(iDoc).
    ''' </summary>
    Public TCDocFileTrouv As ArrayList
    ''' <summary>
    ''' Primary key in CompareTo, where a larger count sorts first.
    ''' </summary>
    Public NbDiffMc As Integer
    ''' <summary>
    ''' currentVol and currentFace are -1 when nothing is hovered; a hit on VolEt also sets
    ''' currentVol to 0, the same index as the first document. selected is 0 for none, 1 for all and
    ''' 2 for a mixed set of documents.
    ''' </summary>
    Public currentVol, currentFace, selected, currentElemFAce As Integer
    Public VolEt As CVolEtComb   'Volume equivalent au volume de l'etagere
    Public Vol() As CVolComb   'Volumes equivalents aux volumes des materiels trouves
    Private m_mcWidth, m_etDepth, m_mcDepth, m_mcHeight As Integer
    Private m_docBackColor, m_selectBackColor As Color
    Private m_mcFont As Font
    Private m_mcforeColor, m_mcBackColor As Color
    Private m_gridWidth, m_gridDocWidth As Single
    Private m_gridColor, m_gridDocColor As Color
    Private m_depthBackColor As Color
    ''' <summary>
    ''' Values from the previous setCurrentVolFace call. They start at -1, so a first call that hits
    ''' nothing reports no change.
    ''' </summary>
    Private lastCurrentVolXY, lastCurrentFaceXY, lastCurrentElemFaceXY As Integer
    Private changedCurrentFaceXY, changedCurrentVolXY, changedCurrentElemFaceXY As Boolean
    Private m_nbMc As Integer
    ''' <summary>
    ''' These lists are handed unchanged to VolEt and to every document volume.
    ''' </summary>
    Private m_tMcNbMinChoix, m_tMcNbMaxChoix As List(Of Integer)
    Private m_combMcNbMax As Integer
    ''' <summary>
    ''' Header z captured in initVol; pushpull treats VolEt's first vertex being exactly at this z
    ''' as the resting position.
    ''' </summary>
    Private m_ori3Dz As Integer
    Private m_docImg As Image

    Public Sub New(ByVal mcWidth As Integer, ByVal etDepth As Integer, ByVal mcDepth As Integer, ByVal mcHeight As Integer, _
        ByVal mcFont As Font, ByVal docBackColor As Color, ByVal selectBackColor As Color, _
        ByVal mcforeColor As Color, ByVal mcBackColor As Color, ByVal depthBackColor As Color, ByVal gridWidth As Single, ByVal gridDocWidth As Single, _
        ByVal gridColor As Color, ByVal gridDocColor As Color, ByVal docImg As Image)
        m_mcWidth = mcWidth
        m_etDepth = etDepth
        m_mcDepth = mcDepth
        m_mcHeight = mcHeight
        m_docBackColor = docBackColor
        m_selectBackColor = selectBackColor
        m_mcFont = mcFont
        m_mcforeColor = mcforeColor
        m_mcBackColor = mcBackColor
        m_gridWidth = gridWidth
        m_gridDocWidth = gridDocWidth
        m_gridColor = gridColor
        m_gridDocColor = gridDocColor
        m_depthBackColor = depthBackColor
        m_docImg = docImg
        ' -1 matches the "nothing hovered" value of currentVol and currentFace.
        lastCurrentVolXY = -1
        lastCurrentFaceXY = -1
        lastCurrentElemFaceXY = -1
    End Sub

    ''' <summary>
    ''' Disposes each document item and each volume, then clears the field. Material slots are only
    ''' dropped, and a repeated call skips every branch because each field is already Nothing.
    ''' </summary>
    Public Sub dispose()
        If TCMcTrouv IsNot Nothing Then
            TCMcTrouv = Nothing
        End If
        If TCDocFileTrouv IsNot Nothing Then
            For Each x As CDocFileTrouv In TCDocFileTrouv
                x.dispose()
            Next
            TCDocFileTrouv = Nothing
        End If
        If VolEt IsNot Nothing Then
            VolEt.dispose()
            VolEt = Nothing
        End If
        If Vol IsNot Nothing Then
            For Each x As CVolComb In Vol
                x.dispose()
            Next
            Vol = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Sorts by NbDiffMc descending, then slot by slot by NbMaxMc descending. Example: this has
    ''' capacities (3,5) and the other has (3,2); slot 0 ties and slot 1 gives 2.CompareTo(5) = -1,
    ''' so this sorts first. At the first slot filled on only one side, the side that has the
    ''' material sorts first. A non-CSearchComb argument throws, and full equality returns 0.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim c, indexSmall As Integer
        If Not (TypeOf obj Is CSearchComb) Then
            Throw New Exception(My.Resources.ErrorCMcTrouvUnknownObject)
        End If
        With CType(obj, CSearchComb)
            c = .NbDiffMc.CompareTo(NbDiffMc)
            If c = 0 Then
                'if both combinations have the same number of materials
                'compare the max capacity of each material
                For indexSmall = 0 To TCMcTrouv.Length - 1
                    ' Both sides are checked only when at least one slot is filled; two empty
                    ' slots leave c at 0 and the loop continues.
                    If .TCMcTrouv(indexSmall) IsNot Nothing Or TCMcTrouv(indexSmall) IsNot Nothing Then
                        If .TCMcTrouv(indexSmall) IsNot Nothing And TCMcTrouv(indexSmall) IsNot Nothing Then
                            c = .TCMcTrouv(indexSmall).NbMaxMc.CompareTo(TCMcTrouv(indexSmall).NbMaxMc)
                            If c <> 0 Then
                                Exit For
                            End If
                        Else
                            If .TCMcTrouv(indexSmall) Is Nothing Then
                                c = -1
                            Else
                                c = 1
                            End If
                            Exit For
                        End If
                    End If
                Next
            End If
        End With
        Return c
    End Function

    ''' <summary>
    ''' Gives the id only while face 3 of a document volume is hovered, using currentVol as the
    ''' document index; otherwise returns -1.
    ''' </summary>
    Public Function getIdDocFile() As Integer
        If currentFace = 3 Then Return CInt(TCDocFileTrouv.Item(currentVol).idTDocFile)
        Return -1
    End Function

    ''' <summary>
    ''' Requires TCMcTrouv and TCDocFileTrouv to be set. VolEt gets each material's maximum
    ''' capacity, and each document volume gets that document's found counts.
    ''' </summary>
    Public Sub initVol(ByVal indtest As Integer, ByVal x0 As Integer, ByVal y0 As Integer, ByVal x3DHeader As Integer, ByVal y3DHeader As Integer, ByVal z3DHeader As Integer, _
            ByVal camX As Integer, ByVal camY As Integer, ByVal camZ As Integer, ByVal tMcNbMinChoix As List(Of Integer), ByVal tMcNbMaxChoix As List(Of Integer), ByVal combMcNbMax As Integer)
        Dim im, iDoc, tNbMaxMc() As Integer
        ReDim Vol(TCDocFileTrouv.Count - 1)

        m_nbMc = TCMcTrouv.Length
        m_tMcNbMinChoix = tMcNbMinChoix
        m_tMcNbMaxChoix = tMcNbMaxChoix
        m_combMcNbMax = combMcNbMax
        m_ori3Dz = z3DHeader
        ReDim tNbMaxMc(TCMcTrouv.Length - 1)
        For im = 0 To m_nbMc - 1
            If TCMcTrouv(im) Is Nothing Then
                tNbMaxMc(im) = 0
            Else
                tNbMaxMc(im) = TCMcTrouv(im).NbMaxMc
            End If
        Next
        ' tNbMaxMc holds the capacities at this point; the loop below refills the same array for
        ' each document.
        VolEt = New CVolEtComb(indtest, x0, y0, x3DHeader, y3DHeader, z3DHeader, camX, camY, _
            camZ, m_mcWidth, m_etDepth, m_mcDepth, m_mcHeight, m_mcFont, m_selectBackColor, _
            m_mcforeColor, m_mcBackColor, m_depthBackColor, tNbMaxMc, m_tMcNbMaxChoix, m_tMcNbMinChoix, m_combMcNbMax, m_gridWidth, m_gridColor)
        For iDoc = 0 To TCDocFileTrouv.Count - 1
            For im = 0 To m_nbMc - 1
                If TCDocFileTrouv.Item(iDoc) Is Nothing Then
                    tNbMaxMc(im) = 0
                Else
                    tNbMaxMc(im) = CInt(TCDocFileTrouv.Item(iDoc).TNbMcTrouv(im))
                End If
            Next
            ' Each document sits one material depth further back behind the shelf. Example:
            ' z3DHeader 500, etDepth 40 and mcDepth 20 put document 0 at z 460 and document 1 at z
            ' 440.
            Vol(iDoc) = New CVolComb(indtest, iDoc, x0, y0, x3DHeader, y3DHeader, z3DHeader - m_etDepth - iDoc * m_mcDepth, _
                camX, camY, camZ, m_mcWidth, m_etDepth, m_mcDepth, m_mcHeight, m_mcFont, m_docBackColor, _
                m_selectBackColor, m_mcforeColor, m_mcBackColor, tNbMaxMc, m_tMcNbMaxChoix, m_tMcNbMinChoix, m_gridWidth, m_gridDocWidth, _
                m_gridColor, m_gridDocColor, m_docImg)
        Next
        ' Resets the hover state so no stale index points into the new volumes.
        currentVol = -1
        currentFace = -1
    End Sub

    ''' <summary>
    ''' Must follow initVol and every z change, since drawing and hit-testing use the projected
    ''' positions.
    ''' </summary>
    Public Sub calculPos(ByVal valpha As Single, ByVal offsetX As Integer)
        Dim i As Integer
        VolEt.calculPos(valpha, offsetX)
        For i = TCDocFileTrouv.Count - 1 To 0 Step -1
            Vol(i).calculPos(valpha, offsetX)
        Next
    End Sub

    ''' <summary>
    ''' Paints the deepest document first and VolEt last, so each later volume is drawn over the
    ''' earlier ones.
    ''' </summary>
    Public Sub affichGraphic(ByVal g As Graphics, ByVal DisplayCode As Integer, ByVal zPosHeaderMin As Integer, ByVal zPosHeaderMax As Integer)
        Dim i As Integer
        For i = TCDocFileTrouv.Count - 1 To 0 Step -1
            Vol(i).draw(g, DisplayCode, zPosHeaderMin, zPosHeaderMax)
        Next
        VolEt.draw(g, DisplayCode, zPosHeaderMin, zPosHeaderMax)
    End Sub   'end of function affichGraphic

    ''' <summary>
    ''' VolEt is tested before the documents, and the first document hit wins. The change flags
    ''' compare against the previous call. The result is True exactly when some face was hit
    ''' (currentFace &gt;= 0).
    ''' </summary>
    Public Function setCurrentVolFace(ByVal xMouse As Integer, ByVal yMouse As Integer) As Boolean
        Dim i As Integer
        currentVol = -1
        currentFace = -1
        currentFace = VolEt.isPathF(xMouse, yMouse)
        If currentFace >= 0 Then
            currentVol = 0
        Else
            For i = 0 To Vol.Length - 1
                currentFace = Vol(i).isPathF(xMouse, yMouse)
                If currentFace >= 0 Then
                    currentVol = i
                    Exit For
                End If
            Next
        End If
        If currentVol = lastCurrentVolXY Then
            changedCurrentVolXY = False
        Else
            lastCurrentVolXY = currentVol
            changedCurrentVolXY = True
        End If
        If currentFace = lastCurrentFaceXY Then
            changedCurrentFaceXY = False
        Else
            lastCurrentFaceXY = currentFace
            changedCurrentFaceXY = True
        End If
        ' Only faces 0 and 4 update the element; on any other face it keeps its previous value.
        If currentFace = 0 Then
            currentElemFAce = VolEt.getCurrentElemFace(xMouse, yMouse)
        ElseIf currentFace = 4 Then
            currentElemFAce = 0
        End If
        If currentElemFAce = lastCurrentElemFaceXY Then
            changedCurrentElemFaceXY = False
        Else
            lastCurrentElemFaceXY = currentElemFAce
            changedCurrentElemFaceXY = True
        End If

        If currentFace = 0 Then
            Return True
        ElseIf currentFace = 4 Then
            Return True
        ElseIf currentFace > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the projected vertex 1 of face 3 of the hovered document volume, or Point(0,0) when
    ''' nothing is hovered.
    ''' </summary>
    Public Function getRectTopRight() As Point
        If currentVol >= 0 Then
            Return New Point(Vol(currentVol).faces(3).sommets(1).p2d.x, Vol(currentVol).faces(3).sommets(1).p2d.y)
        End If
        Return New Point()
    End Function   'end of function getRectTopRight

    ''' <summary>
    ''' Works only while face 0 is hovered. From none (0) or mixed (2) it selects all documents, and
    ''' from all (1) it clears them; the state is pushed to every document item and volume.
    ''' </summary>
    Public Function selectAllDocFiles() As Boolean
        Dim i As Integer
        Dim value As Boolean
        If currentFace <> 0 Then Return False
        If selected = 0 Or selected = 2 Then
            selected = 1
            value = True
        Else
            selected = 0
            value = False
        End If
        VolEt.selected = selected
        For i = 0 To TCDocFileTrouv.Count - 1
            TCDocFileTrouv.Item(i).selected = value
            Vol(i).selected = selected
        Next
        Return True
    End Function

    ''' <summary>
    ''' Toggles only the hovered document, and only on face 4; majSelectedComb then rebuilds the
    ''' shared state.
    ''' </summary>
    Public Function selectDocFile() As Boolean
        If currentVol >= 0 And currentFace = 4 Then
            If CBool(TCDocFileTrouv.Item(currentVol).selected) Then
                TCDocFileTrouv.Item(currentVol).selected = False
            Else
                TCDocFileTrouv.Item(currentVol).selected = True
            End If
            majSelectedComb()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counting stops once both a selected and an unselected document are seen. Example: flags
    ''' True, False, True stop after two items and give 2. An empty list gives 0.
    ''' </summary>
    Private Sub majSelectedComb()
        Dim nbSelectedDoc As Integer
        Dim nbUnselectedDoc As Integer
        Dim i As Integer
        For i = 0 To TCDocFileTrouv.Count - 1
            If CBool(TCDocFileTrouv.Item(i).selected) Then
                nbSelectedDoc += 1
            Else
                nbUnselectedDoc += 1
            End If
            If nbSelectedDoc > 0 And nbUnselectedDoc > 0 Then
                Exit For
            End If
        Next
        selected = 0
        If nbSelectedDoc > 0 And nbUnselectedDoc > 0 Then
            selected = 2
        ElseIf nbSelectedDoc > 0 Then
            selected = 1
        End If
        VolEt.selected = selected
        For i = 0 To TCDocFileTrouv.Count - 1
            If CBool(TCDocFileTrouv.Item(i).selected) Then
                Vol(i).selected = 1
            Else
                Vol(i).selected = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Code 0 toggles: at rest it ejects (1), otherwise it pulls back (2).
    ''' </summary>
    Public Sub pushpull(ByVal code As Integer, ByVal pb1 As PictureBox, ByVal alpha As Single, ByVal oSearchHeader As CSearchHeader, ByVal offsetX As Integer)
        Dim i, incZ, iIni As Integer
        Dim stepZ As Integer = 10
        Dim ok As Boolean = True
        If code = 0 Then
            If VolEt.faces(0).sommets(0).p3d.z = m_ori3Dz Then
                code = 1
            Else
                code = 2
            End If
        End If
        If code = 1 Then
            'ejection
            If VolEt.faces(0).sommets(0).p3d.z = m_ori3Dz Then
                ' Travel equals the depth from VolEt's front to the last document's face 2 minus
                ' 1. Example: z 500 and 400 give incZ 99, so i runs over 0, 10, …, 90: ten steps
                ' of 10, that is 100 units.
                incZ = VolEt.faces(0).sommets(0).p3d.z - Vol(Vol.Length - 1).faces(2).sommets(0).p3d.z - 1
                For i = 0 To incZ Step stepZ
                    ' Each step moves only if the header accepts it. Refresh plus DoEvents
                    ' repaints between steps to animate the move.
                    If oSearchHeader.allPushPull(1, stepZ, VolEt.faces(0).sommets(0).p2d.x, VolEt.faces(0).sommets(0).p3d.z, 0) Then
                        VolEt.incOriZ(stepZ)
                        VolEt.calculPos(alpha, offsetX)
                        For iIni = 0 To Vol.Length - 1
                            Vol(iIni).incOriZ(stepZ)
                            Vol(iIni).calculPos(alpha, offsetX)
                        Next
                        pb1.Refresh()
                        Application.DoEvents()
                    End If
                Next
            End If
        ElseIf code = 2 Then
            'Pull back
            VolEt.setInitialOriZ()
            ' Every volume is snapped back to its initial z and reprojected before the header is
            ' told to pull back (code 2).
            VolEt.calculPos(alpha, offsetX)
            For iIni = 0 To Vol.Length - 1
                Vol(iIni).setInitialOriZ()
                Vol(iIni).calculPos(alpha, offsetX)
            Next
            If ok Then
                oSearchHeader.allPushPull(2, 0, VolEt.faces(0).sommets(0).p2d.x, VolEt.faces(0).sommets(0).p3d.z, 0)
            End If
            pb1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Moves the stack with the mouse. The pixel delta is capped at 20 per call (newY 150 and oldY
    ''' 100 become inc 20) and converted to z by dividing by CDrawControl.scalePixelsToMm(alpha).
    ''' </summary>
    Public Function translate(ByVal newY As Integer, ByVal oldY As Integer, ByVal alpha As Single, ByVal oSearchHeader As CSearchHeader, ByVal offsetX As Integer) As Boolean
        Dim inc, tot, tincZ, iIni, incZ As Integer
        Dim ok As Boolean = True

        inc = newY - oldY
        If inc > 20 Then
            oldY = newY - 20
            inc = newY - oldY
        End If
        tincZ = VolEt.faces(0).sommets(0).p3d.z
        tot = CInt(inc / CDrawControl.scalePixelsToMm(alpha))
        ' When moving back would bring VolEt within 10 units of its initial z, the whole stack
        ' snaps to rest and the header is reset.
        If inc < 0 And tincZ + tot <= VolEt.getInitialOriZ + 10 Then
            VolEt.setInitialOriZ()
            VolEt.calculPos(alpha, offsetX)
            For iIni = 0 To Vol.Length - 1
                Vol(iIni).setInitialOriZ()
                Vol(iIni).calculPos(alpha, offsetX)
            Next
            oSearchHeader.allPushPull(2, 0, 0, 0, 0)
        Else
            'move back and up
            If oSearchHeader.translateEntete(newY, oldY, VolEt.faces(0).sommets(0).p3d.z, 0) Then
                ' The stack moves only after the header accepts the move. Backward moves are
                ' always allowed; forward moves are allowed only while the last document's back
                ' face stays at or in front of the header volume's face 3.
                If Vol(Vol.Length - 1).faces(3).sommets(3).p3d.z + incZ <= oSearchHeader.Vol.faces(3).sommets(0).p3d.z Or inc < 0 Then
                    VolEt.incOriZ(CInt(inc / CDrawControl.scalePixelsToMm(alpha)))
                    VolEt.calculPos(alpha, offsetX)
                    incZ = CInt(inc / CDrawControl.scalePixelsToMm(alpha))
                    For iIni = 0 To Vol.Length - 1
                        Vol(iIni).incOriZ(incZ)
                        Vol(iIni).calculPos(alpha, offsetX)
                    Next
                End If
            End If
        End If
        Return ok
    End Function

    ''' <summary>
    ''' The three flags below reflect only the most recent setCurrentVolFace call.
    ''' </summary>
    Public Function ischangedVol() As Boolean
        Return changedCurrentVolXY
    End Function
    Public Function ischangedFace() As Boolean
        Return changedCurrentFaceXY
    End Function
    Public Function ischangedElemFace() As Boolean
        Return changedCurrentElemFaceXY
    End Function
    ''' <summary>
    ''' Reads only a hovered element on face 0 of volume 0 whose material has positive capacity. It
    ''' returns "1" for a single document, "2" for several and "0" otherwise.
    ''' </summary>
    Public Function getinfo(ByVal Mc() As Object) As String
        Dim seComb, sedoc As New System.Text.StringBuilder
        Dim im, iDoc As Integer
        If currentVol = 0 Then
            If currentFace = 0 Then
                If currentElemFAce > 0 Then
                    im = currentElemFAce - 1
                    If TCMcTrouv(im) IsNot Nothing Then
                        If TCMcTrouv(im).NbMaxMc > 0 Then
                            If TCDocFileTrouv.Count = 1 Then
                                iDoc = 1
                            Else
                                iDoc = 2
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return CStr(iDoc)
    End Function

    ''' <summary>
    ''' Returns the hovered material's NbMaxMc under the same conditions as getinfo, or 0 otherwise.
    ''' </summary>
    Public Function getinfoTitle(ByVal Mc() As Object) As Integer
        Dim im, nbMax As Integer
        Dim seComb, sedoc As New System.Text.StringBuilder
        If currentVol = 0 Then
            If currentFace = 0 Then
                If currentElemFAce > 0 Then
                    im = currentElemFAce - 1
                    If TCMcTrouv(im) IsNot Nothing Then
                        If TCMcTrouv(im).NbMaxMc > 0 Then
                            nbMax = TCMcTrouv(im).NbMaxMc
                        End If
                    End If
                End If
            End If
        End If
        Return nbMax
    End Function

    ''' <summary>
    ''' Mc is indexed like TCMcTrouv (element - 1); the result stays empty unless an element on face
    ''' 0 of volume 0 is hovered.
    ''' </summary>
    Public Function getMcName(ByVal Mc() As Object) As String
        Dim MName As String = ""
        If currentVol = 0 Then
            If currentFace = 0 Then
                If currentElemFAce > 0 Then
                    MName = CStr(Mc(currentElemFAce - 1))
                End If
            End If
        End If
        Return MName
    End Function

    ' Proxy (key1 Xor key2 = 6): a = b, compared as Visual Basic compares objects.
    Friend Shared Function ObjectsEqual(ByVal a As Object, ByVal b As Object, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        ' textCompare True makes string operands compare as under Option Compare Text.
        Return Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectEqual(a, b, textCompare)
    End Function

    ' The same proxy (key1 Xor key2 = 6) under the name MData calls.
    Friend Shared Function SameConnection(ByVal a As Object, ByVal b As Object, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectEqual(a, b, textCompare)
    End Function
End Class
