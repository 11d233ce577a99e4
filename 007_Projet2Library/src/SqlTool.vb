Imports System.Data.SQLite

Public Class SqlTool
    Private WithEvents vda As SQLiteDataAdapter
    Private vcn As SQLiteConnection
    Private vconnectionString As String
    Private vtransaction As SQLiteTransaction
    Private vocon As SQLiteConnection

    ' <summary >Database connectionString
    ' <para>Exemple: Data Source=c:\test.db;Version=3;New=False;Compress=True;Pooling=True;</para>
    ' </summary>
    Public Property ConnectionString() As String

        Get
            Return vconnectionString
        End Get

        Set(ByVal Value As String)
            vconnectionString = Value
        End Set

    End Property

    ' <summary>
    ' <para>Crée une instance de SqlTool avec la chaîne de connexion par défaut.</para>
    ' </summary >
    Public Sub New()
        vconnectionString = "asq214IjR_ertyf-dsq4_/365qs*4a"
    End Sub

    ' <summary>
    ' <para>Crée une instance de SqlTool </para>
    ' <para>Exemple: <code>
    ' Dim vsqltool as SqlTool
    ' Vsqltool = new SqlTool ("Data Source = file.db3")
    ' </code></para>
    ' </summary >
    ' <param name="ConnectionString ">Data Source = file.db3 </param>
    Public Sub New(ByVal ConnectionString As String)
        vconnectionString = "vconnectionString"

        vconnectionString = ConnectionString
    End Sub


    ' <summary>
    ' Libère les Connections, Adapters, Transactions et les autres ressources consommées par l'instance de SqlTool.
    '</summary>
    Public Sub dispose()
        ' Supprimer la Connection ADO.Net - si elle existe - pour le sgbd Sqlite3
        disposeConnection(vcn)

        ' Supprimer le Data Set Adapter. The field is cleared first: clearing a WithEvents field
        ' detaches RowUpdated, which a disposed adapter refuses.
        Dim adapter As SQLiteDataAdapter = vda
        vda = Nothing
        If Not (adapter Is Nothing) Then
            adapter.Dispose()
        End If

        ' Supprimer la Transaction
        If Not (vtransaction Is Nothing) Then
            ' The transaction is disposed before its connection is closed; any work not yet
            ' committed is rolled back.
            vtransaction.Dispose()
            vtransaction = Nothing
        End If

        ' Supprimer la Connection utilisée par la transaction
        disposeConnection(vocon)
    End Sub

    ' <summary >
    ' Retourne une connexion ouverte vers la base de données
    ' </summary >
    Private Function vobGetConnection() As SQLiteConnection
        Dim vobConnection As SQLiteConnection

        ' Each call returns a new open connection, and the caller owns it and must close it.
        vobConnection = New SQLiteConnection(Me.ConnectionString)
        vobConnection.Open()

        Return vobConnection
    End Function

    ' <summary >
    ' Ferme la Connection, libere ses ressources. 
    ' </summary >
    Private Sub disposeConnection(ByVal vobCon As SQLiteConnection)
        ' Accepts Nothing and an already closed connection, so the error paths can call it
        ' whatever state the open reached.
        If Not vobCon Is Nothing Then
            If vobCon.State <> ConnectionState.Closed Then
                vobCon.Close()
            End If

            vobCon.Dispose()
        End If
    End Sub

#Region "vdbExecute et vdbInsert:Execution simple..."

    ' <summary >
    ' Crée la table TypeCo dans la base de données Sqlite et y insère une ligne. 
    ' <para>Exemple: Vous pouvez appeler cette méthode dans la méthode Main dans un module Console: 
    ' <code>Vsqltool.initDB ()</code> </para >
    ' </summary >
    Public Sub initDB()
        Dim myCommand As SQLiteCommand
        Dim myConnection As SQLiteConnection = Nothing
        Dim myObject As Object

        Try
            ' Créer une connexion vers le sgbd sqlite3
            myConnection = vobGetConnection()

            ' Créer la table TypeCo
            myCommand = New SQLiteCommand("Create Table TypeCo(id int, Libelle text)", myConnection)
            ' Fails if TypeCo already exists, so initDB only succeeds once per database file.
            myObject = myCommand.ExecuteScalar()

            ' Inserer une ligne dans la table TypeCo
            myCommand = New SQLiteCommand("Insert into TypeCo(libelle) values('SqlTool code source in vb.net')", myConnection)
            ' id is declared "int", which is not an INTEGER PRIMARY KEY, so this row gets NULL as
            ' id.
            myObject = myCommand.ExecuteScalar()
            myCommand.Dispose()

            myConnection.Close()
            myConnection.Dispose()

        Catch ex As Exception
            ' The connection is released first, then the original exception is rethrown unchanged.
            disposeConnection(myConnection)
            Throw
        End Try
    End Sub

    ' <summary >
    ' Insert one record and return its rowid.
    ' </summary >
    ' <para>Exemple : <code>Vsqltool.vdbInsert( "INSERT INTO typeCo VALUES(null, 'Test vdbInsert')") </code> </para>
    Public Function vdbInsert(ByVal commandLine As String) As Object
        Dim vobCmd As SQLiteCommand
        Dim vobName As Object = -1
        Dim myConnection As SQLiteConnection = Nothing

        Try
            myConnection = vobGetConnection()

            ' The rowid query is sent in the same batch on the same connection as the insert,
            ' because last_insert_rowid() only reports inserts made on its own connection. A fresh
            ' connection would return 0.
            vobCmd = New SQLiteCommand(commandLine & "; select last_insert_rowid()", myConnection)
            vobName = vobCmd.ExecuteScalar()

            vobCmd.Dispose()
            myConnection.Close()
            myConnection.Dispose()

        Catch ex As Exception
            disposeConnection(myConnection)
            Throw
        End Try

        Return vobName
    End Function

    ' <summary >
    ' Insert a record with a file and return its rowid
    ' </summary >
    Public Function vdbInsertWithFile(ByVal commandLine As String, ByVal bFile() As Byte) As Object
        Dim myCommand As SQLiteCommand
        Dim returnParam As SQLiteParameter
        Dim returnObject As Object
        Dim myConnection As SQLiteConnection = Nothing
        Dim returnName As String = "@VB_NET_CODE_XXX"

        Try

            myConnection = vobGetConnection()

            ' Every "?" in commandLine is replaced, starting at position 1 with no count limit,
            ' including any "?" inside a string literal. All of them bind to the same bFile.
            ' Example: "INSERT INTO doc VALUES(null, ?)" becomes "INSERT INTO doc VALUES(null,
            ' @VB_NET_CODE_XXX); select last_insert_rowid()".
            myCommand = New SQLiteCommand(Replace(commandLine, "?", returnName, 1, -1, CompareMethod.Binary) & "; select last_insert_rowid()", myConnection)

            returnParam = myCommand.CreateParameter()
            returnParam.ParameterName = returnName
            returnParam.Value = bFile

            myCommand.Parameters.Add(returnParam)
            returnObject = myCommand.ExecuteScalar()

            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()

        Catch ex As Exception
            disposeConnection(myConnection)
            Throw
        End Try

        Return returnObject
    End Function


    ' <summary >
    ' Create one SqliteCommand and one SqliteParameter and update 
    ' a file into the specified table in dbms sqlite3
    ' </summary >
    Public Function vdbUpdatetWithFile(ByVal commandLine As String, ByVal bFile() As Byte) As Object
        Dim myCommand As SQLiteCommand
        Dim returnParam As SQLiteParameter
        Dim returnObject As Object
        Dim myConnection As SQLiteConnection = Nothing
        Dim returnName As String = "@VB_NET_CODE_XXX"

        Try

            myConnection = vobGetConnection()

            ' Same "?" replacement as vdbInsertWithFile, but without the rowid query. The result
            ' is the number of rows changed.
            myCommand = New SQLiteCommand(Replace(commandLine, "?", returnName, 1, -1, CompareMethod.Binary), myConnection)

            returnParam = myCommand.CreateParameter()
            returnParam.ParameterName = returnName
            returnParam.Value = bFile

            myCommand.Parameters.Add(returnParam)
            returnObject = myCommand.ExecuteNonQuery()

            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()

        Catch ex As Exception
            disposeConnection(myConnection)
            Throw
        End Try

        Return returnObject
    End Function

    Public Function vdbUpdateFile(ByVal DbTableName As String, ByVal DbColumnName As String, ByVal whereCommand As String, ByVal bFile() As Byte) As Integer
        Dim sb As New System.Text.StringBuilder
        Dim vMyCommand As SQLiteCommand
        Dim vReturnParam As SQLiteParameter
        Dim vReturnObject As Integer
        Dim myConnection As SQLiteConnection = Nothing

        Try
            myConnection = vobGetConnection()

            ' Table and column names are concatenated, not bound, so they must be valid bare SQL
            ' identifiers. Only the file content is a parameter.
            sb.Append("Update " & DbTableName & " Set " & DbColumnName & " = @BmsTag")
            ' whereCommand is the condition after WHERE, for example "id = 3", as every caller
            ' passes it.
            sb.Append(" WHERE " & whereCommand & " ")

            vMyCommand = New SQLiteCommand(sb.ToString, myConnection)
            vReturnParam = vMyCommand.CreateParameter()
            vReturnParam.ParameterName = "@BmsTag"
            vReturnParam.Value = bFile

            vMyCommand.Parameters.Add(vReturnParam)
            vReturnObject = vMyCommand.ExecuteNonQuery

            vMyCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()
        Catch ex As Exception
            disposeConnection(myConnection)
            Throw
        End Try

        Return vReturnObject
    End Function

    ' <summary >
    ' Executes a Sql command like UPDATE, INSERT or DELETE.
    ' </summary >
    Public Function vdbExecute(ByVal commandLine As String) As Integer
        Dim vExecute As Integer
        Dim vobCmd As SQLiteCommand
        Dim myConnection As SQLiteConnection = Nothing

        Try

            myConnection = vobGetConnection()

            vobCmd = New SQLiteCommand(commandLine, myConnection)
            vExecute = vobCmd.ExecuteNonQuery()

            vobCmd.Dispose()
            myConnection.Close()
            myConnection.Dispose()

        Catch ex As Exception
            disposeConnection(myConnection)
            Throw
        End Try

        Return vExecute
    End Function

    ' <summary>
    ' Crée la connexion interne et l'adaptateur, puis charge le résultat de la requête dans un DataSet.
    ' Les tables chargées dans le DataSet ne seront pas typées.
    ' <para>On y ajoute un générateur automatique d'instructions Sql pour assurer l'automatisation 
    '        des instructions d'insertion, de mise à jour et de suppression d'enregistrements</para>
    ' </summary>
    ' <param name="commandLine">SELECT * FROM typeCo ; SELECT * FROM persType </param>
    ' <param name="datasetname">data</param>
    ' <para>Example: <code> 
    '   Dim vobDataSet As DataSet 
    ' 	vobDataSet= vsqlTool.vdbGetDataset( "SELECT * FROM typeCo ; SELECT * FROM persType", "data") 
    ' </code></para>
    Public Function vdbGetDataSet(ByVal commandLine As String, ByVal datasetname As String) As DataSet
        Dim vobDataSet As DataSet
        Dim vbab As SQLiteCommandBuilder

        vobDataSet = New DataSet(datasetname)

        Try
            ' vcn and vda are kept in fields, so vdbUpdateDataset and vda_RowUpdated work against
            ' the most recent query only. The connection is not opened here; Fill opens and closes
            ' it itself.
            disposeConnection(vcn)
            vcn = New SQLiteConnection(Me.ConnectionString)
            vda = New SQLiteDataAdapter(commandLine, vcn)
            ' The builder attached to vda generates the insert, update and delete commands that
            ' vda.Update uses later. It needs a single-table query with a primary key to generate
            ' update and delete commands.
            vbab = New SQLiteCommandBuilder(vda)
            vobDataSet.Dispose()
            ' With several SELECTs, the first result becomes table datasetname and the next ones
            ' are suffixed with a number. For "data" that gives "data", then "data1".
            vda.Fill(vobDataSet, datasetname)

        Catch ex As Exception

            ' Cleared once disposed, so dispose() does not touch it again (a disposed
            ' connection throws on State).
            disposeConnection(vcn)
            vcn = Nothing
            Throw
        End Try

        Return vobDataSet
    End Function

    ' <summary >
    ' Enregistre dans la base les modifications de la table du DataSet via l'adaptateur interne.
    ' </summary >
    Public Function vdbUpdateDatasetSpeed(ByVal lastdataset As DataSet, ByVal tablename As String) As Integer
        Try
            ' vdbGetDataSet must have been called first, otherwise vda is Nothing.
            Return vda.Update(lastdataset, tablename)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ' <summary >
    ' Enregistre dans la base les modifications de la table du DataSet via l'adaptateur interne.
    ' </summary >
    Public Function vdbUpdateDataset(ByVal lastdataset As DataSet, ByVal tablename As String) As Integer
        Try
            Return vda.Update(lastdataset, tablename)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ' <summary >
    ' Handler pour ADO.NET .
    ' <br />Après un INSERT, la première colonne de la ligne reçoit last_insert_rowid() : <code> e.Row(0) = rowid; 
    'e.Status = UpdateStatus.SkipCurrentRow; </code></br>
    ' </summary >
    Private Sub vda_RowUpdated(ByVal sender As Object, ByVal e As System.Data.Common.RowUpdatedEventArgs) Handles vda.RowUpdated
        Dim myCommand As SQLiteCommand

        If e.StatementType = StatementType.Insert Then
            myCommand = New SQLiteCommand("select last_insert_rowid()", vcn)
            ' last_insert_rowid() is kept per connection, so this query must run on vcn, the same
            ' connection the adapter used for the insert. The new rowid goes into column 0, so the
            ' first column of the filled table must be the id. CInt throws OverflowException once
            ' a rowid exceeds 2,147,483,647.
            e.Row(0) = CInt(myCommand.ExecuteScalar())

            e.Status = UpdateStatus.SkipCurrentRow
        End If
    End Sub


    ' <summary >
    ' Retourne la première colonne de la première ligne du résultat, ou Nothing.
    ' </summary >
    ' <para>Exemple : <code>'La cinquième ligne (incluse) de la tabe typeCo: 
    '   Dim vObj As Object
    '  vObj=Vsqltool.getDataObj("SELECT * FROM typeCo LIMIT 4 , 1 ")
    '   if vObj IsNot Nothing Then Vobj.ToString()
    '   </code></para>
    Public Function getDataObj(ByVal commandLine As String) As Object
        Dim myCommand As SQLiteCommand
        Dim myObject As Object
        Dim myConnection As SQLiteConnection = Nothing

        Try

            myConnection = vobGetConnection()

            myCommand = New SQLiteCommand(commandLine, myConnection)

            myObject = myCommand.ExecuteScalar()

            ' An empty result and a NULL value both come back as Nothing, so callers cannot tell
            ' them apart.
            If IsDBNull(myObject) Or myObject Is Nothing Then
                myObject = Nothing
            End If

            myCommand.Dispose()
            myConnection.Close()
            myConnection.Dispose()

        Catch ex As Exception
            myObject = Nothing

            disposeConnection(myConnection)
            Throw
        End Try

        Return myObject

    End Function

#End Region

#Region "API Transactionnelle"


    ' <summary>
    ' Execute un ensemble de Commande sql dans une même  transaction 
    ' </summary>
    ' <param name="tCommandText">Une liste variable de commande sql </param>
    ' <returns>1 = True ou -1 = False </returns>
    Public Function exeTransact(ByVal tCommandText As System.Collections.ArrayList) As Integer
        Dim myconn As SQLiteConnection = Nothing
        Dim mySqliteCmd As SQLiteCommand
        Dim myTransaction As SQLiteTransaction
        Dim strCmdText As String
        Dim boolReturn As Integer

        ' Opened outside the Try, so a failure to connect throws instead of returning -1.
        myconn = vobGetConnection()
        mySqliteCmd = New SQLiteCommand

        mySqliteCmd.Connection = myconn

        myTransaction = myconn.BeginTransaction(IsolationLevel.ReadCommitted)
        mySqliteCmd.Transaction = myTransaction

        Try

            ' All commands share one command object inside one transaction. The first failure
            ' rolls back everything, and -1 is returned instead of the exception. An empty list
            ' commits nothing and returns 1.
            For Each strCmdText In tCommandText
                mySqliteCmd.CommandText = strCmdText

                mySqliteCmd.ExecuteNonQuery()
            Next

            myTransaction.Commit()

            boolReturn = 1

        Catch myEx As Exception

            Try
                myTransaction.Rollback()
            Catch mErr As Exception
            End Try

            boolReturn = -1
        Finally
            mySqliteCmd.Dispose()
            myconn.Close()
            myconn.Dispose()

        End Try

        Return boolReturn

    End Function


    ' <summary class="note">
    ' Insère un ensemble d'enregistrements dans un table à partir d'un datatable.
    ' </summary>
    ' <param name="dtName">Identifiant du datatable (utilisé par les  jeux de données)</param>
    ' <param name="dbTableName">Nom de la table Sqlite auquel sera associé le datatable</param>
    ' <param name="dt">Datatable contenu dans notre jeu de données</param>
    ' <param name="withId">Indique si on insère de nouvelles lignes dans la table 
    ' de la base de données avec ou sans son identifiant (première colonne)</param>
    ' <returns>True ou False</returns>
    Public Function exeInsert(ByVal dtName As String, _
                            ByVal dbTableName As String, _
                            ByVal dt As DataTable, _
                            ByVal withId As Boolean) As Boolean
        Dim mySqliteCmd As SQLiteCommand = Nothing

        ' Construction de l'instruction Sql
        '----------------------------------
        Dim j As Integer
        Dim startColumn As Integer
        Dim cmdText As New System.Text.StringBuilder
        Dim lstColumnName() As String

        Dim myParam As SQLiteParameter

        ' Without the id, column 0 is left out of the insert, so its value comes from the table's
        ' own default or rowid.
        If withId = True Then
            startColumn = 0
        Else
            startColumn = 1
        End If

        ' Sized for every column; index 0 stays Nothing when withId is False.
        lstColumnName = New String(dt.Columns.Count - 1) {}
        Dim columnInfo As New System.Text.StringBuilder
        Dim columnDelimiterValuesInfo As New System.Text.StringBuilder

        For j = startColumn To dt.Columns.Count - 1

            If columnInfo.Length > 0 Then
                columnInfo.Append(",")
                columnDelimiterValuesInfo.Append(",")
            End If

            columnInfo.Append(dt.Columns(j).ColumnName)
            ' Column names serve both as SQL identifiers and as parameter names, so they must be
            ' valid bare identifiers.
            lstColumnName(j) = "@" & dt.Columns(j).ColumnName

            columnDelimiterValuesInfo.Append(lstColumnName(j))

        Next

        cmdText.Append("Insert into " & dbTableName & "(" & columnInfo.ToString & ")")
        cmdText.Append(" Values (" & columnDelimiterValuesInfo.ToString & ")")

        Dim boolReturn As Boolean
        Dim RowCount As Integer

        Dim myConnection As SQLiteConnection

        myConnection = vobGetConnection()

        Try
            mySqliteCmd = New SQLiteCommand(cmdText.ToString(), myConnection)

            For j = startColumn To dt.Columns.Count - 1

                myParam = mySqliteCmd.CreateParameter()
                myParam.ParameterName = lstColumnName(j)
                mySqliteCmd.Parameters.Add(myParam)

            Next

            ' Only rows in the Added state are written. No transaction is used, so each row is
            ' committed as it runs, and a failure leaves the earlier rows in the database. The
            ' DataTable is not changed: rows stay Added, so a second call inserts them again.
            For RowCount = 0 To dt.Rows.Count - 1

                If dt.Rows(RowCount).RowState = DataRowState.Added Then

                    For j = startColumn To dt.Columns.Count - 1

                        mySqliteCmd.Parameters(lstColumnName(j)).Value = dt.Rows(RowCount).Item(j)
                    Next

                    mySqliteCmd.ExecuteNonQuery()

                End If

            Next

            mySqliteCmd.Dispose()

            boolReturn = True
        Catch ex As System.Exception
            ' Any error is swallowed here; the caller only sees False.
            boolReturn = False
        Finally

            myConnection.Close()
            myConnection.Dispose()
            mySqliteCmd = Nothing

        End Try


        Return boolReturn


    End Function


    ' <summary class="note">
    ' Supprime un ensemble d'enregistrements qui sont en cache dans le dataset(dt);
    ' </summary>
    ' <param name="dtName">Identifiant du datatable (utilisé par les  jeux de données)</param>
    ' <param name="dbTableName">Nom de la table Sqlite auquel sera associé le datatable</param>
    ' <param name="dt">Datatable contenu dans un DataSet</param>
    ' <param name="columnId">Nom de la colonne identifiant</param>
    ' <returns>True ou False</returns>
    Public Function deleteTransact(ByVal dtName As String, _
                            ByVal dbTableName As String, _
                            ByVal dt As DataTable, _
                            ByVal columnId As String) As Boolean

        Dim MyCmd As SQLiteCommand = Nothing
        Dim i As Integer
        Dim vcma4 As SQLiteTransaction

        ' Construction de l'instruction Sql
        '----------------------------------

        Dim cmdText As New System.Text.StringBuilder

        ' The table and id column names are concatenated, so they must be valid bare identifiers.
        cmdText.Append("Delete from " & dbTableName & " Where " & columnId & " = @vdbDeleteId")

        Dim boolReturn As Boolean
        Dim myConnection As SQLiteConnection

        myConnection = vobGetConnection()

        Try
            vcma4 = myConnection.BeginTransaction(IsolationLevel.ReadCommitted)

            MyCmd = New SQLiteCommand(cmdText.ToString(), myConnection)

            MyCmd.Transaction = vcma4
            MyCmd.Parameters.AddWithValue("@vdbDeleteId", DBNull.Value)

            For i = 0 To dt.Rows.Count - 1

                If dt.Rows(i).RowState = DataRowState.Deleted Then

                    ' A Deleted row has no Current version, so the key must be read from the
                    ' Original version; reading the default version of a deleted row throws.
                    MyCmd.Parameters("@vdbDeleteId").Value = dt.Rows(i)(columnId, DataRowVersion.Original)

                    MyCmd.ExecuteNonQuery()

                End If

            Next

            ' Commit only happens after every deleted row has been sent. On an error the
            ' transaction is never committed, and closing the connection in Finally discards it,
            ' so either all the deletions are applied or none are.
            vcma4.Commit()
            MyCmd.Dispose()

            boolReturn = True

        Catch ex As System.Exception

            boolReturn = False
        Finally
            myConnection.Close()
            myConnection.Dispose()
            MyCmd = Nothing
        End Try

        Return boolReturn

    End Function


    ' <summary >
    ' Ouvre la Connection interne vocon et y démarre la transaction interne vtransaction.
    ' </summary >
    ' <returns >1 = True ou -1 = False</returns>
    Public Function beginTransact() As Integer
        Dim result As Integer

        ' Opened outside the Try, so a failure to connect throws. vocon and vtransaction stay open
        ' until endTransact or dispose, and exeInTransact depends on both.
        disposeConnection(vocon)
        vocon = vobGetConnection()

        Try

            vtransaction = vocon.BeginTransaction(IsolationLevel.ReadCommitted)
            result = 1

        Catch ex As Exception
            disposeConnection(vocon)
            result = -1
        End Try

        Return result
    End Function

    ' <summary >
    ' Valide la transaction interne vtransaction; en cas d'échec, ferme la Connection interne vocon.
    ' </summary >
    ' <returns>1 = True ou -1 = False</returns>
    Public Function endTransact() As Integer
        Dim result As Integer

        Try

            ' On success vocon is left open; dispose releases it. Without a prior beginTransact,
            ' vtransaction is Nothing and the result is -1.
            vtransaction.Commit()
            result = 1

        Catch ex As Exception

            Try

                vocon.Close()

            Catch ex4 As Exception

            End Try

            result = -1
        End Try

        Return result
    End Function

    ' <summary>
    ' Exécute la commande sqlCmd dans la transaction interne vtransaction.
    ' </summary>
    ' <param name="sqlCmd">commande Sql</param>
    Public Function exeInTransact(ByVal sqlCmd As String) As Integer
        Dim bResult As Integer

        bResult = 1

        Try

            ' Requires beginTransact first; the command joins vtransaction on vocon.
            Using voCmd As SQLiteCommand = vocon.CreateCommand()
                voCmd.Transaction = vtransaction
                voCmd.CommandText = sqlCmd
                voCmd.ExecuteNonQuery()
            End Using

            bResult = 1

        Catch ex As Exception

            bResult = -1
        End Try

        Return bResult
    End Function

    ' <summary >
    ' Ouvrir une connexion SqlConnection(vcn) vers la base de données Sqlite3
    ' </summary >
    Public Function exeOpenConnection() As Boolean
        Dim boolReturn As Boolean

        Try

            ' vcn stays open for exeQuery until exeCloseConnection or dispose. A later
            ' vdbGetDataSet replaces vcn.
            vcn = New SQLiteConnection(Me.ConnectionString)
            vcn.Open()
            boolReturn = True
            ' vcn sera refermée dans la procédure dispose()
        Catch Myex As Exception
            boolReturn = False
        End Try

        Return boolReturn
    End Function

    ' <summary >
    ' Fermer une connexion SqlConnection (vcn) vers la base de données Sqlite3.
    ' </summary >
    Public Function exeCloseConnection() As Boolean
        Dim boolReturn As Boolean

        Try
            If vcn.State <> ConnectionState.Closed Then
                vcn.Close()
            End If

            boolReturn = True
        Catch Myex As Exception
            boolReturn = False
        End Try

        Return boolReturn
    End Function

    ' <summary>
    ' Executer une commande sql via une SqlConnection vers une base de données Sqlite3
    ' </summary>
    ' <param name="commandLine">Une requete Sql</param>
    Public Function exeQuery(ByVal commandLine As String) As Integer
        Dim exeReturn As Integer
        Dim mySqliteCmd As SQLiteCommand = Nothing

        Try
            ' Runs on vcn, so exeOpenConnection must have succeeded first. Any failure is reported
            ' as -1 rather than thrown.
            mySqliteCmd = New SQLiteCommand(commandLine, vcn)
            exeReturn = mySqliteCmd.ExecuteNonQuery()
            mySqliteCmd.Dispose()

        Catch Myex As Exception
            If Not mySqliteCmd Is Nothing Then
                mySqliteCmd.Dispose()
            End If
            exeReturn = -1
        End Try

        Return exeReturn
    End Function

#End Region

    ' <summary>
    ' Définit un mot de passe pour la base de données Sqlite.
    ' </summary>
    ' <returns>True ou False</returns>
    Public Function setPwd(ByVal pwd As String) As Boolean
        Dim boolReturn As Boolean
        Dim myConnection As SQLiteConnection = Nothing

        Try
            myConnection = vobGetConnection()
            ' ChangePassword needs an open connection. After this, any connection to the file
            ' needs the new password in its connection string.
            myConnection.ChangePassword(pwd)

            If Not myConnection Is Nothing Then
                If myConnection.State <> ConnectionState.Closed Then
                    myConnection.Close()
                    myConnection.Dispose()
                End If
            End If

            boolReturn = True
        Catch ex As Exception

            disposeConnection(myConnection)
            boolReturn = False
        End Try

        Return boolReturn

    End Function

End Class
