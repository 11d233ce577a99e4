' Stores, per document file, a blob of 4-byte code ids in the docfilemc table, and searches, lists
' and prunes those codes. setlistDoc first narrows the files by entity, type, class, date and
' version filters into the comma-separated listIdTDoc. getSearchedFilesMc then reads the blobs of
' those files, or of every file when the list is empty, and turns each code the caller asks for
' into a dtMC row with its 1-based position. getListeMc reads one file's codes back from dtMC in
' position order, so it depends on getSearchedFilesMc having run. remDocFromListDoc and
' replaceDocFromListDoc edit listIdTDoc in place, and purgeMc marks every code that no blob
' references as unused in a DataMc list.
Imports System.Windows.Forms

Public Class DataDocFileMc
    ''' <summary>
    ''' Filled by getMc with the rows of one file under the temp table name; UpdateInsert sends its
    ''' added rows back to dbTableName.
    ''' </summary>
    Public dt As DataTable
    ''' <summary>
    ''' Rebuilt on each getSearchedFilesMc call with one row per matched code, and later filtered by
    ''' getListeMc.
    ''' </summary>
    Public dtMC As DataTable
    Public dbTableName As String = DBT_docfilemc
    ''' <summary>
    ''' Comma-separated file ids with no spaces, such as "5,12,7". When empty, getSearchedFilesMc
    ''' applies no file restriction. When setlistDoc or remDocFromListDoc leaves no id, it holds "0"
    ''' instead, which restricts the search to file id 0.
    ''' </summary>
    Public listIdTDoc As Text.StringBuilder
    ''' <summary>
    ''' Number of docfilemc rows found by the last setlistDoc.
    ''' </summary>
    Public listIdTDocCount As Integer
    Private tempTableName As String = DBT_temp
    Private dtMCTableName As String = TB_docfilemc_DT_tableName
    Private dg As DataGen
    Private connString As String
    Public Sub New(ConnectionString As String)
        connString = ConnectionString
        dg = New DataGen(ConnectionString)
        listIdTDoc = New Text.StringBuilder

    End Sub
    ''' <summary>
    ''' dg is set to Nothing here, so every method that goes through dg fails after this call; the
    ''' list is reset to empty, which means no restriction.
    ''' </summary>
    Public Sub dispose()
        dg.dispose()
        dg = Nothing
        listIdTDoc = New Text.StringBuilder
    End Sub
    ''' <summary>
    ''' Loads into dt the stored row of one file, as used by UpdateInsert and the UpdateChange
    ''' calls. Returns False only when getTable gives Nothing.
    ''' </summary>
    Public Function getMc(ByVal idTDocFile As Integer) As Boolean

        dt = dg.getTable(tempTableName, "SELECT * FROM " & dbTableName & " WHERE " & TB_DOCFILE_ID & "=" & idTDocFile & ";")

        If IsNothing(dt) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Any list edits must be made before this call, because the query reads listIdTDoc. The alMC
    ''' entries must be boxed Long values: idMC is a Long, and ArrayList.Contains relies on
    ''' Long.Equals, which is False for a boxed Integer of the same value.
    ''' </summary>
    Public Function getSearchedFilesMc(alMC As ArrayList, progbar As ProgressBar, unitBar As Integer) As Boolean

        'alMC est l'array list des index de Mc du document pdf en cours
        dtMC = New DataTable(dtMCTableName)

        Dim idColumn As New DataColumn
        With idColumn
            .ColumnName = DBT_DOCFILEMC_ID
            .DataType = Type.GetType(DTN_int)
        End With
        dtMC.Columns.Add(idColumn)
        dtMC.Columns.Add(New DataColumn(TB_DOCFILE_ID, Type.GetType(DTN_int)))
        dtMC.Columns.Add(New DataColumn(TB_CONCLIMIT_IDT, Type.GetType(DTN_int)))
        dtMC.Columns.Add(New DataColumn(TB_DOCFILE_COL_NUM_PAGE, Type.GetType(DTN_int)))
        idColumn.Dispose()
        idColumn = Nothing

        Dim conn As SQLite.SQLiteConnection
        Dim cmd As SQLite.SQLiteCommand
        Dim dr As SQLite.SQLiteDataReader

        Dim drMC As DataRow
        Dim curIdDoc As Integer
        Dim idMC As Long
        Dim pos As Integer
        Dim nI As Integer
        Dim nv As Integer
        Dim bui() As Byte

        conn = New SQLite.SQLiteConnection
        conn.ConnectionString = connString
        conn.Open()
        cmd = conn.CreateCommand()

        ' A string compares greater than "" whenever it is non-empty, so an empty list reads the
        ' whole table, while "0" still goes through IN.
        If listIdTDoc.ToString > "" Then
            cmd.CommandText = "SELECT * FROM " & DBT_docfilemc & " WHERE " & TB_DOCFILE_ID & " IN (" & listIdTDoc.ToString & ")"
        Else
            cmd.CommandText = "SELECT * FROM " & DBT_docfilemc
        End If
        dr = cmd.ExecuteReader()
        dtMC.Rows.Clear()

        ' curIdDoc numbers the dtMC rows 1, 2, 3… across all files, so the ids are unique only
        ' within this call.
        curIdDoc = 1
        nv = 0
        Do While dr.Read()
            nv = nv + 1
            bui = dr.Item(TB_CONLIMITVALUE)
            pos = 1
            ' Each blob entry is 4 bytes, and pos counts entries from 1 whether or not they match.
            ' In a 12-byte blob holding codes 8, 3, 9 with alMC = {9}, a single row is added, with
            ' code 9 and position 3.
            For nI = 0 To bui.Length - 1 Step 4
                idMC = OxDt2Int(bui, nI)
                If alMC.Contains(idMC) Then
                    drMC = dtMC.NewRow
                    drMC.Item(DBT_DOCFILEMC_ID) = curIdDoc
                    drMC.Item(TB_DOCFILE_ID) = dr.Item(TB_DOCFILE_ID)
                    drMC.Item(TB_CONCLIMIT_IDT) = idMC
                    drMC.Item(TB_DOCFILE_COL_NUM_PAGE) = pos
                    dtMC.Rows.Add(drMC)
                    curIdDoc = curIdDoc + 1
                End If
                pos = pos + 1
            Next
            ' A unitBar of 0 or less turns progress off; otherwise the bar steps once every
            ' unitBar rows, and DoEvents keeps the form responsive during long reads.
            If unitBar > 0 Then
                If nv Mod unitBar = 0 Then
                    progbar.PerformStep()
                    progbar.Refresh()
                    Application.DoEvents()
                End If
            End If
        Loop
        Call conn.Close()
        Call conn.Dispose()

        ' The result depends on dt, the table getMc loads, and not on dtMC.
        If IsNothing(dt) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Two passes. The first collects the ids of the DBT_DOCFILE rows that pass whereFullFilter.
    ''' The second keeps only those ids that also have a docfilemc row, so files with no stored
    ''' codes drop out. Always returns True.
    ''' </summary>
    Public Function setlistDoc(Dest_idTentityDocType As Integer, Dest_idTentityDoc As Integer, Dest_idTContactDoc As Integer, Dest_idTDocType As Integer, Dest_idTDocClass1 As Integer, Dest_idTDocClass2 As Integer, codeWhen As Integer, dateSince As Date, dateUntil As Date, versionsCurrent As Boolean, versionslast As Integer, liIdTDoc As String) As Boolean

        Me.listIdTDoc = New Text.StringBuilder
        Dim dtConclim As DataTable = dg.getTable(DBT_temp, "SELECT * FROM " & DBT_DOCFILE & " WHERE " & whereFullFilter(Dest_idTentityDocType, Dest_idTentityDoc, Dest_idTContactDoc, Dest_idTDocType, Dest_idTDocClass1, Dest_idTDocClass2,
                                                                codeWhen,
                                                                dateSince, dateUntil, versionsCurrent, versionslast, liIdTDoc))

        Dim fi As Integer
        For fi = 0 To dtConclim.Rows.Count - 1
            If fi > 0 Then
                Me.listIdTDoc.Append(",")
            End If
            Me.listIdTDoc.Append(CStr(dtConclim.Rows.Item(fi).Item(DBT_DOCFILE_ID)))
        Next
        dtConclim.Clear()
        dtConclim = dg.getTable(DBT_temp, "SELECT * FROM " & DBT_docfilemc & " WHERE " & TB_DOCFILE_ID & " IN (" & Me.listIdTDoc.ToString & ")")

        ' The list is rebuilt from the docfilemc rows, so listIdTDocCount matches the number of
        ' ids written.
        Me.listIdTDoc = New Text.StringBuilder
        Me.listIdTDocCount = dtConclim.Rows.Count
        For fi = 0 To dtConclim.Rows.Count - 1
            If fi > 0 Then
                Me.listIdTDoc.Append(",")
            End If
            Me.listIdTDoc.Append(dtConclim.Rows(fi).Item(TB_DOCFILE_ID))
        Next
        ' An empty list would mean "no restriction" to getSearchedFilesMc, so "0" is written to
        ' keep the filtered search empty-handed.
        If Me.listIdTDoc.Length = 0 Then
            Me.listIdTDoc.Append("0")
        End If
        If IsNothing(dtConclim) = False Then
            dtConclim.Clear()
            dtConclim = Nothing
        End If
        Return True
    End Function
    ''' <summary>
    ''' Removes only the first whole occurrence of the id from listIdTDoc. Str puts a leading space
    ''' before positive numbers and Trim strips it. A hit counts only when it starts the list or
    ''' follows a comma, and ends the list or precedes one, so 12 never matches inside 112 or 123.
    ''' </summary>
    Public Sub remDocFromListDoc(idtDocFile As Integer)
        Dim ing As String = Trim(Str(idtDocFile))
        Dim isFirst As Boolean
        Dim isLast As Boolean
        Dim isBefore As Boolean
        Dim isAfter As Boolean
        Dim isEnd As Boolean = False
        Dim lastindexC As Integer = 1
        Dim lastindexF As Integer = 0
        While lastindexC > 0 And Not isEnd
            ' InStr is 1-based, so each later search starts just after the previous hit's end,
            ' lastindexF.
            lastindexC = InStr(lastindexF + 1, Me.listIdTDoc.ToString, ing, CompareMethod.Binary)
            If lastindexC > 0 Then
                isFirst = False
                isLast = False
                isBefore = False
                isAfter = False
                If lastindexC = 1 Then
                    'le premier doc rencontré dans la liste est 'nous' 
                    isBefore = True
                    isFirst = True
                Else
                    If Me.listIdTDoc.Chars(lastindexC - 2) = "," Then
                        'il est précédé d'une virgule
                        isBefore = True
                    End If
                End If
                lastindexF = lastindexC + ing.Length - 1
                If lastindexF = Me.listIdTDoc.ToString.Length Then
                    'le dernier doc rencontré dans la liste est 'nous' 
                    isAfter = True
                    isLast = True
                Else
                    If Me.listIdTDoc.Chars(lastindexF) = "," Then
                        'le doc se termine par une virgule
                        isAfter = True
                    End If
                End If
                ' The id is removed together with one neighbouring comma. In "5,12,7" the hit is
                ' at 3, the character before (index 1) and the one after (index 4) are commas, and
                ' Remove(1, 3) deletes ",12" to give "5,7". A first entry takes its trailing comma
                ' with it, and a sole entry leaves "".
                If isBefore And isAfter Then
                    'on supprime le doc
                    If isFirst And isLast Then
                        Me.listIdTDoc.Remove(lastindexC - 1, ing.Length)
                    ElseIf isFirst Then
                        Me.listIdTDoc.Remove(lastindexC - 1, ing.Length + 1)
                    Else
                        Me.listIdTDoc.Remove(lastindexC - 2, ing.Length + 1)
                    End If
                    isEnd = True
                Else
                    ' A bounded hit is impossible once the search start passes the end of the
                    ' list, so the loop stops there.
                    If lastindexF + 1 > Me.listIdTDoc.ToString.Length Then
                        isEnd = True
                    End If
                End If
            Else
                isEnd = True
            End If
        End While

        ' Removing the last id would leave "", which means no restriction, so "0" is put back as
        ' in setlistDoc.
        If Me.listIdTDoc.Length = 0 Then
            Me.listIdTDoc.Append("0")
        End If

    End Sub

    ''' <summary>
    ''' Swaps the first whole occurrence of lastIdtDocFile for idtDocFile, using the same
    ''' comma-boundary test as remDocFromListDoc. If the old id is not found, the list is unchanged.
    ''' </summary>
    Public Sub replaceDocFromListDoc(lastIdtDocFile As Integer, idtDocFile As Integer)
        Dim isFirst As Boolean
        Dim isLast As Boolean
        Dim isBefore As Boolean
        Dim isAfter As Boolean
        Dim isEnd As Boolean = False
        Dim indexD As Integer = 1
        Dim indexF As Integer = 0
        Dim ing As String = Trim(Str(lastIdtDocFile))
        Dim rep As String
        While indexD > 0 And Not isEnd
            indexD = InStr(indexF + 1, Me.listIdTDoc.ToString, ing, CompareMethod.Binary)
            If indexD > 0 Then
                isFirst = False
                isLast = False
                isBefore = False
                isAfter = False
                If indexD = 1 Then
                    'le premier doc rencontré dans la liste est 'nous' 
                    isBefore = True
                    isFirst = True
                Else
                    If Me.listIdTDoc.Chars(indexD - 2) = "," Then
                        'il est précédé d'une virgule
                        isBefore = True
                    End If
                End If
                indexF = indexD + ing.Length - 1
                If indexF = Me.listIdTDoc.ToString.Length Then
                    'le dernier doc rencontré dans la liste est 'nous' 
                    isAfter = True
                    isLast = True
                Else
                    If Me.listIdTDoc.Chars(indexF) = "," Then
                        'le doc se termine par une virgule
                        isAfter = True
                    End If
                End If
                If isBefore And isAfter Then
                    rep = Trim(Str(idtDocFile))
                    ' Replace is limited to the match's own range, zero-based indexD - 1 for
                    ' ing.Length characters, so the same digits elsewhere in the list stay
                    ' untouched.
                    Me.listIdTDoc.Replace(ing, rep,
                                          indexD - 1,
                                          ing.Length)
                    isEnd = True
                Else
                    If indexF + 1 > Me.listIdTDoc.ToString.Length Then
                        isEnd = True
                    End If
                End If
            Else
                isEnd = True
            End If
        End While

    End Sub

    ''' <summary>
    ''' Has an effect only when bufFilterMc is non-empty, and its text must be a valid
    ''' DataTable.Select expression over dtMC columns, since it is joined by AND to the file-id
    ''' test. When no row matches, ReDim to -1 leaves both arrays empty. When the filter is empty,
    ''' listMc and listPos are left as passed in.
    ''' </summary>
    Public Sub getListeMc(ByVal idTDocFile As Integer, ByVal bufFilterMc As String, ByVal pdfTextAsciiOri As String, ByRef listMc() As Integer, ByRef listPos() As Integer)
        Dim listeMcRem As String
        Dim sortMc As String
        If String.IsNullOrEmpty(bufFilterMc) = False Then
            listeMcRem = TB_DOCFILE_ID & "=" & idTDocFile
            ' The page column holds each code's position in the blob, so sorting by it returns the
            ' codes in their stored order, and listPos(i) goes with listMc(i).
            sortMc = TB_DOCFILE_COL_NUM_PAGE & " ASC"

            Dim dtr() As DataRow = dtMC.Select(bufFilterMc & " AND " & listeMcRem, sortMc)
            ReDim Preserve listMc(dtr.Length - 1)
            ReDim Preserve listPos(dtr.Length - 1)
            Dim nI As Integer
            For nI = 0 To dtr.Length - 1
                listMc(nI) = CInt(dtr(nI).Item(TB_CONCLIMIT_IDT))
                listPos(nI) = CInt(dtr(nI).Item(TB_DOCFILE_COL_NUM_PAGE))
            Next

        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the delete reports more than zero rows, so an already empty table
    ''' gives False.
    ''' </summary>
    Public Function remAllFiles()
        If dg.update("DELETE FROM " & dbTableName & ";") > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Overwrites the stored code blob of this file's row, or inserts the row when the file has
    ''' none. It always returns True, whatever the count.
    ''' </summary>
    Public Function updateMc(ByVal idTDocFile As Integer, ByVal bTMC() As Byte) As Boolean

        ' The count picks between overwriting the existing row's blob and inserting a new row; the
        ' final value of nb does not change the result.
        Dim nb As Integer = dg.getInt("SELECT COUNT(*) FROM " & dbTableName & " WHERE " & TB_DOCFILE_ID & " = " & idTDocFile & ";")
        Dim sql As Text.StringBuilder
        If nb > 0 Then
            nb = Me.dg.updateFile(Me.dbTableName, TB_CONLIMITVALUE, TB_DOCFILE_ID & "=" & idTDocFile, bTMC)
        Else
            sql = New Text.StringBuilder
            Call sql.Append("INSERT INTO " & dbTableName)
            Call sql.Append(" (" & TB_DOCFILE_ID & "," & TB_CONLIMITVALUE & ")")
            Call sql.Append(" VALUES")
            Call sql.Append(" (" & idTDocFile)
            ' The blob is not put into the SQL text. The ? marks a positional parameter, and bTMC
            ' is passed alongside it.
            sql.Append(",?)")
            nb = dg.insertWithFile(sql.ToString, bTMC)
            sql = Nothing
        End If
        Return True

    End Function

    Public Function UpdateChange() As Integer
        Return dg.UpdateChange(tempTableName)
    End Function
    Public Function UpdateChange(withSetDtId As Boolean) As Integer
        Return dg.UpdateChange(tempTableName, withSetDtId)

    End Function

    Public Function UpdateInsert() As Integer
        ' Added rows come from dt, so getMc must have filled it beforehand.
        Return dg.insertAddedRows(tempTableName, Me.dbTableName, dt, True)
    End Function

    Public Function RejectChange() As Integer
        Return dg.RejectChange(tempTableName)
    End Function

    ''' <summary>
    ''' Every helper takes hasOth by reference: the first clause added gets a leading space, and
    ''' each later one gets " AND ". whereLastversions always adds a clause, so the returned text is
    ''' never empty after WHERE. An entity type above 0 with entity -1 expands to the entity ids
    ''' found for that type; doc class 1 applies only with a doc type, and class 2 only with class
    ''' 1.
    ''' </summary>
    Private Function whereFullFilter(Dest_idTentityDocType As Integer, Dest_idTentityDoc As Integer, Dest_idTContactDoc As Integer, Dest_idTDocType As Integer, Dest_idTDocClass1 As Integer, Dest_idTDocClass2 As Integer, codeWhen As Integer, dateSince As Date, dateUntil As Date, versionsCurrent As Boolean, versionslast As Integer, liIdTDoc As String) As String

        Dim fi As Integer
        Dim rs As DataTable
        Dim wh As Text.StringBuilder
        Dim hasOth As Boolean
        Dim lid As Text.StringBuilder

        wh = New Text.StringBuilder
        hasOth = False
        lid = New Text.StringBuilder
        If Dest_idTentityDocType > 0 Then
            If Dest_idTentityDoc <> -1 Then
                Call wh.Append(whereField(hasOth, TB_DOCFILE_ENTITY, Dest_idTentityDoc))
                If Dest_idTContactDoc > 0 Then
                    Call wh.Append(whereField(hasOth, TB_DOCFILE_CONTACT, Dest_idTContactDoc))
                End If
            Else
                ' When no file has that entity type, lid stays empty and whereFieldIn adds
                ' nothing, so the entity filter is dropped.
                rs = dg.getTable(DBT_temp, "SELECT * FROM " & DBT_DOCFILE & " WHERE " & TB_DOCFILE_ENTITYTYPE & "=" & Dest_idTentityDocType & ";")
                For fi = 0 To rs.Rows.Count - 1
                    If fi > 0 Then
                        Call lid.Append(",")
                    End If
                    Call lid.Append(CStr(rs.Rows.Item(fi).Item(TB_DOCFILE_ENTITY)))
                Next
                Call wh.Append(whereFieldIn(hasOth, TB_DOCFILE_ENTITY, lid.ToString))
            End If
        End If
        If Dest_idTDocType > 0 Then
            Call wh.Append(whereField(hasOth, TB_DOCTYPE, Dest_idTDocType))
            If Dest_idTDocClass1 > 0 Then
                Call wh.Append(whereField(hasOth, TB_DCIT1, Dest_idTDocClass1))
                If Dest_idTDocClass2 > 0 Then
                    wh.Append(whereField(hasOth, TB_DCIT2, Dest_idTDocClass2))
                End If
            End If
        End If

        wh.Append(whereWhen(hasOth, codeWhen, dateSince, dateUntil))
        If IsNothing(liIdTDoc) = False Then
            If liIdTDoc.Length > 0 Then
                wh.Append(whereLiIdtDoc(hasOth, liIdTDoc))
            End If
        End If
        wh.Append(whereLastversions(hasOth, versionsCurrent, versionslast))
        Return wh.ToString
    End Function

    ''' <summary>
    ''' An id of 0 or less adds nothing and leaves hasOth unchanged, so an entity of 0 acts as no
    ''' filter.
    ''' </summary>
    Private Function whereField(ByRef hasOth As Boolean, colName As String, idVal As Integer) As String
        Dim oth As Text.StringBuilder
        oth = New Text.StringBuilder
        If idVal > 0 Then
            If hasOth = True Then
                Call oth.Append(" AND ")
            Else
                Call oth.Append(" ")
                hasOth = True
            End If
            oth.Append(" " & colName & " = " & idVal)
        End If
        Return oth.ToString
    End Function
    Private Function whereFieldIn(ByRef hasOth As Boolean, colName As String, listId As String) As String
        Dim oth As Text.StringBuilder
        oth = New Text.StringBuilder
        If listId > "" Then
            If hasOth = True Then
                Call oth.Append(" AND ")
            Else
                Call oth.Append(" ")
                hasOth = True
            End If
            oth.Append(" " & colName & " IN (" & listId & ")")
        End If
        Return oth.ToString
    End Function
    ''' <summary>
    ''' Code 1 keeps files created on or before dateSince, code 2 those on or after dateSince, and
    ''' code 3 those between dateSince and dateUntil inclusive. The dates are compared as text in
    ''' the DTN_date format. Codes of 0 or less add nothing.
    ''' </summary>
    Private Function whereWhen(ByRef hasOth As Boolean, codeWhen As Integer, dateSince As Date, dateUntil As Date) As String
        Dim oth As Text.StringBuilder
        oth = New Text.StringBuilder
        If codeWhen > 0 Then
            If hasOth = True Then
                Call oth.Append(" AND ")
            Else
                Call oth.Append(" ")
                hasOth = True
            End If

            Select Case codeWhen
                Case 1
                    Call oth.Append(TB_DOCFILE_CREDATE & " <=  '" & Format(dateSince, DTN_date) & "'")
                Case 2
                    Call oth.Append(TB_DOCFILE_CREDATE & " >=  '" & Format(dateSince, DTN_date) & "'")
                Case 3
                    oth.Append(TB_DOCFILE_CREDATE & " BETWEEN  '" & Format(dateSince, DTN_date) & "'")
                    oth.Append(" AND ")
                    oth.Append("'" & Format(dateUntil, DTN_date) & "'")
                Case Else
            End Select
        End If

        Return oth.ToString

    End Function
    Private Function whereLiIdtDoc(ByRef hasOth As Boolean, ByRef liIdTDoc As String) As String
        Dim oth As Text.StringBuilder
        oth = New Text.StringBuilder
        ' The text is put into IN ( … ) as given, so it must already be a comma-separated list of
        ' integers.
        If liIdTDoc > "" Then
            If hasOth = True Then
                Call oth.Append(" AND ")
            Else
                Call oth.Append(" ")
                hasOth = True
            End If
            oth.Append(TB_DOCFILE_ID & " IN ( " & liIdTDoc & " )")
        End If
        Return oth.ToString
    End Function
    ''' <summary>
    ''' versionslast 3 with versionsCurrent gives "V&lt;=3", versionslast 3 without it gives "V=3",
    ''' and versionslast 0 gives "V&gt;0". In each case the clause keeps only versions above 0 or
    ''' the chosen ones.
    ''' </summary>
    Private Function whereLastversions(ByRef hasOth As Boolean, versionsCurrent As Boolean, versionslast As Integer)
        Dim oth As Text.StringBuilder
        oth = New Text.StringBuilder

        If hasOth = True Then
            Call oth.Append(" AND ")
        Else
            Call oth.Append(" ")
            hasOth = True
        End If
        If versionslast > 0 Then
            If versionsCurrent = True Then
                Call oth.Append(TB_DOCFILE_V & "<=" & versionslast)
            Else
                oth.Append(TB_DOCFILE_V & "=" & versionslast)
            End If
        Else
            oth.Append(TB_DOCFILE_V & ">0")
        End If
        Return oth.ToString

    End Function

    ''' <summary>
    ''' Walks every docfilemc row, since WHERE 1 is true for each row in SQLite, and steps the bar
    ''' every unitbar rows as in getSearchedFilesMc. No row data is kept on the object.
    ''' </summary>
    Public Sub loadDataDoc(progbar As ProgressBar, unitbar As Integer)
        Dim conn As SQLite.SQLiteConnection
        Dim cmd As SQLite.SQLiteCommand
        Dim dr As SQLite.SQLiteDataReader
        Dim idDoc As Integer
        Dim nI As Integer

        conn = New SQLite.SQLiteConnection
        conn.ConnectionString = connString
        conn.Open()
        cmd = conn.CreateCommand()

        cmd.CommandText = "SELECT * FROM " & dbTableName & " WHERE 1"
        dr = cmd.ExecuteReader()

        nI = 0
        Do While dr.Read()
            nI = nI + 1
            idDoc = dr.Item(TB_DOCFILE_ID)
            If unitbar > 0 Then
                If nI Mod unitbar = 0 Then
                    progbar.PerformStep()
                    progbar.Refresh()
                    Application.DoEvents()
                End If
            End If
        Loop

        Call conn.Close()
        Call conn.Dispose()

    End Sub

    Public Sub loadDataDoc()
        Dim count As Integer
        Dim cmd As SQLite.SQLiteCommand
        Dim conn As SQLite.SQLiteConnection
        Dim dr As SQLite.SQLiteDataReader

        ' The connection is created before the count check, so Dispose at the end runs whether or
        ' not it was opened.
        conn = New SQLite.SQLiteConnection
        count = dg.getInt("SELECT COUNT(*) FROM " & dbTableName & ";")
        If count > 0 Then
            conn.ConnectionString = connString
            conn.Open()
            cmd = conn.CreateCommand()

            cmd.CommandText = "SELECT " & TB_CONJOIN_MC_IDT & " FROM " & dbTableName & ";"
            dr = cmd.ExecuteReader()

            Do While dr.Read()
            Loop

            Call conn.Close()
        End If
        Call conn.Dispose()

    End Sub
    ''' <summary>
    ''' Collects every 4-byte code id found in any blob, sorts them, and removes duplicates into
    ''' usedId. Each alMc index that is not a used id is then set to unusedMc. With used ids {2, 5}
    ''' and 8 entries, indexes 0, 1, 3, 4, 6 and 7 are marked. Every index below the highest used id
    ''' must exist in alMc. Always returns True.
    ''' </summary>
    Public Function purgeMc(ByVal oDataMc As DataMc)
        Dim allId As ArrayList
        Dim usedId As ArrayList
        Dim nI As Integer
        Dim idtDoc As Long

        Dim lastIdTDocuse As Integer
        Dim curPos As Integer
        Dim plusI As Integer

        Dim ctrI As Integer
        Dim bColIdtDoc() As Byte
        Dim dr As SQLite.SQLiteDataReader
        Dim cmdDocFile As SQLite.SQLiteCommand
        Dim conDocFile As SQLite.SQLiteConnection

        conDocFile = New SQLite.SQLiteConnection
        conDocFile.ConnectionString = connString
        conDocFile.Open()
        cmdDocFile = conDocFile.CreateCommand()
        cmdDocFile.CommandText = "SELECT " & TB_CONJOIN_MC_IDT & " FROM " & DBT_docfilemc

        dr = cmdDocFile.ExecuteReader()

        allId = New ArrayList

        While dr.Read
            bColIdtDoc = dr.Item(TB_CONJOIN_MC_IDT)
            For nI = 0 To bColIdtDoc.Length - 1 Step 4
                idtDoc = OxDt2Int(bColIdtDoc, nI)
                allId.Add(idtDoc)
            Next
        End While

        conDocFile.Close()
        conDocFile.Dispose()
        allId.Sort()
        usedId = New ArrayList

        ' -1 lies below any decoded id of 0 or more, so the first sorted id is always kept as new.
        lastIdTDocuse = -1
        For ctrI = 0 To allId.Count - 1
            idTDoc = allId.Item(ctrI)
            If lastIdTDocuse <> idTDoc Then
                usedId.Add(idTDoc)
                lastIdTDocuse = idTDoc
            End If
        Next

        curPos = 0
        For ctrI = 0 To usedId.Count - 1
            idTDoc = usedId.Item(ctrI)
            If idTDoc > curPos Then
                For plusI = curPos To idTDoc - 1
                    oDataMc.alMc(plusI) = oDataMc.unusedMc
                Next
            End If
            ' curPos skips the used id itself, so the next gap starts right after it.
            curPos = idTDoc + 1
        Next
        ' Entries after the highest used id are marked too; when no blob holds any id, curPos
        ' stays 0 and the whole list is marked.
        If oDataMc.alMc.Count > curPos Then
            For plusI = curPos To oDataMc.alMc.Count - 1
                oDataMc.alMc(plusI) = oDataMc.unusedMc
            Next
        End If

        ' The marks are only made in memory up to this call, which is given the connection string
        ' to persist them.
        Call oDataMc.UpdateChangeAl(True, connString)

        Return True

    End Function

End Class
