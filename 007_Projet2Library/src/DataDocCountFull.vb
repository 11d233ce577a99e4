''' <summary>
''' Loads the current-version rows of the UZ table through DataGen into dt, optionally narrowing
''' them in memory with a filter built from a second table. The count and filter methods then run
''' DataTable.Select against that cached dt, so getDocCount must have filled dt before either is
''' called. loadDataDoc reads the DOC table directly over SQLite only to drive a progress bar.
''' Filter strings are assembled with a pair of helpers that use a ByRef flag to put AND or OR only
''' between terms. dispose releases dt and dbGen.
''' </summary>
Public Class DataDocCountFull
    ''' <summary>
    ''' Holds the result of the last getDocCount; getDocumentsCount and getNbDocFilter query it.
    ''' </summary>
    Public dt As DataTable
    ''' <summary>
    ''' Also prefixes the version condition, giving "DOC_VERSION.IS_CURRENT=1", and names the table
    ''' read by loadDataDoc.
    ''' </summary>
    Public dbTableName As String = "DOC"
    Private ReadOnly dbUserTableName As String = "UZ"
    Private dbGen As DataGen
    Private ReadOnly connectionStr As String

    Public Sub New(ConnectionString As String)
        dbGen = New DataGen(ConnectionString)
        connectionStr = ConnectionString
        dt = Nothing
    End Sub

    ''' <summary>
    ''' Clears and disposes dt, then disposes dbGen and sets both to Nothing, so later calls that
    ''' use either have nothing to work on.
    ''' </summary>
    Public Sub dispose()

        If dt IsNot Nothing Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If

        dbGen.dispose()
        dbGen = Nothing
    End Sub

    ''' <summary>
    ''' The six li* strings are not read; the filter comes only from dtPuDoc, one parenthesised AND
    ''' group per qualifying row, with groups joined by OR.
    ''' </summary>
    Public Function getDocCount(liET As String, liE As String, liEC As String, liDT As String, liC1 As String, liC2 As String, dtPuDoc As DataTable) As Boolean

        Dim _Where As System.Text.StringBuilder
        Dim _dt As DataTable
        Dim i As Integer
        Dim _rowset() As DataRow
        Dim _id As Integer
        Dim _or_done As Boolean
        Dim _and_done As Boolean

        If (dt Is Nothing) = False Then dt.Clear()

        _Where = New System.Text.StringBuilder
        _or_done = False

        If (dtPuDoc Is Nothing) = False Then

            If dtPuDoc.Rows.Count > 0 Then

                _id = dtPuDoc.Rows.Count - 1

                For i = 0 To _id

                    ' A row with both DP_DT_ID and DP_DD_TYPE_ID at -1 is skipped, so no empty
                    ' "()" group is written.
                    If dtPuDoc.Rows(i)("DP_DT_ID") > -1 Or dtPuDoc.Rows(i)("DP_DD_TYPE_ID") > -1 Then

                        _Where.Append(getOrIfNeeded(_or_done) & "(")
                        ' Reset for each group so a group never starts with AND, while _or_done
                        ' carries across rows.
                        _and_done = False

                        ' Each chain stops at the first -1: E_ID is tested only when DT_ID is set,
                        ' and C_ID only when E_ID is set. For example, DT 3, E -1, C 7, type 2,
                        ' DC1 5 gives "( DOC.DT_ID=3 AND  DOC.DD_TYPE_ID=2 AND  DOC.DC1_ID=5)".
                        If dtPuDoc.Rows(i)("DP_DT_ID") > -1 Then

                            _Where.Append(getAndIfNeeded(_and_done) & " DOC.DT_ID=" & dtPuDoc.Rows(i)("DP_DT_ID"))

                            If dtPuDoc.Rows(i)("DP_E_ID") > -1 Then

                                _Where.Append(getAndIfNeeded(_and_done) & " DOC.E_ID=" & dtPuDoc.Rows(i)("DP_E_ID"))

                                If dtPuDoc.Rows(i)("DP_C_ID") > -1 Then

                                    _Where.Append(getAndIfNeeded(_and_done) & " DOC.C_ID=" & dtPuDoc.Rows(i)("DP_C_ID"))

                                End If

                            End If

                        End If

                        If dtPuDoc.Rows(i)("DP_DD_TYPE_ID") > -1 Then

                            _Where.Append(getAndIfNeeded(_and_done) & " DOC.DD_TYPE_ID=" & dtPuDoc.Rows(i)("DP_DD_TYPE_ID"))

                            If dtPuDoc.Rows(i)("DP_DC1_ID") > -1 Then

                                _Where.Append(getAndIfNeeded(_and_done) + " DOC.DC1_ID=" & dtPuDoc.Rows(i)("DP_DC1_ID"))

                                If dtPuDoc.Rows(i)("DP_DC2_ID") > -1 Then

                                    _Where.Append(getAndIfNeeded(_and_done) + " DOC.DC2_ID=" & dtPuDoc.Rows(i)("DP_DC2_ID"))

                                End If

                            End If

                        End If

                        _Where.Append(")")

                    End If

                Next

            End If

        End If

        ' With at least one group, every current row is fetched and then filtered in memory.
        ' Otherwise the whole current set is kept as dt.
        If _Where.Length > 0 Then

            _dt = dbGen.getTable(dbUserTableName, " WHERE " + dbTableName + "_VERSION.IS_CURRENT=1")
            _rowset = _dt.Select(_Where.ToString())

            dt = New DataTable(dbUserTableName)
            ' Clone copies only the schema, replacing the table made on the line above. Rows are
            ' then copied by ItemArray, because a DataRow belongs to one table.
            dt = _dt.Clone()

            For i = 0 To _rowset.Length - 1
                dt.Rows.Add(_rowset(i).ItemArray)
            Next

        Else

            dt = dbGen.getTable(dbUserTableName, " WHERE " + dbTableName + "_VERSION.IS_CURRENT=1")

        End If

        ' Only the unfiltered branch can leave dt as Nothing, when getTable returns Nothing.
        If IsNothing(dt) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Each id above -1 adds an AND term; liIdTDoc is not read. Returns the number of dt rows that
    ''' match.
    ''' </summary>
    Public Function getDocumentsCount(idTEntityDocType As Integer, idTEntityDoc As Integer, idTContactDoc As Integer, idTDocType As Integer, idTDocClass1 As Integer, idTDocClass2 As Integer, codeWhen As Integer, dateSince As DateTime, dateUntil As DateTime, liIdTDoc As String) As Integer

        Dim _Where As System.Text.StringBuilder
        Dim _rowsets() As DataRow
        Dim _bDone As Boolean
        Dim _count As Integer

        _Where = New System.Text.StringBuilder
        _bDone = False

        If idTEntityDocType > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.DT_ID=" + idTEntityDocType.ToString)

        End If

        If idTEntityDoc > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.E_ID=" + idTEntityDoc.ToString)

        End If

        If idTContactDoc > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.C_ID=" + idTContactDoc.ToString)

        End If

        If idTDocType > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.DD_TYPE_ID=" + idTDocType.ToString)

        End If

        If idTDocClass1 > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.DC1_ID=" + idTDocClass1.ToString)

        End If

        If idTDocClass2 > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.DC2_ID=" + idTDocClass2.ToString)

        End If

        ' 1 matches DATE02 equal to dateSince, 2 matches dates strictly after it, and 3 matches
        ' dates strictly between dateSince and dateUntil. Any other value adds no date term. Dates
        ' are compared as yyyy-MM-dd text.
        If codeWhen = 1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append("(DOC.DATE02='" + Format(dateSince, "yyyy-MM-dd") + "')")

        ElseIf codeWhen = 2 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append("(DOC.DATE02>'" + Format(dateSince, "yyyy-MM-dd") + "')")

        ElseIf codeWhen = 3 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append("(DOC.DATE02>'" + Format(dateSince, "yyyy-MM-dd") + "')")
            ' A plain AND works here because the upper bound always follows the lower bound in the
            ' same call.
            _Where.Append(" AND ")
            _Where.Append("(DOC.DATE02<'" + Format(dateUntil, "yyyy-MM-dd") + "')")

        End If

        ' An empty filter makes Select return every row, so with all ids at -1 and codeWhen
        ' outside 1–3 the count is all of dt.
        _rowsets = dt.Select(_Where.ToString)

        _count = _rowsets.Length
        _rowsets = Nothing

        Return _count

    End Function

    ''' <summary>
    ''' Uses the same filter without type or class terms and returns the distinct DOC.DT_ID values
    ''' of matching rows, joined by " OR ". Returns "" when nothing matches and Nothing when the
    ''' filter is empty.
    ''' </summary>
    Public Function getNbDocFilter(idTEntityDocType As Integer, idTEntityDoc As Integer, idTContactDoc As Integer, codeWhen As Integer, dateSince As DateTime, dateUntil As DateTime) As String

        Dim _rowsets() As DataRow
        Dim i, _id_ec As Integer
        Dim _dt_id, _filter As String
        Dim _bDone As Boolean
        Dim _Where As System.Text.StringBuilder

        _bDone = False
        _dt_id = ""

        _Where = New System.Text.StringBuilder()

        If idTEntityDocType > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.DT_ID=" + idTEntityDocType.ToString)

        End If

        If idTEntityDoc > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.E_ID=" + idTEntityDoc.ToString)

        End If

        If idTContactDoc > -1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append(" DOC.C_ID=" + idTContactDoc.ToString)

        End If

        If codeWhen = 1 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append("(DOC.DATE02='" + Format(dateSince, "yyyy-MM-dd") + "')")

        ElseIf codeWhen = 2 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append("(DOC.DATE02>'" + Format(dateSince, "yyyy-MM-dd") + "')")

        ElseIf codeWhen = 3 Then

            _Where.Append(getAndIfNeeded(_bDone))
            _Where.Append("(DOC.DATE02>'" + Format(dateSince, "yyyy-MM-dd") + "')")
            _Where.Append(" AND ")
            _Where.Append("(DOC.DATE02<'" + Format(dateUntil, "yyyy-MM-dd") + "')")

        End If

        _filter = _Where.ToString

        If Not IsNothing(_filter) Then

            ' True for any non-empty string; an empty filter falls through to Return Nothing.
            If _filter > "" Then

                ' Sorting by DOC.DT_ID puts equal ids next to each other, so the loop drops
                ' duplicates by comparing only with the previous id.
                _rowsets = dt.Select(_filter, "DOC.DT_ID")

                _Where = New System.Text.StringBuilder()

                If IsNothing(_rowsets) Then

                    _dt_id = ""

                ElseIf _rowsets.Length <= 0 Then

                    _dt_id = ""

                Else

                    ' Starting at -1 makes the first row differ unless its id is -1. Sorted ids 2,
                    ' 2, 5 give "2 OR 5".
                    _id_ec = -1

                    For i = 0 To _rowsets.Length - 1

                        If _rowsets(i)("DOC.DT_ID") <> _id_ec Then

                            _id_ec = CInt(_rowsets(i)("DOC.DT_ID"))

                            If i > 0 Then

                                _Where.Append(" OR ")

                            End If

                            _Where.Append(_rowsets(i)("DOC.DT_ID"))

                        End If

                    Next

                    _dt_id = _Where.ToString

                End If

                Return _dt_id

            End If

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Reads every DOC row ordered by ID and counts them to step the bar. Nothing read is stored,
    ''' and dt is left as it is.
    ''' </summary>
    Public Sub loadDataDoc(ByVal progbar As System.Windows.Forms.ProgressBar, ByVal unitbar As Integer)

        Dim _ctr As Integer
        Dim _cmd As SQLite.SQLiteCommand = Nothing
        Dim _cnx As SQLite.SQLiteConnection
        Dim _reader As SQLite.SQLiteDataReader = Nothing
        Dim _idc As Integer

        _cnx = New SQLite.SQLiteConnection()
        _cnx.ConnectionString = connectionStr
        Try

        _cnx.Open()

        _cmd = _cnx.CreateCommand()

        _cmd.CommandText = "SELECT * FROM " + dbTableName + " ORDER BY ID"

        _reader = _cmd.ExecuteReader()

        _ctr = 0

        While _reader.Read()

            _ctr = _ctr + 1
            _idc = CInt(_reader("ID"))

            ' A unitbar of 0 or less turns off updates and avoids Mod by zero. With unitbar 50 and
            ' 120 rows, the bar steps at rows 50 and 100.
            If unitbar > 0 Then

                If _ctr Mod unitbar = 0 Then

                    progbar.PerformStep()
                    progbar.Refresh()
                    ' Lets the UI repaint and handle input while the read loop runs.
                    System.Windows.Forms.Application.DoEvents()

                End If

            End If

        End While

        Finally
            ' Runs even if Open or a read throws. The reader and command stay Nothing if Open
            ' fails, hence the checks.
            If _reader IsNot Nothing Then _reader.Close()
            If _cmd IsNot Nothing Then _cmd.Dispose()

            _cnx.Close()
            _cnx.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' The first call returns "" and sets the caller's flag; later calls return " AND ". Resetting
    ''' the flag starts a new list.
    ''' </summary>
    Private Function getAndIfNeeded(ByRef _and As Boolean) As String

        If _and Then
            Return " AND "
        End If

        _and = True

        Return ""

    End Function

    ''' <summary>
    ''' Works the same way as getAndIfNeeded, with " OR " as the separator.
    ''' </summary>
    Private Function getOrIfNeeded(ByRef _or As Boolean) As String

        If _or Then
            Return " OR "

        End If

        _or = True

        Return ""

    End Function

End Class
