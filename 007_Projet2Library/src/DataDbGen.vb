Imports System.Data.SQLite

Public Class DataDbGen
	' Définition de la base de données.
	' Cette table 52 contient la totalité des informations sur la gestion de la base de données.
    Public dt As DataTable
	Public dbTableName As String = "TDbGen"
	Private tableName As String = "t52"
	Private dbGen As DataGen
    Private _ConnectionString As String
    Private _ComputerName As String

    Public Sub New(ByVal ConnectionString As String)
        Me.dbGen = New DataGen(ConnectionString)
        Me._ComputerName = Nothing
        Me._ConnectionString = ConnectionString
    End Sub

    Public Sub New(ByVal ComputerName As String, ByVal ConnectionString As String)
        Me.dbGen = New DataGen(ConnectionString)
        Me._ComputerName = ComputerName
        Me._ConnectionString = ConnectionString
    End Sub

	Public Sub dispose()
		' Destruction table de données.
		If Not IsNothing(dt) Then
			dt.Clear()
			dt.Dispose()
			dt = Nothing
		End If
        ' Destruction objet dataGen.
        dbGen.dispose()
		' After this call dbGen is Nothing, so the instance must not be used again.
		dbGen = Nothing
    End Sub

    ' Obtention de la table de la base de données.
    Public Function getDbGen() As Boolean
        ' Always True; a failed load shows in dt, not in this result.
        getDbGen = True
        If Not IsNothing(dt) Then
            ' The previous table is emptied before it is replaced by the new load.
            dt.Clear()
        End If
		dt = dbGen.getTable(tableName, "select * from " & dbTableName)
    End Function

    Public Function getPP() As String
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				Return dt.Rows(0)("PP")
			Else
				Return Nothing
			End If
		Else
			Return Nothing
		End If
	End Function

    Public Function getAppVersion(ByRef v1 As Integer, ByRef v2 As Integer, ByRef v3 As Integer) As Boolean
        Try
            If Not IsNothing(dt) Then
                ' If a later field fails to convert, the earlier ByRef values are already assigned
                ' when False is returned.
                If dt.Rows.Count > 0 Then
                    v1 = dt.Rows(0)("Version Number")
                    v2 = dt.Rows(0)("Build Number")
                    v3 = dt.Rows(0)("Revision Number")
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
	End Function

    Public Function getNbTDocRows() As Integer
        ' Fonction de récupération du champ du nombre d'enregistrements.
        If Not IsNothing(dt) Then
            ' -1 means no table loaded or no row; a DBNull field throws on conversion.
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0)("NbTDocRows")
            Else
                Return -1
            End If
        Else
            Return -1
        End If
    End Function

    ' Modification du champ de nombre d'enregistrements de la base de données
    Public Function setNbTDocRows(ByVal nbRows As Integer) As Boolean
		' Fonction d'affectation du champ du nombre d'enregistrements.
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				dt.Rows(0)("NbTDocRows") = nbRows
				' The save result is ignored, so True only means the in-memory row was changed.
				Me.UpdateChange()
				Return True
			Else
				Return False
			End If
		Else
			Return False
		End If
    End Function

    Public Function getNbTDocFileRows() As Integer
        ' Fonction de récupération du champ du nombre d'enregistrements.
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				Return dt.Rows(0)("NbTDocFileRows")
			Else
				Return -1
			End If
		Else
			Return -1
        End If
    End Function

	Public Function setNbTDocFileRows(ByVal nbRows As Integer) As Boolean
		' Fonction d'affectation du champ du nombre d'enregistrements.
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				dt.Rows(0)("NbTDocFileRows") = nbRows
				Me.UpdateChange()
				Return True
			Else
				Return False
			End If
		Else
			Return False
        End If
    End Function

	Public Function getNbTDocFileTMcRows() As Integer
		' Fonction de récupération du champ du nombre d'enregistrements.
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				Return dt.Rows(0)("NbTDocFileTMcRows")
			Else
				Return -1
			End If
		Else
			Return -1
		End If
	End Function

	Public Function setNbTDocFileTMcRows(ByVal nbRows As Integer) As Boolean
		' Fonction d'affectation du champ du nombre d'enregistrements.
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				dt.Rows(0)("NbTDocFileTMcRows") = nbRows
				Me.UpdateChange()
				Return True
			Else
				Return False
			End If
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' NbTDocFileTMcRows is not refreshed here; each setter saves separately, and the result is
	''' always True.
	''' </summary>
	Public Function setNbTableRows() As Boolean
		' Mise à jour des nombres de lignes des tables principales de la base de données.
		Dim nbRows As Integer
		nbRows = getNbRows("TDoc", "vDLastName")
		setNbTDocRows(nbRows)
		nbRows = getNbRows("TDocFile", "vDFLastName")
		setNbTDocFileRows(nbRows)
		Return True
	End Function

	Public Function getMajDate() As String
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				Return dt.Rows(0)("MajDate")
			Else
				Return Nothing
			End If
		Else
			Return Nothing
		End If
	End Function


    ' Modification de la date de mise à jour de la base de données.
    Public Function setMajDate(ByVal majDate As Date) As Boolean
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				dt.Rows(0)("MajDate") = majDate
				Me.UpdateChange()
				Return True
			Else
				Return False
			End If
		Else
			Return False
		End If
    End Function

	Public Function getLastDateDatabase(ByVal dateName As String) As Date
		If Not IsNothing(dt) Then
            If dt.Rows.Count > 0 Then
                ' dateName must be an existing column of the row, or the indexer throws.
                If IsNothing(dt.Rows(0)(dateName)) OrElse IsDBNull(dt.Rows(0)(dateName)) Then
                    ' An empty date is filled with the current time and saved at once, so the
                    ' first read of a date name also writes to the database.
                    Dim lastDate As Date = Now
                    setLastDateDatabase(dateName, lastDate)
                    Return lastDate
                Else
                    Return dt.Rows(0)(dateName)
                End If
            Else
                ' Nothing converted to Date gives the default Date value, not a null, so callers
                ' cannot tell "no row" apart by a null check.
                Return Nothing
            End If
		Else
            Return Nothing
        End If
    End Function

    ' Modification de la date de mise à jour de la base de données.
    Public Function setLastDateDatabase(ByVal dateName As String, ByVal majDate As Date) As Boolean
        If Not IsNothing(dt) Then
            If dt.Rows.Count > 0 Then
                dt.Rows(0)(dateName) = majDate
                ' Unlike the count setters, this one reports a failed save (-1) as False.
                If dbGen.UpdateChange(tableName) <> -1 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ' Fonction de récupération du nombre de lignes de la table reçue en paramètre.
	Private Function getNbRows(ByVal baseTableName As String, ByVal vKeyName As String) As Integer
		Dim cnDbGen As New SQLiteConnection
		Try
			Dim cmd As SQLiteCommand
			Dim dr As SQLiteDataReader
			Dim nbRows As Integer
			cnDbGen.ConnectionString = Me._ConnectionString
			cnDbGen.Open()
			cmd = cnDbGen.CreateCommand()
			' Names are joined into the SQL text, so they must be plain table and column names.
			cmd.CommandText = "select count(" & vKeyName & ") from " & baseTableName
			dr = cmd.ExecuteReader()
			nbRows = 0
			' Lecture du nombre de lignes retourné par la requête.
			If dr.Read() Then
				nbRows = Convert.ToInt32(dr(0))
			End If
			dr.Close()
			cmd.Dispose()
			cnDbGen.Close()
			cnDbGen.Dispose()
			Return nbRows
		Catch ex As Exception
			' Any failure to open or query the database is reported as a count of 0.
			cnDbGen.Dispose()
			Return 0
		End Try
	End Function

	''' <summary>
	''' Applies the schema script shipped beside the program (Base\schema.sql) to the database:
	''' its statements create only the tables that are missing. False when the script is missing
	''' or fails, e.g. on a file that is not a SQLite database.
	''' </summary>
	Public Function CreateDb() As Boolean
		Dim script As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Base", "schema.sql")
		Return IO.File.Exists(script) AndAlso dbGen.update(IO.File.ReadAllText(script)) >= 0
	End Function

	Public Function UpdateChange() As Integer
		Return dbGen.UpdateChange(tableName)
	End Function

	Public Function RejectChange() As Integer
		Return dbGen.RejectChange(tableName)
	End Function

    Friend Shared Function SplitText(ByVal value As String, ByVal delimiter As String, ByVal limit As Integer, ByVal compare As CompareMethod, ByVal key1 As Integer, ByVal key2 As Integer) As String()
        Return Split(value, delimiter, limit, compare)
    End Function

End Class
