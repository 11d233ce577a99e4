Imports System.Data.SQLite
Imports System.Text


Public Class DataDocCount
    Public dt As DataTable
    Public dbTableName As String
    Private ssCol As String
    Private _datagen As DataGen
    Private dbConStr As String

#Region "Constructor / Termination"

    ''' <summary>
    ''' Create Object
    ''' </summary>
    ''' <param name="ConnectionString">Connection string of the database</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ConnectionString As String)
        ' Every load in this class reads this whole view.
        dbTableName = "v_doc_count"
        ssCol = "id_t_doc"
        _datagen = New DataGen(ConnectionString)
        dbConStr = ConnectionString
        dt = Nothing
    End Sub

    ''' <summary>
    ''' Dispose Object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub dispose()
        ' dt may still be Nothing if no data was ever loaded.
        If Not dt Is Nothing Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        _datagen.dispose()
        _datagen = Nothing
    End Sub

#End Region

#Region "Load Data"

    ''' <summary>
    ''' Get Nb Doc of this doc
    ''' </summary>
    ''' <param name="liET">List of entity_doc type selected</param>
    ''' <param name="liE">List of entity_doc selected</param>
    ''' <param name="liEC">List of entity_contact selected</param>
    ''' <param name="liDT">List of doc type selected</param>
    ''' <param name="liC1">List of doc class 1 selected</param>
    ''' <param name="liC2">List of doc class 2 selected</param>
    ''' <param name="dtPuDoc">Search result for this doc (MORE INFO : STATS BOX)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDocCount(ByVal liET As String, ByVal liE As String, ByVal liEC As String, ByVal liDT As String, ByVal liC1 As String, ByVal liC2 As String, ByVal dtPuDoc As DataTable) As Boolean
        Dim _sb As StringBuilder
        Dim dtTemp As DataTable
        Dim idx As Integer
        Dim dr() As DataRow = Nothing
        Dim _firstor As Boolean
        Dim _firstand As Boolean

        ' Clear the previous data
        If Not dt Is Nothing Then
            ' The previous table is released before either branch below assigns a new one to dt.
            dt.Clear()
            dt.Dispose()
        End If

        ' Build the filter from the search result
        _sb = New StringBuilder
        _firstor = False
        If Not dtPuDoc Is Nothing Then
            If dtPuDoc.Rows.Count > 0 Then
                For idx = 0 To dtPuDoc.Rows.Count - 1
                    ' A search row adds a group only when its entity doc type or its doc type is
                    ' set. A value of -1 means not selected. Example filter:
                    ' "(id_t_entity_doc_type = 3 AND id_t_entity_doc = 7) OR (id_t_doc_type = 2)".
                    If dtPuDoc.Rows(idx)("id_t_entity_doc_type") > -1 Or dtPuDoc.Rows(idx)("id_t_doc_type") > -1 Then
                        _sb.Append(GetOrSeparator(_firstor) & "(")
                        _firstand = False

                        ' ENTITY DOC TYPE
                        If dtPuDoc.Rows(idx)("id_t_entity_doc_type") > -1 Then
                            _sb.Append(GetAndSeparator(_firstand) & "id_t_entity_doc_type = " & dtPuDoc.Rows(idx)("id_t_entity_doc_type"))
                            ' ENTITY DOC
                            If dtPuDoc.Rows(idx)("id_t_entity_doc") > -1 Then
                                _sb.Append(GetAndSeparator(_firstand) & "id_t_entity_doc = " & dtPuDoc.Rows(idx)("id_t_entity_doc"))
                                ' CONTACT DOC
                                If dtPuDoc.Rows(idx)("id_t_contact_doc") > -1 Then
                                    _sb.Append(GetAndSeparator(_firstand) & "id_t_contact_doc = " & dtPuDoc.Rows(idx)("id_t_contact_doc"))
                                End If
                            End If
                        End If

                        ' DOC TYPE
                        If dtPuDoc.Rows(idx)("id_t_doc_type") > -1 Then
                            _sb.Append(GetAndSeparator(_firstand) & "id_t_doc_type = " & dtPuDoc.Rows(idx)("id_t_doc_type"))
                            ' DOC CLASS 1
                            If dtPuDoc.Rows(idx)("id_t_doc_class_1") > -1 Then
                                _sb.Append(GetAndSeparator(_firstand) & "id_t_doc_class_1 = " & dtPuDoc.Rows(idx)("id_t_doc_class_1"))
                                ' DOC CLASS 2
                                If dtPuDoc.Rows(idx)("id_t_doc_class_2") > -1 Then
                                    _sb.Append(GetAndSeparator(_firstand) & "id_t_doc_class_2 = " & dtPuDoc.Rows(idx)("id_t_doc_class_2"))
                                End If
                            End If
                        End If

                        _sb.Append(")")
                    End If
                Next idx
            End If
        End If

        If _sb.Length > 0 Then
            ' The whole view is loaded and then filtered in memory with DataTable.Select, so the
            ' filter built above uses DataTable expression syntax rather than SQLite SQL.
            dtTemp = _datagen.getTable(ssCol, "SELECT * FROM " & dbTableName)
            dr = dtTemp.Select(_sb.ToString)

            dt = New DataTable(ssCol)
            dt = dtTemp.Clone
            ' The values are copied through ItemArray because a DataRow that belongs to dtTemp
            ' cannot be added to another table.
            For idx = 0 To dr.Length - 1
                dt.Rows.Add(dr(idx).ItemArray)
            Next idx
        Else
            dt = _datagen.getTable(ssCol, "SELECT * FROM " & dbTableName)
        End If

        ' Returns True only when no table could be loaded, and False on success.
        If IsNothing(dt) Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Filter all Doc Count"

    ''' <summary>
    ''' Get nb document corresponding to the principal document selected
    ''' </summary>
    ''' <param name="idTEntityDocType">Id from t_entity_doc_type</param>
    ''' <param name="idTEntityDoc">Id from t_entity_doc</param>
    ''' <param name="idTContactDoc">Id from t_contact_doc</param>
    ''' <param name="idTDocType">Id from t_doc_type</param>
    ''' <param name="idTDocClass1">Id from t_doc_class_1</param>
    ''' <param name="idTDocClass2">Id from t_doc_class_2</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDocumentsCount(ByVal idTEntityDocType As Integer, _
                                        ByVal idTEntityDoc As Integer, _
                                        ByVal idTContactDoc As Integer, _
                                        ByVal idTDocType As Integer, _
                                        ByVal idTDocClass1 As Integer, _
                                        ByVal idTDocClass2 As Integer, _
                                        ByVal codeWhen As Integer, _
                                        ByVal dateSince As Date, _
                                        ByVal dateUntil As Date, _
                                        ByVal liIdTDoc As String) As Integer
        Dim _fwhere As New StringBuilder
        Dim _firstterm As Boolean

        ' Build the where condition
        _firstterm = False
        If idTEntityDocType > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_entity_doc_type = " & CStr(idTEntityDocType))
        End If

        If idTEntityDoc > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_entity_doc = " & CStr(idTEntityDoc))
        End If

        If idTContactDoc > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_contact_doc = " & CStr(idTContactDoc))
        End If

        If idTDocType > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_doc_type = " & CStr(idTDocType))
        End If

        If idTDocClass1 > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_doc_class_1 = " & CStr(idTDocClass1))
        End If

        If idTDocClass2 > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_doc_class_2 = " & CStr(idTDocClass2))
        End If
        ' Apply the where condition
        Dim _dr() As DataRow = dt.Select(_fwhere.ToString)

        ' loop on rslt data to find the good line and feed the value
        Dim _nbTotal As Integer = 0

        Dim _row As Integer
        ' Adds up the "nb" column of the matching rows. Example: two rows with nb 4 and 6 return
        ' 10. No match returns 0.
        For _row = 0 To _dr.Length - 1
            _nbTotal += _dr(_row)("nb")
        Next

        _dr = Nothing

        Return _nbTotal


    End Function

#End Region

#Region "Get Nb Doc with filter"

    ''' <summary>
    ''' Get the nb doc corresponding to the filter
    ''' </summary>
    ''' <param name="idTEntityDocType">Id from t_entity_doc_type</param>
    ''' <param name="idTEntityDoc">Id from t_entity_doc</param>
    ''' <param name="idTContactDoc">Id from t_contact_doc</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getNbDocFilter(ByVal idTEntityDocType As Integer, _
                                        ByVal idTEntityDoc As Integer, _
                                        ByVal idTContactDoc As Integer, _
                                        ByVal codeWhen As Integer, _
                                        ByVal dateSince As Date, _
                                        ByVal dateUntil As Date) As String

        Dim _fwhere As New StringBuilder
        Dim _firstterm As Boolean = False
        Dim _lidocf As String = String.Empty

        Dim _drp() As DataRow

        ' Build the where condition
        If idTEntityDocType > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_entity_doc_type = " & CStr(idTEntityDocType))
        End If

        If idTEntityDoc > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_entity_doc = " & CStr(idTEntityDoc))
        End If

        If idTContactDoc > -1 Then
            _fwhere.Append(GetAndSeparator(_firstterm))
            _fwhere.Append("id_t_contact_doc = " & CStr(idTContactDoc))
        End If

        ' Apply the where condition
        _drp = dt.Select(_fwhere.ToString)

        ' loop on rslt data to find the good line and feed the value
        _fwhere = New StringBuilder

        If Not _drp Is Nothing Then
            If _drp.Length > 0 Then
                Dim _row As Integer
                For _row = 0 To _drp.Length - 1
                    If _row > 0 Then
                        _fwhere.Append(", ")
                    End If
                    ' Builds a list of the matching id_t_doc values joined with ", ", for example
                    ' "12, 15, 40".
                    _fwhere.Append(_drp(_row).Item("id_t_doc"))
                Next
                _lidocf = _fwhere.ToString
            Else
                ' When no row matches, "-1" is returned so that the result is never an empty list.
                _lidocf = "-1"
            End If
        Else
            _lidocf = "-1"
        End If

        Return _lidocf
    End Function

#End Region

#Region "Get if a doc is in the Filter"

    ''' <summary>
    ''' Get if the doc can be selected by a user (regarding the filter) (used by: user search)
    ''' </summary>
    ''' <param name="code"></param>
    ''' <param name="idTEntityDocType">Id from t_entity_doc_type</param>
    ''' <param name="idTEntityDoc">Id from t_entity_doc</param>
    ''' <param name="idTContactDoc">Id from t_contact_doc</param>
    ''' <param name="idTDocType">Id from t_doc_type</param>
    ''' <param name="idTDocClass1">Id from t_doc_class_1</param>
    ''' <param name="idTDocClass2">Id from t_doc_class_2</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getUserDocFilter(ByVal code As Integer, _
                                        ByVal idTEntityDocType As Integer, _
                                        ByVal idTEntityDoc As Integer, _
                                        ByVal idTContactDoc As Integer, _
                                        ByVal idTDocType As Integer, _
                                        ByVal idTDocClass1 As Integer, _
                                        ByVal idTDocClass2 As Integer, _
                                        ByVal dtTEntityType As DataTable, _
                                        ByVal dtTEntity As DataTable, _
                                        ByVal dtTContact As DataTable, _
                                        ByVal dtTDocType As DataTable, _
                                        ByVal dtTClass1 As DataTable, _
                                        ByVal dtTClass2 As DataTable, _
                                        ByRef filterEntDocType As String, _
                                        ByRef filterEntDoc As String, _
                                        ByRef filterContDoc As String, _
                                        ByRef filterDocType As String, _
                                        ByRef filterClass1 As String, _
                                        ByRef filterClass2 As String, _
                                        ByVal dtPuDoc As DataTable) As Boolean

        Dim idoc As DataRow() = GetUserFilter(code, idTEntityDocType, idTEntityDoc, idTContactDoc, idTDocType, idTDocClass1, idTDocClass2, dtPuDoc)

        ' The ByRef filter strings are written only when at least one row matches. Otherwise they
        ' keep their incoming values and the function returns False.
        If idoc.Length > 0 Then
            ' ENTITY TYPE
            filterEntDocType = GetColumnUserFilterDate("id_t_entity_doc_type", idoc, dtTEntityType)
            ' ENTITY
            filterEntDoc = GetColumnUserFilterDate("id_t_entity_doc", idoc, dtTEntity)
            ' CONTACT
            filterContDoc = GetColumnUserFilterDate("id_t_contact_doc", idoc, dtTContact)
            ' DOCTYPE
            filterDocType = GetColumnUserFilterDate("id_t_doc_type", idoc, dtTDocType)
            ' CLASS1
            filterClass1 = GetColumnUserFilterDate("id_t_doc_class_1", idoc, dtTClass1)
            ' CLASS2
            filterClass2 = GetColumnUserFilterDate("id_t_doc_class_2", idoc, dtTClass2)

            idoc = Nothing
            Return True
        Else
            idoc = Nothing
            Return False
        End If

    End Function
    ''' <summary>
    ''' Create Filter for user search to create filter for doc (Administrator Settings)
    ''' </summary>
    ''' <param name="code">Selection of the Where parameters</param>
    ''' <param name="idTEntityDocType">Id from t_entity_doc_type</param>
    ''' <param name="idTEntityDoc">Id from t_entity_doc</param>
    ''' <param name="idTContactDoc">Id from t_contact_doc</param>
    ''' <param name="idTDocType">Id from t_doc_type</param>
    ''' <param name="idTDocClass1">Id from t_doc_class_1</param>
    ''' <param name="idTDocClass2">Id from t_doc_class_2</param>
    ''' <param name="dtPuDoc">Search result for this doc (MORE INFO : STATS BOX) </param>
    ''' <returns></returns>
    ''' <remarks>Use by getUserDocFilter</remarks>
    Private Function GetUserFilter(ByVal code As Integer, ByVal idTEntityDocType As Integer, ByVal idTEntityDoc As Integer, ByVal idTContactDoc As Integer, ByVal idTDocType As Integer, ByVal idTDocClass1 As Integer, ByVal idTDocClass2 As Integer, ByVal dtPuDoc As DataTable) As DataRow()
        Dim _fwhere As New StringBuilder
        Dim _firstterm As Boolean

        ' Build the where condition
        If Not dtPuDoc Is Nothing Then
            If dtPuDoc.Rows.Count > 0 Then
                _firstterm = False
                ' A code of 1 filters only on the entity chain (type, entity, contact). Any other
                ' code filters only on the doc type chain (type, class 1, class 2).
                If code = 1 Then
                    If idTEntityDocType > -1 Then
                        _fwhere.Append(GetAndSeparator(_firstterm) & "id_t_entity_doc_type IN (" & CStr(idTEntityDocType) & ")")

                        If idTEntityDoc > -1 Then
                            _fwhere.Append(GetAndSeparator(_firstterm) & "id_t_entity_doc IN (" & CStr(idTEntityDoc) & ")")

                            If idTContactDoc > -1 Then
                                _fwhere.Append(GetAndSeparator(_firstterm) & "id_t_contact_doc IN (" & CStr(idTContactDoc) & ")")
                            End If
                        End If
                    End If
                Else
                    If idTDocType > -1 Then
                        _fwhere.Append(GetAndSeparator(_firstterm) & "id_t_doc_type IN (" & CStr(idTDocType) & ")")

                        If idTDocClass1 > -1 Then
                            _fwhere.Append(GetAndSeparator(_firstterm) & "id_t_doc_class_1 IN (" & CStr(idTDocClass1) & ")")

                            If idTDocClass2 > -1 Then
                                _fwhere.Append(GetAndSeparator(_firstterm) & "id_t_doc_class_2 IN (" & CStr(idTDocClass2) & ")")
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Apply the where condition
        If dtPuDoc Is Nothing Then
            Return New DataRow() {}
        End If
        Return dtPuDoc.Select(_fwhere.ToString)
    End Function


    ''' <summary>
    ''' Create the list of the distinct ids of a column for the selected rows.
    ''' When one row has no id, the list holds all the values of the column in the link DataTable.
    ''' </summary>
    ''' <param name="ColName">Column to used to join from the first DT</param>
    ''' <param name="dr">Rows of the first DT</param>
    ''' <param name="dtTtable">DT used for the Link</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetColumnUserFilterDate(ByVal ColName As String, ByVal dr As DataRow(), ByVal dtTtable As DataTable) As String
        Dim lilike As ArrayList
        Dim sb As StringBuilder

        ' Loop on line which have at least one child selected
        Dim idx As Integer
        Dim chaineor As Boolean = False

        If dr.Length > 0 Then

            lilike = New ArrayList
            For idx = 0 To dr.Length - 1
                ' If any selected row has no id (-1) in this column, the list is replaced by every
                ' value of the column in the link table. That list is joined with ", ", and the
                ' distinct list is joined with ",".
                If dr(idx).Item(ColName) > -1 Then
                    lilike.Add(dr(idx).Item(ColName))
                Else
                    chaineor = True
                    Exit For
                End If
            Next idx

            If chaineor Then
                ' One line has no value: take all the values of the link table
                lilike.Clear()
                lilike = Nothing
                sb = New StringBuilder
                For idx = 0 To dtTtable.Rows.Count - 1
                    If sb.Length > 0 Then
                        sb.Append(", ")
                    End If
                    ' dtTtable must hold a column with the same name as ColName.
                    sb.Append(dtTtable.Rows(idx)(ColName))
                Next idx

                Return sb.ToString
            ElseIf lilike.Count > 0 Then
                ' loop on distinct values and add them
                lilike.Sort()
                sb = New StringBuilder
                ' Real ids are never below -1, so -2 can never equal one and the first id is
                ' always written. This check skips duplicates only because the list was sorted
                ' first.
                Dim changeway As Integer = -2
                For idx = 0 To lilike.Count - 1
                    Dim idoc As Integer = CInt(lilike(idx))
                    If changeway <> idoc Then
                        If sb.Length > 0 Then
                            sb.Append(",")
                        End If
                        sb.Append(idoc)
                        changeway = idoc
                    End If
                Next idx

                lilike.Clear()
                lilike = Nothing
                Return sb.ToString
            Else
                lilike.Clear()
                lilike = Nothing
                Return Nothing
            End If
        Else
            ' Returns Nothing when no rows were passed.
            Return Nothing
        End If
    End Function


#End Region

#Region "filter Doc"

    ''' <summary>
    ''' Read all Doc counts and follow the progress
    ''' </summary>
    ''' <param name="progbar">Progress Bar</param>
    ''' <param name="unitbar">Unit Bar</param>
    ''' <remarks></remarks>
    Public Sub loadDataDoc(ByVal progbar As System.Windows.Forms.ProgressBar, ByVal unitbar As Integer)

        Dim cnx As SQLiteConnection
        Dim cmd As SQLiteCommand
        Dim rdr As SQLiteDataReader = Nothing

        Dim i As Integer = 0

        Dim idoc As Integer

        ' Open database connection
        cnx = New SQLiteConnection
        cnx.ConnectionString = dbConStr
        cnx.Open()

        ' Create the command
        cmd = cnx.CreateCommand
        cmd.CommandText = "SELECT * FROM " & dbTableName

        Try
            ' Read data
            rdr = cmd.ExecuteReader

            ' Rows are read only to advance the progress bar. Each row's "nb" value is read but not
            ' kept.
            Do While (rdr.Read() = True)
                i += 1
                idoc = CInt(rdr("nb"))
                If unitbar > 0 Then
                    ' Steps the bar once every unitbar rows. Example: 1000 rows with unitbar 50 give
                    ' 20 steps. A unitbar of 0 or less never moves the bar.
                    If i Mod unitbar = 0 Then
                        progbar.PerformStep()
                        progbar.Refresh()
                        ' DoEvents lets the form repaint and handle input while this loop runs on the
                        ' UI thread.
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If
            Loop
        Finally
            ' Close database connection.
            If Not rdr Is Nothing Then
                rdr.Close()
            End If
            cmd.Dispose()
            cnx.Close()
            cnx.Dispose()
        End Try

    End Sub

#End Region

#Region "Filter parts"

    ''' <summary>
    ''' Get the AND separator of a filter part
    ''' </summary>
    ''' <param name="isNotFirst">False for the first part of the filter</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetAndSeparator(ByRef isNotFirst As Boolean) As String
        ' The flag is passed ByRef, so the first call returns "" and sets it. Each later call
        ' returns " AND ". Reset the flag to False before building a new filter.
        If isNotFirst Then
            Return " AND "
        Else
            isNotFirst = True
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Get the OR separator of a filter part
    ''' </summary>
    ''' <param name="isNotFirst">False for the first part of the filter</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetOrSeparator(ByRef isNotFirst As Boolean) As String
        ' Works like GetAndSeparator but joins the groups with " OR ".
        If isNotFirst Then
            Return " OR "
        Else
            isNotFirst = True
            Return ""
        End If
    End Function

#End Region

End Class
