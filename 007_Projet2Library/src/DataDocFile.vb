' Wraps access to the TDocFile table and its blob tables TDocImage and TDocFilePdf in a SQLite
' database, through a DataGen helper built from the same connection string. Each query method
' builds SQL text and asks DataGen for a table under the name held in dbSelectName. It stores that
' table in the public dt field and reports whether rows came back, so callers read results from dt
' after a True return. Insert and update methods write the TDocFile row first and then the blob
' rows keyed by its id. The delete helpers collect per-file DELETE statements to run in one
' transaction, and dispose releases dt and the helper.
Imports System.Data
Imports System.Data.SQLite

Public Class DataDocFile

    ''' <summary>
    ''' Every get... method and addSqlDeleteCommand overwrite dt, so a caller must read it before
    ''' the next query on the same instance.
    ''' </summary>
    Public dt As DataTable
    Public dbTableName As String = "TDocFile"
    ''' <summary>
    ''' Every fetched table is requested under this name, and UpdateChange and RejectChange pass it
    ''' too, so they act on whatever the last query loaded.
    ''' </summary>
    Dim dbSelectName As String = "TDocFileSelected"
    Private oDataG As DataGen
    Private strConnection As String

    ''' <summary>
    ''' The connection string is kept as well as passed to the helper, because both loadDataDoc
    ''' overloads open their own SQLiteConnection with it.
    ''' </summary>
    Sub New(ByVal ConnectionString As String)
        Me.strConnection = ConnectionString
        Me.oDataG = New DataGen(ConnectionString)
    End Sub

    ''' <summary>
    ''' dt is cleared before it is disposed, and the Exit Sub makes a second call harmless once
    ''' oDataG has been set to Nothing.
    ''' </summary>
    Sub dispose()
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        If IsNothing(oDataG) Then Exit Sub
        oDataG.dispose()
        oDataG = Nothing
    End Sub

    Function getNbDocFile() As Integer
        Dim nb As Integer
        Dim sqlCountBuild As New System.Text.StringBuilder()
        sqlCountBuild.Append("SELECT COUNT(" + dbTableName + ".idTDocFile) FROM " + dbTableName + ";")
        nb = CInt(oDataG.getInt(sqlCountBuild.ToString))
        sqlCountBuild = Nothing
        ' A negative count from getInt is reported as 0, so the result is never below zero.
        If nb >= 0 Then Return nb
        Return 0
    End Function

    Function getDocFile(ByVal idTDocFile As Integer) As Boolean
        Dim sql As String
        sql = "SELECT * FROM " + Me.dbTableName _
           + " WHERE idTDocFile = " + CStr(idTDocFile) + ";"
        dt = Me.oDataG.getTable(dbSelectName, sql)
        ' Both a Nothing table and an empty table give False, so only a True result guarantees
        ' that dt holds at least one row.
        If IsNothing(dt) Then Return False
        If dt.Rows.Count > 0 Then Return True
        Return False
    End Function

    Function getDocFileOfDoc(ByVal idTDoc As Integer) As Boolean
        Dim sql As String
        sql = "SELECT * FROM " + Me.dbTableName _
           + " WHERE idTDoc = " + CStr(idTDoc) + ";"
        dt = Me.oDataG.getTable(dbSelectName, sql)
        If IsNothing(dt) Then Return False
        If dt.Rows.Count > 0 Then Return True
        Return False
    End Function

    Function getDocFileNameOfList(ByVal idTDocFileList As String) As Boolean
        Dim sql As String
        ' The list is spliced straight into the IN clause, so it is checked first. For example,
        ' "3, 7,12" passes and "3;x" returns False without running a query.
        If Not isIdList(idTDocFileList) Then Return False
        sql = "SELECT idTDocFile, idTDoc, NameFile FROM " + Me.dbTableName _
           + " WHERE idTDocFile IN (" + idTDocFileList + ");"
        dt = Me.oDataG.getTable(dbSelectName, sql)
        If IsNothing(dt) Then Return False
        If dt.Rows.Count > 0 Then Return True
        Return False
    End Function

    Private Shared Function isIdList(ByVal idList As String) As Boolean
        ' Nothing counts as a valid list. An empty string also passes, because the loop has no
        ' character to reject.
        If IsNothing(idList) Then Return True
        For Each c As Char In idList
            If Not (Char.IsDigit(c) OrElse c = ","c OrElse c = " "c OrElse c = "-"c) Then Return False
        Next
        Return True
    End Function

    Function getDocFileName() As Boolean
        Dim sql As String = "SELECT idTDocFile, idTDoc, NameFile FROM " + dbTableName + " ORDER BY NameFile;"
        dt = Me.oDataG.getTable(dbSelectName, sql)
        If IsNothing(dt) Then Return False
        If dt.Rows.Count > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Unlike the other queries, this returns True even when the table is empty, as long as
    ''' getTable returned a table.
    ''' </summary>
    Function getDocFilesScan() As Boolean
        Dim sql As String = "SELECT * FROM " + dbTableName + " ORDER BY idTDocFile;"
        dt = Me.oDataG.getTable(dbSelectName, sql)
        If IsNothing(dt) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Loads every file whose idTDoc is at least idTDocMin, ordered by document.
    ''' </summary>
    Function getDocFileList(ByVal idTDocMin As Integer) As Boolean
        Dim sql As String
        sql = "SELECT * FROM " + Me.dbTableName _
           + " WHERE idTDoc >= " + CStr(idTDocMin) + " ORDER BY idTDoc;"
        dt = Me.oDataG.getTable(dbSelectName, sql)
        If IsNothing(dt) Then Return False
        If dt.Rows.Count > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' idTDocFile is untyped and joined with &amp;, so the string form of whatever value is passed
    ''' goes into the WHERE clause. The object that is returned is cast to a byte array.
    ''' </summary>
    Function getImage(ByVal idTDocFile) As Byte()
        Dim myByte() As Byte
        myByte = CType(oDataG.getObj("SELECT Content FROM TDocImage WHERE idTDocFile = " & idTDocFile & ";"), Byte())
        Return myByte
    End Function

    Function getDocFilePdf(ByVal idTDocFile) As Byte()
        Dim myByte() As Byte
        myByte = CType(oDataG.getObj("SELECT PdfContent FROM TDocFilePdf WHERE idTDocFile = " & idTDocFile & ";"), Byte())
        Return myByte
    End Function

    ''' <summary>
    ''' Returns the id from DataGen.insert. The blob rows are written only when that id is zero or
    ''' more, and their results do not change the returned value.
    ''' </summary>
    Function insertDocFile(ByVal idTDoc As Integer, ByVal NameFile As String, _
                           ByVal creaDate As Date, ByVal updateDate As Date, _
                           ByVal fileType As Integer, ByVal DocFileNiv As Integer, _
                           ByVal bFile() As Byte, ByVal bFilePdf() As Byte) As Integer

        Dim newId As Integer
        Dim sqlBuild As New System.Text.StringBuilder()
        ' Both dates are stored as text in year-month-day hour:minute:second form, which sorts in
        ' time order when compared as strings.
        Dim param1 As String = Format(creaDate, "yyyy-MM-dd HH:mm:ss")
        Dim param2 As String = Format(updateDate, "yyyy-MM-dd HH:mm:ss")
        sqlBuild.Append("INSERT INTO " + Me.dbTableName _
                        + " (idTDoc, creaDate, updateDate, idFileType, NameFile, DocFileState, DocFileNiv)")
        sqlBuild.Append(" VALUES")
        sqlBuild.Append("(" + CStr(idTDoc))
        sqlBuild.Append(", '" + param1 + "'")
        sqlBuild.Append(", '" + param2 + "'")
        sqlBuild.Append(", " + CStr(fileType))
        ' Single quotes in the file name are doubled so the literal stays closed; for example,
        ' O'Neil is written as 'O''Neil'.
        sqlBuild.Append(", '" + Replace(NameFile, "'", "''") + "'")
        ' Every new row starts with DocFileState 0.
        sqlBuild.Append(", 0")
        sqlBuild.Append(", " + CStr(DocFileNiv))
        sqlBuild.Append(")")
        newId = Me.oDataG.insert(sqlBuild.ToString)
        If newId >= 0 Then

            sqlBuild = New System.Text.StringBuilder()
            sqlBuild.Append("INSERT INTO TDocImage (idTDocFile, Content)")
            sqlBuild.Append(" VALUES")
            sqlBuild.Append("(" + CStr(newId))
            ' The ? placeholder takes the byte array passed to insertWithFile, so the blob is
            ' never written into the SQL text.
            sqlBuild.Append(", ?)")
            Dim res1 As Integer = Me.oDataG.insertWithFile(sqlBuild.ToString, bFile)

            ' The PDF row is optional. When bFilePdf is Nothing the file gets an image row only,
            ' and insertDocFilePdf can add the PDF later.
            If Not IsNothing(bFilePdf) Then
                sqlBuild = New System.Text.StringBuilder()
                sqlBuild.Append("INSERT INTO TDocFilePdf (idTDocFile, PdfContent)")
                sqlBuild.Append(" VALUES")
                sqlBuild.Append("(" + CStr(newId))
                sqlBuild.Append(", ?)")
                Dim res2 As Integer = Me.oDataG.insertWithFile(sqlBuild.ToString, bFilePdf)
            End If
        End If
        sqlBuild = Nothing
        Return newId
    End Function

    Function insertDocFilePdf(ByVal idTDocFile As Integer, ByVal bFilePdf() As Byte) As Boolean
        Dim sqlBuild As New System.Text.StringBuilder()
        sqlBuild.Append("INSERT INTO TDocFilePdf (idTDocFile, PdfContent)")
        sqlBuild.Append(" VALUES")
        sqlBuild.Append("(" + CStr(idTDocFile))
        sqlBuild.Append(", ?)")
        Dim sql As String = sqlBuild.ToString
        Dim res2 As Integer = Me.oDataG.insertWithFile(sql, bFilePdf)
        sqlBuild = Nothing
        ' The result is True only when insertWithFile reports a positive value.
        Return Not (res2 <= 0)
    End Function

    Function updateDocFilePdf(ByVal idTDocFile As Integer, ByVal bFilePdf() As Byte) As Boolean
        Dim sqlBuild As New System.Text.StringBuilder()
        ' Both statements go into one command sharing the "?" blob. The PDF content is replaced
        ' and bPdf is set to 1 together.
        sqlBuild.Append("UPDATE TDocFilePdf SET PdfContent = ?")
        sqlBuild.Append(" WHERE idTDocFile = " + CStr(idTDocFile))
        sqlBuild.Append("; ")
        ' bPdf is set to 1 only here; neither insertDocFile nor insertDocFilePdf sets it.
        sqlBuild.Append("UPDATE TDocFile SET bPdf = 1 WHERE idTDocFile = " + CStr(idTDocFile) + ";")
        Dim sql As String = sqlBuild.ToString
        Dim res2 As Integer = Me.oDataG.updateWithFile(sql, bFilePdf)
        sqlBuild = Nothing
        Return Not (res2 <= 0)
    End Function

    ''' <summary>
    ''' Returns True as soon as the updateDate statement reports a non-negative result, whatever
    ''' then happens to the blob updates.
    ''' </summary>
    Function updateFile(ByVal idTDocFile As Integer, ByVal updateDate As Date, _
                        ByVal bFile() As Byte, ByVal bFilePdf() As Byte) As Boolean
        Dim bOK As Boolean = False
        Dim sqlBuild As New System.Text.StringBuilder()
        Dim param2 As String = Format(updateDate, "yyyy-MM-dd HH:mm:ss")

        sqlBuild.Append("UPDATE " + Me.dbTableName + " SET updateDate = ")
        sqlBuild.Append("'" + param2 + "'")
        sqlBuild.Append(" WHERE idTDocFile = " + CStr(idTDocFile) + ";")
        Dim sql As String = sqlBuild.ToString
        Dim res1 As Integer = Me.oDataG.update(sql)
        If res1 >= 0 Then
            Dim res3 As Integer _
        = oDataG.updateFile("TDocImage", "Content" _
                            , "idTDocFile = " + CStr(idTDocFile), bFile)
            ' The PDF blob is written only when the image update reported a positive count and a
            ' PDF was supplied.
            If res3 > 0 Then
                If Not IsNothing(bFilePdf) Then

                    Dim res2 As Integer _
                      = oDataG.updateFile("TDocFilePdf", "PdfContent" _
                                          , "idTDocFile = " + CStr(idTDocFile), bFilePdf)
                End If
            End If
            bOK = True
        End If
        sqlBuild = Nothing
        Return bOK
    End Function

    ''' <summary>
    ''' Returns True in every case, whether or not any file rows existed or the transaction ran.
    ''' </summary>
    Function deleteDocFile(ByVal idTDoc As Integer) As Boolean
        Dim sql As ArrayList
        Dim nbRows As Integer
        sql = New ArrayList()
        ' When the document has no file rows, no statement is executed.
        If addSqlDeleteCommand(idTDoc, sql) Then
            nbRows = Me.oDataG.exeInTransaction(dbSelectName, sql)
        End If
        sql.Clear()
        sql = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Loads dt through getDocFileOfDoc, then appends four DELETE statements for each file, with
    ''' the TDocImage, TDocFilePdf and TMcFile rows before the TDocFile row. The list is appended to
    ''' and never cleared, so a caller can collect statements for several documents into one
    ''' transaction.
    ''' </summary>
    Function addSqlDeleteCommand _
      (ByVal idTDoc As Integer, ByRef TSqlCommand As ArrayList) As Boolean
        If Not getDocFileOfDoc(idTDoc) Then Return False
        For index As Integer = 0 To Me.dt.Rows.Count - 1
            Dim idTDocFile As Integer _
                = CInt(Me.dt.Rows(index).Item("idTDocFile"))

            TSqlCommand.Add( _
                  "DELETE FROM TDocImage WHERE idTDocFile = " + CStr(idTDocFile) + ";")

            TSqlCommand.Add("DELETE FROM TDocFilePdf WHERE idTDocFile = " _
                            + CStr(idTDocFile) + ";")
            TSqlCommand.Add("DELETE FROM TMcFile WHERE idTDocFile = " _
                            & CStr(idTDocFile) & ";")
            TSqlCommand.Add("DELETE FROM TDocFile WHERE idTDocFile = " _
                            & CStr(idTDocFile) & ";")
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds the same statements as the two-argument overload and also records each idTDocFile in
    ''' listIdTDocFile.
    ''' </summary>
    Function addSqlDeleteCommand(ByVal idTDoc As Integer _
        , ByRef TSqlCommand As ArrayList _
        , ByRef listIdTDocFile As ArrayList) As Boolean
        If Not getDocFileOfDoc(idTDoc) Then Return False
        For index As Integer = 0 To Me.dt.Rows.Count - 1
            Dim idTDocFile As Integer _
                = CInt(Me.dt.Rows(index).Item("idTDocFile"))

            TSqlCommand.Add( _
                  "DELETE FROM TDocImage WHERE idTDocFile = " + CStr(idTDocFile) + ";")

            TSqlCommand.Add("DELETE FROM TDocFilePdf WHERE idTDocFile = " _
                            + CStr(idTDocFile) + ";")
            TSqlCommand.Add("DELETE FROM TMcFile WHERE idTDocFile = " _
                            & CStr(idTDocFile) & ";")
            TSqlCommand.Add("DELETE FROM TDocFile WHERE idTDocFile = " _
                            & CStr(idTDocFile) & ";")

            listIdTDocFile.Add(idTDocFile)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Reads every idTDocFile over a separate connection, stepping the progress bar once per
    ''' unitbar rows. For example, with unitbar 50 and 120 rows, the bar steps at rows 50 and 100. A
    ''' unitbar of 0 or less never steps the bar.
    ''' </summary>
    Sub loadDataDoc _
      (ByVal progbar As System.Windows.Forms.ProgressBar, ByVal unitbar As Integer)
        Dim sqlite_cmd As SQLiteCommand
        Dim sqlite_div_idTDoc As SQLiteConnection
        Dim sqlite_datareader As SQLiteDataReader
        Dim codeDocFile As Object
        sqlite_div_idTDoc = New SQLiteConnection()
        sqlite_div_idTDoc.ConnectionString = Me.strConnection
        sqlite_div_idTDoc.Open()

        sqlite_cmd = sqlite_div_idTDoc.CreateCommand()

        Dim sql As String = "SELECT idTDocFile FROM " + dbTableName + ";"
        sqlite_cmd.CommandText = sql

        sqlite_datareader = sqlite_cmd.ExecuteReader()

        Dim count As Integer = 0
        Do While sqlite_datareader.Read()
            count += 1
            codeDocFile = sqlite_datareader("idTDocFile")
            If unitbar > 0 Then
                If count Mod unitbar = 0 Then
                    progbar.PerformStep()
                    progbar.Refresh()
                    ' DoEvents lets the form repaint and handle input during a long read.
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        Loop
        sqlite_cmd.Dispose()
        sqlite_div_idTDoc.Close()
        sqlite_div_idTDoc.Dispose()

    End Sub

    ''' <summary>
    ''' Counts the TDocFile rows by reading each id in turn, then stores that count through
    ''' DataDbGen, calling getDbGen before setNbTDocFileRows.
    ''' </summary>
    Sub loadDataDoc()
        Dim sqlite_cmd As SQLiteCommand
        Dim sqlite_div_idTDoc As SQLiteConnection
        Dim sqlite_datareader As SQLiteDataReader
        Dim kl As Integer
        sqlite_div_idTDoc = New SQLiteConnection()

        Dim nbTDocFileRows As Integer = CInt( _
            Me.oDataG.getInt( _
            "SELECT COUNT(*) FROM " + dbTableName + ";"))

        ' When COUNT is zero the connection is never opened, and kl keeps its default value of 0.
        If nbTDocFileRows > 0 Then
            sqlite_div_idTDoc.ConnectionString = Me.strConnection
            sqlite_div_idTDoc.Open()

            sqlite_cmd = sqlite_div_idTDoc.CreateCommand()
            sqlite_cmd.CommandText = "SELECT idTDocFile FROM " + dbTableName + ";"
            sqlite_datareader = sqlite_cmd.ExecuteReader()
            kl = 0
            Do While sqlite_datareader.Read()
                kl += 1
                Dim idTDocFile As Integer = CInt(sqlite_datareader("idTDocFile"))
            Loop
            sqlite_cmd.Dispose()
            sqlite_div_idTDoc.Close()
        End If
        sqlite_div_idTDoc.Dispose()
        Dim objGen As New DataDbGen(Me.strConnection)
        objGen.getDbGen()
        objGen.setNbTDocFileRows(kl)
        objGen.dispose()
        objGen = Nothing
    End Sub

    ''' <summary>
    ''' UpdateChange and RejectChange both act on the table loaded under dbSelectName, which is
    ''' whichever query ran last.
    ''' </summary>
    Function UpdateChange() As Integer
        Return Me.oDataG.UpdateChange(dbSelectName)
    End Function

    Function RejectChange() As Integer
        Return Me.oDataG.RejectChange(dbSelectName)
    End Function

End Class
