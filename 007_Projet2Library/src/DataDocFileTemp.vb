' Reads and writes rows of the docFileTemp table, and rows in related tables, through one DataGen
' helper built from the connection string. getDocFilesMain or getShema loads rows into the public
' DataTable dt. Callers edit or delete rows there, and UpdateChange pushes those edits back under
' the dataDbFiles name. importPurge and UpdateDelete gather ids before pushing, then call
' clearSubTables for each id, so dt must be loaded before either runs. Binary and text columns are
' read one value at a time with getObj and written with update or updateFile, and dispose releases
' both dt and the helper.
Imports System.Text

Public Class DataDocFileTemp

    ''' <summary>
    ''' Every query in the class goes through this helper; it is created in the constructor and set
    ''' to Nothing by dispose.
    ''' </summary>
    Dim aq As DataGen

    ''' <summary>
    ''' Only some queries build on this name; getFirstPageImg, setTextAscii, insertDocFileTemp and
    ''' the other blob accessors hard-code docFileTemp, so changing it does not redirect them.
    ''' </summary>
    Public dbTableName As String = "docFileTemp"
    ''' <summary>
    ''' Passed as the first argument to getTable, UpdateChange, RejectChange and exeInTransaction,
    ''' so the loaded table and the later pushed changes share this one name, set to "DataDbFiles"
    ''' in the constructor.
    ''' </summary>
    Dim dataDbFiles As String
    Dim ConnectionString As String
    ''' <summary>
    ''' Replaced by each call to getDocFilesMain or getShema; importPurge, UpdateDelete and
    ''' clearSubTables(-1) read whatever was loaded last.
    ''' </summary>
    Public dt As DataTable

    Public Sub New(ByVal ConnectionString As String)
        dataDbFiles = "DataDbFiles"
        Me.ConnectionString = ConnectionString
        aq = New DataGen(ConnectionString)
    End Sub
    ''' <summary>
    ''' Releases dt first and then the helper; each is checked for Nothing, so a second call does
    ''' nothing.
    ''' </summary>
    Public Sub dispose()
        If IsNothing(dt) = False Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        If IsNothing(aq) = False Then
            aq.dispose()
            aq = Nothing
        End If
    End Sub

    ''' <summary>
    ''' For idTLogin=5 and changeUsed=0 the filter reads WHERE idTLogin=5 AND changeUsed=0; it
    ''' returns False only when getTable gives Nothing, so an empty result still returns True.
    ''' </summary>
    Public Function getDocFilesMain(ByVal idTLogin As Integer, ByVal changeUsed As Integer) As Boolean

        dt = aq.getTable(dataDbFiles, "SELECT * FROM " & dbTableName & " WHERE idTLogin=" & idTLogin & " AND changeUsed=" & changeUsed & "")
        If IsNothing(dt) = True Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Runs its deletes between transactionBegin and transactionEnd, removing docFileLink rows
    ''' before docFileMain because the first subquery selects ids from docFileMain; each return code
    ''' overwrites the last and the result is always True.
    ''' </summary>
    Public Function clearDocFilesMain(ByVal idTLogin As Integer, ByVal changeUsed As Integer) As Boolean
        aq.transactionBegin()
        Dim sqlReturnCode As Integer = aq.transactionCmd("DELETE FROM docFileLink WHERE idTDocFileMain IN(SELECT idTDocFileMain FROM docFileMain WHERE idTLogin=" & idTLogin & " AND changeUsed=" & changeUsed & ")")
        sqlReturnCode = aq.transactionCmd("DELETE FROM docFileMain WHERE idTLogin=" & idTLogin & " AND changeUsed=" & changeUsed & "")
        sqlReturnCode = aq.transactionCmd("" & idTLogin & "" & changeUsed & "")
        sqlReturnCode = aq.transactionCmd("DELETE FROM " & dbTableName & " WHERE idTLogin=" & idTLogin & " AND changeUsed=" & changeUsed & "")
        aq.transactionEnd()
        Return True
    End Function


    ''' <summary>
    ''' Passes only the table name to getTable and loads the result into dt, returning False only
    ''' when nothing comes back.
    ''' </summary>
    Public Function getShema() As Boolean

        dt = aq.getTable(dataDbFiles, "" & dbTableName & "")
        If IsNothing(dt) = True Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The Object from getObj is converted implicitly to String on return.
    ''' </summary>
    Public Function getNote(ByVal idTdocFileTemp As Integer) As String

        Dim returnValue As Object = aq.getObj("SELECT notes FROM " & dbTableName & " WHERE idTdocFileTemp=" & idTdocFileTemp & "")

        Return returnValue
    End Function
    ''' <summary>
    ''' A Nothing note is rejected before any query; quotes are doubled, and True means exactly one
    ''' row was updated, so zero or several rows both give False.
    ''' </summary>
    Public Function setNote(ByVal idTdocFileTemp As Integer, ByVal Notes As String) As Boolean

        If IsNothing(Notes) = True Then
            Return False
        End If

        Dim sqlReturnCode As Integer = aq.update("UPDATE " & dbTableName & " " & _
       "SET " & _
          "notes='" & Replace(Notes, "'", "''") & "' " & _
        "WHERE (idTdocFileTemp=" & idTdocFileTemp & ")")
        If sqlReturnCode = 1 Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Returns 1 when getObj yields Nothing; otherwise the value is converted with CInt.
    ''' </summary>
    Public Function getMaxId() As Integer
        Dim returnObject As Object = aq.getObj("SELECT max(idTdocFileTemp) FROM " & dbTableName & "")
        If IsNothing(returnObject) = True Then
            Return 1
        End If
        Return CInt(returnObject)
    End Function

    ''' <summary>
    ''' Inserts the scalar columns first and keeps the id from aq.insert; the later statements for
    ''' text, file, first-page image and PDF all carry that id.
    ''' </summary>
    Public Function insertDocFileTemp(ByVal idTLogin As Integer, ByVal changeUsed As Integer, ByVal idTDocFileMain As Integer, _
                                    ByVal creaDate As Date, ByVal updateDate As Date, _
                                    ByVal fileType As Integer, ByVal docFileNiv As Integer, ByVal fileName As String, _
                                    ByVal Url As String, ByVal Sender As String, ByVal Recipient As String, _
                                    ByVal bFile As Byte(), ByVal bFirstPageImg As Byte(), _
                                    ByVal docFileText As String, _
                                    ByVal importState As Integer, ByVal bFilePdf As Byte()) _
                                    As Integer

        Dim sql As StringBuilder
        Dim dateText As String
        Dim textAscii As String
        Dim sqlReturnCode As Integer

        'Insert sans bFile
        sql = New StringBuilder()
        sql.Append("INSERT INTO docFileTemp (idTLogin, changeUsed, idTDocFileMain, ")
        sql.Append("creaDate, updateDate, fileType, docFileNiv, fileName, Url, Sender, Recipient, Notes, importState) ")
        ' The values appended from here match the 13 listed columns by position, so a new column
        ' needs a value at the same place.
        sql.Append("VALUES (" & idTLogin)
        sql.Append(", " & changeUsed)
        sql.Append(", " & idTDocFileMain)
        dateText = Format(creaDate, "")
        sql.Append(", '" & dateText & "'")
        dateText = Format(updateDate, "")
        sql.Append(", '" & dateText & "'")
        sql.Append(", " & fileType)
        sql.Append(", " & docFileNiv)
        ' Single quotes are doubled, so l'été is sent as 'l''été'.
        sql.Append(", '" & Replace(fileName, "'", "''") & "'")
        sql.Append(", '" & Replace(Url, "'", "''") & "'")
        sql.Append(", '" & Replace(Sender, "'", "''") & "'")
        sql.Append(", '" & Replace(Recipient, "'", "''") & "'")
        sql.Append(", '" & Replace(fileName, "'", "''") & "'")
        sql.Append(", " & importState)
        sql.Append(")")
        Dim id As Integer = aq.insert(sql.ToString())

        Dim tool As New McTool()
        ' The text passes through McTool.getAscii before its quotes are doubled.
        textAscii = tool.getAscii(docFileText)
        sql = New StringBuilder()
        sql.Append("")
        sql.Append("")
        sql.Append("" & CStr(id))
        sql.Append("" & Replace(textAscii, "'", "''") & "'")
        sql.Append(")")

        Dim idText As Integer = aq.insert(sql.ToString())
        ' The file content is written only when the text insert did not return -1, and it is keyed
        ' on idText rather than id.
        If idText <> -1 Then
            sqlReturnCode = aq.updateFile("docFileTemp", DataConst.dbBase64, "idTDocFileTemp=" & CStr(idText), bFile)
        End If

        'Insérer bFirstPageImg
        sql = New StringBuilder()
        sql.Append("")
        sql.Append("")
        sql.Append("" & CStr(id))
        sql.Append("")
        ' The first-page image goes in as a parameter of insertWithFile and is passed even when it
        ' is Nothing.
        sqlReturnCode = aq.insertWithFile(sql.ToString(), bFirstPageImg)

        ' A PDF row is inserted only when bFilePdf is not Nothing.
        If IsNothing(bFilePdf) = False Then
            'Pase pdf
            sql = New StringBuilder()
            sql.Append("")
            sql.Append("")
            sql.Append("" & CStr(id))
            sql.Append("")
            sqlReturnCode = aq.insertWithFile(sql.ToString(), bFilePdf)
        End If

        ' Returns the id from the first insert; the codes from the later steps are kept in
        ' sqlReturnCode but never reported.
        Return id
    End Function


    ''' <summary>
    ''' Walks dt from the end, because deleting an Added row removes it from Rows and would shift
    ''' the rows after it; rows whose changeUsed is not -1 are marked deleted, pushed, then cleared
    ''' by id.
    ''' </summary>
    Public Function importPurge() As Boolean
        Dim arrayList As New ArrayList()
        Dim max As Integer = dt.Rows.Count - 1
        For i As Integer = max To 0 Step -1
            If IsNothing(dt.Rows(i)("changeUsed")) = False Then
                If dt.Rows(i)("changeUsed") <> -1 Then
                    ' The id is read before Delete, since a deleted row's current values can no
                    ' longer be read.
                    arrayList.Add(dt.Rows(i)("idTdocFileTemp"))
                    dt.Rows(i).Delete()
                End If
            End If
        Next

        ' Pushes the deletions to the database before the related rows are cleared.
        UpdateChange()
        For max = 0 To arrayList.Count - 1
            clearSubTables(CInt(arrayList(max)))
        Next

        Return True
    End Function


    ''' <summary>
    ''' Both calls hand back aq's integer result unchanged.
    ''' </summary>
    Public Function UpdateChange() As Integer
        Return aq.UpdateChange(dataDbFiles)
    End Function
    Public Function RejectChange() As Integer
        Return aq.RejectChange(dataDbFiles)
    End Function
    ''' <summary>
    ''' Handles rows the caller has already deleted in dt, reading their ids from the Original
    ''' version, which is the only version left for a deleted row.
    ''' </summary>
    Public Function UpdateDelete() As Boolean

        Dim arrayList As New ArrayList()
        Dim max As Integer = dt.Rows.Count - 1
        For i As Integer = max To 0 Step -1
            If dt.Rows(i).RowState = DataRowState.Deleted Then
                arrayList.Add(dt.Rows(i)("idTdocFileTemp", DataRowVersion.Original))
            End If
        Next

        UpdateChange()
        For max = 0 To arrayList.Count - 1
            clearSubTables(CInt(arrayList(max)))
        Next
        Return True
    End Function

    ''' <summary>
    ''' With -1, every row now in dt is cleared; otherwise only the given id. mcIndex entries go
    ''' before docFileLinkType because their subquery reads docFileLinkType. The result is always
    ''' True.
    ''' </summary>
    Public Function clearSubTables(ByVal idTDocFileTemp As Integer) As Boolean
        Dim sql As ArrayList
        Dim max As Integer
        Dim lenght As Integer
        Dim sqlReturnCode As Integer

        'Si c'est une nouvelle insertion
        If idTDocFileTemp = -1 Then

            ' An empty dt leaves nothing to clear.
            If dt.Rows.Count = 0 Then
                Return True
            End If
            max = dt.Rows.Count - 1

            ' Each row gets its own exeInTransaction call, so a failure on one row does not roll
            ' back the others.
            For lenght = 0 To max
                sql = New ArrayList()
                sql.Add("DELETE FROM mcIndex " & _
                                            "WHERE Src='docFileLink' " & _
                                                "AND Var IN (SELECT docFileLinkType FROM docFileLinkType " & _
                                                    "WHERE idTdocFileTemp IN(SELECT idTdocFileTemp FROM docFileTemp " & _
                                                    "WHERE idTdocFileTemp=" & dt.Rows(lenght)("idTdocFileTemp") & " " & _
                                                    ")" & _
                                                ")")
                sql.Add("DELETE FROM docFileLinkType " & _
                                           "WHERE idTdocFileTemp IN(SELECT idTdocFileTemp FROM docFileTemp " & _
                                           "WHERE idTdocFileTemp=" & dt.Rows(lenght)("idTdocFileTemp") & " " & _
                                           ")")
                sql.Add("" & dt.Rows(lenght)("idTdocFileTemp") & "")
                ' The three statements in the list run as a single unit through exeInTransaction.
                sqlReturnCode = aq.exeInTransaction(dataDbFiles, sql)
                sql = Nothing
            Next

        Else

            sql = New ArrayList()
            sql.Add("DELETE FROM mcIndex " & _
                                        "WHERE Src='docFileLink' " & _
                                            "AND Var IN (SELECT docFileLinkType FROM docFileLinkType " & _
                                                "WHERE idTdocFileTemp IN(SELECT idTdocFileTemp FROM docFileTemp " & _
                                                "WHERE idTDocFileTemp=" & idTDocFileTemp.ToString() & "" & _
                                                ")" & _
                                            ")")
            sql.Add("DELETE FROM docFileLinkType " & _
                                       "WHERE idTdocFileTemp IN(SELECT idTdocFileTemp FROM docFileTemp " & _
                                       "WHERE idTDocFileTemp=" & idTDocFileTemp.ToString() & "" & _
                                       ")")
            sql.Add("" & idTDocFileTemp.ToString() & "")
            sqlReturnCode = aq.exeInTransaction(dataDbFiles, sql)
            sql = Nothing
        End If

        Return True
    End Function

    ''' <summary>
    ''' The getObj result is cast to Byte() as it is returned.
    ''' </summary>
    Public Function getFirstPageImg(ByVal idTDocFileTemp As Integer) As Byte()

        Dim returnObject As Byte()
        returnObject = aq.getObj("SELECT bFirstPageImg FROM docFileTemp WHERE idTDocFileTemp=" & idTDocFileTemp & "")

        Return returnObject
    End Function

    ''' <summary>
    ''' Returns docFileText as it was stored, after the getAscii conversion in insertDocFileTemp or
    ''' after setTextAscii.
    ''' </summary>
    Public Function getTextAscii(ByVal idTDocFileTemp As Integer) As String

        Dim returnObject As String
        returnObject = aq.getObj("SELECT docFileText FROM docFileTemp WHERE idTDocFileTemp=" & idTDocFileTemp & "")

        Return returnObject
    End Function

    ''' <summary>
    ''' Reads bDocFile by id; the two writers, insertDocFileTemp and setDocFile, write to the column
    ''' named by DataConst.dbBase64 instead.
    ''' </summary>
    Public Function getDocFile(ByVal idTDocFileTemp As Integer) As Byte()
        Dim returnObject As Byte()
        returnObject = aq.getObj("SELECT bDocFile FROM docFileTemp WHERE idTDocFileTemp=" & idTDocFileTemp & "")
        Return returnObject
    End Function
    Public Function getDocFilePdf(ByVal idTDocFileTemp As Integer) As Byte()
        Dim returnObject As Byte()
        returnObject = aq.getObj("SELECT bDocFilePdf FROM docFileTemp WHERE idTDocFileTemp=" & idTDocFileTemp & "")
        Return returnObject
    End Function


    ''' <summary>
    ''' Nothing and zero-length arrays both return False before the database is touched; True needs
    ''' a positive code from updateFile.
    ''' </summary>
    Public Function setFirstPageImg(ByVal idTDocFileTemp As Integer, ByVal bFirstPageImg As Byte()) As Boolean

        Dim sqlReturnCode As Integer
        If IsNothing(bFirstPageImg) = True Then
            Return False
        End If

        If bFirstPageImg.Length > 0 Then
            sqlReturnCode = aq.updateFile("docFileTemp", "bFirstPageImg", "idTDocFileTemp=" & idTDocFileTemp, bFirstPageImg)
        Else
            Return False
        End If

        If sqlReturnCode > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' There is no Nothing check here; False comes only from a code of 0, and any other value gives
    ''' True.
    ''' </summary>
    Public Function setTextAscii(ByVal idTDocFileTemp As Integer, ByVal TextAscii As String) As Boolean

        Dim sqlReturnCode As Integer
        sqlReturnCode = aq.update("UPDATE docFileTemp " & _
                      "SET " & _
                            "docFileText='" & Replace(TextAscii, "'", "''") & "' " & _
                      "WHERE idTDocFileTemp=" & idTDocFileTemp & "")

        If sqlReturnCode = 0 Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Writes to the column named by DataConst.dbBase64, the same one insertDocFileTemp fills;
    ''' empty or Nothing input returns False.
    ''' </summary>
    Public Function setDocFile(ByVal idTDocFileTemp As Integer, ByVal DocFile As Byte()) As Boolean
        Dim sqlReturnCode As Integer
        If IsNothing(DocFile) = True Then
            Return False
        End If

        If DocFile.Length > 0 Then
            sqlReturnCode = aq.updateFile("docFileTemp", DataConst.dbBase64, "idTDocFileTemp=" & idTDocFileTemp, DocFile)
        Else
            Return False
        End If


        If sqlReturnCode > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Follows the same checks as setFirstPageImg but writes the bDocFilePdf column.
    ''' </summary>
    Public Function setDocFilePdf(ByVal idTDocFileTemp As Integer, ByVal DocFilePdf As Byte()) As Boolean
        Dim sqlReturnCode As Integer
        If IsNothing(DocFilePdf) = True Then
            Return False
        End If

        If DocFilePdf.Length > 0 Then
            sqlReturnCode = aq.updateFile("docFileTemp", "bDocFilePdf", "idTDocFileTemp=" & idTDocFileTemp, DocFilePdf)
        Else
            Return False
        End If

        If sqlReturnCode > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
