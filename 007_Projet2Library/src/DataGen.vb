''' <summary>
''' Wraps a lazily created SqlTool helper behind one in-memory DataSet, and turns most helper
''' results into integer status codes where -1 means failure. Reads go through getTable, which
''' refills a named table in the DataSet by merging the helper's result. Writes either run SQL
''' directly or push a table's pending row changes, then accept those changes locally. The
''' connection string, the DataSet and the helper are shared by all methods, and dispose releases
''' the DataSet and the helper. Most methods catch every exception and return -1, Nothing or False,
''' while getObjThrow, getIntWithException, exeBegin, exeQuery and exeEnd let exceptions reach the
''' caller.
''' </summary>
Public Class DataGen
    ''' <summary>
    ''' The DataSet that every table-based method reads and updates; getTable adds tables to it by
    ''' name, and the UpdateChange methods send its pending changes.
    ''' </summary>
    Private bd As DataSet = New DataSet("Data_1") 'Dataset1
    Private NameDt1 As String = "MyTable"
    ''' <summary>
    ''' Created on first use through UtilBd and set back to Nothing by dispose, so a call after
    ''' dispose builds a fresh helper from _connString.
    ''' </summary>
    Private UBd As SqlTool  'Util pour Manipuler la Base de données sqlite
    Private _connString As String


    Public Sub New(ByVal ConnectionString As String)
        Me._connString = ConnectionString
    End Sub
    ''' <summary>
    ''' Each part is checked for Nothing before it is released, so a second call to dispose does
    ''' nothing.
    ''' </summary>
    Public Sub dispose()
        '*******Disposer les element de la bd***************
        If IsNothing(bd) Then

        Else
            bd.Clear()
            bd.Dispose()
            bd = Nothing
        End If

        'fermer la connexion sqlite
        If IsNothing(UBd) Then

        Else
            UBd.dispose()
            UBd = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The helper is built with the connection string current at first use; a later setConnection
    ''' only matters once this field is Nothing again.
    ''' </summary>
    Private ReadOnly Property UtilBd() As SqlTool
        Get
            If IsNothing(UBd) = True Then
                UBd = New SqlTool(Me._connString)
            End If
            Return UBd
        End Get
    End Property
   
#Region " ***   Fonction Sur la Connexion *** "
    ''' <summary>
    ''' setConnection
    ''' </summary>
    ''' <param name="ConnectionString">string, la chaine de connexion de base de données</param>
    ''' <remarks></remarks>
    Public Sub setConnection(ByVal ConnectionString As String)
        ' Only the stored string changes here; no helper is rebuilt.
        Me._connString = ConnectionString
    End Sub
#End Region

#Region "*** Deal with Sqlite DataBase ***"

    Public Function getTable(ByVal dtName As String, ByVal sqlCommand As String) As DataTable

        ' An existing table is emptied first so the merge replaces its rows rather than adding to
        ' them; a missing table is added by the merge.
        If bd.Tables.IndexOf(dtName) < 0 Then
            'si la datatable n'existe pas
        Else
            bd.Tables(dtName).Clear()
        End If
        Try
            ' If the query or the merge throws, the caller gets Nothing, and the old rows have
            ' already been cleared.
            bd.Merge(Me.UtilBd.vdbGetDataSet(sqlCommand, dtName))
            Return bd.Tables(dtName)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    Public Function getObj(ByVal sqlCommand As String) As Object

        Try
            getObj = Me.UtilBd.getDataObj(sqlCommand)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    Public Function getObjThrow(ByVal sqlCommand As String) As Object

        Try
            getObjThrow = Me.UtilBd.getDataObj(sqlCommand)
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when the scalar is Nothing, not numeric or fails to convert, so a stored -1 looks
    ''' the same as a failure; for example "12" gives 12 and "abc" gives -1.
    ''' </summary>
    Public Function getInt(ByVal sqlCommand As String) As Object
        Try
            Dim VrRet As Object = Me.UtilBd.getDataObj(sqlCommand)
            If Not IsNothing(VrRet) Then

            Else
                Return -1
            End If

            If IsNumeric(VrRet) Then

            Else
                Return -1
            End If


            Return CInt(VrRet)
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Same checks as getInt but without the Try, so query errors and conversion errors such as
    ''' overflow reach the caller.
    ''' </summary>
    Public Function getIntWithException(ByVal sqlCommand As String) As Object
        Dim VrRet As Object = Me.UtilBd.getDataObj(sqlCommand)
        If Not IsNothing(VrRet) Then

        Else
            Return -1
        End If

        If IsNumeric(VrRet) Then

        Else
            Return -1
        End If


        Return CInt(VrRet)
    End Function
    Public Function insert(ByVal sqlCommand As String) As Integer

        Try
            insert = CInt(Me.UtilBd.vdbInsert(sqlCommand))
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' insertAddedRows 'on ne peut ajouter les ligne selectionnés dans data_1, certain champ peut manquer
    ''' </summary>
    ''' <param name="dtName"></param>
    ''' <param name="dbTableName"></param>
    ''' <param name="dt"></param>
    ''' <param name="withId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function insertAddedRows(ByVal dtName As String, ByVal dbTableName As String, ByVal dt As DataTable, ByVal withId As Boolean) As Integer

        Try
            ' The table is accepted only after exeInsert returns, so on an exception its rows stay
            ' Added and can be sent again.
            insertAddedRows = CInt(Me.UtilBd.exeInsert(dtName, dbTableName, dt, withId))
            bd.Tables(dtName).AcceptChanges()
        Catch ex As Exception
            Return -1

        End Try

    End Function
    Public Function exeInTransaction(ByVal dtName As String, ByVal TCommand As ArrayList) As Integer

        Try
            exeInTransaction = CInt(Me.UtilBd.exeTransact(TCommand))
            ' The named table is accepted only if exeTransact returns without an exception.
            bd.Tables(dtName).AcceptChanges()
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' transactionBegin, transactionCmd and transactionEnd all go through the same helper instance,
    ''' so a sequence of them runs on that one helper.
    ''' </summary>
    Public Function transactionBegin() As Integer

        Try
            Return CInt(UtilBd.beginTransact)
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public Function transactionCmd(ByVal sqlCommand As String) As Integer
        Try
            Return CInt(UtilBd.exeInTransact(sqlCommand))
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public Function transactionEnd() As Integer

        Try
            Return CInt(UtilBd.endTransact)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function update(ByVal sqlCommand As String) As Integer

        Try
            update = CInt(Me.UtilBd.vdbExecute(sqlCommand))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function insertWithFile(ByVal sqlCommand As String, ByVal bFile As Byte()) As Integer

        Try
            insertWithFile = CInt(Me.UtilBd.vdbInsertWithFile(sqlCommand, bFile))
        Catch ex As Exception
            Return -1

        End Try
    End Function
    Public Function updateWithFile(ByVal sqlCommand As String, ByVal bFile As Byte()) As Integer

        Try
            updateWithFile = CInt(Me.UtilBd.vdbUpdatetWithFile(sqlCommand, bFile))
        Catch ex As Exception
            Return -1

        End Try
    End Function
    Public Function updateFile(ByVal DbTableName As String, ByVal DbColumnName As String, ByVal whereCommand As String, ByVal bFile As Byte()) As Integer

        Try
            updateFile = Me.UtilBd.vdbUpdateFile(DbTableName, DbColumnName, whereCommand, bFile)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function UpdateChange(ByVal dtName As String) As Integer

        Try
            ' On -1 the changes are kept pending, and the
            ' caller only gets -1 back.
            If Me.UtilBd.vdbUpdateDatasetSpeed(bd, dtName) <> -1 Then

            Else
                Return -1
            End If

            ' Accepting only after a successful update keeps row states matching what was written;
            ' 1 is returned whatever value the helper reported.
            Call bd.Tables(dtName).AcceptChanges()
            Return 1
        Catch ex As Exception
            Return -1
        End Try

    End Function
    'ForUpdateChange
    Public Function UpdateChange(ByVal dtName As String, ByVal withSetDtId As Boolean) As Integer

        Try
            ' On -1 from the update the changes are kept pending and -1 is returned.
            If withSetDtId Then
                ' Both branches make the same call, so withSetDtId does not change the result.
                If Me.UtilBd.vdbUpdateDatasetSpeed(bd, dtName) = -1 Then Return -1
            Else
                If Me.UtilBd.vdbUpdateDatasetSpeed(bd, dtName) = -1 Then Return -1
            End If
            bd.Tables(dtName).AcceptChanges()

            Return 1
        Catch ex As Exception
            Return -1
        End Try

    End Function
    Public Function UpdateChangeGetId(ByVal dtName As String) As Integer

        Try
            ' The helper's return value is not checked here; only an exception leads to -1 and
            ' leaves the changes pending.
            Me.UtilBd.vdbUpdateDataset(bd, dtName)
            bd.Tables(dtName).AcceptChanges()
        Catch ex As Exception
            Return -1
        End Try

        Return 1
    End Function
    Public Function RejectChange(ByVal dtName As String) As Integer

        Try
            ' Restores the table's rows to their last accepted state; an unknown table name raises
            ' inside the Try and gives -1.
            bd.Tables(dtName).RejectChanges()

            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' exeBegin, exeQuery and exeEnd pass the helper's results straight through with no Try, so
    ''' their exceptions reach the caller.
    ''' </summary>
    Public Function exeBegin() As Boolean
        Return UtilBd.exeOpenConnection

    End Function
    Public Function exeQuery(ByVal sqlCommand As String) As Integer

        Return UtilBd.exeQuery(sqlCommand)

    End Function
    Public Function exeEnd() As Boolean
        Return UtilBd.exeCloseConnection
    End Function
    ''' <summary>
    ''' False comes back both when setPwd reports False and when it throws.
    ''' </summary>
    Public Function ChangePwd(ByVal pwd As String) As Boolean

        Try
            Return UtilBd.setPwd(pwd)
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region


End Class
