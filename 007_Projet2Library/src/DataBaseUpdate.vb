' Applies schema and data changes to the application's database one step at a time. Each public
' method builds one or a few SQL statements, mostly in a StringBuilder, and hands them to the
' single DataGen created from the connection string. Most methods report success as a Boolean and
' treat a negative result from DataGen.update or insert as failure. Chained steps run the next
' statement only after the previous one succeeded, and they never undo earlier ones. Existence
' checks run a query through getIntWithException and read any exception as absence. The public dt
' field carries a loaded table between initColumnViewOrder, ctrlVersions and dispose.
Imports System.Text

Public Class DataBaseUpdate
    ''' <summary>
    ''' Table loaded by initColumnViewOrder and by ctrlVersions. Each of them overwrites it.
    ''' ctrlVersions sets it back to Nothing when done, and dispose clears and disposes whatever is
    ''' still held.
    ''' </summary>
    Public dt As DataTable
    ''' <summary>
    ''' Set by initColumnViewOrder to the table it renumbers. Nothing else in the class reads it.
    ''' </summary>
    Public dbTableName As String
    ''' <summary>
    ''' Key passed first to getTable and then to UpdateChange in initColumnViewOrder, so the
    ''' write-back uses the same key the rows were loaded with.
    ''' </summary>
    Dim TPU As String
    ''' <summary>
    ''' The only data access object. Every statement this class sends goes through it.
    ''' </summary>
    Dim dbGen As DataGen

    Public Sub New(ByVal ConnectionString As String)
        ' Every other method depends on this instance, so it is built here, before any of them can
        ' run.
        dbGen = New DataGen(ConnectionString)
    End Sub

    ''' <summary>
    ''' Releases the cached table and the DataGen. After this no other method can be used, because
    ''' all of them go through dbGen, which is Nothing from then on.
    ''' </summary>
    Public Sub dispose()
        If dt IsNot Nothing Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        ' dbGen is disposed even when dt was never loaded or has already been released by
        ' ctrlVersions.
        dbGen.dispose()
        dbGen = Nothing
    End Sub

    ''' <summary>
    ''' Tells whether tableName already has a Viewindex column. The count query runs only to see
    ''' whether it fails, and its value is thrown away.
    ''' </summary>
    Public Function existColumnViewOrder(ByVal tableName As String) As Boolean
        Try
            ' A query that succeeds means the column exists, whatever the count is; an empty table
            ' gives 0 and still returns True.
            Dim i As Integer = CInt(dbGen.getIntWithException("Select count(Viewindex) from " & tableName & ""))
            Return True
        Catch ex As Exception
            ' Any exception, not only a missing column, lands here, so a broken connection also
            ' reads as "column absent".
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds Viewindex with a default of -1 and then indexes it. Only the ALTER decides the result,
    ''' so True comes back even when the index cannot be created.
    ''' </summary>
    Public Function addColumnViewOrder(ByVal tableName As String) As Boolean
        Dim sql As New StringBuilder
        ' tableName is concatenated straight into the statement, so it must already be a valid
        ' table identifier.
        sql.Append("Alter table " & tableName & " Add column Viewindex Int default -1")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = New StringBuilder
        ' Unlike addColumnTDoc, the index name here is fixed and does not include the table name.
        sql.Append("CREATE INDEX idx_Viewindex ON " & tableName & " (Viewindex)")
        Dim ivvIdx As Integer = dbGen.update(sql.ToString)
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Numbers the rows of tableName 0, 1, 2 and so on into Viewindex, in idTmp order, and saves
    ''' them. The Viewindex column must exist first, see addColumnViewOrder.
    ''' </summary>
    Public Function initColumnViewOrder(ByVal tableName As String) As Boolean
        Dim indexI As Integer
        dbTableName = tableName
        TPU = "" & tableName
        ' ORDER BY idTmp decides the numbering. Rows with idTmp 7, 3 and 9 are read as 3, 7, 9, so
        ' they get Viewindex 1, 0 and 2 respectively.
        dt = dbGen.getTable(TPU, "Select * from " & dbTableName & " Order by idTmp")
        ' Nothing means the load failed. An empty table is not Nothing, so it goes on and saves
        ' zero changes, returning True.
        If dt Is Nothing Then
            Return False
        End If
        For indexI = 0 To dt.Rows.Count - 1
            ' Writing to the column needs it in dt; if the table has no Viewindex, DataRow throws
            ' here instead of the method returning False.
            dt.Rows(indexI)("Viewindex") = indexI
        Next
        ' A negative count from UpdateChange means the write-back failed. The numbering already
        ' set in dt stays in memory either way.
        If dbGen.UpdateChange(TPU) < 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same probing approach as existColumnViewOrder, applied to the version column of TVersion.
    ''' Any exception yields False.
    ''' </summary>
    Public Function existTableTVersion() As Boolean
        Try
            Dim i As Integer = CInt(dbGen.getIntWithException("Select count(version) from TVersion"))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates TVersion with one non-null integer version column.
    ''' </summary>
    Public Function creaTableTVersion() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TVersion (")
        sql.Append("version int NOT NULL ")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Overwrites every row of TVersion with the given numbers and comment. The statement is an
    ''' UPDATE sent through insert, and a result of -1 or less counts as failure. An empty TVersion
    ''' gets no row from this.
    ''' </summary>
    Public Function addVersion(ByVal mainVersion As Integer, ByVal secondVersion As Integer, ByVal comment As String) As Boolean
        Dim sql As New StringBuilder
        Dim i As Integer
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("Update TVersion set version=" & mainVersion)
        sql.Append(",SecondVersion=" & secondVersion)
        ' Single quotes are doubled so the comment stays a single SQL literal: it's becomes
        ' 'it''s'.
        sql.Append(",comment='" & Replace(comment, "'", "''") & "'")
        sql.Append(";")
        i = dbGen.insert(sql.ToString)
        If i <= -1 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Copies version, SecondVersion and comment from the first TVersion row into the ByRef
    ''' arguments. When the table can't be read or is empty they are left untouched, and the return
    ''' value tells which case happened.
    ''' </summary>
    Public Function getVersion(ByRef mainVersion As Integer, ByRef secondVersion As Integer, ByRef comment As String) As Boolean
        Dim result As Boolean
        ' This local dt shadows the class field, so reading the version leaves the table cached by
        ' initColumnViewOrder or ctrlVersions alone.
        Dim dt As DataTable = dbGen.getTable("Select * from TVersion", "Select * from TVersion")
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' Only row 0 is read; any further rows are ignored.
            mainVersion = CInt(dt.Rows(0)("version"))
            secondVersion = CInt(dt.Rows(0)("SecondVersion"))
            comment = CStr(dt.Rows(0)("comment"))
            result = True
        Else
            result = False
        End If
        If dt IsNot Nothing Then
            dt.Clear()
        End If
        dt = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Adds IndexSort (default 9999), Display (1), DisplayIndex (0), Modified (0) and TotalFile (0)
    ''' to tableName. Each result is discarded, so one failing statement does not stop the next, and
    ''' True is returned in every case.
    ''' </summary>
    Public Function modifyTDocTypeParam(ByVal tableName As String) As Boolean
        Dim sql As New StringBuilder
        Dim i As Integer
        sql.Append("Alter table " & tableName & " add Column IndexSort int default 9999")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & " add Column Display int default 1")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & " add Column DisplayIndex int default 0")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & " add Column Modified int default 0")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & " add Column TotalFile int default 0")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & "")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & "")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & "")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & "")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & "")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & "")
        sql.Append("")
        i = dbGen.update(sql.ToString)
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Rewrites DisplayIndex and Display on every row of tableName as numbers. Trimming the spaces
    ''' and adding 0 turns a stored ' 3 ' into 3. Both results are ignored and True is always
    ''' returned.
    ''' </summary>
    Public Function modifyTDocTypeParam_display(ByVal tableName As String) As Boolean
        Dim sql As New StringBuilder
        Dim i As Integer
        sql.Append("Update " & tableName & " set DisplayIndex=")
        sql.Append("RTrim(LTrim(DisplayIndex))+0")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Update " & tableName & " set Display=")
        sql.Append("RTrim(LTrim(Display))+0")
        i = dbGen.update(sql.ToString)
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Drops TDocImg and TDocFileImg independently. A failure on the first still lets the second
    ''' run, and True is returned regardless.
    ''' </summary>
    Public Function purgeTDocImgTDocFileImg() As Boolean
        Dim sql As New StringBuilder
        Dim i As Integer
        sql.Append("Drop table TDocImg")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Drop table TDocFileImg")
        i = dbGen.update(sql.ToString)
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Gives every TDocClass2 row that has no DisplayWidth the value 20; rows that already have a
    ''' width keep it. The outcome is not checked.
    ''' </summary>
    Public Function majTDocClass2() As Boolean
        Dim sql As New StringBuilder
        sql.Append("Update TDocClass2 set DisplayWidth=20 where DisplayWidth is null")
        Dim i As Integer = dbGen.update(sql.ToString)
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates TPU with the non-null columns idtmp and num. The result of the CREATE decides the
    ''' return value.
    ''' </summary>
    Public Function creaTableTPU() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TPU (")
        sql.Append("idtmp int NOT NULL ")
        sql.Append(",num VarChar NOT NULL ")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates TPUDoc with the two non-null columns iddoc and numdoc, following the same pattern as
    ''' TPU.
    ''' </summary>
    Public Function creaTableTPUDoc() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TPUDoc (")
        sql.Append("iddoc int NOT NULL ")
        sql.Append(",numdoc VarChar NOT NULL ")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Adds an integer idTmp column to TPU with no default, so rows that already exist hold NULL in
    ''' it.
    ''' </summary>
    Public Function addColumnidTPU() As Boolean
        Dim sql As New StringBuilder
        sql.Append("Alter table " & ("TPU") & " Add column idTmp int;")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates TDbGen as a label/value store. initTDbGen inserts into it, and addColumnTDbGen,
    ''' addColumnTDbGen2 and addColumnTDbGen3 extend it later.
    ''' </summary>
    Public Function creaTableTDbGen() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TDbGen (")
        sql.Append("label varchar ")
        sql.Append(",value varchar ")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Inserts a uiVersion row into TDbGen whose value is majDate written as eight digits: year,
    ''' month, then day. pp has its single quotes doubled before it is added. Only a result of -1 or
    ''' less counts as failure.
    ''' </summary>
    Public Function initTDbGen(ByVal majDate As Date, ByVal pp As String) As Boolean
        Dim sql As StringBuilder
        Dim maxVersion As String
        Dim i As Integer
        If IsNothing(majDate) Then
            maxVersion = Format(Now, "")
        Else
            ' yyyyMMdd gives strings of one fixed length in which a later date is also the larger
            ' text, so these values sort correctly as text.
            maxVersion = Format(majDate, "yyyyMMdd")
        End If
        sql = New StringBuilder
        sql.Append("Insert into TDbGen(")
        sql.Append("label,value")
        sql.Append(") values (")
        sql.Append("'uiVersion','" & maxVersion & "'")
        sql.Append("" & Replace(pp, "'", "''") & "'")
        sql.Append(")")
        i = dbGen.insert(sql.ToString)
        sql = Nothing
        If i <= -1 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Creates TDocFilepdf with a single non-null pathimg column. addColumnDocFilePdf adds NumImg
    ''' to it later.
    ''' </summary>
    Public Function creaTableTDocFilePdf() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TDocFilepdf (")
        sql.Append("pathimg VarChar NOT NULL")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Adds NumImg to TDocFilePdf with a default of 1 for rows that do not supply a value.
    ''' </summary>
    Public Function addColumnDocFilePdf() As Boolean
        Dim sql As New StringBuilder
        sql.Append("Alter table " & ("TDocFilePdf") & " Add column NumImg int default 1")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Three steps run in turn, each only after the previous one returned 0 or more. First it adds
    ''' label to TDbGen, then it fills NULL labels with 'maj', then it makes one more update call.
    ''' True needs all three; a failure leaves the earlier steps applied.
    ''' </summary>
    Public Function addColumnTDbGen() As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Alter table " & ("TDbGen") & " Add column label varchar default null")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            sql.Append("Update " & ("TDbGen") & " set label='maj' where label is null")
            If dbGen.update(sql.ToString) >= 0 Then
                sql = New StringBuilder
                sql.Append("")
                If dbGen.update(sql.ToString) >= 0 Then
                    result = True
                End If
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Adds params and params2 to TDbGen, then replaces NULL params2 with an empty string, so every
    ''' existing row has a non-null params2. Each step waits for the previous one's success.
    ''' </summary>
    Public Function addColumnTDbGen2() As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Alter table " & ("TDbGen") & " Add column params varchar default null")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            sql.Append("Alter table " & ("TDbGen") & " Add column params2 varchar default null")
            If dbGen.update(sql.ToString) >= 0 Then
                sql = New StringBuilder
                sql.Append("Update " & ("TDbGen") & " set params2='' where params2 is null")
                If dbGen.update(sql.ToString) >= 0 Then
                    result = True
                End If
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Writes the three numbers into every row of Appversion; 2, 5, 13 gives majorVersion=2,
    ''' minorVersion=5, release=13. The result is ignored and True is always returned.
    ''' </summary>
    Public Function majAppVersion(ByVal appV1 As Integer, ByVal appV2 As Integer, ByVal appV3 As Integer) As Boolean
        Dim sql As New StringBuilder
        Dim i As Integer
        sql.Append("Update Appversion set ")
        sql.Append("majorVersion=" & appV1)
        sql.Append(",minorVersion=" & appV2)
        sql.Append(",release=" & CStr(appV3) & "")
        i = dbGen.update(sql.ToString)
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Adds a Sort text column, fills NULL Sort values with '' and indexes the column; each step
    ''' runs only after the previous one succeeded. The index name includes the table, so for TDoc
    ''' it is IndexSortTDoc, and several tables get distinct index names.
    ''' </summary>
    Public Function addColumnTDoc(ByVal tableName As String) As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & " Add column Sort varchar default ''")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            sql.Append("Update " & tableName & " set Sort='' where Sort  is null")
            If dbGen.update(sql.ToString) >= 0 Then
                sql = New StringBuilder
                sql.Append("CREATE INDEX IndexSort" & tableName & " ON " & tableName & " (Sort);")
                If dbGen.update(sql.ToString) >= 0 Then
                    result = True
                End If
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Resets every DocFile.DocType outside -1, 0 and 10 to -1, so 5 becomes -1 and 10 stays 10. It
    ''' then copies params into TypeParam on TDocTypeParam rows where TypeParam is NULL. Neither
    ''' result is checked, and True is always returned.
    ''' </summary>
    Public Function purgeTypeParam() As Boolean
        Dim sql As StringBuilder
        Dim i As Integer
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Update DocFile set DocType=-1 where DocType not in (-1,0,10)")
        i = dbGen.update(sql.ToString)
        sql = New StringBuilder
        sql.Append("Update TDocTypeParam set TypeParam=params where TypeParam is null")
        i = dbGen.update(sql.ToString)
        result = True
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Same TypeParam backfill as purgeTypeParam, applied to TDocSearchResTypeParam. Always returns
    ''' True.
    ''' </summary>
    Public Function purgeResTypeParam() As Boolean
        Dim sql As StringBuilder
        Dim i As Integer
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Update TDocSearchResTypeParam set TypeParam=params where TypeParam is null")
        i = dbGen.update(sql.ToString)
        result = True
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Creates TMail with idMail as its primary key. Every other column is nullable, and Isread
    ''' defaults to 1.
    ''' </summary>
    Public Function creaTableTMail() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TMail (")
        sql.Append("idMail int primary key NOT NULL")
        sql.Append(",idMailParent int DEFAULT NULL")
        sql.Append(",denv datetime DEFAULT NULL")
        sql.Append(",Subject varchar DEFAULT NULL")
        sql.Append(",Isread int DEFAULT 1")
        sql.Append(",Mime varchar DEFAULT NULL")
        sql.Append(",Mfrom varchar DEFAULT NULL")
        sql.Append(",Id varchar DEFAULT NULL")
        sql.Append(",TmpPart int DEFAULT NULL")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates TMailTypeParam keyed by an integer label, with labelI18n, typeParam and params
    ''' columns.
    ''' </summary>
    Public Function creaTableTMailTypeParam() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TMailTypeParam (")
        sql.Append("label int primary key NOT NULL")
        sql.Append(",labelI18n VarChar")
        sql.Append(",typeParam INT")
        sql.Append(",params VarChar")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Adds params3 to TDbGen and, only if that succeeded, sets TMail.TmpPart to -1 wherever it is
    ''' NULL. So the TMail change depends on the TDbGen change.
    ''' </summary>
    Public Function addColumnTDbGen3() As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Alter table " & ("TDbGen") & " Add column params3 varchar")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            sql.Append("Update " & ("TMail") & " set TmpPart=-1 where (TmpPart is null)")
            If dbGen.update(sql.ToString) >= 0 Then
                result = True
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Drops the VTDocCount view. CREATE VIEW does not replace an existing view, so this has to run
    ''' before creaViewTDocCount when the view already exists.
    ''' </summary>
    Public Function remViewTDocCount() As Boolean
        Dim sql As New StringBuilder
        sql.Append("Drop View VTDocCount;")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Joins TDoc to TDocClass2 on class2 = label and groups by class, document and doc type, so
    ''' each document appears once per matching class. Despite its name, the cnt column carries
    ''' TDocClass2.label, not a count.
    ''' </summary>
    Public Function creaViewTDocCount() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE VIEW VTDocCount ")
        sql.Append(" (classv ,iddoc, idclass2 ,cnt) AS SELECT TDoc.class2,TDoc.iddoc,TDocClass2.iddoctype,TDocClass2.label  FROM TDoc,TDocClass2")
        sql.Append(" WHERE TDoc.class2=TDocClass2.label GROUP BY  TDoc.class2,TDoc.iddoc,TDocClass2.iddoctype")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Builds VTDocFileCount with one row per iddoc in TDocFile, where nbf counts the non-null
    ''' pathfile values. A document with three files, one of them without a path, gets nbf 2.
    ''' </summary>
    Public Function creaViewTDocCount2() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE VIEW VTDocFileCount ")
        sql.Append("(iddoc,nbf) AS SELECT iddoc,count(pathfile) cnt FROM TDocFile GROUP BY  iddoc")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Like VTDocFileCount, but joined to TDoc, so files whose iddoc has no TDoc row are left out.
    ''' Here nbf counts idfile values per document.
    ''' </summary>
    Public Function creaViewTDocCount3() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE VIEW VTDocFileIsVirtualCount ")
        sql.Append("(iddoc,nbf) AS SELECT TDocFile.iddoc, count(TDocFile.idfile) FROM TDocFile INNER JOIN TDoc On TDocFile.iddoc = TDoc.iddoc GROUP BY  iddoc;")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Adds an integer TempSort column with a default of -1 to tableName. Returns True only if the
    ''' ALTER succeeded.
    ''' </summary>
    Public Function addTempSort(ByVal tableName As String) As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & " Add column TempSort int default -1")
        If dbGen.update(sql.ToString) >= 0 Then
            result = True
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Adds Modified to TDocFile with a default of 1. The result follows the ALTER alone.
    ''' </summary>
    Public Function addMajDocCount() As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Alter table " & ("TDocFile") & " Add column Modified int default 1")
        If dbGen.update(sql.ToString) >= 0 Then
            result = True
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Installs a trigger that, on each delete from TDocFile, blanks Sort on the owning TDoc row,
    ''' found through old.iddoc of the deleted row. Next it builds a unique index on TDocClass2
    ''' (label, majDate), then makes one more update call. True requires all three steps.
    ''' </summary>
    Public Function creaTrigDocCount() As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("CREATE TRIGGER TrigDocFileModified ")
        sql.Append("delete on TdocFile ")
        sql.Append("BEGIN ")
        sql.Append("update TDoc set Sort='' where Tdoc.iddoc=old.iddoc; ")
        sql.Append("END;")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            ' The unique index can't be built while two TDocClass2 rows share both label and
            ' majDate. Once it exists, it rejects inserts that repeat such a pair.
            sql.Append("CREATE UNIQUE INDEX IndexClassDate ")
            sql.Append("ON TDocClass2 ")
            sql.Append("(label,majDate);")
            sql.Append("")
            sql.Append("")
            If dbGen.update(sql.ToString) >= 0 Then
                sql = New StringBuilder
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                If dbGen.update(sql.ToString) >= 0 Then
                    result = True
                End If
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Drops VTDocCountFull. creaViewTDocCountFull creates a view with a different name,
    ''' VTDocCount_label.
    ''' </summary>
    Public Function remViewTDocCountFull() As Boolean
        Dim sql As New StringBuilder
        sql.Append("Drop View VTDocCountFull;")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Same join as VTDocCount, with the class label and label2 placed in front; cnt again holds
    ''' TDocClass2.label. creaViewTDocCountFull2 reads this view, so this one must be created first.
    ''' </summary>
    Public Function creaViewTDocCountFull() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE VIEW VTDocCount_label ")
        sql.Append(" (label, label2, classv ,iddoc, idclass2 ,cnt) AS SELECT TDocClass2.label, TDocClass2.label2, TDoc.class2,TDoc.iddoc,TDocClass2.iddoctype,TDocClass2.label  FROM TDoc,TDocClass2")
        sql.Append(" WHERE TDoc.class2=TDocClass2.label GROUP BY labeL, label2, TDoc.class2,TDoc.iddoc,TDocClass2.iddoctype")
        sql.Append("")
        sql.Append("")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Collapses VTDocCount_label to one row per label, label2 and iddoc, with a constant cnt of 1.
    ''' Summing cnt for one label and label2 therefore gives its number of distinct documents.
    ''' </summary>
    Public Function creaViewTDocCountFull2() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE VIEW VTDocCount_label_Iddoc ")
        sql.Append("(label, label2, iddoc, idclass2, cnt ) AS SELECT label, label2, iddoc, idclass2, 1  FROM VTDocCount_label")
        sql.Append(" GROUP BY label, label2, iddoc")
        sql.Append("")
        sql.Append("")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Sets QQQ to 'Q' on every TDoc row. Returns True when the update reports 0 or more.
    ''' </summary>
    Public Function addMajQQQ() As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Update TDoc set QQQ='Q'")
        If dbGen.update(sql.ToString) >= 0 Then
            result = True
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Recreates Dates with label and value columns. If dropTable reports failure, the method stops
    ''' before creating anything.
    ''' </summary>
    Public Function updateDatesDbGen() As Boolean
        Dim sql As StringBuilder
        If Not dropTable("Dates") Then
            Return False
        End If
        sql = New StringBuilder
        sql.Append("Create table Dates (")
        sql.Append("label varchar,value int")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Drops TrigDocFileModified, the trigger made by creaTrigDocCount, then makes two more update
    ''' calls. Each runs only after the previous one succeeded, and True needs all three.
    ''' </summary>
    Public Function remTrigDocCount() As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Drop trigger TrigDocFileModified;")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            sql.Append("")
            If dbGen.update(sql.ToString) >= 0 Then
                sql = New StringBuilder
                sql.Append("")
                If dbGen.update(sql.ToString) >= 0 Then
                    result = True
                End If
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Empties TDocFileTmp, then deletes from TDocFile. Both results are ignored, so True is
    ''' returned even when a delete fails.
    ''' </summary>
    Public Function purgeTDocFile() As Boolean
        Dim i As Integer
        i = dbGen.update("Delete from TDocFileTmp")
        ' The inner subquery picks TDocFile rows whose iddoc has no TDoc row. Their pathimg values
        ' then select, by pathfile, the TDocFile rows to delete, whether or not those rows are
        ' orphaned themselves.
        i = dbGen.update("delete from TDocFile where pathfile in (Select pathimg from Tdocfile where TDocfile.iddoc not in (select iddoc from TDOc))")
        Return True
    End Function

    ''' <summary>
    ''' Drops and recreates TDocFileTmp with pathfile and iddoc. addChangeUsedInTDocFileTemp
    ''' rebuilds the same table with an extra Used column, so whichever of the two runs last decides
    ''' the layout.
    ''' </summary>
    Public Function updateTDocFileTemp() As Boolean
        Dim sql As StringBuilder
        If Not dropTable("TDocFileTmp") Then
            Return False
        End If
        sql = New StringBuilder
        sql.Append("Create table TDocFileTmp (")
        sql.Append("pathfile varchar,iddoc int")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates TDocFileTmp for the first time, with pathfile required. The later rebuilds in
    ''' updateTDocFileTemp and addChangeUsedInTDocFileTemp declare pathfile without NOT NULL.
    ''' </summary>
    Public Function creaTableTDocFileTempFirst() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TDocFileTmp (")
        sql.Append("pathfile varchar NOT NULL")
        sql.Append(",iddoc int")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates TDocFileTmpimg, pairing an image path with a file path; both columns are required.
    ''' </summary>
    Public Function creaTableTDocFileTempImg() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TDocFileTmpimg (")
        sql.Append("pathimg varchar NOT NULL")
        sql.Append(",pathfile varchar NOT NULL")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Same two-column layout as TDocFileTmpimg, under the name TDocFileTmppdf.
    ''' </summary>
    Public Function creaTableTDocFileTempPdf() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TDocFileTmppdf (")
        sql.Append("pathimg varchar NOT NULL")
        sql.Append(",pathfile varchar NOT NULL")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Moves stored paths from one folder prefix to another in TDocFileTmppdf, TDocFile, TDoc and
    ''' TDocFilepdf. Each UPDATE keeps everything after the first backslash found from character 22
    ''' on and puts the new prefix in front. Results are ignored and True is always returned.
    ''' </summary>
    Public Function chNomDuGroupe() As Boolean
        Dim i As Integer
        ' INSTR on substr(x, 22) gives k, the backslash's position counted from character 22, so
        ' the backslash sits at 21 + k and substr(x, k + 22) starts just after it. With the
        ' backslash at character 30, k is 9 and the kept text starts at character 31.
        i = dbGen.update("Update TDocFileTmppdf set pathfile='G:\SCAN IMAGES\TELDATIA_EVDETIX_CLIENTS\' || substr(pathfile,INSTR(substr(pathfile, 22),'\')+22) where pathfile like 'G:\SCAN IMAGES\GARVOZA_EVDETIX CLIENTS\%'")
        i = dbGen.update("Update TDocFile set pathfile='G:\SCAN IMAGES\TELDATIA_EVDETIX_CLIENTS\' || substr(pathfile,INSTR(substr(pathfile, 22),'\')+22) where pathfile like 'G:\SCAN IMAGES\GARVOZA_EVDETIX CLIENTS\%'")
        i = dbGen.update("Update TDOc set pathdoc='G:\SCAN IMAGES\TELDATIA_EVDETIX_CLIENTS\' || substr(pathdoc,INSTR(substr(pathdoc, 22),'\')+22) where pathdoc like 'G:\SCAN IMAGES\GARVOZA_EVDETIX CLIENTS\%'")
        i = dbGen.update("Update TDocFilepdf set pathimg='G:\SCAN IMAGES\TELDATIA_EVDETIX_CLIENTS\' || substr(pathimg,INSTR(substr(pathimg, 22),'\')+22) where pathimg like '\\203.0.113.12\G\SCAN IMAGES\GARVOZA_EVDETIX CLIENTS\%'")
        Return True
    End Function

    ''' <summary>
    ''' Runs dropTable for TmailFlagged and, only when that reports success, deletes the TDbGen rows
    ''' labelled 'Flagged'.
    ''' </summary>
    Public Function remFlaggedInTMail() As Boolean
        Dim sql As StringBuilder = Nothing
        If Not dropTable("TmailFlagged") Then
            sql = Nothing
            Return False
        End If
        sql = New StringBuilder
        sql.Append("Delete from TDbGen where label='Flagged'")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Turns TMail typeParam values of 0 into NULL. Other values are untouched, and the result is
    ''' ignored.
    ''' </summary>
    Public Function purgeTMailTypeParam() As Boolean
        Dim i As Integer
        i = dbGen.update("Update TMail set TypeParam=Null where typeParam=0")
        Return True
    End Function

    ''' <summary>
    ''' Sets typeParam 7 in TMail to NULL, then drops TFileName. The two statements run regardless
    ''' of each other's outcome.
    ''' </summary>
    Public Function remTabFilename() As Boolean
        Dim i As Integer
        i = dbGen.update("Update TMail set typeParam=Null where typeParam=7")
        i = dbGen.update("Drop table TFileName")
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds TDocFileTmp through dropTable plus a CREATE, now with a Used column that defaults
    ''' to 0. Stops with False if dropTable reports failure.
    ''' </summary>
    Public Function addChangeUsedInTDocFileTemp() As Boolean
        Dim sql As StringBuilder = Nothing
        If Not dropTable("TDocFileTmp") Then
            sql = Nothing
            Return False
        End If
        sql = New StringBuilder
        sql.Append("Create table TDocFileTmp (")
        sql.Append("pathfile varchar")
        sql.Append(",iddoc int")
        sql.Append(",Used int default 0")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Same drop-and-recreate of Dates, with label and value columns, as updateDatesDbGen.
    ''' </summary>
    Public Function remLastInTDbGen() As Boolean
        Dim sql As StringBuilder = Nothing
        If Not dropTable("Dates") Then
            sql = Nothing
            Return False
        End If
        sql = New StringBuilder
        sql.Append("Create table Dates (")
        sql.Append("label varchar,value int")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates TextRem with an integer idx column and a lignetext text column.
    ''' </summary>
    Public Function creaTableTDbGenLastUpdate() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE TextRem (")
        sql.Append("idx int,lignetext varchar")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Loads the TDocTypeParam rows with refVer=0 and sends one insert per row, each carrying that
    ''' row's TypeParam plus the given settings. cnt starts at 0, so when the table is Nothing or
    ''' has no rows, the method writes nothing and returns True.
    ''' </summary>
    Public Function updateTDocTypeParam(ByVal columnName As String, ByVal displayName As String, ByVal DisplayIndex As Integer, ByVal DisplayWidth As Integer, ByVal Display As Integer) As Boolean
        Dim sql As StringBuilder = Nothing
        Dim cnt As Integer
        Dim indexI As Integer
        Dim typeParam As Integer
        Dim dtDocTypeParam As DataTable
        dtDocTypeParam = dbGen.getTable("Select * from TDocTypeParam", "Select * from TDocTypeParam where refVer=0")
        If dtDocTypeParam IsNot Nothing Then
            For indexI = 0 To dtDocTypeParam.Rows.Count - 1
                ' CInt throws on a NULL TypeParam, so such a reference row ends the method with an
                ' exception rather than a False return.
                typeParam = CInt(dtDocTypeParam.Rows(indexI)("TypeParam"))
                sql = New StringBuilder
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("" & typeParam)
                sql.Append("" & Replace(columnName, "'", "''") & "'")
                sql.Append("" & Replace(displayName, "'", "''") & "'")
                sql.Append("" & displayName & "")
                sql.Append("" & DisplayIndex)
                sql.Append("" & CStr(DisplayWidth))
                sql.Append("" & CStr(Display))
                sql.Append("" & Replace(columnName, "'", "''") & "'")
                sql.Append(";")
                ' The loop exits on the first negative cnt. A negative value after the loop is
                ' therefore that failing insert's, and it makes the method return False.
                cnt = dbGen.insert(sql.ToString)
                If cnt < 0 Then Exit For
            Next
        End If
        sql = Nothing
        If cnt <= -1 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Mirror of updateTDocTypeParam for TDocSearchResTypeParam: one insert per refVer=0 row,
    ''' stopping at the first failure, and True when there are no rows.
    ''' </summary>
    Public Function updateTDocSearchResTypeParam(ByVal columnName As String, ByVal displayName As String, ByVal DisplayIndex As Integer, ByVal DisplayWidth As Integer, ByVal Display As Integer) As Boolean
        Dim sql As StringBuilder = Nothing
        Dim cnt As Integer
        Dim indexI As Integer
        Dim typeParam As Integer
        Dim dtDocTypeParam As DataTable
        dtDocTypeParam = dbGen.getTable("Select * from TDocSearchResTypeParam", "Select * from TDocSearchResTypeParam where refVer=0")
        If dtDocTypeParam IsNot Nothing Then
            For indexI = 0 To dtDocTypeParam.Rows.Count - 1
                typeParam = CInt(dtDocTypeParam.Rows(indexI)("TypeParam"))
                sql = New StringBuilder
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("" & typeParam)
                sql.Append("" & columnName & "")
                sql.Append("" & Replace(displayName, "'", "''") & "'")
                sql.Append("" & Replace(displayName, "'", "''") & "'")
                sql.Append("" & DisplayIndex)
                sql.Append("" & CStr(DisplayWidth))
                sql.Append("" & CStr(Display))
                sql.Append("" & Replace(columnName, "'", "''") & "'")
                sql.Append(")")
                cnt = dbGen.insert(sql.ToString)
                If cnt < 0 Then Exit For
            Next
        End If
        sql = Nothing
        If cnt <= -1 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds a numVersion text column to tableName. Returns False when the ALTER fails.
    ''' </summary>
    Public Function addNumVersion(ByVal tableName As String) As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Alter table " & tableName & " Add column numVersion varchar")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return result
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Sets labelVersion to '0' on the rows of tableName where it is NULL; existing values stay as
    ''' they are.
    ''' </summary>
    Public Function addLabelVersion(ByVal tableName As String) As Boolean
        Dim sql As StringBuilder
        sql = New StringBuilder
        sql.Append("Update " & tableName & " set labelVersion='0' where labelVersion IS Null")
        If dbGen.update(sql.ToString) < 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Four dependent steps: add pwd2 to user, create a table, insert into it, and copy pwd into
    ''' pwd2 on every user row. The copy happens only when all earlier steps succeeded, so after a
    ''' failure pwd2 may exist but hold NULL.
    ''' </summary>
    Public Function modifyPwdLength() As Boolean
        Dim sql As StringBuilder
        Dim i As Integer
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("Alter table " & ("user") & " Add column pwd2 varchar")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            sql.Append("CREATE TABLE  (")
            sql.Append("label varchar PRIMARY KEY NOT NULL")
            sql.Append(",update_dt datetime NOT NULL")
            sql.Append(",pwd varchar(8) NOT NULL")
            sql.Append(",dbSize int")
            sql.Append(",disabled int default 0")
            sql.Append("")
            sql.Append("")
            sql.Append("")
            sql.Append("")
            sql.Append(")")
            If dbGen.update(sql.ToString) >= 0 Then
                sql = New StringBuilder
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                sql.Append("")
                i = dbGen.insert(sql.ToString)
                If i > -1 Then
                    sql = New StringBuilder
                    sql.Append("update " & ("user") & " set pwd2=pwd")
                    If dbGen.update(sql.ToString) >= 0 Then
                        result = True
                    End If
                End If
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Creates a table keyed by the text column numVersion, with an optional filename column.
    ''' </summary>
    Public Function creaTableTDocVer() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE  (")
        sql.Append("numVersion varchar primary key NOT NULL")
        sql.Append(",filename varchar DEFAULT NULL")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates a table keyed by the integer idver, with optional numVersion and cmt columns.
    ''' </summary>
    Public Function creaTableTDocVerDet() As Boolean
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE  (")
        sql.Append("idver int primary key NOT NULL")
        sql.Append(",numVersion varchar DEFAULT NULL")
        sql.Append(",cmt varchar DEFAULT NULL")
        sql.Append("")
        sql.Append(")")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Sets numVersion on every row of tableName from a subquery that matches idver to the row's
    ''' refVer. A scalar subquery with no match yields NULL for that row. Always returns True.
    ''' </summary>
    Public Function majTDocNumVersion(ByVal tableName As String) As Boolean
        Dim sql As New StringBuilder
        Dim i As Integer
        sql.Append("Update " & tableName & " set numVersion= (select numVersion from  where .idver=.refVer)")
        i = dbGen.update(sql.ToString)
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Adds a MessageId text column to TMail, but only after the preceding dropTable call reports
    ''' success.
    ''' </summary>
    Public Function addMessageIdInTMail() As Boolean
        Dim sql As StringBuilder = Nothing
        If Not dropTable("") Then
            sql = Nothing
            Return False
        End If
        sql = New StringBuilder
        sql.Append("Alter table " & ("TMail") & " Add column MessageId varchar")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        sql.Append("")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Makes two passes over grouped rows loaded into the dt field, matching each row against a
    ''' reference table dtRef through DataTable.Select. The first pass collects values from groups
    ''' whose reference value is above 0 and, if anything was collected, issues two updates built
    ''' from that list. The second pass takes five reference values from a group's first row and,
    ''' for each later row of the group, writes differing values through updateValue. Both tables
    ''' are cleared and released after each pass, so dt is Nothing on return.
    ''' </summary>
    Public Sub ctrlVersions()
        Dim dtRef As DataTable = Nothing
        Dim idx As Integer
        Dim value1, value2, value3, value4, value5 As Object
        Dim lastGroup As Integer
        Dim sql As StringBuilder
        Dim refValue As Integer
        Dim isActive As Boolean
        Dim aRow() As DataRow
        Dim i As Integer
        Dim changed As Object

        sql = New StringBuilder
        i = dbGen.update("")
        i = dbGen.update("")
        dt = dbGen.getTable("", "")
        dtRef = dbGen.getTable("", "")
        ' Needs more than one row: a table with exactly one row skips this pass entirely.
        If Not IsNothing(dt) AndAlso dt.Rows.Count > 1 Then
            isActive = False
            ' lastGroup starts at -1, so the first row opens a group unless its key is itself -1.
            lastGroup = -1
            For idx = 0 To dt.Rows.Count - 1
                ' Only the previous row's key is compared, so rows with equal keys form one group
                ' only when they are adjacent in dt.
                If lastGroup <> dt.Rows(idx)("") Then
                    lastGroup = CInt(dt.Rows(idx)(""))
                    ' DataTable.Select returns an empty array, not Nothing, when no row matches,
                    ' so the Length check is what sends that case to -1.
                    aRow = dtRef.Select("" & dt.Rows(idx)(""))
                    If Not IsNothing(aRow) AndAlso aRow.Length > 0 Then
                        refValue = CInt(aRow(0)(""))
                    Else
                        refValue = -1
                    End If
                    ' A refValue of 0 or below, including the -1 for a missing reference row,
                    ' leaves the group inactive, and its later rows are skipped.
                    If refValue > 0 Then
                        ' The separator is appended only once something has already been
                        ' collected.
                        If sql.Length > 0 Then
                            sql.Append("")
                        End If
                        sql.Append(dt.Rows(idx)(""))
                        isActive = True
                    Else
                        isActive = False
                    End If
                ElseIf isActive Then
                    ' Later rows of an active group add their own value only when their reference
                    ' value is nonzero; a row with no reference row adds nothing.
                    aRow = dtRef.Select("" & dt.Rows(idx)(""))
                    If Not IsNothing(aRow) AndAlso aRow.Length > 0 Then
                        If aRow(0)("") <> 0 Then
                            sql.Append("" & dt.Rows(idx)(""))
                        End If
                    End If
                End If
            Next
        End If
        ' sql stays empty unless at least one group was active, and in that case nothing is
        ' written.
        If sql.Length > 0 Then
            i = dbGen.update("" & sql.ToString & ";")
            i = dbGen.update("" & sql.ToString & ")")
        End If
        If Not IsNothing(dt) Then
            dt.Clear()
        End If
        If Not IsNothing(dtRef) Then
            dtRef.Clear()
        End If
        dt = Nothing
        dtRef = Nothing

        ' The second pass reloads both tables. Here isActive plays no part; value1 = -1 marks a
        ' group to skip instead.
        dt = dbGen.getTable("", "")
        dtRef = dbGen.getTable("", "")
        If Not IsNothing(dt) AndAlso dt.Rows.Count > 1 Then
            lastGroup = -1
            value1 = Nothing
            value2 = Nothing
            value3 = Nothing
            value4 = Nothing
            value5 = Nothing
            For idx = 0 To dt.Rows.Count - 1
                If lastGroup <> dt.Rows(idx)("") Then
                    lastGroup = CInt(dt.Rows(idx)(""))
                    aRow = dtRef.Select("" & dt.Rows(idx)(""))
                    If Not IsNothing(aRow) AndAlso aRow.Length > 0 Then
                        value1 = aRow(0)("")
                        value2 = aRow(0)("")
                        value3 = aRow(0)("")
                        value4 = aRow(0)("")
                        value5 = aRow(0)("")
                    Else
                        ' Only value1 is reset here; value2 to value5 keep the previous group's
                        ' values, but they are not read while value1 is -1. A reference row whose
                        ' first value is -1 also makes the group be skipped.
                        value1 = -1
                    End If
                ElseIf value1 <> -1 Then
                    ' Rows after the first in a group are compared only when the group's reference
                    ' row was found.
                    aRow = dtRef.Select("" & dt.Rows(idx)(""))
                    If Not IsNothing(aRow) AndAlso aRow.Length > 0 Then
                        ' Each of the five values is compared separately, so one row can lead to
                        ' as many as five update calls.
                        If updateValue(value1, aRow(0)(""), "", CInt(dt.Rows(idx)(""))) Then
                            changed = 1
                        End If
                        If updateValue(value2, aRow(0)(""), "", CInt(dt.Rows(idx)(""))) Then
                            changed = 1
                        End If
                        If updateValue(value3, aRow(0)("TypeParam"), "TypeParam", CInt(dt.Rows(idx)(""))) Then
                            changed = 1
                        End If
                        If updateValue(value4, aRow(0)(""), "", CInt(dt.Rows(idx)(""))) Then
                            changed = 1
                        End If
                        If updateValue(value5, aRow(0)(""), "", CInt(dt.Rows(idx)(""))) Then
                            changed = 1
                        End If
                    End If
                End If
            Next
        End If
        If Not IsNothing(dt) Then
            dt.Clear()
        End If
        If Not IsNothing(dtRef) Then
            dtRef.Clear()
        End If
        dt = Nothing
        dtRef = Nothing
    End Sub

    ''' <summary>
    ''' Decides whether a value changed and, if so, issues one update for the given id. It writes
    ''' for Nothing against a value, for a value against Nothing, or for two non-DBNull values that
    ''' differ; 3 against 5 writes and returns True. When either side is DBNull and neither is
    ''' Nothing, nothing is written and False is returned.
    ''' </summary>
    Private Function updateValue(ByVal oldValue As Object, ByVal newValue As Object, ByVal columnName As String, ByVal id As Integer) As Boolean
        Dim i As Integer
        Dim result As Boolean
        result = False
        ' Values read from a DataRow are DBNull.Value rather than Nothing when empty, so the first
        ' two branches mostly apply to the Nothing start values set in ctrlVersions.
        If IsNothing(oldValue) And Not IsNothing(newValue) Then
            i = dbGen.update("" & columnName & "" & id & "")
            result = True
        ElseIf Not IsNothing(oldValue) And IsNothing(newValue) Then
            i = dbGen.update("" & columnName & "" & oldValue & "" & id & "")
            result = True
        ElseIf Not IsDBNull(oldValue) And Not IsDBNull(newValue) Then
            If oldValue <> newValue Then
                i = dbGen.update("" & columnName & "" & oldValue & "" & id & "")
                result = True
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' General form of existColumnViewOrder. Any exception from the query built from fieldName and
    ''' tableName gives False, and a successful query gives True whatever its value.
    ''' </summary>
    Public Function existColumnInTable(ByVal tableName As String, ByVal fieldName As String) As Boolean
        Try
            Dim i As Integer = CInt(dbGen.getIntWithException("" & fieldName & "" & tableName & ""))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Five dependent update calls, each built around tableName and each run only after the
    ''' previous one returned 0 or more. True only when all five succeed; on failure the earlier
    ''' ones stay applied.
    ''' </summary>
    Public Function addColumnsNFFCM(ByVal tableName As String) As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("" & tableName & "")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            sql.Append("" & tableName & "")
            If dbGen.update(sql.ToString) >= 0 Then
                sql = New StringBuilder
                sql.Append("" & tableName & "")
                If dbGen.update(sql.ToString) >= 0 Then
                    sql = New StringBuilder
                    sql.Append("" & tableName & "")
                    If dbGen.update(sql.ToString) >= 0 Then
                        sql = New StringBuilder
                        sql.Append("" & tableName & "")
                        If dbGen.update(sql.ToString) >= 0 Then
                            result = True
                        End If
                    End If
                End If
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Two dependent update calls built around tableName. The second runs only if the first
    ''' succeeded, and True needs both.
    ''' </summary>
    Public Function addColumnsNL(ByVal tableName As String) As Boolean
        Dim sql As StringBuilder
        Dim result As Boolean
        result = False
        sql = New StringBuilder
        sql.Append("" & tableName & "")
        If dbGen.update(sql.ToString) >= 0 Then
            sql = New StringBuilder
            sql.Append("" & tableName & "")
            If dbGen.update(sql.ToString) >= 0 Then
                result = True
            End If
        End If
        sql = Nothing
        Return result
    End Function

    ''' <summary>
    ''' First step of the drop-and-recreate methods. A negative update result returns False, which
    ''' stops those callers before their CREATE.
    ''' </summary>
    Public Function dropTable(ByVal tableName As String) As Boolean
        Dim sql As New StringBuilder
        sql.Append("" & tableName & "")
        If dbGen.update(sql.ToString) < 0 Then
            sql = Nothing
            Return False
        End If
        Return True
    End Function

End Class
