Imports System.Text
Imports System.Data.SQLite
Imports System.Windows.Forms

Public Class DataDoc
    ' The document type column that 010's frmDocSearchResult names for the sub-tables.
    Public Const F_DTYID As String = "DTYID"

    ''' <summary>
    ''' Working table shared across calls. getDocuments, getDocument and existFile replace it.
    ''' getNumVol, the first changeDocFile overload, setMail, UpdateChange, updateDateDoc and
    ''' UpdateDelete read or edit whatever it last held. dispose clears it.
    ''' </summary>
    Public dt As DataTable
    ''' <summary>
    ''' Table name spliced directly into the SQL text of many queries here. It is public, so a
    ''' caller that changes it redirects every statement built from it afterwards.
    ''' </summary>
    Public dbTableName As String = DataSearchMc.GetStringC(907187987)
    ''' <summary>
    ''' Name handed to oDataGen with getTable, UpdateChange, RejectChange and exeInTransaction.
    ''' Loads into dt and the later saves through UpdateChange and RejectChange all pass this same
    ''' name.
    ''' </summary>
    Private dbTableUser As String = DataSearchMc.GetStringB(154108093)
    ''' <summary>
    ''' Connection wrapper kept for the whole life of the instance and released by dispose. Several
    ''' methods instead create a short-lived DataGen on strConnection for their own queries.
    ''' </summary>
    Private oDataGen As DataGen
    ''' <summary>
    ''' Kept so that DataGen, DataDocVer, DataDocFile, DataDbGen and SQLiteConnection objects can be
    ''' created per call against the same database as oDataGen.
    ''' </summary>
    Private strConnection As String
    ''' <summary>
    ''' The _current fields cache the ids of the document found by getDocumentFromDocFile. The value
    ''' -1 means either that no lookup has succeeded yet or that the matching column was null on the
    ''' found row.
    ''' </summary>
    Private _currentidTdoc As Integer = -1
    Private _currentidTentityDocType As Integer = -1
    Private _currentidTentityDoc As Integer = -1
    Private _currentidTContactDoc As Integer = -1
    Private _currentidTDocType As Integer = -1
    Private _currentidTDocClass1 As Integer = -1
    Private _currentidTDocClass2 As Integer = -1

    ''' <summary>
    ''' The long-lived oDataGen and the stored string come from the same connection string, so
    ''' helpers created later per call reach the same database as the instance.
    ''' </summary>
    Public Sub New(ConnectionString As String)
        oDataGen = New DataGen(ConnectionString)
        strConnection = ConnectionString
    End Sub

    ''' <summary>
    ''' Clears and releases dt and oDataGen and sets both to Nothing; the Nothing checks make a
    ''' second call do nothing. Methods that use oDataGen would dereference Nothing after this.
    ''' </summary>
    Public Sub dispose()
        If IsNothing(dt) = False Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        If IsNothing(oDataGen) = False Then
            oDataGen.dispose()
            oDataGen = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Loads the document list into dt. The query is a select head chosen by code (1 picks one
    ''' fetched fragment, any other value another), then the table name, then the WHERE text built
    ''' by getDocFilter from all the filter arguments, then a closing fragment. Returns True
    ''' whenever getTable gives back a table, even one with zero rows, so an empty result shows only
    ''' in dt.Rows.Count.
    ''' </summary>
    Public Function getDocuments(
        code As Integer,
        idTEntityDocType As Integer,
        idTEntityDoc As Integer,
        idTContactDoc As Integer,
        idTDocType As Integer,
        idTDocClass1 As Integer,
        idTDocClass2 As Integer,
        codeWhen As Integer,
        dateSince As Date,
        dateUntil As Date,
        versionsCurrent As Boolean,
        versionslast As Integer,
        liIdTDoc As String) As Boolean

        Dim sqlSelectCount As New StringBuilder
        Dim where As Boolean = False

        sqlSelectCount.Append(DataSearchMc.GetStringA(1518919876))
        If code = 1 Then
            sqlSelectCount.Append(DataSearchMc.GetStringB(154108090))
        Else
            sqlSelectCount.Append(DataSearchMc.GetStringA(1518919877))
        End If
        sqlSelectCount.Append(DataSearchMc.GetStringA(1518919889) & dbTableName)

        '***********************************************************************
        ' Filtres
        '***********************************************************************
        sqlSelectCount.Append(getDocFilter(idTEntityDocType, idTEntityDoc, idTContactDoc, idTDocType, idTDocClass1, idTDocClass2, codeWhen, dateSince, dateUntil, versionsCurrent, versionslast, liIdTDoc))

        sqlSelectCount.Append(DataSearchMc.GetStringB(154108030))

        dt = oDataGen.getTable(dbTableUser, sqlSelectCount.ToString)
        sqlSelectCount = Nothing
        If IsNothing(dt) = False Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Replaces dt with the rows for one document id, which is concatenated into the query text
    ''' using its string form. As with getDocuments, True only means that a table came back;
    ''' getNumVol and changeDocFile later read row 0 of it.
    ''' </summary>
    Public Function getDocument(idTDoc As Object) As Boolean
        dt = oDataGen.getTable(dbTableUser, DataSearchMc.GetStringC(907187985) & dbTableName & DataSearchMc.GetStringA(1518919878) & idTDoc & DataSearchMc.GetStringB(154108030))
        If IsNothing(dt) = False Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Finds the document that owns a document file and fills the _current fields from the first
    ''' row. Returns False when the query gives no table or no rows, and then the fields keep
    ''' whatever they held before. The local dt shadows the field, so the shared working table is
    ''' left untouched, and the private DataGen is disposed before returning.
    ''' </summary>
    Public Function getDocumentFromDocFile(idTDocFile As Object) As Boolean
        Dim result As Boolean
        Dim dt As DataTable
        Dim dg As New DataGen(strConnection)
        dt = dg.getTable(dbTableUser, DataSearchMc.GetStringA(1518919782) & dbTableName & DataSearchMc.GetStringB(154108091) & idTDocFile & DataSearchMc.GetStringC(907188198))

        If IsNothing(dt) = False Then
            If dt.Rows.Count > 0 Then
                _currentidTdoc = CInt(dt.Rows(0)(DataSearchMc.GetStringB(154108094)))
                ' Every optional id is reset to -1 first, so a null column on this row cannot
                ' leave behind a value from an earlier lookup.
                _currentidTentityDocType = -1
                _currentidTentityDoc = -1
                _currentidTContactDoc = -1
                _currentidTDocType = -1
                _currentidTDocClass1 = -1
                _currentidTDocClass2 = -1
                ' The entity doc type is not read from this row but obtained by a second scalar
                ' query built around a value of the row, then converted with CInt.
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringA(1518919879))) = False Then
                    _currentidTentityDocType = CInt(dg.getInt(DataSearchMc.GetStringA(1518919872) & dt.Rows(0)(DataSearchMc.GetStringC(907187990)) & DataSearchMc.GetStringC(907188182)))
                End If
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringC(907187990))) = False Then
                    _currentidTentityDoc = CInt(dt.Rows(0)(DataSearchMc.GetStringB(154108088)))
                End If
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringA(1518919792))) = False Then
                    _currentidTContactDoc = CInt(dt.Rows(0)(DataSearchMc.GetStringC(907188092)))
                End If
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringB(154108053))) = False Then
                    _currentidTDocType = CInt(dt.Rows(0)(DataSearchMc.GetStringA(1518919933)))
                End If
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringC(907187991))) = False Then
                    _currentidTDocClass1 = CInt(dt.Rows(0)(DataSearchMc.GetStringB(154108050)))
                End If
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringA(1518919873))) = False Then
                    _currentidTDocClass2 = CInt(dt.Rows(0)(DataSearchMc.GetStringC(907187988)))
                End If
                result = True
            Else
                result = False
            End If
        Else
            result = False
        End If

        ' Only the local table and helper are released here; the shared dt field and oDataGen stay
        ' as they were.
        If IsNothing(dt) = False Then
            dt.Clear()
            dt = Nothing
        End If
        dg.dispose()
        dg = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Returns a fresh table of matching ids without touching the shared dt. It calls getDocFilter
    ''' with codeWhen 0, so no date clause is produced and the two Now arguments have no effect;
    ''' every other filter behaves as in getDocuments.
    ''' </summary>
    Public Function getIdDocuments(
        idTEntityDocType As Integer,
        idTEntityDoc As Integer,
        idTContactDoc As Integer,
        idTDocType As Integer,
        idTDocClass1 As Integer,
        idTDocClass2 As Integer,
        versionsCurrent As Boolean,
        versionslast As Integer,
        liIdTDoc As String) As DataTable

        Dim sqlSelectCount As New StringBuilder
        Dim where As Boolean = False

        sqlSelectCount.Append(DataSearchMc.GetStringA(1518919874))
        sqlSelectCount.Append(DataSearchMc.GetStringA(1518919889) & dbTableName)

        '***********************************************************************
        ' Filtres
        '***********************************************************************
        sqlSelectCount.Append(getDocFilter(idTEntityDocType, idTEntityDoc, idTContactDoc, idTDocType, idTDocClass1, idTDocClass2, 0, Now, Now, versionsCurrent, versionslast, liIdTDoc))

        sqlSelectCount.Append(DataSearchMc.GetStringC(907188182))

        Dim dt As DataTable = oDataGen.getTable(dbTableUser, sqlSelectCount.ToString)
        sqlSelectCount = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Turns a list of document file ids into a separated list of document ids plus earlier version
    ''' rows. The input ids are joined and placed inside one query. For each document row returned,
    ''' the row's value is appended, then DataDocVer loads that document's versions and all version
    ''' rows except the final one are appended too.
    ''' </summary>
    Public Function getListIdFromDocFile(alIdTDocFile As ArrayList) As String
        Dim sqlSelect As New StringBuilder
        Dim dt As DataTable
        Dim ddv As DataDocVer
        Dim dg As DataGen

        '***********************************************************************
        ' Build SELECT
        '***********************************************************************
        For i As Integer = 0 To alIdTDocFile.Count - 1 Step 1
            ' The separator goes before every element except the first, so the ids 4, 9 and 12
            ' give 4, separator, 9, separator, 12.
            If sqlSelect.Length > 0 Then
                sqlSelect.Append(DataSearchMc.GetStringB(154107977))
            End If
            sqlSelect.Append(alIdTDocFile(i))
        Next

        dg = New DataGen(strConnection)
        dt = dg.getTable(DataSearchMc.GetStringB(154108089), DataSearchMc.GetStringA(1518919875) & sqlSelect.ToString & DataSearchMc.GetStringC(907187989))

        If IsNothing(dt) = False Then
            If dt.Rows.Count > 0 Then
                ' The builder is replaced only when rows came back. With no rows, the text
                ' returned is the joined input file ids built above.
                sqlSelect = New StringBuilder
                ddv = New DataDocVer(strConnection)
                For i As Integer = 0 To dt.Rows.Count - 1 Step 1
                    If sqlSelect.Length > 0 Then
                        sqlSelect.Append(DataSearchMc.GetStringB(154107977))
                    End If
                    sqlSelect.Append(dt.Rows(i)(DataSearchMc.GetStringB(154108094)))

                    '***********************************************************************
                    ' Recuperer les versions du document
                    '***********************************************************************
                    ddv.getDocVer(CInt(dt.Rows(i)(DataSearchMc.GetStringA(1518919683))))
                    ' ddv.dt is read straight after getDocVer for this row. With more than one
                    ' version row, rows 0 to Count-2 are added, so a document whose versions fill
                    ' 3 rows contributes rows 0 and 1 and leaves out the final row.
                    If IsNothing(ddv.dt) = False Then
                        If ddv.dt.Rows.Count > 1 Then
                            For versionN As Integer = 0 To ddv.dt.Rows.Count - 2 Step 1
                                sqlSelect.Append(DataSearchMc.GetStringB(154107977) & ddv.dt.Rows(versionN)(DataSearchMc.GetStringB(154108094)))
                            Next
                        End If
                    End If
                Next

                '***********************************************************************
                ' Liberer les ressources
                '***********************************************************************
                ddv.dispose()
                ddv = Nothing
            End If
        End If

        ' The local DataGen and table are released here; ddv was already disposed inside the
        ' branch that created it.
        dg.dispose()
        dg = Nothing
        dt.Clear()
        dt = Nothing
        Return sqlSelect.ToString
    End Function

    ''' <summary>
    ''' Expands document ids into those ids plus the values of their earlier version rows, in one
    ''' text list. For each input id, the id is appended, then DataDocVer loads its versions and
    ''' rows 0 to Count-2 are appended. A document with a single version row adds nothing extra.
    ''' UpdateDelete splits this result on commas and passes each part through CInt, so every
    ''' element must be numeric.
    ''' </summary>
    Public Function getListIdFromDoc(alIdTDoc As ArrayList) As String
        Dim sqlSelect As New StringBuilder
        Dim sqlSelectDelete As New StringBuilder

        '***********************************************************************
        ' Declare DataDocVer
        '***********************************************************************
        Dim ddv As New DataDocVer(strConnection)

        '***********************************************************************
        ' Build SELECT
        '***********************************************************************
        For i As Integer = 0 To alIdTDoc.Count - 1 Step 1
            ' Input ids are joined with one fetched fragment. Version values are prefixed with
            ' another fragment, so both kinds sit between elements of the same list.
            If sqlSelect.Length > 0 Then
                sqlSelect.Append(DataSearchMc.GetStringA(1518919928))
            End If
            sqlSelect.Append(alIdTDoc(i))
            ' CInt on each ArrayList element requires every entry to convert to an Integer; a
            ' non-numeric entry throws here.
            ddv.getDocVer(CInt(alIdTDoc(i)))
            If IsNothing(ddv.dt) = False Then
                ' Example: an input id whose version table holds 3 rows yields that id followed by
                ' the values from rows 0 and 1.
                If ddv.dt.Rows.Count > 1 Then
                    For j As Integer = 0 To ddv.dt.Rows.Count - 2 Step 1
                        sqlSelect.Append(DataSearchMc.GetStringC(907188183) & ddv.dt.Rows(j)(DataSearchMc.GetStringB(154108094)))
                    Next
                End If
            End If
        Next

        '***********************************************************************
        ' Dispose
        '***********************************************************************
        ddv.dispose()
        ddv = Nothing

        Return sqlSelect.ToString
    End Function

    ''' <summary>
    ''' Collects, across all given documents, the version rows that lie before the last numVersion+1
    ''' rows of each document's version table. A document contributes only when it has more than one
    ''' version row and numVersion is at most Count-2. The chosen rows are joined by a separator
    ''' fragment in one shared list.
    ''' </summary>
    Public Function getListIdVersionsFromDoc(alIdTDoc As ArrayList, numVersion As Integer) As String
        Dim sqlSelect As New StringBuilder
        Dim sqlSelectDelete As New StringBuilder

        '***********************************************************************
        ' Build SELECT
        '***********************************************************************
        Dim ddv As New DataDocVer(strConnection)
        For i As Integer = 0 To alIdTDoc.Count - 1 Step 1
            ddv.getDocVer(CInt(alIdTDoc(i)))
            If IsNothing(ddv.dt) = False Then
                If ddv.dt.Rows.Count > 1 Then
                    If numVersion <= ddv.dt.Rows.Count - 2 Then
                        ' Worked bounds: with 5 version rows and numVersion 1, the guard 1 <= 3
                        ' passes and j runs from 0 to 5-1-1-1 = 2, so rows 0, 1 and 2 are listed
                        ' and rows 3 and 4 are not. With numVersion 0, rows 0 to 3 are listed.
                        ' With numVersion 4, the guard 4 <= 3 fails and the document adds nothing.
                        For j As Integer = 0 To ddv.dt.Rows.Count - 1 - numVersion - 1 Step 1
                            ' The builder is shared by all documents, so the separator check also
                            ' places one between the last row of one document and the first row of
                            ' the next.
                            If sqlSelect.Length > 0 Then
                                sqlSelect.Append(DataSearchMc.GetStringB(154107977))
                            End If
                            sqlSelect.Append(ddv.dt.Rows(j)(DataSearchMc.GetStringB(154108094)))
                        Next
                    End If
                End If
            End If
        Next

        '***********************************************************************
        ' Dispose
        '***********************************************************************
        ddv.dispose()
        ddv = Nothing

        Return sqlSelect.ToString
    End Function

    ''' <summary>
    ''' Every _current getter returns -1 until getDocumentFromDocFile has found a row, and -1 for
    ''' any column that was null on that row.
    ''' </summary>
    Public Function getCurrentidTDoc() As Integer
        Return _currentidTdoc
    End Function

    Public Function getCurrentidTentityDocType() As Integer
        Return _currentidTentityDocType
    End Function

    Public Function getCurrentidTentityDoc() As Integer
        Return _currentidTentityDoc
    End Function

    Public Function getCurrentidTContactDoc() As Integer
        Return _currentidTContactDoc
    End Function
    Public Function getCurrentidTDocType() As Integer
        Return _currentidTDocType
    End Function
    Public Function getCurrentidTDocClass1() As Integer
        Return _currentidTDocClass1
    End Function
    Public Function getCurrentidTDocClass2() As Integer
        Return _currentidTDocClass2
    End Function

    ''' <summary>
    ''' Looks up an existing document by file name, narrowed by the choice held in oDocChoice, and
    ''' returns its id, or -1 when nothing matches. code chooses the extra criteria: 1 appends a
    ''' closing fragment, 2 also matches creation date, sender and recipient, and any other value
    ''' adds neither. The shared dt is replaced on every call. The ByRef arguments are only
    ''' overwritten on a match.
    ''' </summary>
    Public Function existFile(code As Integer, fileName As String, oDocChoice As DocChoice, ByRef dateCreaFile As Date, ByRef dateMajFile As Date, ByRef sender As String, ByRef recipient As String, ByRef labelVersion As String) As Integer
        Dim result As Integer
        Dim sqlSearchIdTDoc As String
        Dim table As String = DataSearchMc.GetStringC(907187994)
        Dim sqlSelect As New StringBuilder
        sqlSelect.Append(DataSearchMc.GetStringA(1518919782) & dbTableName)

        ' getDocFilter gets codeWhen 0, so no date clause is added. versionsCurrent is True
        ' exactly when versionsLast is non-zero, and a versionsLast of 0 or below makes the
        ' version helper write its fixed fragment instead of a count.
        sqlSearchIdTDoc = getDocFilter(oDocChoice.idTentityDocType, oDocChoice.idTentityDoc, oDocChoice.idTContactDoc, oDocChoice.idTDocType, oDocChoice.idTDocClass1, oDocChoice.idTDocClass2, 0, Now, Now, oDocChoice.versionsLast <> 0, oDocChoice.versionsLast, Nothing)

        '***********************************************************************
        ' Verifier qu'il reste au moins un fichier dans la selection
        '***********************************************************************
        If sqlSearchIdTDoc > DataSearchMc.GetStringC(907188181) Then
            ' The filter text is compared as a string against a fetched fragment. When it sorts
            ' after that fragment, the filter is joined to the select and the file name condition
            ' follows; otherwise only the file name condition is used, with a different pair of
            ' fragments. In both branches, each occurrence of one fragment in fileName is replaced
            ' by another before fileName is wrapped.
            sqlSelect.Append(DataSearchMc.GetStringC(907187995) & sqlSearchIdTDoc)
            sqlSelect.Append(DataSearchMc.GetStringA(1518919884) & Replace(fileName, DataSearchMc.GetStringA(1518919866), DataSearchMc.GetStringC(907187992)) & DataSearchMc.GetStringA(1518919866))
        Else
            sqlSelect.Append(DataSearchMc.GetStringB(154108086) & Replace(fileName, DataSearchMc.GetStringB(154107915), DataSearchMc.GetStringA(1518919789)) & DataSearchMc.GetStringB(154107915))
        End If

        If code = 1 Then
            sqlSelect.Append(DataSearchMc.GetStringB(154108030))
        ElseIf code = 2 Then
            ' code 2 adds three conditions: the incoming dateCreaFile formatted with a fetched
            ' pattern, and sender and recipient, each given the same replace-then-wrap treatment
            ' as fileName. These ByRef values are read here before a match may overwrite them
            ' below.
            sqlSelect.Append(DataSearchMc.GetStringB(154108087) & Format(dateCreaFile, DataSearchMc.GetStringA(1518919793)) & DataSearchMc.GetStringB(154107915))
            sqlSelect.Append(DataSearchMc.GetStringA(1518919885) & Replace(sender, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))
            sqlSelect.Append(DataSearchMc.GetStringB(154108084) & Replace(recipient, DataSearchMc.GetStringB(154107915), DataSearchMc.GetStringA(1518919789)) & DataSearchMc.GetStringA(1518919886))
        End If

        '***********************************************************************
        ' Execute la requete
        '***********************************************************************
        dt = oDataGen.getTable(table, sqlSelect.ToString)
        ' Only the first matching row is used. Its two dates go through CDate, so on a match those
        ' columns must not be null.
        If IsNothing(dt) = False AndAlso dt.Rows.Count > 0 Then
            dateCreaFile = CDate(dt.Rows(0)(DataSearchMc.GetStringB(154108085)))
            dateMajFile = CDate(dt.Rows(0)(DataSearchMc.GetStringB(154108095)))

            ' A null label column yields a fixed fetched fragment rather than Nothing.
            If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringC(907187993))) = False Then
                labelVersion = CStr(dt.Rows(0)(DataSearchMc.GetStringB(154108082)))
            Else
                labelVersion = DataSearchMc.GetStringA(1518919732)
            End If

            ' Sender and recipient are only returned for code 2; with any other code the caller's
            ' values stay as passed. A null column gives a fixed fragment.
            If code = 2 Then
                '***********************************************************************
                ' Sender
                '***********************************************************************
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringA(1518919887))) = False Then
                    sender = CStr(dt.Rows(0)(DataSearchMc.GetStringC(907187998)))
                Else
                    sender = DataSearchMc.GetStringB(154107982)
                End If

                '***********************************************************************
                ' Recipient
                '***********************************************************************
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringA(1518919880))) = False Then
                    recipient = CStr(dt.Rows(0)(DataSearchMc.GetStringC(907187999)))
                Else
                    recipient = DataSearchMc.GetStringB(154107982)
                End If
            End If

            ' The returned id comes from another column of the same row, converted with CInt.
            result = CInt(dt.Rows(0)(DataSearchMc.GetStringA(1518919683)))
        Else
            result = -1
        End If

        Return result
    End Function

    ''' <summary>
    ''' Gives the connector for the next condition and tracks whether one has been written. The
    ''' first call, with eof False, returns the opening fragment and sets eof to True; every later
    ''' call returns the joining fragment. Three filters in getNbDocFilter therefore produce
    ''' opening, joining, joining.
    ''' </summary>
    Private Function addWHEREfilter(ByRef eof As Boolean) As String
        If eof = True Then
            Return DataSearchMc.GetStringB(154107919)
        Else
            eof = True
            Return DataSearchMc.GetStringB(154108083)
        End If
    End Function

    ''' <summary>
    ''' Builds a filter from up to three ids and, when at least one applies, returns values read
    ''' from the matching rows. Here an id applies when it is greater than -1, so 0 is a real filter
    ''' value, unlike getDocFilter, where only ids above 0 count. Returns Nothing when no id
    ''' applies, a fixed fragment when the query gives no rows, and otherwise the values joined by a
    ''' separator.
    ''' </summary>
    Public Function getNbDocFilter(
        idTEntityDocType As Integer,
        idTEntityDoc As Integer,
        idTContactDoc As Integer,
        codeWhen As Integer,
        dateSince As Date,
        dateUntil As Date) As String

        Dim result As String
        Dim sqlFilter As String
        Dim sqlSelect As StringBuilder
        Dim dt As DataTable
        Dim dg As DataGen
        Dim where As Boolean = False

        sqlSelect = New StringBuilder

        '***********************************************************************
        ' Document Type
        '***********************************************************************
        If idTEntityDocType > -1 Then
            sqlSelect.Append(addWHEREfilter(where))
            sqlSelect.Append(DataSearchMc.GetStringA(1518919881) & idTEntityDocType)
        End If

        '***********************************************************************
        ' Entites Doc
        '***********************************************************************
        If idTEntityDoc > -1 Then
            sqlSelect.Append(addWHEREfilter(where))
            sqlSelect.Append(DataSearchMc.GetStringA(1518919882) & idTEntityDoc)
        End If

        '***********************************************************************
        ' Entites Contact
        '***********************************************************************
        If idTContactDoc > -1 Then
            sqlSelect.Append(addWHEREfilter(where))
            sqlSelect.Append(DataSearchMc.GetStringA(1518919883) & idTContactDoc)
        End If

        sqlFilter = sqlSelect.ToString
        ' The query runs only when the filter text compares greater than a fetched fragment;
        ' otherwise Nothing is returned without any database call.
        If IsNothing(sqlFilter) = False AndAlso sqlFilter > DataSearchMc.GetStringC(907188181) Then
            sqlSelect = New StringBuilder
            sqlSelect.Append(DataSearchMc.GetStringC(907187996))
            sqlSelect.Append(sqlFilter)
            sqlSelect.Append(DataSearchMc.GetStringB(154108030))

            '***********************************************************************
            ' Execute
            '***********************************************************************
            dg = New DataGen(strConnection)
            dt = dg.getTable(DataSearchMc.GetStringA(1518919988), sqlSelect.ToString)
            sqlSelect = New StringBuilder
            If IsNothing(dt) = False AndAlso dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1 Step 1
                    ' The separator is written before every value but the first, so rows holding
                    ' 3, 5 and 8 give 3, separator, 5, separator, 8.
                    If i > 0 Then
                        sqlSelect.Append(DataSearchMc.GetStringC(907188183))
                    End If
                    sqlSelect.Append(dt.Rows(i)(DataSearchMc.GetStringA(1518919989)))
                Next
                result = sqlSelect.ToString
            Else
                result = DataSearchMc.GetStringB(154108080)
            End If
            sqlSelect = Nothing
            ' The private DataGen and the table are released before the result is returned.
            dg.dispose()
            dg = Nothing
            dt.Clear()
            dt = Nothing
            Return result
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the file rows of one document from a per-call DataGen, with the id concatenated as
    ''' given. The table is handed to the caller, and getFirstDocFile reads its first row.
    ''' </summary>
    Public Function getDocFileList(idTDoc As Object) As DataTable
        Dim dg As New DataGen(strConnection)
        Return dg.getTable(DataSearchMc.GetStringA(1518919990), DataSearchMc.GetStringC(907187997) & idTDoc & DataSearchMc.GetStringB(154108030))
    End Function

    ''' <summary>
    ''' Returns a fetched column of the first file row, or -1 when the table has no rows. The table
    ''' is cleared afterwards because only the single value is kept.
    ''' </summary>
    Public Function getFirstDocFile(idTDoc As Object) As Integer
        Dim result As Integer
        Dim dt As DataTable = getDocFileList(idTDoc)
        If IsNothing(dt) = False Then
            If dt.Rows.Count > 0 Then
                result = CInt(dt.Rows(0)(DataSearchMc.GetStringC(907187984)))
            Else
                result = -1
            End If
        Else
            result = -1
        End If
        dt.Clear()
        dt = Nothing
        Return result
    End Function

    ''' <summary>
    ''' The volume number (column NumVol, as 010's 3D result view names it) of the first row that
    ''' getDocument loaded.
    ''' </summary>
    Public Function getNumVol() As Integer
        ' dt is shared, so whichever of getDocuments, getDocument or existFile ran last decides
        ' which row 0 is read. An empty table or a null value throws here.
        Return CInt(dt.Rows(0)("NumVol"))
    End Function

    ''' <summary>
    ''' Reads one value from the first row of a per-call query for the document; the default 0 is
    ''' returned when there are no rows.
    ''' </summary>
    Public Function getMainFileType(idTDoc As Object) As Integer
        Dim result As Integer = 0
        Dim dg As New DataGen(strConnection)
        Dim dt As DataTable = dg.getTable(DataSearchMc.GetStringB(154108081), DataSearchMc.GetStringA(1518919991) & idTDoc & DataSearchMc.GetStringC(907187970))
        If dt.Rows.Count > 0 Then
            result = CInt(dt.Rows(0)(DataSearchMc.GetStringB(154108238)))
        End If
        dt.Clear()
        dt = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Returns a document's notes. The document is identified directly by idTdoc or, when idTdoc is
    ''' -1, through idtdocfile, where a scalar query first finds the owning document. If the id is
    ''' still negative after that step, Nothing is returned; otherwise the scalar result is
    ''' converted with CStr.
    ''' </summary>
    Public Function getDocNotes(idTdoc As Integer, idtdocfile As Integer) As String
        Dim notes As String

        '***********************************************************************
        ' Pas d'id TDoc
        '***********************************************************************
        If idTdoc = -1 Then
            idTdoc = CInt(oDataGen.getInt(DataSearchMc.GetStringA(1518919984) & idtdocfile))
        End If

        If idTdoc >= 0 Then
            notes = CStr(oDataGen.getObj(DataSearchMc.GetStringC(907187971) & idTdoc))
        Else
            notes = Nothing
        End If
        Return notes

    End Function

    Public Function getAllDocNotes() As DataTable
        Return oDataGen.getTable(dbTableUser, DataSearchMc.GetStringA(1518919985))
    End Function

    ''' <summary>
    ''' Makes two scalar lookups in a row. The first maps the file id to a number; only when that
    ''' number is 0 or more does the second fetch the name by it. Otherwise Nothing is returned.
    ''' </summary>
    Public Function getDocFileName(idtdocfile As Integer) As String
        Dim numFile As Integer

        numFile = CInt(oDataGen.getInt(DataSearchMc.GetStringB(154108239) & idtdocfile))
        If numFile >= 0 Then
            Return CStr(oDataGen.getObj(DataSearchMc.GetStringC(907187968) & numFile))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Saves edits made to the shared dt. With updateDate True, every row in Modified state first
    ''' gets the current time in a fetched column; Added and Deleted rows are not stamped. With no
    ''' pending changes, 0 is returned without a database call. Otherwise oDataGen.UpdateChange
    ''' saves under dbTableUser, and when that reports -1 the method falls back to updateDateDoc,
    ''' which writes each modified row with its own statement.
    ''' </summary>
    Public Function UpdateChange(updateDate As Boolean) As Integer
        Dim result As Integer

        If updateDate = True Then
            For irow As Integer = 0 To dt.Rows.Count - 1 Step 1
                If dt.Rows(irow).RowState = DataRowState.Modified Then
                    dt.Rows(irow)(DataSearchMc.GetStringC(907187969)) = Now
                End If
            Next
        End If

        If IsNothing(dt.GetChanges) = False Then
            result = oDataGen.UpdateChange(dbTableUser)
            If result = -1 Then
                result = updateDateDoc()
            End If
        Else
            result = 0
        End If
        Return result

    End Function

    ''' <summary>
    ''' Writes each Modified row of dt as its own update statement. Every column is set except two
    ''' skipped names, which are compared case-insensitively, and the row is matched by a fetched id
    ''' column. Returns the number of rows written when at least one succeeded, -1 when none
    ''' succeeded and at least one failed, and 0 when dt had no Modified rows. Any exception gives
    ''' -1.
    ''' </summary>
    Private Function updateDateDoc() As Integer
        Dim result As Integer
        Try
            Dim sqlSelect As StringBuilder
            Dim colName As String
            Dim strDate As String
            Dim nbCol As Integer
            Dim errorUpdate As Boolean = False
            Dim nbRowChangeSuccess As Integer = 0
            For irowDt As Integer = 0 To dt.Rows.Count - 1 Step 1
                If dt.Rows(irowDt).RowState = DataRowState.Modified Then
                    nbCol = 0
                    sqlSelect = New StringBuilder
                    sqlSelect.Append(DataSearchMc.GetStringC(907188176) & dbTableName & DataSearchMc.GetStringB(154108236))
                    For icolDt As Integer = 0 To dt.Columns.Count - 1 Step 1
                        colName = dt.Columns(icolDt).ColumnName
                        If String.Compare(colName, DataSearchMc.GetStringB(154108094), True) <> 0 And String.Compare(colName, DataSearchMc.GetStringB(154108237), True) <> 0 Then
                            ' The separator goes before every written column but the first,
                            ' counted by nbCol, so skipped columns never leave a doubled
                            ' separator.
                            If nbCol > 0 Then
                                sqlSelect.Append(DataSearchMc.GetStringA(1518919928))
                            End If
                            ' Each value is formatted according to its column. A null uses a fixed
                            ' fragment. A column whose DataType equals the type resolved from one
                            ' fetched name is given the replace-then-wrap text treatment, and one
                            ' matching another resolved type is formatted with a fetched pattern.
                            ' All others use invariant culture, so numbers keep a dot as decimal
                            ' separator on any locale.
                            If IsDBNull(dt.Rows(irowDt)(icolDt)) Then
                                sqlSelect.Append(colName & DataSearchMc.GetStringA(1518919986))
                            ElseIf dt.Columns(icolDt).DataType = Type.GetType(DataSearchMc.GetStringB(154107984)) Then
                                sqlSelect.Append(colName & DataSearchMc.GetStringC(907187974) & Replace(CStr(dt.Rows(irowDt)(icolDt)), DataSearchMc.GetStringA(1518919866), DataSearchMc.GetStringC(907187992)) & DataSearchMc.GetStringA(1518919866))
                            ElseIf dt.Columns(icolDt).DataType = Type.GetType(DataSearchMc.GetStringC(907187975)) Then
                                strDate = Format(dt.Rows(irowDt)(icolDt), DataSearchMc.GetStringA(1518919793))
                                sqlSelect.Append(colName & DataSearchMc.GetStringC(907187974) & strDate & DataSearchMc.GetStringA(1518919866))
                            Else
                                sqlSelect.Append(colName & DataSearchMc.GetStringC(907187972) & Convert.ToString(dt.Rows(irowDt)(icolDt), Globalization.CultureInfo.InvariantCulture))
                            End If
                            nbCol = nbCol + 1
                        End If
                    Next
                    ' The row is matched by a column value read from the row's current version.
                    sqlSelect.Append(DataSearchMc.GetStringC(907188067) & dt.Rows(irowDt)(DataSearchMc.GetStringA(1518919683)))
                    sqlSelect.Append(DataSearchMc.GetStringB(154108030))
                    If oDataGen.update(sqlSelect.ToString) <> -1 Then
                        nbRowChangeSuccess = nbRowChangeSuccess + 1
                        ' AcceptChanges on success clears the Modified state, so a later
                        ' UpdateChange does not send this row again; rows that failed keep their
                        ' state.
                        dt.Rows(irowDt).AcceptChanges()
                    Else
                        errorUpdate = True
                    End If
                End If
            Next
            ' Example: 3 Modified rows of which 2 save give a result of 2, even though one row
            ' failed and stays Modified.
            If nbRowChangeSuccess > 0 Then
                result = nbRowChangeSuccess
            ElseIf errorUpdate = True Then
                result = -1
            End If
        Catch ex As Exception
            result = -1
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds and runs one batch of statements for every row of dt marked Deleted, covering its
    ''' version rows as well. The ids are read through DataRowVersion.Original, because a deleted
    ''' DataRow throws when its current values are read. Each id is expanded with getListIdFromDoc.
    ''' For every resulting id, the DataDocFile and DataDocVer commands are queued first, followed
    ''' by three statements, the last of which targets dbTableName. The list runs in one
    ''' exeInTransaction call.
    ''' </summary>
    Public Function UpdateDelete() As Boolean
        Dim sqlDeleteDoc As String = DataSearchMc.GetStringB(154108234)
        Dim sqlDeleteDocFile As String = DataSearchMc.GetStringC(907187973)
        Dim sqlDeleteTDoc As String = DataSearchMc.GetStringA(1518919987) & dbTableName & DataSearchMc.GetStringC(907187978)
        Dim alSql As ArrayList
        Dim ddf As DataDocFile
        Dim ddvToSup As DataDocVer
        Dim sListId As String
        Dim listId() As String
        Dim success As Integer

        alSql = New ArrayList
        ddf = New DataDocFile(strConnection)

        '***********************************************************************
        ' Cette liste doit contenir tous les IdTDoc des Document devant être supprimer
        '***********************************************************************
        Dim alIdTSupprime As New ArrayList

        ' With no Deleted rows, the id list stays empty, no statement runs, and only the helper
        ' objects are released.
        If dt.Rows.Count > 0 Then
            For irowDt As Integer = 0 To dt.Rows.Count - 1 Step 1
                If dt.Rows(irowDt).RowState = DataRowState.Deleted Then
                    Dim idTdoc As Integer = CInt(dt.Rows(irowDt)(DataSearchMc.GetStringC(907187979), DataRowVersion.Original))
                    alIdTSupprime.Add(idTdoc)
                End If
            Next
        End If

        If alIdTSupprime.Count > 0 Then
            '***********************************************************************
            ' Tous les IdTDoc et leurs versions doivent être supprimés
            '***********************************************************************
            sListId = getListIdFromDoc(alIdTSupprime)
            ' The expanded list is split on commas and each part goes through CInt. One document
            ' with two earlier version rows yields three ids, and so three rounds of queued
            ' statements.
            listId = sListId.Split(","c)
            ddvToSup = New DataDocVer(strConnection)
            For iIdTDocList As Integer = 0 To listId.Length - 1 Step 1
                ' Both helpers append to the same alSql list, so their entries come before the
                ' three statements added below for the same id.
                ddf.addSqlDeleteCommand(CInt(listId(iIdTDocList)), alSql)
                ddvToSup.addSqlDeleteCommand(CInt(listId(iIdTDocList)), alSql)
                alSql.Add(sqlDeleteDoc.ToString & listId(iIdTDocList) & DataSearchMc.GetStringC(907188182))
                alSql.Add(sqlDeleteDocFile.ToString & listId(iIdTDocList) & DataSearchMc.GetStringB(154108030))
                alSql.Add(sqlDeleteTDoc.ToString & listId(iIdTDocList) & DataSearchMc.GetStringA(1518919687))
            Next

            '***********************************************************************
            ' Execute Delete
            '***********************************************************************
            success = oDataGen.exeInTransaction(dbTableUser, alSql)
        End If

        ' alSql and ddf are released whether or not anything was queued; ddvToSup exists only when
        ' ids were found.
        alSql.Clear()
        alSql = Nothing
        ddf.dispose()
        ddf = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Passes through to oDataGen with the same table name used for loads and saves, and returns
    ''' its result unchanged.
    ''' </summary>
    Public Function RejectChange() As Integer
        Return oDataGen.RejectChange(dbTableUser)
    End Function


    ''' <summary>
    ''' Builds one insert for a document from 21 arguments. idTDocType and idTEntityDoc are always
    ''' written. Each optional id (contact, class 1, class 2 and the four sub-types) is written only
    ''' when above 0; 0 or a negative value writes a fixed fragment in its place. Text values go
    ''' through replace-then-wrap, the three reals use invariant culture so 1.5 is written with a
    ''' dot on any locale, and the dates use fetched patterns.
    ''' </summary>
    Public Function insert(idTDocType As Integer, idTEntityDoc As Integer, idTContactDoc As Integer, idTDocClass1 As Integer,
                           idTDocClass2 As Integer, sTermDate As String, Id As String, Numreal1 As Double, Numreal2 As Double,
                           Numreal3 As Double, idTDocSubType1 As Integer, idTDocSubType2 As Integer, idTDocSubType3 As Integer,
                           idTDocSubType4 As Integer, Url As String, Notes As String, CreaDate As Date, MajDate As Date,
                           Sender As String, Recipient As String, FileName As String) As Integer

        Dim sqlInsertTDoc As New StringBuilder
        Dim strMajDate As String

        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108235) & dbTableName)
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919996))
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919997))
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919998))
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919779))
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919788) & idTDocType)
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188183) & idTEntityDoc)

        If idTContactDoc > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188183) & idTContactDoc)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919999))
        End If

        If idTDocClass1 > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188183) & idTDocClass1)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108232))
        End If

        If idTDocClass2 > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919928) & idTDocClass2)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187976))
        End If

        ' sTermDate is optional: Nothing writes the same fixed fragment as an unset class 1 id,
        ' and any other string is wrapped as text.
        If IsNothing(sTermDate) = False Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188105) & Replace(sTermDate, DataSearchMc.GetStringA(1518919866), DataSearchMc.GetStringC(907187992)) & DataSearchMc.GetStringA(1518919866))
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108232))
        End If

        '***********************************************************************
        ' Id
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107934) & Replace(Id, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))

        '***********************************************************************
        ' Num reel 1
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107977) & Numreal1.ToString(Globalization.CultureInfo.InvariantCulture))

        '***********************************************************************
        ' Num reel 2
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107977) & Numreal2.ToString(Globalization.CultureInfo.InvariantCulture))

        '***********************************************************************
        ' Num reel 3
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107977) & Numreal3.ToString(Globalization.CultureInfo.InvariantCulture))

        '***********************************************************************
        ' idTDocSubType1
        '***********************************************************************
        If idTDocSubType1 > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919928) & idTDocSubType1)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187976))
        End If

        '***********************************************************************
        ' IdTDocSubType2
        '***********************************************************************
        If idTDocSubType2 > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107977) & idTDocSubType2)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919999))
        End If

        '***********************************************************************
        ' IdTDocSubType3
        '***********************************************************************
        If idTDocSubType3 > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188183) & idTDocSubType3)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108232))
        End If

        '***********************************************************************
        ' IdTDocSubType4
        '***********************************************************************
        If idTDocSubType4 > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919928) & idTDocSubType4)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187976))
        End If

        '***********************************************************************
        ' Url
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188105) & Replace(Url, DataSearchMc.GetStringA(1518919866), DataSearchMc.GetStringC(907187992)) & DataSearchMc.GetStringA(1518919866))

        '***********************************************************************
        ' Notes
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188105) & Replace(Notes, DataSearchMc.GetStringA(1518919866), DataSearchMc.GetStringC(907187992)) & DataSearchMc.GetStringA(1518919866))

        '***********************************************************************
        ' CreaRDate
        '***********************************************************************
        strMajDate = Format(CreaDate, DataSearchMc.GetStringC(907187977))
        ' strMajDate holds the formatted creation date first and is then reused for the update
        ' date; each is wrapped before being appended.
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188105) & strMajDate & DataSearchMc.GetStringC(907188110))
        strMajDate = Format(MajDate, DataSearchMc.GetStringB(154107945))

        '***********************************************************************
        ' MajRDate
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107934) & strMajDate & DataSearchMc.GetStringB(154107915))

        '***********************************************************************
        ' Sender
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919932) & Replace(Sender, DataSearchMc.GetStringB(154107915), DataSearchMc.GetStringA(1518919789)) & DataSearchMc.GetStringB(154107915))

        '***********************************************************************
        ' Recipient
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919932) & Replace(Recipient, DataSearchMc.GetStringB(154107915), DataSearchMc.GetStringA(1518919789)) & DataSearchMc.GetStringB(154107915))

        '***********************************************************************
        ' FileName
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919932) & Replace(FileName, DataSearchMc.GetStringB(154107915), DataSearchMc.GetStringA(1518919789)) & DataSearchMc.GetStringB(154107915))

        '***********************************************************************
        ' Fin SQL et execution
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919992))
        ' Assigning to insert sets the return value, so whatever oDataGen.insert gives for the
        ' statement goes straight to the caller.
        insert = oDataGen.insert(sqlInsertTDoc.ToString)
        sqlInsertTDoc = Nothing
    End Function

    ''' <summary>
    ''' Shorter insert that also takes an attachment flag. Contact and the two classes follow the
    ''' same above-0 rule as the other overload. Id, Url and Notes are written only when they are
    ''' not Nothing and compare greater than a fetched fragment; otherwise a fixed placeholder
    ''' fragment is written. Sender, Recipient and FileName are always wrapped, and attachment is
    ''' appended as a plain number.
    ''' </summary>
    Public Function insert(idTDocType As Integer, idTEntityDoc As Integer, idTContactDoc As Integer,
        idTDocClass1 As Integer, idTDocClass2 As Integer, Id As String, Url As String, Notes As String,
        CreaDate As Date, MajDate As Date, Sender As String, Recipient As String, FileName As String, attachment As Integer) As Integer

        Dim sqlInsertTDoc As New StringBuilder
        Dim strMajDate As String

        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187982) & dbTableName)
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108233))
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108230))
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108231))

        '***********************************************************************
        ' idTEntitydoctype
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108228) & idTDocType)

        '***********************************************************************
        ' idTentityDoc
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919928) & idTEntityDoc)

        '***********************************************************************
        ' idTContactDoc
        '***********************************************************************
        If idTContactDoc > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919928) & idTContactDoc)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108232))
        End If

        '***********************************************************************
        ' idTDocClass1
        '***********************************************************************
        If idTDocClass1 > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919928) & idTDocClass1)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187976))
        End If

        '***********************************************************************
        ' idTDocClass2
        '***********************************************************************
        If idTDocClass2 > 0 Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107977) & idTDocClass2)
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919999))
        End If

        '***********************************************************************
        ' Id
        '***********************************************************************
        If IsNothing(Id) = False AndAlso Id > DataSearchMc.GetStringB(154107982) Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107934) & Replace(Id, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919999))
        End If

        '***********************************************************************
        ' Url
        '***********************************************************************
        If IsNothing(Url) = False AndAlso Url > DataSearchMc.GetStringB(154107982) Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107934) & Replace(Url, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919999))
        End If

        '***********************************************************************
        ' Notes
        '***********************************************************************
        If IsNothing(Notes) = False AndAlso Notes > DataSearchMc.GetStringB(154107982) Then
            sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107934) & Replace(Notes, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))
        Else
            sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919999))
        End If

        '***********************************************************************
        ' CreaRDate
        '***********************************************************************
        strMajDate = Format(CreaDate, DataSearchMc.GetStringA(1518919793))
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919932) & strMajDate & DataSearchMc.GetStringA(1518919866))
        strMajDate = Format(MajDate, DataSearchMc.GetStringC(907187977))

        '***********************************************************************
        ' MajRDate
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188105) & strMajDate & DataSearchMc.GetStringC(907188110))

        '***********************************************************************
        ' Sender
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107934) & Replace(Sender, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))

        '***********************************************************************
        ' Recipient
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107934) & Replace(Recipient, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))

        '***********************************************************************
        ' FileName
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107934) & Replace(FileName, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))

        '***********************************************************************
        ' Attachment et insert
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154107977) & attachment)
        sqlInsertTDoc.Append(DataSearchMc.GetStringB(154108229))
        insert = oDataGen.insert(sqlInsertTDoc.ToString)
        sqlInsertTDoc = Nothing
    End Function

    ''' <summary>
    ''' Duplicates an existing document row. It runs one insert whose values come from a select on
    ''' existIdTdoc, then an update that writes the same formatted current time into the new row
    ''' twice. Returns the new id only when the insert gives 0 or more and the update reports more
    ''' than 0; otherwise it returns -1.
    ''' </summary>
    Public Function insertFromExistDoc(existIdTdoc As Integer) As Integer
        Dim sqlInsertTDoc As StringBuilder
        Dim idTDoc As Integer
        Dim result As Integer
        Dim dateMax As String

        sqlInsertTDoc = New StringBuilder
        result = -1
        ' dateMax is computed once, before the insert, so both values written by the later update
        ' are identical.
        dateMax = Format(Now, DataSearchMc.GetStringC(907187977))

        '***********************************************************************
        ' On enregistre dans la table tdoc
        '***********************************************************************
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919729) & dbTableName)
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187983))
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187980))
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187981))
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188018))
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907187980))
        ' existIdTdoc is concatenated into the inner select; dbTableName appears both as the
        ' insert target and as the select source.
        sqlInsertTDoc.Append(DataSearchMc.GetStringC(907188019) & dbTableName & DataSearchMc.GetStringB(154108226) & existIdTdoc)
        sqlInsertTDoc.Append(DataSearchMc.GetStringA(1518919687))

        '***********************************************************************
        ' Execute Insert
        '***********************************************************************
        idTDoc = oDataGen.insert(sqlInsertTDoc.ToString)

        If idTDoc >= 0 Then
            sqlInsertTDoc = New StringBuilder
            With sqlInsertTDoc
                .Append(DataSearchMc.GetStringA(1518919993) & dateMax & DataSearchMc.GetStringA(1518919994) & dateMax & DataSearchMc.GetStringA(1518919995) & idTDoc & DataSearchMc.GetStringB(154108030))
            End With
            If oDataGen.update(sqlInsertTDoc.ToString) > 0 Then
                result = idTDoc
            End If
        End If

        sqlInsertTDoc = Nothing
        Return result
    End Function

    ''' <summary>
    ''' change un document deja saisi
    ''' </summary>
    ''' <param name="idTdoc"></param>
    ''' <param name="Id"></param>
    ''' <param name="Url"></param>
    ''' <param name="newNotes"></param>
    ''' <param name="CreaDate"></param>
    ''' <param name="MajDate"></param>
    ''' <param name="Sender"></param>
    ''' <param name="Recipient"></param>
    ''' <returns></returns>
    ''' <remarks>Change un document deja saisi</remarks>
    Public Function changeDocFile(idTdoc As Integer, Id As String, Url As String, newNotes As String, CreaDate As Date, MajDate As Date, Sender As String, Recipient As String, fileName As String,
                                  Attachment As Integer) As Boolean
        Dim result As Boolean
        Dim changement As Boolean = False
        Dim notes As String

        Dim sqlReplaceTDoc As New StringBuilder

        Try
            changement = False
            ' Builds one update for idTdoc column by column, with addSetCoulmn supplying the
            ' opening fragment or a separator. Id, Url, Sender and Recipient are set only when
            ' given, meaning not Nothing and comparing greater than a fetched fragment. The two
            ' dates, fileName and Attachment are always written. Returns True only when
            ' oDataGen.update reports more than 0; an exception returns False.
            sqlReplaceTDoc.Append(DataSearchMc.GetStringA(1518919919) & dbTableName & DataSearchMc.GetStringC(907188016))

            '***********************************************************************
            ' Id
            '***********************************************************************
            If IsNothing(Id) = False AndAlso Id > DataSearchMc.GetStringA(1518919732) Then
                addSetCoulmn(changement, sqlReplaceTDoc)
                sqlReplaceTDoc.Append(DataSearchMc.GetStringB(154108227) & Replace(Id, DataSearchMc.GetStringB(154107915), DataSearchMc.GetStringA(1518919789)) & DataSearchMc.GetStringB(154107915))
            End If

            '***********************************************************************
            ' Url
            '***********************************************************************
            If IsNothing(Url) = False AndAlso Url > DataSearchMc.GetStringC(907188181) Then
                addSetCoulmn(changement, sqlReplaceTDoc)
                sqlReplaceTDoc.Append(DataSearchMc.GetStringA(1518919972) & Replace(Url, DataSearchMc.GetStringA(1518919866), DataSearchMc.GetStringC(907187992)) & DataSearchMc.GetStringA(1518919866))
            End If

            '***********************************************************************
            ' Notes
            '***********************************************************************
            If IsNothing(newNotes) = False AndAlso newNotes > DataSearchMc.GetStringA(1518919732) Then
                ' New notes are merged with the notes in row 0 of the shared dt, so dt must hold
                ' this document's row at index 0. A null or non-greater existing value is replaced
                ' by newNotes; otherwise old and new are joined with a carriage return and line
                ' feed, so A plus B stores A, CR LF, B.
                If IsDBNull(dt.Rows(0)(DataSearchMc.GetStringB(154108224))) Then
                    notes = newNotes
                ElseIf dt.Rows(0)(DataSearchMc.GetStringB(154108224)) > DataSearchMc.GetStringC(907188181) Then
                    notes = dt.Rows(0)(DataSearchMc.GetStringC(907188017)) & ControlChars.Cr & ControlChars.Lf & newNotes
                Else
                    notes = newNotes
                End If
                addSetCoulmn(changement, sqlReplaceTDoc)
                sqlReplaceTDoc.Append(DataSearchMc.GetStringC(907188022) & Replace(notes, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))
                changement = True
            End If

            '***********************************************************************
            ' CreaDate & MajDate
            '***********************************************************************
            addSetCoulmn(changement, sqlReplaceTDoc)
            ' The two date columns are always set, so the statement always has at least these even
            ' when every optional argument is skipped.
            sqlReplaceTDoc.Append(DataSearchMc.GetStringB(154108225) & Format(CreaDate, DataSearchMc.GetStringB(154107945)) & DataSearchMc.GetStringC(907188110))
            addSetCoulmn(changement, sqlReplaceTDoc)
            sqlReplaceTDoc.Append(DataSearchMc.GetStringC(907188023) & Format(MajDate, DataSearchMc.GetStringC(907187977)) & DataSearchMc.GetStringA(1518919866))

            '***********************************************************************
            ' Sender
            '***********************************************************************
            If IsNothing(Sender) = False AndAlso Sender > DataSearchMc.GetStringA(1518919732) Then
                addSetCoulmn(changement, sqlReplaceTDoc)
                sqlReplaceTDoc.Append(DataSearchMc.GetStringB(154108254) & Replace(Sender, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))
            End If

            '***********************************************************************
            ' Recipient
            '***********************************************************************
            If IsNothing(Recipient) = False AndAlso Recipient > DataSearchMc.GetStringC(907188181) Then
                addSetCoulmn(changement, sqlReplaceTDoc)
                sqlReplaceTDoc.Append(DataSearchMc.GetStringA(1518919973) & Replace(Recipient, DataSearchMc.GetStringB(154107915), DataSearchMc.GetStringA(1518919789)) & DataSearchMc.GetStringB(154107915))
            End If

            '***********************************************************************
            ' FileName
            '***********************************************************************
            addSetCoulmn(changement, sqlReplaceTDoc)
            sqlReplaceTDoc.Append(DataSearchMc.GetStringB(154108255) & Replace(fileName, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942)) & DataSearchMc.GetStringC(907188110))

            '***********************************************************************
            ' Attachment
            '***********************************************************************
            addSetCoulmn(changement, sqlReplaceTDoc)
            sqlReplaceTDoc.Append(DataSearchMc.GetStringC(907188020) & Attachment)

            '***********************************************************************
            ' WHERE
            '***********************************************************************
            sqlReplaceTDoc.Append(DataSearchMc.GetStringC(907187978) & idTdoc & DataSearchMc.GetStringB(154108030))

            '***********************************************************************
            ' Execute
            '***********************************************************************
            If oDataGen.update(sqlReplaceTDoc.ToString) > 0 Then
                result = True
            Else
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The first call, with eofSet False, appends the opening fragment and sets eofSet to True;
    ''' every later call appends the separator. Setting Url, the two dates and fileName gives
    ''' opening, Url, separator, date, separator, date, separator, fileName.
    ''' </summary>
    Private Sub addSetCoulmn(ByRef eofSet As Boolean, ByRef sql As StringBuilder)
        If eofSet = True Then
            sql.Append(DataSearchMc.GetStringB(154107977))
        Else
            sql.Append(DataSearchMc.GetStringB(154107916))
            eofSet = True
        End If
    End Sub

    ''' <summary>
    ''' change un document deja saisi
    ''' </summary>
    ''' <param name="irowDtDoc"></param>
    ''' <param name="dtDoc"></param>
    ''' <param name="Id"></param>
    ''' <param name="Url"></param>
    ''' <param name="Notes"></param>
    ''' <param name="CreaDate"></param>
    ''' <param name="MajDate"></param>
    ''' <param name="Sender"></param>
    ''' <param name="Recipient"></param>
    ''' <returns></returns>
    ''' <remarks>Change un document deja saisi</remarks>
    Public Function changeDocFile(irowDtDoc As Integer, dtDoc As DataTable, Id As String, Url As String, Notes As String, CreaDate As Date, MajDate As Date, Sender As String, Recipient As String, fileName As String) As Boolean
        ' Edits one row of a table the caller holds; nothing is written to the database here. Id
        ' is set whenever it is not Nothing, while Url and Notes are set only when they also
        ' compare greater than a fetched fragment. The two dates, Sender, Recipient and fileName
        ' are always overwritten. A column is set to 0, the same column the two-argument overload
        ' sets to 1. Any exception, such as a bad row index, returns False.
        Dim result As Boolean
        Try
            Dim noteText As String

            '***********************************************************************
            ' Change Data
            '***********************************************************************
            If IsNothing(Id) = False Then
                dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringB(154108252)) = Id
            End If

            If IsNothing(Url) = False AndAlso Url > DataSearchMc.GetStringC(907188181) Then
                dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringB(154108253)) = Url
            End If

            If IsNothing(Notes) = False AndAlso Notes > DataSearchMc.GetStringA(1518919732) Then
                ' Notes replace a null existing value, or one that does not compare greater than a
                ' fetched fragment. Otherwise the existing text, CR LF and the new notes are
                ' joined.
                If IsDBNull(dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringC(907188017))) Then
                    dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringC(907188017)) = Replace(Notes, DataSearchMc.GetStringA(1518919866), DataSearchMc.GetStringC(907187992))
                ElseIf dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringA(1518919974)) > DataSearchMc.GetStringB(154107982) Then
                    '***********************************************************************
                    ' Change new notes
                    '***********************************************************************
                    noteText = dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringC(907188017)) & ControlChars.Cr & ControlChars.Lf & Replace(Notes, DataSearchMc.GetStringC(907188110), DataSearchMc.GetStringB(154107942))
                    dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringB(154108224)) = noteText
                Else
                    dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringC(907188017)) = Replace(Notes, DataSearchMc.GetStringA(1518919866), DataSearchMc.GetStringC(907187992))
                End If
            End If

            '***********************************************************************
            ' Change DataSet
            '***********************************************************************
            dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringC(907188021)) = CreaDate
            dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringB(154108095)) = MajDate
            dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringA(1518919975)) = Sender
            dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringA(1518919968)) = Recipient
            dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringA(1518919969)) = fileName
            dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringA(1518919970)) = 0

            result = True
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' change un document deja saisi
    ''' </summary>
    ''' <param name="irowDtDoc"></param>
    ''' <param name="dtDoc"></param>
    ''' <returns></returns>
    ''' <remarks>Change un document deja saisi</remarks>
    Public Function changeDocFile(irowDtDoc As Integer, dtDoc As DataTable) As Boolean
        ' Sets the same column that the longer overload sets to 0 to 1 on the given row of the
        ' caller's table. A bad index, or a column the table lacks, reaches the catch and gives
        ' False.
        Dim result As Boolean
        Try
            dtDoc.Rows(irowDtDoc)(DataSearchMc.GetStringA(1518919970)) = 1
            result = True
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Runs one update statement built around idTDoc; the result of oDataGen.update is not returned
    ''' to the caller.
    ''' </summary>
    Public Sub setAttachment(idTDoc As Integer)
        oDataGen.update(DataSearchMc.GetStringB(154108250) & idTDoc & DataSearchMc.GetStringA(1518919687))
    End Sub

    ''' <summary>
    ''' Reassigns a set of documents in one update. The five ids are written as given to every
    ''' document whose id appears in sListIdTDoc. The list is placed inside the statement unchanged,
    ''' so it must already be a separated list of ids. Unlike insert, 0 and -1 are not swapped for a
    ''' placeholder.
    ''' </summary>
    Public Sub setDeplacement(sListIdTDoc As String, idTEntityDoc As Integer, idTContactDoc As Integer, idTDocType As Integer, idTDocClass1 As Integer, idTDocClass2 As Integer)
        Dim sqlMajTdoc As New StringBuilder

        sqlMajTdoc = New StringBuilder
        sqlMajTdoc.Append(DataSearchMc.GetStringA(1518919971))
        sqlMajTdoc.Append(DataSearchMc.GetStringA(1518919980) & idTEntityDoc)
        sqlMajTdoc.Append(DataSearchMc.GetStringC(907188026) & idTContactDoc)
        sqlMajTdoc.Append(DataSearchMc.GetStringB(154108251) & idTDocType)
        sqlMajTdoc.Append(DataSearchMc.GetStringB(154108248) & idTDocClass1)
        sqlMajTdoc.Append(DataSearchMc.GetStringB(154108249) & idTDocClass2)
        sqlMajTdoc.Append(DataSearchMc.GetStringB(154108246) & sListIdTDoc & DataSearchMc.GetStringB(154107943))
        oDataGen.update(sqlMajTdoc.ToString)

    End Sub

    ''' <summary>
    ''' Changes an in-memory value only. It finds the row of dt whose id matches through
    ''' DataTable.Select and sets column colName to sMail. dt must hold that document; with no
    ''' match, rowDt is empty and indexing it throws. UpdateChange is what sends such edits to the
    ''' database.
    ''' </summary>
    Public Sub setMail(idTDoc As Integer, sMail As String, colName As String)
        Dim rowDt() As DataRow

        rowDt = dt.Select(DataSearchMc.GetStringA(1518919981) & idTDoc)
        rowDt(0)(colName) = sMail

    End Sub

    ''' <summary>
    ''' Change la date de MAJ du document
    ''' </summary>
    ''' <param name="idTDoc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function setMajDate(idTDoc As Integer, updateDate As Date) As Boolean
        Dim result As Boolean
        Dim strMajDate As String
        Dim dg As DataGen

        ' Uses a per-call DataGen rather than oDataGen. The date is formatted with a fetched
        ' pattern, and True is returned for any non-zero result of update.
        strMajDate = Format(updateDate, DataSearchMc.GetStringB(154107945))
        dg = New DataGen(strConnection)
        With dg
            result = .update(DataSearchMc.GetStringA(1518919982) & strMajDate & DataSearchMc.GetStringC(907188027) & idTDoc & DataSearchMc.GetStringA(1518919687)) <> 0
        End With
        dg = Nothing
        Return result

    End Function

    ''' <summary>
    ''' Builds the WHERE text shared by getDocuments, getIdDocuments and existFile. The where flag
    ''' is passed ByRef through every helper, so only the first condition written gets the opening
    ''' fragment and each later one gets a joining fragment. Conditions nest: the entity part only
    ''' when idTEntityDocType is above 0, the contact only when idTEntityDoc is above 0, class 1
    ''' only when the type is above 0, and class 2 only when class 1 is above 0.
    ''' </summary>
    Private Function getDocFilter(
        idTEntityDocType As Integer,
        idTEntityDoc As Integer,
        idTContactDoc As Integer,
        idTDocType As Integer,
        idTDocClass1 As Integer,
        idTDocClass2 As Integer,
        codeWhen As Integer,
        dateSince As Date,
        dateUntil As Date,
        versionsCurrent As Boolean,
        versionsLast As Integer,
        liIdTDoc As String) As String

        Dim sql As New StringBuilder
        Dim where As Boolean = False

        '***********************************************************************
        ' Entites Doc
        '***********************************************************************
        If idTEntityDocType > 0 Then
            ' An idTEntityDoc of exactly -1 filters by the entity doc type alone; any other value
            ' filters by the entity doc. For 0, getNbDocFilterColumn writes nothing and the
            ' contact step is skipped, so no entity condition is added at all.
            If idTEntityDoc = -1 Then
                sql.Append(DataSearchMc.GetStringB(154108247) & idTEntityDocType)
                ' where is set directly here because this fragment is appended without going
                ' through a helper.
                where = True
            Else
                sql.Append(getNbDocFilterColumn(where, DataSearchMc.GetStringB(154108048), idTEntityDoc))
                If idTEntityDoc > 0 Then
                    '***********************************************************************
                    ' Entites Contact
                    '***********************************************************************
                    sql.Append(getNbDocFilterColumn(where, DataSearchMc.GetStringC(907188092), idTContactDoc))
                End If
            End If
        End If

        '***********************************************************************
        ' Type et classes
        '***********************************************************************
        sql.Append(getNbDocFilterColumn(where, DataSearchMc.GetStringC(907188061), idTDocType))
        ' Example: type 2, class 1 equal to 0 and class 2 equal to 5 give a type condition only;
        ' class 2 is ignored because class 1 is not above 0.
        If idTDocType > 0 Then
            sql.Append(getNbDocFilterColumn(where, DataSearchMc.GetStringC(907187991), idTDocClass1))
            If idTDocClass1 > 0 Then
                sql.Append(getNbDocFilterColumn(where, DataSearchMc.GetStringC(907187988), idTDocClass2))
            End If
        End If

        '***********************************************************************
        ' Filter PeriodeDate
        '***********************************************************************
        sql.Append(getNbDocFilterDate(where, codeWhen, dateSince, dateUntil))

        '***********************************************************************
        ' Liste des documents
        '***********************************************************************
        If IsNothing(liIdTDoc) = False Then
            ' A Nothing list adds no clause; otherwise getNbDocFilterListIdTDoc decides by string
            ' comparison.
            sql.Append(getNbDocFilterListIdTDoc(where, liIdTDoc))
        End If

        '***********************************************************************
        ' Versions
        '***********************************************************************
        sql.Append(getNbDocFilterCurrentVersionOnly(where, versionsCurrent, versionsLast))
        ' The version clause is always appended, so the returned text always holds at least the
        ' connector written by getNbDocFilterCurrentVersionOnly.
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Adds an id-list condition when liIdTDoc compares greater than a fetched fragment. The list
    ''' is placed unchanged between two fragments, so it must already be a separated list of ids.
    ''' This helper has its own pair of opening and joining fragments but tracks eof like the
    ''' others.
    ''' </summary>
    Private Function getNbDocFilterListIdTDoc(ByRef eof As Boolean, ByRef liIdTDoc As String) As String
        Dim sql As New StringBuilder

        If liIdTDoc > DataSearchMc.GetStringC(907188181) Then
            If eof = True Then
                sql.Append(DataSearchMc.GetStringC(907188205))
            Else
                sql.Append(DataSearchMc.GetStringA(1518919794))
                eof = True
            End If
            sql.Append(DataSearchMc.GetStringC(907188024) & liIdTDoc & DataSearchMc.GetStringA(1518919983))
        End If

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Adds colName compared with idValue only when idValue is above 0; 0 and negative values add
    ''' nothing and leave eof unchanged. With eof False and idValue 7, it returns the opening
    ''' fragment plus the condition and sets eof; a second call with 3 returns the joining fragment
    ''' plus its condition.
    ''' </summary>
    Private Function getNbDocFilterColumn(ByRef eof As Boolean, colName As String, idValue As Integer) As String
        Dim sql As New StringBuilder

        If idValue > 0 Then
            If eof = True Then
                sql.Append(DataSearchMc.GetStringA(1518919976))
            Else
                sql.Append(DataSearchMc.GetStringB(154108083))
                eof = True
            End If
            sql.Append(DataSearchMc.GetStringA(1518919977) & colName & DataSearchMc.GetStringA(1518919731) & idValue)
        End If

        Return sql.ToString
    End Function

    ''' <summary>
    ''' A codeWhen of 0 or below adds nothing. Codes 1 and 2 each compare DateSince using a
    ''' different fragment and pattern. Code 3 writes a range: DateSince, a joining fragment, then
    ''' DateUntil, both in the same pattern, and it is the only case that uses DateUntil.
    ''' </summary>
    Private Function getNbDocFilterDate(ByRef eof As Boolean, codeWhen As Integer, DateSince As Date, DateUntil As Date) As String
        Dim sql As New StringBuilder

        If codeWhen > 0 Then
            If eof = True Then
                sql.Append(DataSearchMc.GetStringB(154107919))
            Else
                sql.Append(DataSearchMc.GetStringC(907188204))
                eof = True
            End If
            Select Case codeWhen
                Case 1
                    sql.Append(DataSearchMc.GetStringC(907188025) & Format(DateSince, DataSearchMc.GetStringB(154107945)) & DataSearchMc.GetStringC(907188110))
                Case 2
                    sql.Append(DataSearchMc.GetStringA(1518919978) & Format(DateSince, DataSearchMc.GetStringC(907187977)) & DataSearchMc.GetStringA(1518919866))
                Case 3
                    sql.Append(DataSearchMc.GetStringB(154108244) & Format(DateSince, DataSearchMc.GetStringA(1518919793)) & DataSearchMc.GetStringB(154107915))
                    sql.Append(DataSearchMc.GetStringA(1518919976))
                    sql.Append(DataSearchMc.GetStringA(1518919979) & Format(DateUntil, DataSearchMc.GetStringA(1518919793)) & DataSearchMc.GetStringB(154107915))
            End Select
        End If

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Always writes a connector first: the opening fragment when no condition came before, the
    ''' joining one otherwise. Then, when versionsLast is above 0, it writes a count clause with
    ''' versionsLast, choosing between two fragments by versionsCurrent. When versionsLast is 0 or
    ''' below, it writes a fixed fragment and versionsCurrent has no effect. The text is returned as
    ''' Object.
    ''' </summary>
    Private Function getNbDocFilterCurrentVersionOnly(ByRef eof As Boolean, versionsCurrent As Boolean, versionsLast As Integer) As Object
        Dim result As New StringBuilder

        If eof = False Then
            result.Append(DataSearchMc.GetStringC(907188204))
            eof = True
        Else
            result.Append(DataSearchMc.GetStringB(154107919))
        End If

        If versionsLast > 0 Then
            If versionsCurrent = True Then
                result.Append(DataSearchMc.GetStringC(907188030) & versionsLast)
            Else
                result.Append(DataSearchMc.GetStringA(1518919956) & versionsLast)
            End If
        Else
            result.Append(DataSearchMc.GetStringB(154108245))
        End If

        Return result.ToString
    End Function

    ''' <summary>
    ''' Cette procédure compte les documents de la table tdoc au démarrage
    ''' de l'application et enregistre ce nombre
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub loadDataDoc(progbar As ProgressBar, unitbar As Integer)
        Dim nbTDocRows As Integer
        Dim dbGen As DataDbGen
        Dim cmd As SQLiteCommand
        Dim conn As SQLiteConnection
        Dim dr As SQLiteDataReader
        Dim value As Object

        ' Counts rows by reading the full result of a query on dbTableName one row at a time,
        ' reading a fetched column from each row. The count is then stored through DataDbGen, with
        ' getDbGen called before setNbTDocRows.
        conn = New SQLiteConnection
        conn.ConnectionString = strConnection
        conn.Open()
        cmd = conn.CreateCommand()
        cmd.CommandText = DataSearchMc.GetStringB(154108242) & dbTableName & DataSearchMc.GetStringA(1518919687)
        dr = cmd.ExecuteReader()

        nbTDocRows = 0
        While dr.Read = True
            nbTDocRows = nbTDocRows + 1
            value = dr(DataSearchMc.GetStringA(1518919957))
            ' With unitbar above 0, the bar steps once per unitbar rows: unitbar 100 and 250 rows
            ' give steps at rows 100 and 200, two in all. Application.DoEvents lets the form
            ' repaint and handle input during the loop. A unitbar of 0 or below never touches
            ' progbar.
            If unitbar > 0 Then
                If nbTDocRows Mod unitbar = 0 Then
                    progbar.PerformStep()
                    progbar.Refresh()
                    Application.DoEvents()
                End If
            End If
        End While

        ' The command and connection are closed before DataDbGen is created on the same connection
        ' string.
        cmd.Dispose()
        conn.Close()
        conn.Dispose()

        dbGen = New DataDbGen(strConnection)
        dbGen.getDbGen()
        dbGen.setNbTDocRows(nbTDocRows)
        dbGen.dispose()
        dbGen = Nothing

    End Sub

    ''' <summary>
    ''' Runs the same read-through of every row as the overload above, but with no progress bar and
    ''' no DataDbGen step; the count stays local to this method.
    ''' </summary>
    Public Sub loadDataDoc()
        Dim nbTDocRows As Integer
        Dim cmd As SQLiteCommand
        Dim conn As SQLiteConnection
        Dim dr As SQLiteDataReader
        Dim value As Object

        conn = New SQLiteConnection
        conn.ConnectionString = strConnection
        conn.Open()
        cmd = conn.CreateCommand()
        cmd.CommandText = DataSearchMc.GetStringB(154108242) & dbTableName & DataSearchMc.GetStringA(1518919687)
        dr = cmd.ExecuteReader()

        nbTDocRows = 0
        While dr.Read = True
            nbTDocRows = nbTDocRows + 1
            value = dr(DataSearchMc.GetStringA(1518919957))
        End While

        cmd.Dispose()
        conn.Close()
        conn.Dispose()
    End Sub

    ''' <summary>
    ''' Loads a table through oDataGen under the name select1, sets a fetched column to -1 on every
    ''' row, then saves under that same name. Returns True when UpdateChange returns 0 or more,
    ''' which includes a table with zero rows. The loaded table is a local variable, so the shared
    ''' dt is untouched.
    ''' </summary>
    Public Function correctTdoc() As Boolean
        Dim result As Boolean
        Dim dt As DataTable
        Dim select1 As String = DataSearchMc.GetStringA(1518919958)

        dt = oDataGen.getTable(select1, DataSearchMc.GetStringB(154108243))
        If IsNothing(dt) = False Then
            For i As Integer = 0 To dt.Rows.Count - 1 Step 1
                dt.Rows(i)(DataSearchMc.GetStringC(907188207)) = -1
            Next
            If oDataGen.UpdateChange(select1) >= 0 Then
                result = True
            Else
                result = False
            End If
        Else
            result = False
        End If

        dt.Clear()
        dt = Nothing
        Return result
    End Function

End Class
