Imports System.Text

''' <summary>
''' Runs archive work on a second database through the one DataGen connection q. dbAttach opens a
''' bracket with exeBegin and attaches the archive under the alias dbrName. dbArchivGen, dbArchiv
''' and dbPurge then run chains of statements that all name that alias. dbDetach detaches it and
''' closes the bracket with exeEnd. dbGetListIdTdoc and createEmptyDb read through q as well, but
''' they write through a separate DataDoc or DataGen of their own.
''' </summary>
Public Class DataBaseArchiv

    ''' <summary>
    ''' Opened by the constructor on the caller's connection string and shared by every method;
    ''' after dispose sets it to Nothing, any method that touches it throws NullReferenceException.
    ''' </summary>
    Private q As DataGen
    ''' <summary>
    ''' Names of the tables that dbArchivGen processes, one statement per entry, in index order.
    ''' </summary>
    Private tTableArchiv() As String
    ''' <summary>
    ''' Alias set once in the constructor; the attach, the detach and every archive or purge
    ''' statement put it into their text, so they all address the same attached database.
    ''' </summary>
    Private dbrName As String
    ''' <summary>
    ''' Comma-joined distinct category ids built by dbArchiv on each call; the first four statements
    ''' of dbArchiv filter on it.
    ''' </summary>
    Private listIdCatitCounts As String
    ''' <summary>
    ''' Distinct group ids from dbArchiv's tIdGr, rebuilt on each dbArchiv call.
    ''' </summary>
    Private listIdGrIt As String
    ''' <summary>
    ''' Distinct subgroup ids from dbArchiv's tIdSg, rebuilt on each dbArchiv call.
    ''' </summary>
    Private listIdSgIt As String
    ''' <summary>
    ''' Kept so dbGetListIdTdoc can open a DataDoc on the same database as q.
    ''' </summary>
    Private cs As String
    ''' <summary>
    ''' File name stored by changeConnectionString and used by the parameterless dbAttach; it stays
    ''' Nothing until changeConnectionString has run.
    ''' </summary>
    Private archivDb As String

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New()
        cs = ConnectionString
        q = New DataGen(ConnectionString)
        dbrName = DataSearchMc.GetString1(1518919708)
        ' An upper bound of 16 gives 17 slots (indices 0 to 16), and each one is filled below, so
        ' dbArchivGen never meets an unset entry.
        ReDim tTableArchiv(16)
        tTableArchiv(0) = DataSearchMc.GetString1(1518919709)
        tTableArchiv(1) = DataSearchMc.GetString2(154108006)
        tTableArchiv(2) = DataSearchMc.GetString3(907188209)
        tTableArchiv(3) = DataSearchMc.GetString1(1518919710)
        tTableArchiv(4) = DataSearchMc.GetString2(154108007)
        tTableArchiv(5) = DataSearchMc.GetString3(907188214)
        tTableArchiv(6) = DataSearchMc.GetString1(1518919711)
        tTableArchiv(7) = DataSearchMc.GetString2(154108004)
        tTableArchiv(8) = DataSearchMc.GetString3(907188215)
        tTableArchiv(9) = DataSearchMc.GetString2(154108005)
        tTableArchiv(10) = DataSearchMc.GetString1(1518919704)
        tTableArchiv(11) = DataSearchMc.GetString3(907188212)
        tTableArchiv(12) = DataSearchMc.GetString2(154108002)
        tTableArchiv(13) = DataSearchMc.GetString1(1518919705)
        tTableArchiv(14) = DataSearchMc.GetString3(907188213)
        tTableArchiv(15) = DataSearchMc.GetString2(154108003)
        tTableArchiv(16) = DataSearchMc.GetString1(1518919706)
    End Sub

    ''' <summary>
    ''' Releases q and drops the table list; calling any other member afterwards fails on the
    ''' Nothing references.
    ''' </summary>
    Public Sub dispose()
        q.dispose()
        q = Nothing
        tTableArchiv = Nothing
    End Sub


    ''' <remarks>Query db structure & content</remarks>
    Public Function createEmptyDb(ByVal DBName As String, ByVal pp As String) As Boolean

        ' Reads a catalogue table through q and replays statements taken from its rows into a new
        ' DataGen r opened on DBName, all inside one exeBegin/exeEnd bracket on r. Returns False
        ' if the bracket cannot start or any statement reports a negative result. When getTable
        ' returns Nothing or no rows, r is never created and the result is True.
        Dim r As DataGen
        Dim i As Integer
        Dim t As System.Data.DataTable
        Dim ok As Boolean

        r = Nothing
        ' Starts True, so an empty or missing catalogue counts as success; failures only ever
        ' switch it to False.
        ok = True
        t = q.getTable(DataSearchMc.GetString3(907188218), DataSearchMc.GetString2(154108000))
        If Not IsNothing(t) Then
            If t.Rows.Count > 0 Then
                ' AndAlso stops a Nothing pp before the string comparison; otherwise pp must sort
                ' after the fragment under VB string comparison for the connection string that
                ' carries it to be chosen.
                If Not IsNothing(pp) AndAlso pp > DataSearchMc.GetString2(154107982) Then
                    r = New DataGen(DataSearchMc.GetString1(1518919707) & DBName & DataSearchMc.GetString1(1518919684) & pp)
                Else
                    r = New DataGen(DataSearchMc.GetString2(154108001) & DBName & DataSearchMc.GetString2(154108030))
                End If

                ' If the bracket cannot be opened, neither loop runs and ok becomes False, but
                ' exeEnd and dispose below still run on r.
                If r.exeBegin() Then
                    ' First pass runs only the rows whose text starts with the given prefix (InStr
                    ' = 1, case-insensitive). A failing statement only clears ok; the loop goes on
                    ' with the remaining rows.
                    For i = 0 To t.Rows.Count - 1
                        If Not IsNothing(t.Rows(i)(DataSearchMc.GetString3(907188219))) Then
                            If InStr(CStr(t.Rows(i)(DataSearchMc.GetString1(1518919685))), DataSearchMc.GetString1(1518919686), CompareMethod.Text) = 1 Then
                                If r.exeQuery(CStr(t.Rows(i)(DataSearchMc.GetString1(1518919685)) & DataSearchMc.GetString2(154108030))) < 0 Then ok = False
                            End If
                        End If
                    Next

                    ' Second pass starts after the first has finished, so every prefix-matched
                    ' statement has run before any of these. It skips DBNull rows and rows
                    ' starting with the second prefix.
                    For i = 0 To t.Rows.Count - 1
                        If Not IsDBNull(t.Rows(i)(DataSearchMc.GetString2(154108031))) Then
                            If InStr(CStr(t.Rows(i)(DataSearchMc.GetString3(907188219))), DataSearchMc.GetString3(907188216), CompareMethod.Text) <> 1 Then
                                If r.exeQuery(CStr(t.Rows(i)(DataSearchMc.GetString3(907188219)) & DataSearchMc.GetString1(1518919687))) < 0 Then ok = False
                            End If
                        End If
                    Next
                Else
                    ok = False
                End If

                ' Closes r's bracket, then disposes r, on both the success and the failure path of
                ' exeBegin.
                r.exeEnd()
                t.Clear()
                r.dispose()
                r = Nothing
            End If
        End If

        ' Disposes t on every path where getTable returned a table, including the path where it
        ' had no rows.
        If Not IsNothing(t) Then t.Dispose()
        t = Nothing

        Return ok

    End Function


    ''' <summary>
    ''' Names the archive database that dbAttach() then attaches. SQLite's ATTACH takes no
    ''' password, so pp is not used.
    ''' </summary>
    Public Sub changeConnectionString(ByVal DBName As String, ByVal pp As String)
        ' Only stored here; nothing is opened, so a wrong name shows up only when dbAttach runs
        ' its statement.
        archivDb = DBName
    End Sub

    ''' <summary>
    ''' Depends on changeConnectionString having set archivDb beforehand.
    ''' </summary>
    Public Function dbAttach() As Boolean
        Return dbAttach(archivDb)
    End Function

    ''' <summary>
    ''' Opens q's bracket, then runs a single statement that combines the file name with the alias
    ''' dbrName. The bracket stays open after both True and False; only dbDetach closes it, through
    ''' exeEnd.
    ''' </summary>
    Public Function dbAttach(ByVal archivDbFile As String) As Boolean

        Dim query As System.Text.StringBuilder

        ' If the bracket cannot be opened, no statement runs and nothing is left open.
        If Not q.exeBegin() Then
            Return False
        End If

        query = New System.Text.StringBuilder
        ' The statement is the file name and dbrName placed between fixed fragments; the later
        ' archive statements reach the attached file through that same alias.
        query.Append(DataSearchMc.GetString1(1518919680) & archivDbFile & DataSearchMc.GetString1(1518919681) & dbrName & DataSearchMc.GetString3(907188182))
        If q.exeQuery(query.ToString) < 0 Then
            query = Nothing
            Return False
        End If

        query = Nothing

        Return True

    End Function


    ''' <summary>
    ''' Runs the detach statement for dbrName and then closes q's bracket whether or not that
    ''' statement succeeded; the return value reflects only the detach.
    ''' </summary>
    Public Function dbDetach() As Boolean
        Dim query As System.Text.StringBuilder
        Dim rv As Boolean

        query = New System.Text.StringBuilder
        query.Append(DataSearchMc.GetString1(1518919682) & dbrName & DataSearchMc.GetString3(907188182))
        If q.exeQuery(query.ToString) < 0 Then
            query = Nothing
            rv = False
        Else
            query = Nothing
            rv = True
        End If

        ' exeEnd runs on both outcomes so the bracket opened by dbAttach does not stay open after
        ' a failed detach.
        q.exeEnd()

        Return rv

    End Function


    ''' <summary>
    ''' Runs one statement per entry of tTableArchiv, each naming the alias and the table twice. It
    ''' stops at the first negative result, so a failure at index 3 leaves entries 0 to 2 executed
    ''' and entries 4 to 16 never attempted; nothing here undoes the earlier ones.
    ''' </summary>
    Public Function dbArchivGen() As Boolean
        Dim query As System.Text.StringBuilder
        Dim rv As Integer
        Dim i As Integer

        query = Nothing
        For i = 0 To tTableArchiv.Length - 1
            query = New System.Text.StringBuilder
            query.Append(DataSearchMc.GetString2(154108028) & dbrName & DataSearchMc.GetString3(907188186) & tTableArchiv(i) & DataSearchMc.GetString3(907188217) & tTableArchiv(i) & DataSearchMc.GetString3(907188182))
            rv = q.exeQuery(query.ToString)
            If rv < 0 Then
                Exit For
            End If
        Next

        query = Nothing

        ' rv holds the result of the last statement attempted, so it is negative exactly when the
        ' loop exited early.
        If rv < 0 Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' For each index i, builds a filter from the i-th entries of the four parallel arrays and
    ''' collects one column of every matching row into tIdTdoc. It then asks DataDoc for either the
    ''' version list or the plain list built from those values. tIdGr, tIdSg and tIdDat must be at
    ''' least as long as tIdCat, or indexing throws. Duplicate values from overlapping filters are
    ''' all kept.
    ''' </summary>
    Public Function dbGetListIdTdoc(ByVal tIdCat() As Integer, ByVal tIdGr() As Integer, ByVal tIdSg() As Integer, ByVal tIdDat() As Date, ByVal onlyVersions As Boolean, ByVal numVersion As Integer) As String
        Dim rs As String
        Dim tIdTdoc As ArrayList
        Dim t As System.Data.DataTable
        Dim query As System.Text.StringBuilder
        Dim i As Integer
        Dim j As Integer
        Dim Doc As DataDoc

        tIdTdoc = New ArrayList
        query = New System.Text.StringBuilder

        For i = 0 To tIdCat.Length - 1
            query = New System.Text.StringBuilder
            query.Append(DataSearchMc.GetString3(907188222))
            ' withversion is True here, so the date condition is part of the filter, unlike in
            ' dbPurge.
            query.Append(dbGetIdComp(True, tIdCat(i), tIdGr(i), tIdSg(i), tIdDat(i)))
            query.Append(DataSearchMc.GetString1(1518919687))
            t = q.getTable(DataSearchMc.GetString3(907188223), query.ToString)
            If Not IsNothing(t) Then
                If t.Rows.Count > 0 Then
                    For j = 0 To t.Rows.Count - 1
                        tIdTdoc.Add(t.Rows(j)(DataSearchMc.GetString1(1518919683)))
                    Next

                    ' The values have already been copied into tIdTdoc, so clearing the rows loses
                    ' nothing.
                    t.Clear()
                End If
            End If
        Next


        ' DataDoc is opened on cs, so it reads the same database that q is connected to.
        Doc = New DataDoc(Me.cs)
        ' onlyVersions chooses getListIdVersionsFromDoc with numVersion; otherwise numVersion is
        ' ignored.
        If onlyVersions Then
            rs = Doc.getListIdVersionsFromDoc(tIdTdoc, numVersion)
        Else
            rs = Doc.getListIdFromDoc(tIdTdoc)
        End If

        Doc.dispose()
        Doc = Nothing

        Return rs

    End Function

    ''' <summary>
    ''' Runs a fixed chain of statements on q, gated by rv: each step runs only while every earlier
    ''' one returned zero or more, and the first negative result skips the rest and makes the result
    ''' False. The order is four statements filtered by the category list, a per-index pair, one
    ''' statement built from sListIdTDoc, then seven more on dbrName.
    ''' </summary>
    Public Function dbArchiv(ByVal tIdCat() As Integer, ByVal tIdGr() As Integer, ByVal tIdSg() As Integer, ByVal tIdDat() As Date, ByVal sListIdTDoc As String) As Boolean

        Dim Changes As System.Text.StringBuilder
        Dim i As Integer
        Dim rv As Integer

        ' For example, tIdCat {3, 5, 3} becomes "3" and "5" joined by the separator, so a repeated
        ' category is named only once.
        listIdCatitCounts = Me.getListString(tIdCat)
        listIdGrIt = Me.getListString(tIdGr)
        listIdSgIt = Me.getListString(tIdSg)

        Changes = New System.Text.StringBuilder
        Changes.Append(DataSearchMc.GetString1(1518919692) & dbrName & DataSearchMc.GetString3(907188220))
        Changes.Append(DataSearchMc.GetString2(154108029) & listIdCatitCounts & DataSearchMc.GetString1(1518919693))
        rv = q.exeQuery(Changes.ToString)
        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString1(1518919692) & dbrName & DataSearchMc.GetString3(907188221))
            Changes.Append(DataSearchMc.GetString2(154108029) & listIdCatitCounts & DataSearchMc.GetString1(1518919693))
            rv = q.exeQuery(Changes.ToString)
        End If

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString1(1518919692) & dbrName & DataSearchMc.GetString3(907188194))
            Changes.Append(DataSearchMc.GetString2(154108029) & listIdCatitCounts & DataSearchMc.GetString1(1518919693))
            rv = q.exeQuery(Changes.ToString)
        End If

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString1(1518919692) & dbrName & DataSearchMc.GetString3(907188195))
            Changes.Append(DataSearchMc.GetString2(154108029) & listIdCatitCounts & DataSearchMc.GetString1(1518919693))
            rv = q.exeQuery(Changes.ToString)
        End If

        ' Per index, tIdGr(i) = -1 selects the category pair built with tIdCat(i). Otherwise a
        ' group statement runs, followed by one built with the group id when tIdSg(i) = -1, or
        ' with the subgroup id when it is not. Example: (4, 7, -1) uses 7 twice; (4, 7, 9) uses 7,
        ' then 9.
        For i = 0 To tIdCat.Length - 1
            If rv >= 0 Then
                If tIdGr(i) = -1 Then
                    'change Tdoc idCat
                    Changes = New System.Text.StringBuilder
                    Changes.Append(DataSearchMc.GetString3(907188192) & dbrName & DataSearchMc.GetString2(154108026))
                    Changes.Append(DataSearchMc.GetString1(1518919694) & CStr(tIdCat(i)) & DataSearchMc.GetString2(154108030))
                    ' The first statement of each pair runs under the outer rv check; the second
                    ' runs only if the first did not fail.
                    rv = q.exeQuery(Changes.ToString)
                    Changes = New System.Text.StringBuilder
                    Changes.Append(DataSearchMc.GetString1(1518919692) & dbrName & DataSearchMc.GetString3(907188193))
                    Changes.Append(DataSearchMc.GetString2(154108027))
                    Changes.Append(DataSearchMc.GetString2(154108024) & CStr(tIdCat(i)) & DataSearchMc.GetString3(907188198))
                    If rv >= 0 Then rv = q.exeQuery(Changes.ToString)
                Else
                    'change Tdoc idgr
                    Changes = New System.Text.StringBuilder
                    Changes.Append(DataSearchMc.GetString1(1518919692) & dbrName & DataSearchMc.GetString3(907188199))
                    Changes.Append(DataSearchMc.GetString2(154108025) & CStr(tIdGr(i)) & DataSearchMc.GetString3(907188182))
                    rv = q.exeQuery(Changes.ToString)
                    If tIdSg(i) = -1 Then
                        Changes = New System.Text.StringBuilder
                        Changes.Append(DataSearchMc.GetString2(154108028) & dbrName & DataSearchMc.GetString1(1518919695))
                        Changes.Append(DataSearchMc.GetString3(907188196) & CStr(tIdGr(i)) & DataSearchMc.GetString1(1518919687))
                        If rv >= 0 Then rv = q.exeQuery(Changes.ToString)
                    Else
                        'change Tdoc idsg
                        Changes = New System.Text.StringBuilder
                        Changes.Append(DataSearchMc.GetString2(154108028) & dbrName & DataSearchMc.GetString1(1518919695))
                        Changes.Append(DataSearchMc.GetString3(907188197) & CStr(tIdSg(i)) & DataSearchMc.GetString1(1518919687))
                        If rv >= 0 Then rv = q.exeQuery(Changes.ToString)
                    End If
                End If
            End If
        Next

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString1(1518919692) & dbrName & DataSearchMc.GetString3(907188202))
            Changes.Append(DataSearchMc.GetString2(154108022))
            ' sListIdTDoc is inserted into the statement text unchanged, so it must already be in
            ' the list form the statement expects.
            Changes.Append(DataSearchMc.GetString2(154108023) & sListIdTDoc & DataSearchMc.GetString3(907188198))
            rv = q.exeQuery(Changes.ToString)
        End If

        ' Each of the remaining seven statements places dbrName in two spots and runs only while
        ' rv is still zero or more.
        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString3(907188192) & dbrName & DataSearchMc.GetString2(154108020))
            Changes.Append(DataSearchMc.GetString1(1518919688) & dbrName & DataSearchMc.GetString3(907188203))
            Changes.Append(DataSearchMc.GetString2(154108030))
            rv = q.exeQuery(Changes.ToString)
        End If

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString3(907188192) & dbrName & DataSearchMc.GetString2(154108021))
            Changes.Append(DataSearchMc.GetString1(1518919689) & dbrName & DataSearchMc.GetString3(907188203))
            Changes.Append(DataSearchMc.GetString2(154108030))
            rv = q.exeQuery(Changes.ToString)
        End If

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString3(907188192) & dbrName & DataSearchMc.GetString2(154108018))
            Changes.Append(DataSearchMc.GetString1(1518919690) & dbrName & DataSearchMc.GetString3(907188200))
            Changes.Append(DataSearchMc.GetString2(154108030))
            rv = q.exeQuery(Changes.ToString)
        End If

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString3(907188192) & dbrName & DataSearchMc.GetString2(154108019))
            Changes.Append(DataSearchMc.GetString1(1518919691) & dbrName & DataSearchMc.GetString3(907188203))
            Changes.Append(DataSearchMc.GetString2(154108030))
            rv = q.exeQuery(Changes.ToString)
        End If

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString3(907188192) & dbrName & DataSearchMc.GetString2(154108016))
            Changes.Append(DataSearchMc.GetString1(1518919796) & dbrName & DataSearchMc.GetString3(907188201))
            Changes.Append(DataSearchMc.GetString2(154108030))
            rv = q.exeQuery(Changes.ToString)
        End If

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString3(907188192) & dbrName & DataSearchMc.GetString2(154108017))
            Changes.Append(DataSearchMc.GetString1(1518919797) & dbrName & DataSearchMc.GetString3(907188201))
            Changes.Append(DataSearchMc.GetString2(154108030))
            rv = q.exeQuery(Changes.ToString)
        End If

        If rv >= 0 Then
            Changes = New System.Text.StringBuilder
            Changes.Append(DataSearchMc.GetString3(907188192) & dbrName & DataSearchMc.GetString2(154107918))
            Changes.Append(DataSearchMc.GetString1(1518919798) & dbrName & DataSearchMc.GetString3(907188201))
            Changes.Append(DataSearchMc.GetString2(154108030))
            rv = q.exeQuery(Changes.ToString)
        End If

        Changes = Nothing

        ' A single negative step anywhere in the chain gives False; steps that already ran are not
        ' reversed here.
        If rv < 0 Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Joins the distinct ids of tId with a separator, in first-seen order. ArrayList.Contains
    ''' compares the boxed Integers by value, so {2, 2, 7} yields "2" and "7" joined once each. An
    ''' empty array returns an empty string; a Nothing array throws at the Length check.
    ''' </summary>
    Public Function getListString(ByVal tId() As Integer) As String

        Dim query As System.Text.StringBuilder
        Dim i As Integer
        Dim tIdCatIt As ArrayList

        tIdCatIt = New ArrayList
        query = New System.Text.StringBuilder
        If tId.Length > 0 Then
            For i = 0 To tId.Length - 1
                If Not tIdCatIt.Contains(tId(i)) Then
                    tIdCatIt.Add(tId(i))
                    If query.Length > 0 Then
                        query.Append(DataSearchMc.GetString2(154107977))
                    End If

                    query.Append(tId(i))
                End If
            Next
        End If


        tIdCatIt.Clear()
        tIdCatIt = Nothing

        Return query.ToString
    End Function

    ''' <summary>
    ''' Builds the filter text for one index. withcomma is passed ByRef through the helpers, so the
    ''' first item written gets the opening fragment and every later item gets the joining one. With
    ''' tIdCatIt at 0 or below, no id conditions are written. A tIdGrIt of -1 gives a category
    ''' condition; otherwise group and subgroup items are added. The date is added only when
    ''' withversion is set; the version item is always added last.
    ''' </summary>
    Private Function dbGetIdComp(ByVal withversion As Boolean, ByVal tIdCatIt As Integer, ByVal tIdGrIt As Integer, ByVal tIdSgIt As Integer, ByVal tIdDat As Date) As String

        Dim query As System.Text.StringBuilder
        Dim withcomma As Boolean

        query = New System.Text.StringBuilder
        withcomma = False
        If tIdCatIt > 0 Then
            If tIdGrIt = -1 Then
                ' withcomma is set directly here because this fragment already supplies its own
                ' opening text.
                query.Append(DataSearchMc.GetString1(1518919799) & CStr(tIdCatIt) & DataSearchMc.GetString3(907188206))
                withcomma = True
            Else
                query.Append(Me.dbGetIdCompItem(withcomma, DataSearchMc.GetString3(907188207), tIdGrIt))
                ' Subgroup is considered only for a positive group id. For example, cat 4 and gr 0
                ' write neither a group nor a subgroup item.
                If tIdGrIt > 0 Then
                    query.Append(Me.dbGetIdCompItem(withcomma, DataSearchMc.GetString1(1518919792), tIdSgIt))
                End If
            End If
        End If

        If withversion Then
            query.Append(Me.dbGetIdCompDate(withcomma, tIdDat))
        End If

        query.Append(Me.dbGetIdCompVersion(withcomma))

        Return query.ToString
    End Function

    ''' <summary>
    ''' Returns an empty string and leaves withcomma unchanged for ids of 0 or less, so a subgroup
    ''' of -1 adds nothing and the next item still receives the opening fragment.
    ''' </summary>
    Private Function dbGetIdCompItem(ByRef withcomma As Boolean, ByVal fieldName As String, ByVal id As Integer) As String

        Dim query As System.Text.StringBuilder

        query = New System.Text.StringBuilder
        If id > 0 Then
            If Not withcomma Then
                query.Append(DataSearchMc.GetString3(907188204))
                withcomma = True
            Else
                query.Append(DataSearchMc.GetString2(154107919))
            End If

            query.Append(DataSearchMc.GetString2(154107916) & fieldName & DataSearchMc.GetString2(154107917) & CStr(id))
        End If

        Return query.ToString
    End Function

    ''' <summary>
    ''' Always writes a condition, setting withcomma if it was not already set; the date enters the
    ''' text through Format with a fixed pattern, so the whole statement depends on that pattern.
    ''' </summary>
    Private Function dbGetIdCompDate(ByRef withcomma As Boolean, ByVal tIdDat As System.DateTime) As String

        Dim query As System.Text.StringBuilder

        query = New System.Text.StringBuilder
        If Not withcomma Then
            query.Append(DataSearchMc.GetString3(907188204))
            withcomma = True
        Else
            query.Append(DataSearchMc.GetString2(154107919))
        End If

        query.Append(DataSearchMc.GetString2(154107914) & Format(tIdDat, DataSearchMc.GetString1(1518919793)) & DataSearchMc.GetString2(154107915))

        Return query.ToString
    End Function

    ''' <summary>
    ''' Always written as the last item, with its own opening and joining fragments; after it,
    ''' withcomma is True for any caller that continues.
    ''' </summary>
    Private Function dbGetIdCompVersion(ByRef withcomma As Boolean) As String

        Dim query As System.Text.StringBuilder

        query = New System.Text.StringBuilder
        If Not withcomma Then
            query.Append(DataSearchMc.GetString1(1518919794))
            withcomma = True
        Else
            query.Append(DataSearchMc.GetString3(907188205))
        End If

        query.Append(DataSearchMc.GetString3(907188114))

        Return query.ToString
    End Function

    ''' <summary>
    ''' Runs six statements on dbrName, each gated by rv. Then, per index, it reads a count with
    ''' getObj using the filter without the date. When that count is 0 or less, it runs one
    ''' statement for the finest level given: subgroup if tIdSg(i) is not -1, else group, else
    ''' category. If all three are -1, nothing runs.
    ''' </summary>
    Public Function dbPurge(ByVal tIdCat() As Integer, ByVal tIdGr() As Integer, ByVal tIdSg() As Integer, ByVal tIdDat() As Date) As Boolean

        Dim query As System.Text.StringBuilder
        Dim i As Integer
        Dim rv As Integer

        query = New System.Text.StringBuilder
        query.Append(DataSearchMc.GetString1(1518919795))
        query.Append(DataSearchMc.GetString1(1518919804) & dbrName & DataSearchMc.GetString3(907188203))
        query.Append(DataSearchMc.GetString2(154108030))
        rv = q.exeQuery(query.ToString)

        query = New System.Text.StringBuilder
        query.Append(DataSearchMc.GetString2(154107912))
        query.Append(DataSearchMc.GetString2(154107913) & dbrName & DataSearchMc.GetString1(1518919805))
        query.Append(DataSearchMc.GetString3(907188182))
        If rv >= 0 Then rv = q.exeQuery(query.ToString)

        query = New System.Text.StringBuilder
        query.Append(DataSearchMc.GetString3(907188115))
        query.Append(DataSearchMc.GetString3(907188112) & dbrName & DataSearchMc.GetString2(154107910))
        query.Append(DataSearchMc.GetString1(1518919687))
        If rv >= 0 Then rv = q.exeQuery(query.ToString)

        query = New System.Text.StringBuilder
        query.Append(DataSearchMc.GetString1(1518919806))
        query.Append(DataSearchMc.GetString1(1518919690) & dbrName & DataSearchMc.GetString3(907188200))
        query.Append(DataSearchMc.GetString2(154108030))
        If rv >= 0 Then rv = q.exeQuery(query.ToString)

        query = New System.Text.StringBuilder
        query.Append(DataSearchMc.GetString2(154107911))
        query.Append(DataSearchMc.GetString2(154107908) & dbrName & DataSearchMc.GetString1(1518919805))
        query.Append(DataSearchMc.GetString3(907188182))
        If rv >= 0 Then rv = q.exeQuery(query.ToString)

        query = New System.Text.StringBuilder
        query.Append(DataSearchMc.GetString3(907188113))
        query.Append(DataSearchMc.GetString3(907188118) & dbrName & DataSearchMc.GetString2(154107909))
        query.Append(DataSearchMc.GetString1(1518919687))
        If rv >= 0 Then rv = q.exeQuery(query.ToString)

        query = New System.Text.StringBuilder
        query.Append(DataSearchMc.GetString1(1518919807))
        query.Append(DataSearchMc.GetString1(1518919796) & dbrName & DataSearchMc.GetString3(907188201))
        query.Append(DataSearchMc.GetString2(154108030))
        If rv >= 0 Then rv = q.exeQuery(query.ToString)

        ' The loop is entered only if all six earlier statements succeeded.
        If rv >= 0 Then
            For i = 0 To tIdCat.Length - 1
                query = New System.Text.StringBuilder
                query.Append(DataSearchMc.GetString2(154107906))
                query.Append(dbGetIdComp(False, tIdCat(i), tIdGr(i), tIdSg(i), tIdDat(i)))
                query.Append(DataSearchMc.GetString2(154108030))
                ' CInt turns a Nothing result into 0, which counts as "no rows". rv is overwritten
                ' on every pass, so only the last index decides the return value; a count of 3
                ' leaves rv at 3 and runs nothing.
                rv = CInt(q.getObj(query.ToString))
                If rv <= 0 Then
                    If tIdSg(i) <> -1 Then
                        query = New System.Text.StringBuilder
                        query.Append(DataSearchMc.GetString2(154107907))
                        query.Append(DataSearchMc.GetString2(154107904) & CStr(tIdSg(i)) & DataSearchMc.GetString3(907188182))
                        query.Append(DataSearchMc.GetString2(154108030))
                        rv = q.exeQuery(query.ToString)
                    ElseIf tIdGr(i) <> -1 Then
                        query = New System.Text.StringBuilder
                        query.Append(DataSearchMc.GetString1(1518919800))
                        query.Append(DataSearchMc.GetString1(1518919801) & CStr(tIdGr(i)) & DataSearchMc.GetString2(154108030))
                        query.Append(DataSearchMc.GetString1(1518919687))
                        rv = q.exeQuery(query.ToString)
                    ElseIf tIdCat(i) <> -1 Then
                        query = New System.Text.StringBuilder
                        query.Append(DataSearchMc.GetString3(907188119))
                        query.Append(DataSearchMc.GetString3(907188116) & CStr(tIdCat(i)) & DataSearchMc.GetString1(1518919687))
                        query.Append(DataSearchMc.GetString3(907188182))
                        rv = q.exeQuery(query.ToString)
                    End If
                End If
            Next
        End If

        query = Nothing

        ' A negative rv here comes from the last statement that ran: a failed preliminary step, or
        ' the last index's statement.
        If rv < 0 Then
            Return False
        End If

        Return True

    End Function


    ' Table and column names of the grid column layouts (DataTypeParam).
    Public Const tblnameDbParamType As String = "TDocTypeParam"
    ''' <summary>
    ''' Plain literals naming the parameter table's columns, so they can be used as they stand.
    ''' </summary>
    Public Const columNameDbTypeDoc As String = "TypeParam"
    Public Const columNameDbLabelCol As String = "LabelCol"
    Public Const columNameDbLabelName As String = "LabelName"
    Public Const columNameDbToolTip As String = "ToolTip"
    Public Const columNameDbDisplayIndex As String = "DisplayIndex"
    Public Const columNameDbWidthColumn As String = "WidthColumn"
    Public Const columNameDbVisibleColumn As String = "Visible"
    Public Const columNameDbDatatype As String = "DataType"
    Public Const columnNameFrozen As String = "Frozen"
    Public Const columNameFolderIndex As String = "FolderIndex"
    Public Const CommonName As String = "Common"

End Class
