Public Class CSearchTComb
    Public TCombTrouv As ArrayList
    Private m_mcWidth As Integer, m_etDepth As Integer, m_mcDepth As Integer, m_mcHeight As Integer
    Private m_gWidth As Integer, m_gHeight As Integer
    Private docBackColor As Color = Color.FromArgb(255, 0, 0, 200)
    Private selectBackColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private mcFont As Font = New Font("Verdana", 8, FontStyle.Bold)
    Private mcforeColor As Color = Color.FromArgb(255, 0, 0, 255)
    Private mcBackColor As Color = Color.FromArgb(255, 125, 125, 125)
    Private gridWidth As Single = 0.5
    Private gridDocWidth As Single = 1
    Private gridColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private gridDocColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private depthBackColor As Color = Color.FromArgb(255, 255, 0, 0)
    Private CurrentComb As Integer, maxViewedTCombTrouv As Integer 'numéro de tcombtrouv dont le doc est affiché au premier plan
    Private CurrentHArrow As Integer
    Private lastCurrentCombXY As Integer = -1
    Private changedCurrentCombXY As Boolean
    Private showHorizontalArrows As Boolean
    Private firstIndTComb As Integer, nbShowedComb As Integer
    Private tMcNbMAxChoix() As Integer, tMcNbMinChoix() As Integer
    Private m_ori3Dz As Integer
    Private alpha As Single
    Private Const pi As Double = 3.14
    Public Sub New(ByVal etDepth As Integer, ByVal mcWidth As Integer, mcHeight As Integer, ByVal mcDepth As Integer)
        m_etDepth = etDepth
        m_mcWidth = mcWidth
        m_mcHeight = mcHeight
        m_mcDepth = mcDepth

        ' MData.docImg is shared with every combination. The previous image is released before it
        ' is replaced here, and Dispose releases it again.
        If Not IsNothing(MData.docImg) Then
            MData.docImg.Dispose()
            MData.docImg = Nothing
        End If
        MData.docImg = My.Resources.Doc8
    End Sub
    Public Sub Dispose()
        If Not IsNothing(TCombTrouv) Then
            ' The combinations hold references to mcFont and MData.docImg. They are disposed
            ' first, and the font and image are released after them.
            For i As Integer = 0 To TCombTrouv.Count - 1
                TCombTrouv(i).Dispose()
            Next
            TCombTrouv = Nothing
            GC.Collect()
        End If
        MData.docImg.Dispose()
        docBackColor = New Color
        selectBackColor = New Color
        mcFont.Dispose()
        mcFont = Nothing
        mcforeColor = New Color
        mcBackColor = New Color
        gridColor = New Color
        gridDocColor = New Color
        depthBackColor = New Color

        tMcNbMAxChoix = Nothing
        tMcNbMinChoix = Nothing
        GC.Collect()

    End Sub

    ''' <summary>
    ''' This returns 1 when the document is added to a new or matching combination. It returns -1
    ''' when majComb rejects a list of a different length.
    ''' </summary>
    Public Function addDocFile(idTDocFile As Integer, listNbMc As List(Of Integer)) As Integer
        Dim indTComb As Integer, retvalue As Integer
        indTComb = getComb(listNbMc)
        If indTComb >= 0 Then
            retvalue = majComb(indTComb, idTDocFile, listNbMc)
        Else
            retvalue = creaComb(idTDocFile, listNbMc)
        End If
        Return retvalue
    End Function
    'création d'une combinaison
    Private Function creaComb(idTDocFile As Integer, listNbMc As List(Of Integer)) As Integer
        Dim MDiffTrouv As Integer, NbMaxSearchMc As Integer
        Dim oDocFileTrouv As CDocFileTrouv

        'création de la combinaison de mcs
        Dim oSearchComb As CSearchComb
        Dim retvalue As Integer = 1
        'creation d'une nouvelle combinaison
        'création du tableau de Mcs trouvées
        NbMaxSearchMc = listNbMc.Count
        If IsNothing(TCombTrouv) Then
            TCombTrouv = New ArrayList
        End If
        oSearchComb = New CSearchComb(m_mcWidth, m_etDepth, m_mcDepth, m_mcHeight, mcFont, docBackColor, selectBackColor, mcforeColor,
                mcBackColor, depthBackColor, gridWidth, gridDocWidth, gridColor, gridDocColor,
                MData.docImg)
        oSearchComb.TCMcTrouv = New CMcTrouv(NbMaxSearchMc - 1) {}

        MDiffTrouv = 0
        For i As Integer = 0 To listNbMc.Count - 1
            ' A keyword with a zero count keeps a Nothing slot, and getComb relies on that to
            ' compare presence. For {2,0,1}, slots 0 and 2 are created and NbDiffMc is 2.
            If listNbMc(i) > 0 Then
                oSearchComb.TCMcTrouv(i) = New CMcTrouv
                oSearchComb.TCMcTrouv(i).NbMaxMc = listNbMc(i)
                MDiffTrouv += 1
            End If
        Next

        oSearchComb.NbDiffMc = MDiffTrouv

        'création du tableau de documents contenant la combinaison de Mcs trouvé
        oSearchComb.TCDocFileTrouv = New ArrayList
        oDocFileTrouv = New CDocFileTrouv
        oDocFileTrouv.idTDocFile = idTDocFile
        ' The zero counts are kept too, so every document array has the full keyword length.
        oDocFileTrouv.TNbMcTrouv = New Integer(NbMaxSearchMc - 1) {}

        For i As Integer = 0 To listNbMc.Count - 1
            oDocFileTrouv.TNbMcTrouv(i) = listNbMc(i)
        Next
        'en d'autres termes, on associe à une combinaison de m mcs  chaque documents (CDocfiletrouves) TDocfiles qui la possèdent
        oSearchComb.TCDocFileTrouv.Add(oDocFileTrouv)

        'création du tableau des combinaisons de m mcs
        TCombTrouv.Add(oSearchComb)
        Return retvalue
    End Function
    'mettre tCombTrouv à jour (lors d'un autre docfile sélectionné, on récupère le tableau de mcTrouv
    'si ce tableau est identique à un tableau de mcTrouv déjà créé tVolTrouv on met à jour le tableau de tDocFileTrouv de tVolTrouv
    'sinon on crée un nouvel élément dans tVolTrouv constitué du nouveau tableau des mcs trouvés dans le docfile et du tableau des docfiaux
    Private Function majComb(indTComb As Integer, idTDocFile As Integer, listNbMc As List(Of Integer)) As Integer
        Dim oDocFileTrouv As CDocFileTrouv, retvalue As Integer
        Dim oSearchComb As CSearchComb, nbMcMatch As Integer
        retvalue = 1
        'le docfile trouvé comporte la même combinaison de mcs trouvés qu'un précédent doc
        'on ajoute les mcs trouvés par le nouveau docfile trouvé au collection TDocfileTrouvComb de la combinaison de mcs trouvés
        oSearchComb = CType(TCombTrouv(indTComb), CSearchComb)
        nbMcMatch = oSearchComb.TCMcTrouv.Length
        ' The stored array and the new list must have the same length. Otherwise the document is
        ' not added and -1 is returned.
        If nbMcMatch <> listNbMc.Count Then
            Return -1
        End If

        For i As Integer = 0 To listNbMc.Count - 1

            'une nouvelle mc trouvée
            If IsNothing(oSearchComb.TCMcTrouv(i)) Then
                If listNbMc(i) > 0 Then
                    oSearchComb.TCMcTrouv(i) = New CMcTrouv
                    oSearchComb.TCMcTrouv(i).NbMaxMc = listNbMc(i)
                End If
                'le nombre de mcs autorisés par le user est crescent
                'le nombre de Mcs trouvés a augmenté sur le dernier docfile examiné
            ElseIf oSearchComb.TCMcTrouv(i).NbMaxMc < listNbMc(i) Then
                oSearchComb.TCMcTrouv(i).NbMaxMc = listNbMc(i)
            End If
        Next

        'création d'une nouvelle instance de Mcfile trouvé
        oDocFileTrouv = New CDocFileTrouv
        oDocFileTrouv.idTDocFile = idTDocFile
        oDocFileTrouv.TNbMcTrouv = New Integer(nbMcMatch - 1) {}
        For i As Integer = 0 To listNbMc.Count - 1
            oDocFileTrouv.TNbMcTrouv(i) = listNbMc(i)
        Next
        oSearchComb.TCDocFileTrouv.Add(oDocFileTrouv)
        oDocFileTrouv = Nothing
        Return retvalue
    End Function
    'retourne l'index de TcombTrouv ayant le même tableau de mcs trouv que la nouvelle combinaison de Mc mcs
    'retourne -1 si aucun element de tcombTrouv ne correspond à la comb que l'on veut créer
    Private Function getComb(listNbMc As List(Of Integer)) As Integer

        Dim indTComb As Integer = -1, isSameMcs As Boolean = False
        If Not IsNothing(TCombTrouv) Then
            For idxTComb As Integer = 0 To TCombTrouv.Count - 1
                isSameMcs = True
                For iMc As Integer = 0 To TCombTrouv(idxTComb).TCMcTrouv.Length - 1
                    If Not IsNothing(TCombTrouv(idxTComb).TCMcTrouv(iMc)) Then
                        If listNbMc(iMc) = 0 Then
                            isSameMcs = False
                            Exit For
                        End If
                    ElseIf listNbMc(iMc) > 0 Then
                        isSameMcs = False
                        Exit For
                    End If
                Next
                If isSameMcs Then
                    indTComb = idxTComb
                    Exit For
                End If
            Next
        End If
        getComb = indTComb
    End Function

    Public Function getCurrentIdDocFile() As Integer
        ' A CurrentComb of -1 means the mouse is over no combination. Every query then returns its
        ' neutral value.
        If CurrentComb >= 0 Then
            Return TCombTrouv(CurrentComb).getIdDocFile
        End If
        Return -1
    End Function

    'mise à jour des coordonnées des documents associés de chaque combinaison de mcs trouvés à partir du tableau des coordonnées sur les mcs de Search3D
    'tMcNbMaxChoix - le nombre maximal d'occurences de chaque Mc recherchées
    'tMcNbMinChoix - le nombre minimal d'occurences de chaque Mc recherchées
    Public Sub initTCombVol(valpha As Single, x0 As Integer, y0 As Integer, x3DHeader As Integer, y3DHeader As Integer, ByVal z3DHeader As Integer, _
    ByVal camX As Integer, ByVal camY As Integer, camZ As Integer, ByVal tMcNbMinChoix As List(Of Integer), _
    ByVal tMcNbMaxChoix As List(Of Integer), gWidth As Integer, gHeight As Integer)
        Dim i As Integer
        Dim idxTMcMaxTrouv As Integer


        alpha = valpha

        m_gWidth = gWidth
        m_gHeight = gHeight
        Me.m_ori3Dz = z3DHeader

        idxTMcMaxTrouv = 0

        If TCombTrouv.Count > 0 Then
            'cd de tous les mcs, on retrouve leurs coordonnées dans le tableau des coordonnées des mcs de Search3D
            For i = 0 To tMcNbMaxChoix.Count - 1
                If Not IsNothing(TCombTrouv(0).TCMcTrouv(i)) Then
                    If TCombTrouv(0).TCMcTrouv(i).NbMaxMc > 0 Then
                        idxTMcMaxTrouv += 1
                    End If
                End If
            Next
        End If

        For i = 0 To TCombTrouv.Count - 1
            ' Each combination is shifted right by one keyword width per index. For example, index
            ' 3 starts at x3DHeader + 3 * m_mcWidth, so volumes run left to right in index order.
            TCombTrouv(i).initVol( _
            i, x0, y0, x3DHeader + m_mcWidth * i, y3DHeader, z3DHeader, camX, camY, camZ, _
            tMcNbMinChoix, tMcNbMaxChoix, idxTMcMaxTrouv)
        Next

    End Sub

    Public Sub calculPosGraphic(valpha As Single, offsetX As Integer)
        Dim i As Integer
        alpha = valpha
        nbShowedComb = 0

        For i = firstIndTComb To TCombTrouv.Count - 1
            TCombTrouv(i).calculPos(valpha, offsetX)
            ' The loop stops at the first volume whose left point lies past the view width. A
            ' volume counts as shown only when its right point fits. With firstIndTComb 2 and
            ' index 5 the last to fit, nbShowedComb is 4.
            If TCombTrouv(i).VolEt.faces(0).sommets(0).p2d.x > m_gWidth Then
                Exit For
            End If
            If TCombTrouv(i).VolEt.faces(0).sommets(1).p2d.x <= m_gWidth Then
                nbShowedComb = i - firstIndTComb + 1
            End If
        Next

    End Sub

    Public Sub affihTCombVol(ByVal g As Graphics, ByVal DisplayCode As Integer, ByVal zPosHeaderMin As Integer, zPosHeaderMax As Integer)

        Dim i As Integer
        For i = firstIndTComb To TCombTrouv.Count - 1
            ' Only face 0 is drawn here. Drawing stops at the first volume starting at or beyond
            ' the view width, because later indexes lie further right.
            If TCombTrouv(i).VolEt.faces(0).sommets(0).p2d.x < m_gWidth Then
                TCombTrouv(i).affichGraphic(g, DisplayCode, zPosHeaderMin, zPosHeaderMax)
            Else
                Exit For
            End If
        Next
    End Sub

    'met à jour le currentComb en fonction du point de la fenêtre de la souris
    Public Function setCurrentCombVolFace(xMouse As Integer, yMouse As Integer) As Boolean
        Dim i As Integer, iStart As Integer

        ' The search restarts from the last combination when none is current or when the current
        ' one reports face 0 with element 3. Otherwise it starts one above the current one.
        If CurrentComb = -1 Then
            iStart = TCombTrouv.Count - 1
        ElseIf TCombTrouv(CurrentComb).currentFace = 0 And TCombTrouv(CurrentComb).currentElemFAce = 3 Then
            iStart = TCombTrouv.Count - 1
        ElseIf CurrentComb < TCombTrouv.Count - 1 Then
            iStart = CurrentComb + 1
        Else
            iStart = CurrentComb
        End If

        CurrentComb = -1
        ' The search runs from high to low index. Higher indexes are drawn later in affihTCombVol,
        ' so they lie on top and take the mouse first.
        For i = iStart To 0 Step -1
            If IsNothing(TCombTrouv(i).Vol) Then
                Continue For
            End If
            If IsNothing(TCombTrouv(i).VolEt.faces) Then
                Continue For
            End If
            If TCombTrouv(i).VolEt.faces(0).sommets(0).p2d.x < m_gWidth Then
                'chercher le premier connu grâce à son index
                If TCombTrouv(i).setCurrentVolFace(xMouse, yMouse) Then
                    CurrentComb = i
                    Exit For
                End If
            End If
        Next

        ' Setting this to -1 after a miss makes the next hit count as a change, even when it is on
        ' the same combination.
        If CurrentComb = -1 Then
            lastCurrentCombXY = -1
            Return False
        End If

        If CurrentComb = lastCurrentCombXY Then
            changedCurrentCombXY = False
        Else
            changedCurrentCombXY = True


            lastCurrentCombXY = CurrentComb
        End If
        Return True
    End Function
    'retourne le point en haut à droite du rectanmgle de la CurrentComb
    Public Function getRectTopRightPoint() As Point
        ' With no current combination, the function ends without a value, so it returns an empty
        ' Point (0,0).
        If CurrentComb >= 0 Then
            Return TCombTrouv(CurrentComb).getRectTopRight
        End If
    End Function
    Public Function incTCombIndex() As Boolean
        ' firstIndTComb stays between 0 and the last index, so at least one combination remains in
        ' the scroll range.
        If firstIndTComb < TCombTrouv.Count - 1 Then
            firstIndTComb += 1
            Return True
        End If
        Return False
    End Function
    Public Function decTCombIndex() As Boolean
        If firstIndTComb > 0 Then
            firstIndTComb -= 1
            Return True
        End If
        Return False
    End Function
    Public Function getfirstIndTComb() As Integer
        Return firstIndTComb

    End Function
    Public Sub setfirstIndTComb(vfirstIndTComb As Integer)

        firstIndTComb = vfirstIndTComb

    End Sub
    Public Function getnbShowedComb() As Integer


        Return nbShowedComb

    End Function

    Public Function getCurrentFace() As Integer
        If CurrentComb >= 0 Then
            Return TCombTrouv(CurrentComb).currentFace
        End If
        Return -1
    End Function

    Public Function getCurrentElemFace() As Integer
        If CurrentComb >= 0 Then
            Return TCombTrouv(CurrentComb).currentElemFAce
        End If
        Return -1
    End Function
    Public Function selectCombAllDocFiles() As Boolean
        If CurrentComb >= 0 Then
            Return TCombTrouv(CurrentComb).selectAllDocFiles
        End If
        Return False
    End Function
    Public Function selectCombDocFile() As Boolean
        If CurrentComb >= 0 Then
            Return TCombTrouv(CurrentComb).selectDocFile
        End If
        Return False
    End Function

    Public Sub moveCurrentComb(pb1 As PictureBox, ByVal oSearchHeader As CSearchHeader, ByVal offsetX As Integer)
        If CurrentComb >= 0 Then

            TCombTrouv(CurrentComb).pushpull(0, pb1, alpha, oSearchHeader, offsetX)
        End If
    End Sub
    Public Sub resetPushPull(pb1 As PictureBox, ByVal oSearchHeader As CSearchHeader, ByVal offsetX As Integer)
        ' Nothing is pushed back unless a combination is current.
        If CurrentComb < 0 Then Return
        pushAllPulledCombTrouv(pb1, oSearchHeader, offsetX)
    End Sub

    Public Sub pushAllPulledCombTrouv(pb1 As PictureBox, ByVal oSearchHeader As CSearchHeader, ByVal offsetX As Integer)
        Dim i As Integer
        For i = firstIndTComb To TCombTrouv.Count - 1

            If IsNothing(TCombTrouv(i).VolEt.faces) Then
                Continue For
            End If
            If TCombTrouv(i).VolEt.faces(0).sommets(0).p2d.x > m_gWidth Then
                Exit For
            End If
            If i = CurrentComb Then
                Continue For
            End If
            ' Only combinations whose face 3 depth lies beyond the header depth m_ori3Dz set in
            ' initTCombVol are sent back. The current one is skipped and keeps its position.
            If TCombTrouv(i).VolEt.faces(3).sommets(3).p3d.z > m_ori3Dz Then
                'push the polygon to the back
                TCombTrouv(i).pushpull(2, pb1, alpha, oSearchHeader, offsetX)
            End If

        Next

    End Sub

    Public Function translateComb(newY As Integer, oldY As Integer, oSearchHeader As CSearchHeader, offsetX As Integer) As Boolean
        If CurrentComb >= 0 Then
            TCombTrouv(CurrentComb).translate(newY, oldY, alpha, oSearchHeader, offsetX)
            Return True
        End If
        Return False
    End Function

    Public Function ischangedface() As Boolean
        ' A change of combination, face, element or volume under the mouse counts as a change.
        ' It must only run with CurrentComb at 0 or above.
        If changedCurrentCombXY Or TCombTrouv(CurrentComb).ischangedFace Or TCombTrouv(CurrentComb).ischangedElemFace Or TCombTrouv(CurrentComb).ischangedVol Then
            Return True
        End If
        Return False
    End Function

    Public Function getInfo(m_Mc As Object) As Integer
        If CurrentComb >= 0 Then
            Return TCombTrouv(CurrentComb).getinfo(m_Mc)
        End If
        Return 0
    End Function
    Public Function getInfoTitle(m_Mc As Object) As Integer
        If CurrentComb >= 0 Then
            Return TCombTrouv(CurrentComb).getinfoTitle(m_Mc)
        End If
        Return 0
    End Function

    Public Function getMcName(m_Mc As Object) As String
        Dim retvalue As String = ""
        If CurrentComb >= 0 Then
            retvalue = TCombTrouv(CurrentComb).getMcName(m_Mc)
        End If
        Return retvalue
    End Function


    ' Proxy: sets a switch of a file dialog (key1 Xor key2 = 67 Multiselect, 68 CheckFileExists).
    Friend Shared Sub SetFileDialogFlag(ByVal dlg As OpenFileDialog, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        If (key1 Xor key2) = 67 Then
            dlg.Multiselect = value
        Else
            dlg.CheckFileExists = value
        End If
    End Sub

    ' Proxy (key1 Xor key2 = 116): the item of a list at an index.
    Friend Shared Function GetListItem(ByVal list As ArrayList, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Return list(index)
    End Function

    ' Proxy (key1 Xor key2 = 29): sets the window style of a process to start.
    Friend Shared Sub SetWindowStyle(ByVal info As ProcessStartInfo, ByVal style As ProcessWindowStyle, ByVal key1 As Integer, ByVal key2 As Integer)
        info.WindowStyle = style
    End Sub

    ' Proxy (key1 Xor key2 = 5): removes the searches' keywords that no file holds any more.
    Friend Shared Function PurgeSearchMc(ByVal oDataSearch As Projet2Library.DataSearch, ByVal oDataMc As Projet2Library.DataMc, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return oDataSearch.purgeMc(oDataMc)
    End Function
End Class
