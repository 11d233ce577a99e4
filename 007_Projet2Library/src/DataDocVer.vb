' Manages document version records in the docVer and docFileVer tables through a DataGen helper
' built from the connection string, with all SQL assembled as strings. The public field dt holds
' one document's version list, newest first, as loaded by getDocVer. isLastVersion and
' renameFileNameVersions load dt only when it is Nothing and otherwise reuse what is there, while
' insert and addSqlDeleteCommand always reload it. insert adds a docVer row and its docFileVer row
' through Sql_DoInsert, which ends by calling update, then renumbers IndexDocVer from the reloaded
' list. Text values have single quotes doubled, and dates are written as yyyy-MM-dd HH:mm:ss.
Imports System
Imports System.Text
Imports System.Windows.Forms
Imports System.Data

Public Class DataDocVer

    ''' <summary>
    ''' Version rows of the document last loaded by getDocVer, ordered by VersionDate descending, so
    ''' row 0 is the newest and the last row the oldest; Nothing before any load or when the last
    ''' load found no first-version id.
    ''' </summary>
    Public dt As DataTable
    Public dbTableName As String = "docVer"

    ''' <summary>
    ''' Passed as the table name to gen.getTable for both the version query in getDocVer and the
    ''' docFile list, while the SQL text itself names tables through the Orm classes.
    ''' </summary>
    Private dbTableNameDocFile As String = "docFile"
    Private gen As DataGen
    ''' <summary>
    ''' Kept so getDocFileList can build its own DataGen instead of going through gen.
    ''' </summary>
    Private connectionStr As String

    'Public
    '----------------------------------------------------------------------------------------------------
    Public Sub New(ByVal ConnectionString As String)
        gen = New DataGen(ConnectionString)
        connectionStr = ConnectionString
    End Sub
    '----------------------------------------------------------------------------------------------------
    Public Sub dispose()
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
        End If
        dt = Nothing
        ' gen is set to Nothing here, so any later query through this instance fails; dispose ends
        ' its use.
        gen.dispose()
        gen = Nothing
    End Sub

    'LIST
    '----------------------------------------------------------------------------------------------------
    Public Function getDocVer(ByVal idTDoc As Integer) As Boolean
        Dim sb As System.Text.StringBuilder
        Dim idTDocFile As Integer
        sb = New StringBuilder()
        'par défaut, le premier DocFile de docVer
        idTDocFile = CInt(gen.getInt("SELECT " & OrmDocFile.Col.FirstVerIdTDocFile.ToString() & " FROM " & OrmDocFile.TableName & " WHERE " & OrmDocFile.Col.IdTDoc.ToString() & "=" & idTDoc.ToString))
        ' A document with no version row leaves dt Nothing, not the rows of an earlier document.
        dt = Nothing
        ' A negative id skips the version query, and the method returns False with dt left
        ' Nothing.
        If idTDocFile >= 0 Then
            sb.Append("SELECT " & OrmDocVer.Col.LabelVersion.ToString() & ",")
            sb.Append(OrmDocVer.Col.IdTDocFile.ToString() & "," & OrmDocVer.Col.IdTDoc.ToString())
            sb.Append("," & OrmDocVer.Col.VersionDate.ToString() & "," & OrmDocVer.Col.VersionNum.ToString() & "," & OrmDocVer.Col.VerAuteur.ToString() & "," & OrmDocVer.Col.VerDesc.ToString() & "," & OrmDocVer.Col.FileName.ToString())
            sb.Append(" FROM " & OrmDocVer.TableName)
            sb.Append(" WHERE ")
            ' Rows are selected by the document's first-version IdTDocFile. The VersionDate DESC
            ' order puts the newest version at row 0, which isLastVersion relies on, and the
            ' oldest last, which the loops in insert and renameFileNameVersions rely on.
            sb.Append(OrmDocFile.Col.FirstVerIdTDocFile.ToString() & "=" & idTDocFile.ToString())
            sb.Append(" ORDER BY " & OrmDocVer.Col.VersionDate.ToString() & " DESC")
            dt = gen.getTable(dbTableNameDocFile, sb.ToString())
            If Not IsNothing(dt) Then
                ' True only when at least one row came back; an empty table is still kept in dt
                ' but gives False.
                If dt.Rows.Count > 0 Then Return True
            End If
        End If
        Return False
    End Function
    '----------------------------------------------------------------------------------------------------
    Public Function setNewLabelVersion(ByVal labelVersion As String) As String
        Dim n As Integer
        Dim iSep As Integer
        Dim val As Integer
        Dim ret As String
        'on determine l'index du caractere de separation
        If Not IsNothing(labelVersion) Then
            If labelVersion > "" Then
                'on se positionne sur le dernier nombre de la chaine
                n = Len(labelVersion) - 1
                iSep = -1
                While n >= 0
                    If IsNumeric(labelVersion(n)) Then
                        iSep = n
                    Else
                        n = 0
                    End If
                    n -= 1
                End While
                ' With no trailing digits an underscore is appended, so "Draft" gives "Draft_".
                ' Otherwise the trailing number is raised by one and the prefix kept: "V1.12"
                ' gives "V1." plus 13, that is "V1.13", and "12" gives "13". A digit run beyond
                ' the Integer range makes CInt throw.
                If iSep < 0 Then
                    'pas de separateur
                    ret = labelVersion & "_"
                Else
                    'on construit la nouvelle version
                    val = CInt(Mid(labelVersion, iSep + 1, Len(labelVersion) - iSep))
                    val += 1
                    ret = Mid(labelVersion, 1, iSep) + CStr(val)
                End If
            Else
                ' Both an empty label and Nothing fall back to "Version_".
                ret = "Version_"
            End If
        Else
            ret = "Version_"
        End If
        Return ret
    End Function
    '----------------------------------------------------------------------------------------------------
    'return True si idTDoc pointe sur une dernière version de la dataTable dt
    Public Function isLastVersion(ByVal idTDoc As Integer) As Boolean
        ' dt is loaded only when absent; a list already loaded for another document is compared as
        ' is. The document needs at least one version row for row 0 to exist.
        If IsNothing(dt) Then
            getDocVer(idTDoc)
        End If
        ' Row 0 is the newest version under the VersionDate DESC order, so equality means idTDoc
        ' is the latest version.
        If idTDoc = dt.Rows(0).Item(OrmDocVer.Col.IdTDoc.ToString()) Then
            Return True
        Else
            Return False
        End If
    End Function

    'CRUD
    '----------------------------------------------------------------------------------------------------
    Public Function update(ByVal idTDoc As Integer,
                            ByVal labelVersion As String,
                            ByVal verDate As Date,
                            ByVal verAuteur As String,
                            ByVal verDesc As String) As Boolean

        Dim sql As StringBuilder
        Dim idTDocFile As Integer

        ' The docVer row's IdTDocFile is read only as an existence check; a negative result leaves
        ' the row untouched and returns False.
        idTDocFile = CInt(gen.getInt("SELECT " & OrmDocVer.Col.IdTDocFile.ToString() &
                    " FROM " & dbTableName & " WHERE " & OrmDocVer.Col.IdTDoc.ToString() &
                    "=" & idTDoc.ToString()))

        If idTDocFile >= 0 Then
            sql = New StringBuilder()
            sql.Append("UPDATE " & Me.dbTableName & " SET ")
            sql.Append(OrmDocVer.Col.VersionDate.ToString() & "='" & Format(verDate, "yyyy-MM-dd HH:mm:ss") & "'")
            sql.Append("," & OrmDocVer.Col.VerAuteur.ToString() & "='" & Replace(verAuteur, "'", "''") & "'")
            sql.Append("," & OrmDocVer.Col.VerDesc.ToString() & "='" & Replace(verDesc, "'", "''") & "'")
            sql.Append(" WHERE " & OrmDocVer.Col.IdTDoc.ToString() & "=" & idTDoc.ToString() & ";")
            ' The label is written in a second statement that runs only if the first changed at
            ' least one row; the result is True only when both did.
            If gen.update(sql.ToString) > 0 Then
                sql = New StringBuilder()
                sql.Append("UPDATE " & Me.dbTableName & " SET " & OrmDocVer.Col.LabelVersion.ToString() & "='" & Replace(labelVersion, "'", "''") & "'")
                sql.Append(" WHERE " & OrmDocVer.Col.IdTDoc.ToString() & "=" & CStr(idTDoc) & ";")
                If gen.update(sql.ToString()) > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If
        Return False
    End Function
    '----------------------------------------------------------------------------------------------------
    Public Function insert(ByVal idTDocLast As Integer,
                           ByVal verDateLast As Date,
                           ByVal idTDocNew As Integer,
                           ByVal labelVersion As String,
                           ByVal verDate As Date,
                           ByVal verAuteur As String,
                           ByVal verDesc As String) As Boolean

        Dim n As Integer
        Dim res As Boolean
        Dim firstIdTDocFile As Integer
        Dim idTDocFile As Integer
        Dim idTDocFileVer As Integer
        Dim index As Integer

        res = False

        ' -1 for idTDocLast means the new document has no predecessor, so its own id becomes its
        ' idTDocFile.
        If idTDocLast <> -1 Then
            'on determine le firstIdTDocFile
            firstIdTDocFile = CInt(gen.getInt("SELECT " & OrmDocVer.Col.IdTDocFile.ToString() &
                    " FROM " & dbTableName & " WHERE " & OrmDocVer.Col.IdTDoc.ToString() &
                    "=" & idTDocLast.ToString()))
            ' If the predecessor already has a docVer row, the new version takes the predecessor's
            ' docFile IdTDocFile. Otherwise the predecessor is first recorded as "Version_0" with
            ' verDateLast and an empty author and description, and its id is used as idTDocFile.
            ' Only the new document's insert result is returned.
            If firstIdTDocFile >= 0 Then
                idTDocFile = CInt(gen.getInt("SELECT " & OrmDocFile.Col.IdTDocFile.ToString() &
                    " FROM " & OrmDocFile.TableName & " WHERE " & OrmDocFile.Col.IdTDoc.ToString() &
                    "=" & idTDocLast.ToString()))
            Else
                idTDocFile = idTDocLast
                Sql_DoInsert(idTDocLast, idTDocFile, "Version_0", verDateLast, "", "")
            End If
        Else
            idTDocFile = idTDocNew
        End If
        res = Sql_DoInsert(idTDocNew, idTDocFile, labelVersion, verDate, verAuteur, verDesc)
        ' Reloading dt picks up the new row before the renumbering below.
        getDocVer(idTDocNew)
        'on update docFileVersion
        index = 0
        ' Walks from the oldest row to the newest, so IndexDocVer counts up from 0 by age: with
        ' three versions the oldest gets 0, the middle one 1 and the newest 2.
        For n = dt.Rows.Count - 1 To 0 Step -1
            idTDocFileVer = CInt(dt.Rows(n).Item(OrmDocVer.Col.IdTDocFile.ToString()))
            gen.update("UPDATE " & OrmDocFileVer.TableName & " SET " & OrmDocFileVer.Col.IndexDocVer.ToString() & "=" & CStr(index) &
                       " WHERE " & OrmDocFileVer.Col.IdTDocFile.ToString() & "=" & CStr(idTDocFileVer) & ";")
            index += 1
        Next
        Return res
    End Function
    '----------------------------------------------------------------------------------------------------
    Private Function Sql_DoInsert(ByVal idTDoc As Integer,
                               ByVal idTdocFile As Integer,
                               ByVal labelVersion As String,
                               ByVal verDate As Date,
                               ByVal verAuteur As String,
                               ByVal verDesc As String) As Boolean


        Dim res As Integer
        Dim resVer As Integer
        Dim sql As StringBuilder
        Dim ret As Boolean

        ret = False
        ' Nothing is written for a negative idTdocFile, and the result stays False.
        If idTdocFile >= 0 Then
            sql = New StringBuilder()
            sql.Append("INSERT INTO " & OrmDocVer.TableName & " (" & OrmDocVer.Col.IdTDoc.ToString() & "," & OrmDocVer.Col.IdTDocFile.ToString() & ") VALUES (")
            sql.Append("'" & idTDoc.ToString() & "','" & idTdocFile.ToString() & "')")
            res = gen.insert(sql.ToString())
            ' The value gen.insert returns for the docVer row becomes the IdTDocFile of the
            ' docFileVer row; a negative value stops here.
            If res >= 0 Then
                sql = New StringBuilder()
                sql.Append("INSERT INTO " & OrmDocFileVer.TableName & " (")
                sql.Append(OrmDocFileVer.Col.IdTDocFile.ToString() & "," & OrmDocVer.Col.VersionDate.ToString() & "," &
                           OrmDocVer.Col.VerAuteur.ToString() & "," & OrmDocVer.Col.VerDesc.ToString() & ") VALUES (")
                sql.Append(res)
                sql.Append(",'" & Format(verDate, "yyyy-MM-dd HH:mm:ss") & "'")
                sql.Append(",'" & Replace(verAuteur, "'", "''") & "'")
                sql.Append(",'" & Replace(verDesc, "'", "''") & "'")
                sql.Append(")")
                resVer = gen.insert(sql.ToString())
                If resVer >= 0 Then
                    sql = New StringBuilder()
                    sql.Append("UPDATE " & OrmDocVer.TableName & " SET " & OrmDocVer.Col.LabelVersion.ToString() & "='" & Replace(labelVersion, "'", "''") & "'")
                    sql.Append(" WHERE " & OrmDocVer.Col.IdTDoc.ToString() & "=" & CStr(idTDoc) & ";")
                    ' After the label is set, update rewrites date, author, description and label
                    ' on the docVer row. Its result becomes this method's result, so True needs
                    ' every write in the chain to succeed.
                    If gen.update(sql.ToString()) > 0 Then
                        ret = update(idTDoc, labelVersion, verDate, verAuteur, verDesc)
                    End If
                End If
            End If
        End If
        Return ret
    End Function
    '----------------------------------------------------------------------------------------------------
    Public Function getFirstDocFile(ByVal idTDoc) As Integer
        Dim ret As Integer
        Dim dt As DataTable

        ' The local dt shadows the field, so the shared version list is untouched. getDocFileList
        ' orders by IdTDocFile, so row 0 holds the smallest id, and -1 means no docFile rows.
        dt = getDocFileList(idTDoc)
        If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then
            ret = CInt(dt.Rows(0).Item(OrmDocFile.Col.IdTDocFile.ToString()))
        Else
            ret = -1
        End If
        If Not IsNothing(dt) Then dt.Clear()
        dt = Nothing
        Return ret
    End Function
    '----------------------------------------------------------------------------------------------------
    Public Function getDocFileList(ByVal idTDoc) As DataTable
        Dim dt As DataTable 'DON'T DISPOSE
        Dim genF As DataGen
        Dim sql As String
        'recuperer tous les docFile de division d'un doc
        genF = New DataGen(connectionStr)
        ' getTable receives only a filter with ORDER BY for the docFile table, not a full SELECT.
        ' The untyped idTDoc is concatenated as given.
        sql = OrmDocFile.Col.IdTDoc.ToString() & "=" & idTDoc & " ORDER BY " & OrmDocFile.Col.IdTDocFile.ToString()
        dt = genF.getTable(dbTableNameDocFile, sql)
        Return dt
    End Function

    'CRUD Rename
    '----------------------------------------------------------------------------------------------------
    Public Function renameFileNameVersions(ByVal idtDoc As Integer, ByVal newFilename As String) As Boolean
        Dim n As Integer
        Dim sql As System.Text.StringBuilder

        ' Loads dt only when absent, reusing any list already loaded.
        If IsNothing(dt) Then
            getDocVer(idtDoc)
        End If
        If Not IsNothing(dt) Then
            ' The loop stops one short of the end, so the oldest version, the last row under the
            ' DESC order, keeps its file name: with three rows, rows 0 and 1 are renamed. Each
            ' renamed row updates both docFileVer and docVer by its IdTDocFile.
            If dt.Rows.Count > 1 Then
                For n = 0 To dt.Rows.Count - 2
                    'update event in SQL table
                    sql = New System.Text.StringBuilder()
                    sql.Append("UPDATE " & OrmDocFileVer.TableName & " SET " & OrmDocVer.Col.FileName.ToString & "='" & Replace(newFilename, "'", "''") & "'" &
                                   " WHERE " & OrmDocVer.Col.IdTDocFile.ToString & "=" & Me.dt.Rows(n).Item(OrmDocFile.Col.IdTDocFile.ToString))
                    Me.gen.update(sql.ToString())
                    'update docVer filename
                    sql = New System.Text.StringBuilder()
                    sql.Append("UPDATE " & Me.dbTableName & " SET " & OrmDocVer.Col.FileName.ToString & "='" & Replace(newFilename, "'", "''") & "'" &
                                   " WHERE " & OrmDocVer.Col.IdTDocFile.ToString & "=" & Me.dt.Rows(n).Item(OrmDocFile.Col.IdTDocFile.ToString))
                    Me.gen.update(sql.ToString())
                Next
            End If
        End If
        ' True is returned whatever the update counts were, including when no row was renamed.
        Return True
    End Function

    'CRUD FileVer
    '----------------------------------------------------------------------------------------------------
    Public Function orderNumVersion() As Boolean
        Dim n As Integer
        Dim idTDocFile As Integer
        Dim idTDocFileVer As Integer
        Dim cpt As Integer
        Dim dt As DataTable

        Try
            ' The filter compares two column names rather than a column with a value, so which
            ' rows come back depends only on the table contents.
            dt = gen.getTable(OrmDocFileVer.TableName, OrmDocFile.Col.IdTDoc.ToString() & "=" & OrmDocVer.Col.IdTDoc.ToString())
            If Not IsNothing(dt) Then
                If dt.Rows.Count > 0 Then
                    ' The renumbering updates run between exeBegin and exeEnd.
                    gen.exeBegin()
                    idTDocFile = -1
                    n = dt.Rows.Count - 1
                    While (n >= 0)
                        ' Rows are walked from last to first, and the counter restarts at 0
                        ' whenever the docFileVer IdTDocFile differs from the previous row's, so
                        ' each group must be contiguous. Example: taken from the end, ids 7, 7, 4
                        ' give VersionNum 0, 1, 0.
                        If idTDocFile <> dt.Rows(n).Item(OrmDocFileVer.Col.IdTDocFile.ToString()) Then
                            idTDocFile = CInt(dt.Rows(n).Item(OrmDocFileVer.Col.IdTDocFile.ToString()))
                            cpt = 0
                        End If
                        idTDocFileVer = CInt(dt.Rows(n).Item(OrmDocVer.Col.IdTDocFile.ToString()))
                        gen.exeQuery("UPDATE " & OrmDocVer.TableName & " SET " & OrmDocVer.Col.VersionNum.ToString() & "=" & cpt.ToString() &
                                    " WHERE " & OrmDocVer.Col.IdTDocFile.ToString & "=" & CStr(idTDocFileVer) & ";")
                        cpt += 1
                        n -= 1
                    End While
                    gen.exeEnd()
                    dt.Clear()
                End If
            End If
            dt = Nothing
        Catch ex As Exception
            ' Any exception, whether from the query or from an update, turns into False.
            Return False
        End Try
        Return True
    End Function
    '----------------------------------------------------------------------------------------------------
    Public Function addSqlDeleteCommand(ByVal idTDoc As Integer, ByRef TSqlCommand As ArrayList) As Boolean
        Dim idFV As Integer
        Dim sql As System.Text.StringBuilder
        sql = New Text.StringBuilder()
        ' dt is always reloaded here, replacing whatever list it held.
        getDocVer(idTDoc)
        If Not IsNothing(dt) Then
            If dt.Rows.Count > 0 Then
                'construction de la liste des idTDocFileVer a supprimer
                For idFV = 0 To dt.Rows.Count - 1
                    If sql.Length > 0 Then
                        sql.Append(",")
                    End If
                    sql.Append(dt.Rows(idFV).Item(OrmDocVer.Col.IdTDocFile.ToString()))
                Next
                ' The command is only added to TSqlCommand for the caller to run; nothing is
                ' executed here. For version ids 5 and 9 it ends with IN (5,9). When the document
                ' has no version rows, nothing is added and the result is False.
                TSqlCommand.Add(" DELETE FROM " & OrmDocFileVer.TableName & " WHERE " & OrmDocFileVer.Col.IdTDocFile.ToString & " IN (" & sql.ToString() & ")")
                Return True
            End If
        End If
        Return False
    End Function

End Class
