Imports System.Text

''' <summary>
''' Keeps the puDocument rows of one idPU in dt and turns them into sorted, comma-separated id
''' lists. Each row holds idTEntity, idEntity, idContact, idDocType, idDocClass1 and idDocClass2.
''' The list builders treat -1 in a column as "every value at this level", so a -1 widens the list
''' to all values the matching Data class loads.
''' </summary>
Public Class DataPUDoc
    ''' <summary>
    ''' Filled by getPUDoc. addNewClass, existClass, ctrlClass, getLiDocTypeFilter and UpdateChange
    ''' read it without a null check, so getPUDoc must run before any of them.
    ''' </summary>
    Public dt As DataTable
    Public dbTableName As String = "puDocument"
    ''' <summary>
    ''' Passed with every getTable, UpdateChange and RejectChange call on oData, so reads and saves
    ''' of dt go through the same key.
    ''' </summary>
    Private idField As String = "puDocument.idDocument"
    Private oData As DataGen
    Private cnString As String
    ''' <summary>
    ''' Set by getPUDoc and written into idPU of every row that addNewClass or existClass appends.
    ''' </summary>
    Private goodIdTPU As Integer
    ''' <summary>
    ''' Row indexes stored by memoNewDocChoice and used by addNewDocChoice, which then sets this to
    ''' Nothing. The two calls must come in that order, once per batch.
    ''' </summary>
    Private dtLi As ArrayList

    ''' <summary>
    ''' The connection string is kept so the list builders can open their own DataEntityType,
    ''' DataEntity, DataContact, DataDocType and DataDoc helpers.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String)
        oData = New DataGen(ConnectionString)
        cnString = ConnectionString
    End Sub

    ''' <summary>
    ''' Once this runs, oData is Nothing, so any later method that goes through oData fails; the
    ''' instance cannot be reused.
    ''' </summary>
    Public Sub dispose()
        If dt IsNot Nothing Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        oData.dispose()
        oData = Nothing
    End Sub

    ''' <summary>
    ''' dt is assigned and goodIdTPU is set even when False is returned for an empty result. An
    ''' empty table still lets addNewClass append the first rows for this idPU.
    ''' </summary>
    Public Function getPUDoc(ByVal idTPU As Integer) As Boolean
        goodIdTPU = idTPU
        dt = oData.getTable(idField, "SELECT * FROM " & dbTableName & " WHERE " & "idPU=" & CStr(idTPU) & " ORDER BY idDocument;")
        If dt Is Nothing Then Return False
        If dt.Rows.Count <= 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Returns 0 instead of failing when getPUDoc was not called or found nothing.
    ''' </summary>
    Public Function getPUNbDoc() As Integer
        If dt Is Nothing Then Return 0
        If dt.Rows.Count <= 0 Then Return 0
        Return dt.Rows.Count
    End Function

    'Liste Entity Type
    Public Function getLiET() As String
        ' Falls back to "0" when dt is missing or empty. For example, rows with idTEntity 3, 5, 3
        ' give "3,5". Rows 3 then -1 give every valueEntityType from getEntityTypes.
        Dim li As String = "0"
        Dim aList As New ArrayList
        Dim oDataEntityType As New DataEntityType(cnString)
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then
                Dim idTE As Integer
                For c As Integer = 0 To dt.Rows.Count - 1
                    idTE = CInt(dt.Rows(c).Item("idTEntity"))
                    ' The first -1 row drops the ids gathered so far and replaces them with the
                    ' full entity-type list, then stops the scan. Later rows are never read.
                    If idTE > -1 Then
                        aList.Add(dt.Rows(c).Item("idTEntity"))
                    Else
                        'Tous les types d'entite
                        aList = New ArrayList
                        oDataEntityType.getEntityTypes()
                        For i As Integer = 0 To oDataEntityType.dt.Rows.Count - 1
                            aList.Add(oDataEntityType.dt.Rows(i).Item("valueEntityType"))
                        Next
                        Exit For
                    End If
                Next

                '-------------------------------------------------------------

                If aList.Count > 0 Then
                    li = getLi(aList)
                End If
            End If
        End If
        aList.Clear()
        aList = Nothing
        oDataEntityType.dispose()
        oDataEntityType = Nothing
        Return li
    End Function

    'Liste Entity
    Public Function getLiE() As String
        ' Unlike getLiET, this returns Nothing, not "0", when nothing is collected.
        Dim li As String = Nothing
        Dim aList As New ArrayList
        Dim oDataEntity As New DataEntity(cnString)
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then
                Dim idE As Integer
                Dim idTE As Integer
                For c As Integer = 0 To dt.Rows.Count - 1
                    idE = CInt(dt.Rows(c).Item("idEntity"))
                    If idE > -1 Then
                        aList.Add(dt.Rows(c).Item("idEntity"))
                    Else
                        ' A row with no specific entity falls back to its entity type. A specific
                        ' type adds the typeDoc values that getEntities(idTE) loads, and the scan
                        ' goes on.
                        idTE = CInt(dt.Rows(c).Item("idTEntity"))
                        If idTE > -1 Then
                            oDataEntity.getEntities(idTE)
                        Else
                            ' A row open at both levels discards earlier ids so that only the full
                            ' entity list remains.
                            aList = New ArrayList
                            oDataEntity.getEntities()
                        End If
                        For i As Integer = 0 To oDataEntity.dt.Rows.Count - 1
                            aList.Add(oDataEntity.dt.Rows(i).Item("typeDoc"))
                        Next
                        ' Only the all-entities case ends the scan. Type-level rows let later rows
                        ' keep adding values, and getLi removes repeats.
                        If idTE = -1 Then Exit For
                    End If
                Next

                '-------------------------------------------------------------

                If aList.Count > 0 Then
                    li = getLi(aList)
                End If
            End If
        End If
        aList.Clear()
        aList = Nothing
        oDataEntity.dispose()
        oDataEntity = Nothing
        Return li
    End Function

    'liste Contact
    Public Function getLiC() As String
        ' Works down three levels for each row: a specific contact, then every contact of the
        ' row's entity, then every contact of every entity of the row's type. Returns Nothing when
        ' nothing is collected.
        Dim li As String = Nothing
        Dim aList As New ArrayList
        Dim oDataEntite As New DataEntity(cnString)
        Dim oDataContact As New DataContact(cnString)
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then
                Dim idC As Integer
                Dim idE As Integer
                Dim idTE As Integer
                For c As Integer = 0 To dt.Rows.Count - 1
                    idC = CInt(dt.Rows(c).Item("idContact"))
                    If idC > -1 Then
                        aList.Add(dt.Rows(c).Item("idContact"))
                    Else
                        idE = CInt(dt.Rows(c).Item("idEntity"))
                        ' getContacts(idE) refills oDataContact.dt, so each read must happen
                        ' before the next getContacts call.
                        If idE > -1 Then
                            'Charger les Contacts de l'entité
                            oDataContact.getContacts(idE)
                            For i As Integer = 0 To oDataContact.dt.Rows.Count - 1
                                aList.Add(oDataContact.dt.Rows(i).Item("idContact"))
                            Next
                        Else
                            ' With no contact and no entity, the entity type decides which
                            ' entities are expanded. -1 means all entities, and the ids gathered
                            ' so far are discarded.
                            idTE = CInt(dt.Rows(c).Item("idTEntity"))
                            If idTE > -1 Then
                                oDataEntite.getEntities(idTE)
                            Else
                                aList = New ArrayList
                                oDataEntite.getEntities()
                            End If

                            '-------------------------------------------------------------

                            For e As Integer = 0 To oDataEntite.dt.Rows.Count - 1
                                'Charger les Contacts de chaque entité
                                idE = CInt(oDataEntite.dt.Rows(e).Item("idEntity"))
                                ' One getContacts query runs per entity, so a type with many
                                ' entities issues many queries.
                                oDataContact.getContacts(idE)
                                For i As Integer = 0 To oDataContact.dt.Rows.Count - 1
                                    aList.Add(oDataContact.dt.Rows(i).Item("idContact"))
                                Next
                            Next
                            ' Stops only after the all-entities expansion. Type-limited rows let
                            ' the scan continue.
                            If idTE = -1 Then Exit For
                        End If
                    End If
                Next

                '-------------------------------------------------------------

                If aList.Count > 0 Then
                    li = getLi(aList)
                End If
            End If
        End If
        aList.Clear()
        aList = Nothing
        oDataContact.dispose()
        oDataContact = Nothing
        oDataEntite.dispose()
        oDataEntite = Nothing
        Return li
    End Function

    'Liste des Types de Documents
    Public Function getLiDT() As String
        ' Same shape as getLiET but on idDocType. "0" stands for an empty result, and the first -1
        ' row swaps in every idDocType from getDocTypes.
        Dim li As String = "0"
        Dim aList As New ArrayList
        Dim oDataDocType As New DataDocType(cnString)
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then
                Dim idDT As Integer
                For c As Integer = 0 To dt.Rows.Count - 1
                    idDT = CInt(dt.Rows(c).Item("idDocType"))
                    If idDT > -1 Then
                        aList.Add(dt.Rows(c).Item("idDocType"))
                    Else
                        'Tous les types de documents
                        aList = New ArrayList
                        oDataDocType.getDocTypes()
                        For i As Integer = 0 To oDataDocType.dt.Rows.Count - 1
                            aList.Add(oDataDocType.dt.Rows(i).Item("idDocType"))
                        Next
                        Exit For
                    End If
                Next

                '-------------------------------------------------------------

                If aList.Count > 0 Then
                    li = getLi(aList)
                End If
            End If
        End If
        aList.Clear()
        aList = Nothing
        oDataDocType.dispose()
        oDataDocType = Nothing
        Return li
    End Function

    ''' <summary>
    ''' Class1 list: a specific idDocClass1 is added as is. Otherwise the row's idDocType limits
    ''' getDocClass1, or loads all classes when it is -1. Returns Nothing when empty.
    ''' </summary>
    Public Function getLiC1() As String
        Dim li As String = Nothing
        Dim aList As New ArrayList
        Dim oDataDocClass1 As New DataDocClass1(cnString, "dcClass1", "dcClass1.valueDocClass1")
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then
                Dim idC1 As Integer
                Dim idDT As Integer
                For c As Integer = 0 To dt.Rows.Count - 1
                    idC1 = CInt(dt.Rows(c).Item("idDocClass1"))
                    If idC1 > -1 Then
                        aList.Add(dt.Rows(c).Item("idDocClass1"))
                    Else
                        idDT = CInt(dt.Rows(c).Item("idDocType"))
                        If idDT > -1 Then
                            oDataDocClass1.getDocClass1(idDT)
                        Else
                            aList = New ArrayList
                            oDataDocClass1.getDocClass1()
                        End If
                        For i As Integer = 0 To oDataDocClass1.dt.Rows.Count - 1
                            aList.Add(oDataDocClass1.dt.Rows(i).Item("idDocClass1"))
                        Next
                        ' Only an open document type ends the scan. Per-type expansions keep
                        ' adding values, and getLi removes repeats.
                        If idDT = -1 Then Exit For
                    End If
                Next

                '-------------------------------------------------------------

                If aList.Count > 0 Then
                    li = getLi(aList)
                End If
            End If
        End If
        aList.Clear()
        aList = Nothing
        oDataDocClass1.dispose()
        oDataDocClass1 = Nothing
        Return li
    End Function

    ''' <summary>
    ''' Class2 list, narrowed by the row's idDocType and, when that is set, also by idDocClass1.
    ''' Returns Nothing when empty.
    ''' </summary>
    Public Function getLiC2() As String
        Dim li As String = Nothing
        Dim aList As New ArrayList
        Dim oDataDocClass1 As New DataDocClass1(cnString, "doc1", "idTDocType")
        Dim oDataDocClass2 As New DataDocClass2(cnString, "dcClass2", "dc2.valueDocClass2")
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then
                Dim idC2 As Integer
                Dim idDT As Integer
                Dim idC1 As Integer
                For c As Integer = 0 To dt.Rows.Count - 1
                    idC2 = CInt(dt.Rows(c).Item("idDocClass2"))
                    If idC2 > -1 Then
                        aList.Add(dt.Rows(c).Item("idDocClass2"))
                    Else
                        ' idDocClass1 is read for every open-class2 row but only used when
                        ' idDocType is not -1. With idDocType -1, all class2 values are loaded and
                        ' the scan stops.
                        idDT = CInt(dt.Rows(c).Item("idDocType"))
                        idC1 = CInt(dt.Rows(c).Item("idDocClass1"))
                        If idDT > -1 Then
                            If idC1 > -1 Then
                                oDataDocClass2.getDocClass2(idDT, idC1)
                            Else
                                oDataDocClass2.getDocClass2(idDT)
                            End If
                        Else
                            aList = New ArrayList
                            oDataDocClass2.getDocClass2()
                        End If
                        For i As Integer = 0 To oDataDocClass2.dt.Rows.Count - 1
                            aList.Add(oDataDocClass2.dt.Rows(i).Item("idDocClass2"))
                        Next
                        If idDT = -1 Then Exit For
                    End If
                Next

                '-------------------------------------------------------------

                If aList.Count > 0 Then
                    li = getLi(aList)
                End If
            End If
        End If
        aList.Clear()
        aList = Nothing
        oDataDocClass1.dispose()
        oDataDocClass1 = Nothing
        oDataDocClass2.dispose()
        oDataDocClass2 = Nothing
        Return li
    End Function

    ''' <summary>
    ''' Returns the message string when dt is missing or empty, and Nothing when some row is open on
    ''' both idTEntity and idDocType. Otherwise it returns the sorted, deduplicated typeDocument
    ''' values of the documents matching each row.
    ''' </summary>
    Public Function getLiDoc() As String
        Dim dt1 As DataTable = Nothing
        Dim li As String = "Tu ne devrais pas avoir ce message [M1]"
        Dim aList As New ArrayList
        'Recuperation des DOCUMENTS SAUVEGARDE dans puDocument 
        Dim oDataDoc As New DataDoc(cnString)
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then
                For c As Integer = 0 To dt.Rows.Count - 1
                    ' A row with both idTEntity and idDocType at -1 covers every document, so no
                    ' explicit list is built.
                    If dt.Rows(c).Item("idTEntity") = -1 And dt.Rows(c).Item("idDocType") = -1 Then
                        'Tous les documents
                        li = Nothing
                        Exit For
                    Else
                        ' Each row's six ids go to getIdDocuments together with the fixed trailing
                        ' arguments. The results of all rows pile up in aList.
                        dt1 = oDataDoc.getIdDocuments(CInt(dt.Rows(c).Item("idTEntity")), CInt(dt.Rows(c).Item("idEntity")), CInt(dt.Rows(c).Item("idContact")), CInt(dt.Rows(c).Item("idDocType")), CInt(dt.Rows(c).Item("idDocClass1")), CInt(dt.Rows(c).Item("idDocClass2")), False, 0, "0")
                        If IsNothing(dt1) = False Then
                            If dt1.Rows.Count > 0 Then
                                For i As Integer = 0 To dt1.Rows.Count - 1
                                    aList.Add(dt1.Rows(i).Item("typeDocument"))
                                Next
                            End If
                        End If
                    End If
                Next

                '-------------------------------------------------------------

                If IsNothing(li) = False Then
                    li = getLi(aList)
                End If
            End If
        End If
        ' dt1 holds only the last row's result, since each query replaced it.
        If IsNothing(dt1) = False Then
            dt1.Clear()
            dt1 = Nothing
        End If
        aList.Clear()
        aList = Nothing
        oDataDoc.dispose()
        oDataDoc = Nothing
        Return li
    End Function

    ''' <summary>
    ''' Merges new ids into an existing comma list. For example, listDoc "4,7" with new items "7"
    ''' and "9" gives "4,7,9". Returns Nothing when aliNewDoc is null or empty, or when dt has an
    ''' all-documents row.
    ''' </summary>
    Public Function addNewDocument(ByVal listDoc As String, ByVal aliNewDoc As ArrayList) As String
        Dim builDT As New StringBuilder
        Dim presence As Boolean
        Dim aliActualList As ArrayList

        If aliNewDoc IsNot Nothing Then
            If aliNewDoc.Count > 0 Then
                presence = True
                If dt Is Nothing = False Then
                    If dt.Rows.Count > 0 Then
                        For c As Integer = 0 To dt.Rows.Count - 1
                            ' An all-documents row means every document is already covered, so
                            ' nothing is added.
                            If dt.Rows(c).Item("idTEntity") = -1 And dt.Rows(c).Item("idDocType") = -1 Then
                                presence = False
                                Exit For
                            End If
                        Next
                    End If
                End If
                If presence Then
                    If listDoc IsNot Nothing AndAlso listDoc.Length > 0 Then
                        builDT.Append(listDoc)
                        aliActualList = New ArrayList
                        ' Existing ids become strings from Split, and Contains compares each new
                        ' item against those strings with Equals.
                        aliActualList.AddRange(Split(listDoc, ","))
                        For c As Integer = 0 To aliNewDoc.Count - 1
                            If Not aliActualList.Contains(aliNewDoc(c)) Then
                                ' New ids are appended in the order given. Only the empty-listDoc
                                ' branch below sorts and deduplicates, through getLi.
                                builDT.Append("," & aliNewDoc(c))
                            End If
                        Next
                    Else
                        ' getLi sorts aliNewDoc in place, so the caller's list comes back sorted.
                        builDT.Append(getLi(aliNewDoc))
                    End If
                End If
            End If
        End If
        If builDT.Length > 0 Then
            Return builDT.ToString
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the dt rows for one level of the idTEntityDocType, idTEntityDoc, idTContactDoc chain,
    ''' which must be columns of dt. A -1 at one level becomes a test for 0 in the next column. For
    ''' example, (5, -1, x) gives "idTEntityDocType=5 AND idTEntityDoc=0". The caller's oDataDocType
    ''' must already have its dt loaded.
    ''' </summary>
    Public Function getLiDocTypeFilter(ByVal oDataDocType As DataDocType, ByVal idTEntityDocType As Integer, ByVal idTEntityDoc As Integer, ByVal idTContactDoc As Integer, ByVal liDT As String) As String
        Dim aList As ArrayList = Nothing
        Dim li As String = "0"
        Dim sq As New StringBuilder
        If idTEntityDocType <> -1 Then
            sq.Append("idTEntityDocType=" & CStr(idTEntityDocType))
            sq.Append(" AND ")
            If idTEntityDoc <> -1 Then
                sq.Append("idTEntityDoc=" & CStr(idTEntityDoc))
                sq.Append(" AND ")
                If idTContactDoc <> -1 Then
                    sq.Append("idTContactDoc=" & CStr(idTContactDoc))
                Else
                    sq.Append("idTContactDoc=0")
                End If
            Else
                sq.Append("idTEntityDoc=0")
            End If
        Else
            sq.Append("idTEntityDocType=0")
        End If
        ' Select returns an empty array when no row matches, which leaves li at "0".
        Dim dtV As DataRow() = dt.Select(sq.ToString)
        aList = New ArrayList
        If IsNothing(dtV) = False Then
            If dtV.Length > 0 Then
                Dim idTDT As Integer
                For c1 As Integer = 0 To dtV.Length - 1
                    idTDT = CInt(dtV(c1).Item("idDocType"))
                    ' The first matching row with idDocType -1 replaces the list with every
                    ' idDocType in oDataDocType.dt and ends the scan.
                    If idTDT > -1 Then
                        aList.Add(idTDT)
                    Else
                        'Tous les types de documents
                        aList = New ArrayList
                        For c2 As Integer = 0 To oDataDocType.dt.Rows.Count - 1
                            aList.Add(oDataDocType.dt.Rows(c2).Item("idDocType"))
                        Next
                        Exit For
                    End If
                Next
                If aList.Count > 0 Then
                    li = getLi(aList)
                End If
            End If
        End If
        sq = Nothing
        aList.Clear()
        aList = Nothing
        Return li
    End Function


    'AUTRE
    Public Function getLi(ByRef aLi As ArrayList) As String
        ' Sorts the caller's list in place; Sort needs elements of one comparable type. Repeats
        ' then sit side by side, so comparing each item with the last written one removes them.
        ' For example, {5,3,5} sorts to {3,5,5} and gives "3,5". An empty list gives "", and
        ' because lastId starts at -1, a -1 that sorts to the front is not written.
        aLi.Sort()
        Dim sLi As New StringBuilder
        Dim lastId As Integer = -1
        For c As Integer = 0 To aLi.Count - 1
            If aLi(c) <> lastId Then
                lastId = CInt(aLi(c))
                If sLi.Length > 0 Then
                    sLi.Append(",")
                End If
                sLi.Append(lastId)
            End If
        Next
        Return sLi.ToString
    End Function

    ''' <summary>
    ''' oDataChoix is late-bound and must expose a dt. Only rows in Added state are remembered, so
    ''' this must run before that table's changes are accepted, because accepted rows are no longer
    ''' Added.
    ''' </summary>
    Public Sub memoNewDocChoice(ByVal oDataChoix As Object)
        dtLi = New ArrayList
        For c As Integer = 0 To oDataChoix.dt.Rows.Count - 1
            Dim row As Object = oDataChoix.dt.Rows(c)
            If row.RowState = DataRowState.Added Then
                dtLi.Add(c)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns each remembered choice row into a puDocument row through addNewClass, which rejects
    ''' exact duplicates. Entity and contact choices are only added under the first dt row that
    ''' already has the same parent and a specific value at that level.
    ''' </summary>
    Public Sub addNewDocChoice(ByVal oDataChoix As Object)
        Dim row As DataRow
        Dim typeChoix As String = CStr(oDataChoix.typeChoix)
        ' Indexes stored by memoNewDocChoice must still point to the same rows in oDataChoix.dt.
        For c As Integer = 0 To dtLi.Count - 1
            row = oDataChoix.dt.Rows(dtLi(c))
            Select Case typeChoix
                Case "idTEntity"
                    addNewClass(CInt(row.Item("idTEntity")), -1, -1, -1, -1, -1)
                Case "idEntity"
                    For i As Integer = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("idTEntity") = row.Item("idTEntity") And dt.Rows(i).Item("idEntity") <> -1 Then
                            addNewClass(CInt(dt.Rows(i).Item("idTEntity")), CInt(row.Item("idEntity")), -1, -1, -1, -1)
                            Exit For
                        End If
                    Next
                Case "idContact"
                    For i As Integer = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("idEntity") = row.Item("idEntity") And dt.Rows(i).Item("idContact") <> -1 Then
                            addNewClass(CInt(dt.Rows(i).Item("idTEntity")), CInt(dt.Rows(i).Item("idEntity")), CInt(row.Item("idContact")), -1, -1, -1)
                            Exit For
                        End If
                    Next
                Case "idDocType"
                    addNewClass(-1, -1, -1, CInt(row.Item("idDocType")), -1, -1)
                Case "idTDocType"
                    ' There is no Exit For here, so one row is added for every dt row with the
                    ' same doc type and a specific class1, each with that row's entity and
                    ' contact. The For bound is read once, so rows appended during the loop are
                    ' not visited.
                    For i As Integer = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("idDocType") = row.Item("idDocType") And dt.Rows(i).Item("idDocClass1") <> -1 Then
                            addNewClass(CInt(dt.Rows(i).Item("idTEntity")), CInt(dt.Rows(i).Item("idEntity")), CInt(dt.Rows(i).Item("idContact")), CInt(dt.Rows(i).Item("idDocType")), CInt(row.Item("idDocClass1")), -1)
                        End If
                    Next
                Case "idTDocClass1"
                    For i As Integer = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("idDocClass1") = row.Item("idDocClass1") And dt.Rows(i).Item("idDocClass2") <> -1 Then
                            addNewClass(CInt(dt.Rows(i).Item("idTEntity")), CInt(dt.Rows(i).Item("idEntity")), CInt(dt.Rows(i).Item("idContact")), CInt(dt.Rows(i).Item("idDocType")), CInt(dt.Rows(i).Item("idDocClass1")), CInt(row.Item("idDocClass2")))
                        End If
                    Next
            End Select
        Next
        ' A further addNewDocChoice call needs a fresh memoNewDocChoice first.
        dtLi = Nothing
    End Sub

    ''' <summary>
    ''' Returns False when a row with the same six ids already exists. Otherwise it appends one
    ''' under goodIdTPU and saves at once, returning True only when oData.UpdateChange reports 1.
    ''' </summary>
    Public Function existClass(ByVal cat As Integer, ByVal gr As Integer, ByVal sg As Integer, ByVal td As Integer, ByVal cl1 As Integer, ByVal cl2 As Integer) As Boolean
        Dim exist As Boolean
        Dim id As Integer
        If Not exist Then
            For c As Integer = 0 To dt.Rows.Count - 1
                ' All six columns must match, so rows differing only by a -1 at some level count
                ' as distinct.
                If cat = dt.Rows(c).Item("idTEntity") And gr = dt.Rows(c).Item("idEntity") And sg = dt.Rows(c).Item("idContact") And td = dt.Rows(c).Item("idDocType") And cl1 = dt.Rows(c).Item("idDocClass1") And cl2 = dt.Rows(c).Item("idDocClass2") Then
                    exist = True
                    id = c
                End If
            Next
        End If
        If exist Then
            Return False
        End If

        ' The new row takes idPU from the last getPUDoc call, which may have been -1 if the caller
        ' loaded it that way. UpdateChange(idTPU) later replaces -1.
        Dim row1 As DataRow = dt.NewRow
        row1.Item("idPU") = goodIdTPU
        row1.Item("idTEntity") = cat
        row1.Item("idEntity") = gr
        row1.Item("idContact") = sg
        row1.Item("idDocType") = td
        row1.Item("idDocClass1") = cl1
        row1.Item("idDocClass2") = cl2
        dt.Rows.Add(row1)
        If oData.UpdateChange(Me.idField) = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns False for an exact six-column duplicate. Otherwise it appends the row under
    ''' goodIdTPU and saves immediately through oData, returning True only when UpdateChange returns
    ''' 1.
    ''' </summary>
    Public Function addNewClass(ByVal cat As Integer, ByVal gr As Integer, ByVal sg As Integer, ByVal td As Integer, ByVal cl1 As Integer, ByVal cl2 As Integer) As Boolean
        Dim exist As Boolean
        Dim id As Integer
        If Not exist Then
            For c As Integer = 0 To dt.Rows.Count - 1
                If cat = dt.Rows(c).Item("idTEntity") And gr = dt.Rows(c).Item("idEntity") And sg = dt.Rows(c).Item("idContact") And td = dt.Rows(c).Item("idDocType") And cl1 = dt.Rows(c).Item("idDocClass1") And cl2 = dt.Rows(c).Item("idDocClass2") Then
                    exist = True
                    id = c
                End If
            Next
        End If
        If exist Then
            Return False
        End If

        Dim row1 As DataRow = dt.NewRow
        row1.Item("idPU") = goodIdTPU
        row1.Item("idTEntity") = cat
        row1.Item("idEntity") = gr
        row1.Item("idContact") = sg
        row1.Item("idDocType") = td
        row1.Item("idDocClass1") = cl1
        row1.Item("idDocClass2") = cl2
        ' The row is Added in dt before the save, so it stays in dt even when the save does not
        ' return 1.
        dt.Rows.Add(row1)
        If oData.UpdateChange(Me.idField) = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds a SELECT from caller-supplied text. itemValue is inserted as a raw condition, and the
    ''' id value as a number. True when oData.getInt on that query returns more than 0.
    ''' </summary>
    Public Function existItemDocChoiceAdmin(ByVal itemValue As String, ByVal tableName As String, ByVal IdTypeField As String, ByVal IdTypeValue As Integer, ByVal IdTypeFieldSec As String, ByVal IdTypeValueSec As Integer) As Boolean
        Dim sq As New StringBuilder
        sq.Append("SELECT * FROM " & tableName & " WHERE " & itemValue)
        sq.Append(" AND " & IdTypeField & "=" & CStr(IdTypeValue))
        ' The second condition is added only when IdTypeFieldSec sorts after "doc1.idDocument"
        ' under this file's string comparison.
        If IdTypeFieldSec > "doc1.idDocument" Then
            sq.Append(" AND " & IdTypeFieldSec & "=" & CStr(IdTypeValueSec))
        End If
        sq.Append(";")
        If oData.getInt(sq.ToString) > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Checks dt in memory only, with no query. False at once if the entity type, entity or doc
    ''' type is -1. For example, (2,7,-1,4,-1,x) gives "idTEntity=2 AND idEntity=7 AND idContact=-1
    ''' AND idDocType=4 AND (idDocClass1=-1)".
    ''' </summary>
    Public Function ctrlClass(ByVal cat As Integer, ByVal gr As Integer, ByVal sg As Integer, ByVal td As Integer, ByVal cl1 As Integer, ByVal cl2 As Integer) As Boolean
        Dim sq As StringBuilder
        Dim resu As Boolean

        If cat = -1 Or gr = -1 Or td = -1 Then
            resu = False
            Return resu
        End If
        sq = New StringBuilder
        sq.Append("idTEntity=" & CStr(cat) & " AND ")
        sq.Append("idEntity=" & CStr(gr) & " AND ")
        sq.Append("idContact=" & CStr(sg) & " AND ")
        sq.Append("idDocType=" & CStr(td) & " AND ")
        sq.Append("(idDocClass1=" & CStr(cl1) & ")")
        ' idDocClass2 is only tested when a specific class1 is given, so with class1 -1 any class2
        ' matches.
        If cl1 <> -1 Then
            sq.Append(" AND (idDocClass2=" & CStr(cl2) & ")")
        End If
        If dt.Select(sq.ToString).Length > 0 Then
            resu = True
        Else
            resu = False
        End If
        Return resu
    End Function

    ''' <summary>
    ''' Stamps idTPU on rows still at idPU -1, then saves dt through oData and returns its count.
    ''' </summary>
    Public Function UpdateChange(ByVal idTPU As Integer) As Integer
        For c As Integer = 0 To dt.Rows.Count - 1
            ' Deleted rows are skipped because reading their current values throws.
            If dt.Rows(c).RowState <> DataRowState.Deleted Then
                If dt.Rows(c).Item("idPU") = -1 Then
                    'Modifier l'ID article
                    dt.Rows(c).Item("idPU") = idTPU
                End If
            End If
        Next
        Return oData.UpdateChange(Me.idField)
    End Function

    ''' <summary>
    ''' Undoes dt's pending changes through oData under the same key and returns its result.
    ''' </summary>
    Public Function RejectChange() As Integer
        Return oData.RejectChange(Me.idField)
    End Function

End Class
