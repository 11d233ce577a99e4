' Builds and maintains an in-memory result table, dt, of document rows, with a DataGen helper
' doing all database access. getDocRes must run first. It loads the stored sTDocRes rows into dt.
' Then, from a caller's table of file ids, it fetches the matching sType rows and their sTDocFile
' rows, and dtSetDrValue turns each sType row into a new dt row. updateDocRes later refreshes one
' row of dt and can copy a document name to related rows. UpdateDelete runs batched deletes in one
' transaction, and UpdateChange and RejectChange pass straight through to DataGen.
Imports System.Text
Imports System.Globalization

Public Class DataDocSearchRes

    ''' <summary>
    ''' Result table filled by getDocRes and edited in place by updateDocRes. It is Nothing until
    ''' getDocRes runs, so updateDocRes returns False before then.
    ''' </summary>
    Public dt As DataTable
    ''' <summary>
    ''' Rows read from sTDocFile in getDocRes; each new dt row takes its metadata columns from the
    ''' one whose id matches.
    ''' </summary>
    Public dtTDoc As DataTable
    Public dbTableName As String = sTDocRes
    Private dbTableNameEnt As String = sEntity
    Private dbTableNameDocFile As String = sTDocFile
    Private dbTableNameType As String = sType
    Private Dga As DataGen
    Private ConnectionString As String
    ''' <summary>
    ''' Used only when dtSetDrValue builds the directory of a consolidated file.
    ''' </summary>
    Private PJName As String

    Public Sub New(ByVal ConnectionString As String, PJName As String)

        Dga = New DataGen(ConnectionString)
        Me.ConnectionString = ConnectionString
        Me.PJName = PJName

    End Sub

    ''' <summary>
    ''' Releases both tables and the DataGen helper. Dga is Nothing afterwards, so any later data
    ''' call on this instance throws.
    ''' </summary>
    Public Sub dispose()

        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()

        End If
        dt = Nothing
        If Not IsNothing(dtTDoc) Then
            dtTDoc.Clear()

        End If
        dtTDoc = Nothing

        Dga.dispose()
        Dga = Nothing

    End Sub

    Public Function getDocRes(ByVal dtTDocRes As DataTable) As Boolean

        Dim dr, drTDoc, drDocFile As DataRow
        Dim dtDocFile As DataTable
        Dim drFrom As DataRow

        Dim sbFields As StringBuilder
        Dim sbValues As StringBuilder
        Dim nIdType As Integer

        sbFields = New StringBuilder
        sbValues = New StringBuilder

        ' Starts dt from every stored sTDocRes row that has both an entity id and a type id; the
        ' rows built below are appended to this same table.
        dt = Dga.getTable(dbTableNameEnt, "select " _
                          & sTDocRes & "." & sId & "," _
                          & sTDocRes & "." & sIdTEntity & "," _
                          & sTDocRes & "." & sIdTType & "," _
                          & sTDocRes & "." & sIdTDocFile & "," _
                          & sTDocRes & "." & sName & "," _
                          & sTDocRes & "." & sExternalId _
                          & " from " & sTDocRes _
                          & vbLf & " where " _
                          & sTDocRes & "." & sIdTEntity & " is not null" _
                          & vbLf & " and " _
                          & sTDocRes & "." & sIdTType & " is not null")

        sbFields = New StringBuilder

        ' Builds the IN list from the caller's file ids, so ids 5 and 9 give "5,9".
        ' Convert.ToInt64 with invariant formatting keeps each entry a plain integer literal in
        ' any culture, and a DBNull id throws.
        For nRow As Integer = 0 To dtTDocRes.Rows.Count - 1
            If sbFields.Length > 0 Then
                sbFields.Append(strComma)
            End If

            sbFields.Append(Convert.ToInt64(dtTDocRes.Rows(nRow)(sIdTDocFile), CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture))
        Next

        ' With no ids the clause becomes "in (null)", which matches no row. dtDocFile then comes
        ' back empty and the later loops do nothing.
        dtDocFile = Dga.getTable(dbTableNameType, "select * from " & sType _
                                 & " where " & sType & "." & sId & " in (" _
                                 & If(sbFields.Length = 0, "null", sbFields.ToString) & ")")

        sbValues = New StringBuilder

        ' Second IN list: the sIdTEntity values of the fetched sType rows choose which sTDocFile
        ' rows are loaded into dtTDoc.
        For nRow As Integer = 0 To dtDocFile.Rows.Count - 1
            If sbValues.Length > 0 Then
                sbValues.Append(strComma)
            End If

            sbValues.Append(Convert.ToInt64(dtDocFile.Rows(nRow)(sIdTEntity), CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture))
        Next

        dtTDoc = Dga.getTable(dbTableNameDocFile, "select * from " & sTDocFile _
                              & " where " & sTDocFile & "." & sId & " in (" _
                              & If(sbValues.Length = 0, "null", sbValues.ToString) & ")")

        ' Each sType row yields one new dt row. Select(...)(0) needs an sTDocFile row whose id
        ' equals the row's sIdTType, and Rows.Find needs dtTDocRes to have a primary key;
        ' otherwise these lines throw. When Find matches nothing it returns Nothing, and the path
        ' is left empty.
        For nRow As Integer = 0 To dtDocFile.Rows.Count - 1
            drDocFile = dtDocFile.Rows(nRow)
            nIdType = drDocFile(sIdTType)
            drTDoc = dtTDoc.Select(sId & "=" & nIdType)(0)

            drFrom = dtTDocRes.Rows.Find(drDocFile(sId))
            dr = dt.NewRow
            dtSetDrValue(dr, drTDoc, drFrom, drDocFile)

            dt.Rows.Add(dr)
        Next

        sbFields = Nothing
        sbValues = Nothing

        If Not IsNothing(dtDocFile) Then
            dtDocFile.Clear()

        End If
        dtDocFile = Nothing

        ' True whenever dt was loaded, even if no rows were appended.
        If IsNothing(dt) Then
            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' Re-reads one document and one file and rewrites the dt row for that file. It must follow
    ''' getDocRes. Any exception, including a file id with no row in dt, is caught and returned as
    ''' False.
    ''' </summary>
    Public Function updateDocRes(ByVal idTDoc As Integer, ByVal idTDocFile As Integer) As Boolean

        Dim drDoc, drDocFile, dr As DataRow
        Dim docName As String
        Dim nRow As Integer
        Dim docRN As DataDoc = Nothing
        Dim docFileRN As DataDocFile = Nothing

        Try
            docRN = New DataDoc(ConnectionString)
            docFileRN = New DataDocFile(ConnectionString)

            ' And, unlike AndAlso, runs both loads even when the first one fails.
            If Not (docRN.getDocument(idTDoc) And docFileRN.getDocFile(idTDocFile)) Then
                Return False

            End If

            drDoc = docRN.dt.Rows(0)
            drDocFile = docFileRN.dt.Rows(0)

            ' The row is passed as its own source row, so its current Temp value stays as the
            ' path.
            dr = dt.Select(sIdTDocFile & "=" & idTDocFile)(0)
            dtSetDrValue(dr, drDoc, dr, drDocFile)

            ' For NumType 13 or 31, or for a consolidated file, every other dt row whose
            ' sIdTEntity equals idTDoc gets the refreshed name. The row updated above is skipped.
            If drDocFile(sNumType) = 13 Or drDocFile(sNumType) = 31 Or drDocFile(sIsConsolidated) = 1 Then

                docName = drDoc(sName).ToString

                For nRow = 0 To dt.Rows.Count - 1

                    If Not IsDBNull(dt.Rows(nRow)(sIdTEntity)) AndAlso dt.Rows(nRow)(sIdTEntity) = idTDoc Then
                        If dt.Rows(nRow)(sIdTDocFile) <> idTDocFile Then
                            dt.Rows(nRow)(sDocName) = docName
                        End If
                    End If

                Next

            End If

            Return True

        Catch exp As Exception
            Return False
        Finally
            ' Also runs after either Return, so both helpers are disposed on every path.
            If IsNothing(docRN) Then
            Else
                docRN.dispose()

            End If
            docRN = Nothing

            If IsNothing(docFileRN) Then
            Else
                docFileRN.dispose()

            End If
            docFileRN = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Fills drUpdate from three rows. drType supplies most columns, dr supplies the Temp path and
    ''' may be Nothing, and drFile supplies the id, the read-only and consolidated flags, the
    ''' directory and the folder id.
    ''' </summary>
    Private Sub dtSetDrValue(ByRef drUpdate As DataRow, ByVal drType As DataRow, ByVal dr As DataRow, _
                             ByVal drFile As DataRow)

        dtSetValue(drUpdate, sId, drFile(sIdTDocFile))
        dtSetValue(drUpdate, sIsPresent, 1)

        If Not IsNothing(dr) Then
            dtSetValue(drUpdate, sDocFilePath, dr("Temp"))
        Else
            dtSetValue(drUpdate, sDocFilePath, "")
        End If

        dtSetValue(drUpdate, sExternalId, drType(sExternalId))

        ' Only one of the two flags is written. Read-only files get the annotation-dirty flag and
        ' all others get IsShown 0, while the other column keeps whatever it held.
        If drFile(sIsReadOnly) = 1 Then
            dtSetValue(drUpdate, sIsDocFileAnnotDirty, 1)
        Else
            dtSetValue(drUpdate, sIsShown, 0)
        End If

        dtSetValue(drUpdate, sNumType, drType(sNumType))
        dtSetValue(drUpdate, sNum, drType(sNum))
        dtSetValue(drUpdate, sIdTypeParam, drType(sIdTypeParam))
        dtSetValue(drUpdate, sFreq, drType(sFreq))
        dtSetValue(drUpdate, sQte, drType(sQte))
        dtSetValue(drUpdate, sNumPage, drType(sNumPage))
        dtSetValue(drUpdate, sPropSize, drType(sPropSize))

        ' Consolidated files get a joined path with no separators: type directory, then PJName,
        ' then the folder id, so "D", "P" and 7 give "DP7". It goes under the Down column; other
        ' files copy their own directory into the Down-Ext column.
        If drFile(sIsConsolidated) = 1 Then
            dtSetValue(drUpdate, sDirectory & sAttIndexDown, drType(sDirectory) & "" & PJName & "" & drFile(sIdTDir) & "")
        Else
            dtSetValue(drUpdate, sDirectory & sAttIndexDown & sAttExt, drFile(sDirectory))
        End If

        dtSetValue(drUpdate, sDocFileExtId, drType(sDocFileExtId))
        dtSetValue(drUpdate, sDocFile & sAttIndex, drType(sDocFile & sAttIndex))
        dtSetValue(drUpdate, sDocment & sAttIndex, drType(sDocment & sAttIndex))
        dtSetValue(drUpdate, sTSection & sAttExt & sAttIndexDown, drType(sTSection & sAttExt & sAttIndexDown))
        dtSetValue(drUpdate, sDocFileName, drType(sDocFileName))

        drUpdate(sIdTDoc) = drType(sIdTDoc)
        drUpdate(sNumVersion) = drType(sNumVersion)
        drUpdate(sDateCreate) = drType(sDateCreate)
        drUpdate(sName) = drType(sName)
        drUpdate(sDateModif) = drType(sDateModif)
        drUpdate(sAuthor) = drType(sAuthor)
        drUpdate(sTitle) = drType(sTitle)
        drUpdate(sSubject) = drType(sSubject)
        drUpdate(sKeywords) = drType(sKeywords)
        drUpdate(sComment) = drType(sComment)
        drUpdate(sStatus) = drType(sStatus)
        drUpdate(sIsLocked) = drType(sIsLocked)
        drUpdate(sIsArchived) = drType(sIsArchived)
        drUpdate(sIsDeleted) = drType(sIsDeleted)
        drUpdate(sIdTParent) = drType(sIdTParent)

        ' Link is set only for rows with a parent: internal rows copy Link and external rows take
        ' ExternalRef as text. Rows without a parent keep their Link unchanged.
        If Not IsDBNull(drType(sIdTParent)) Then
            If drType(sIsExternal) = 0 Then
                drUpdate(sLink) = drType(sLink)
            Else
                drUpdate(sLink) = "" & drType(sExternalRef) & ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Collects delete statements for the given documents and runs them together in one DataGen
    ''' transaction. It returns ret as filled by addSqlDeleteCommand, which is empty when no ids are
    ''' given.
    ''' </summary>
    Public Function UpdateDelete(ByVal listIdTDoc As ArrayList) As ArrayList

        Dim ret As New ArrayList
        Dim sqlDir As String = sql & sqlD & sqlR & sEntity
        Dim sDc As String = ","

        Dim listSqlDel As New ArrayList
        Dim drdvRN As New DataDocFile(ConnectionString)
        Dim listResTDoc As New ArrayList
        Dim res As Integer

        If listIdTDoc.Count > 0 Then
            For nIdx As Integer = 0 To listIdTDoc.Count - 1

                listResTDoc.Add(listIdTDoc(nIdx))

            Next
        End If

        If listResTDoc.Count > 0 Then

            Dim docRN As New DataDoc(ConnectionString)
            ' Turns the documents into one comma-separated id string, then splits it so each id is
            ' handled on its own.
            Dim listIdDoc As String = docRN.getListIdFromDoc(listResTDoc)
            Dim listIdDocAr() As String = listIdDoc.Split(","c)

            Dim nAr As Integer


            For nAr = 0 To listIdDocAr.Length - 1

                ' For each id, addSqlDeleteCommand adds its statements first. Two more entries,
                ' built from sqlDir and sDc, follow them in the same transaction.
                drdvRN.addSqlDeleteCommand(listIdDocAr(nAr), listSqlDel, ret)
                listSqlDel.Add(Trim(sqlDir) & listIdDocAr(nAr) & "")
                listSqlDel.Add(Trim(sDc) & listIdDocAr(nAr) & "")

            Next

            res = Dga.exeInTransaction(dbTableNameEnt, listSqlDel)

            docRN.dispose()
            docRN = Nothing

        Else
            res = 0

        End If

        listSqlDel.Clear()
        listSqlDel = Nothing

        drdvRN.dispose()
        drdvRN = Nothing

        Return ret

    End Function

    ''' <summary>
    ''' Reads the sTDocRes rows whose sIdTDoc equals the given id. The Object argument is converted
    ''' to Int64 and formatted invariantly, so a non-numeric value throws before any query runs.
    ''' </summary>
    Public Function getEntity(ByVal idTentityDoc As Object) As DataTable

        Return Dga.getTable(dbTableNameEnt, "select * from " & sTDocRes _
                                 & " where " & sIdTDoc & "=" _
                                 & Convert.ToInt64(idTentityDoc, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture) & "")

    End Function

    ''' <summary>
    ''' Delegates to DataGen under the sTDocFile table name, the same name dtTDoc was loaded under.
    ''' </summary>
    Public Function UpdateChange() As Integer

        Return Dga.UpdateChange(dbTableNameDocFile)

    End Function


    Public Function RejectChange() As Integer

        Return Dga.RejectChange(dbTableNameDocFile)

    End Function

End Class
