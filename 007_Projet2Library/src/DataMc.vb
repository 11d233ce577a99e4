Imports System.Data.SQLite
Imports System.Collections
Imports System.Windows.Forms
Imports Projet2LibScan

''' <remarks>
''' Rem : Pour le moment seul le table Mc sera implémnté d'autres tables peuvent être implémnter par la suite
''' Si l'on aura besoin d'implémenter une interface homogene de classe ?
''' 
'''   Type de table: Mc...
'''     * ''nom'': ''Op''
'''     * ''prefix'': ''Op_''
'''   Les champs suivants sont disponibles:
'''     # ''id_Mc'' --> ''o_id_Mc''
'''     # ''Mc'' --> ''o_Mc''
''' </remarks>
Public Class DataMc

#Region "Type et constante"

    Public dbTableName As String = "Op"

    Public unusedMc As String = ""

#End Region

#Region "Membres"
    Private dtName As String = ""
    Private [CSTR] As String
#End Region

#Region "Membres public"
    ''' <summary>
    ''' Data Table version in-memory de la table Mc dans la base de donnée
    ''' </summary>
    Public dtMc As DataTable

    ''' <summary>
    ''' Array List version in-memory de la table Mc dans la base de donnée
    ''' </summary>
    Public alMc As ArrayList

#End Region

#Region "Constructeur"
    ''' <summary>
    ''' Constructeur
    ''' </summary>
    ''' <param name="DtAl">1 : Data Table, 2 : Array List</param>
    Public Sub New(ByVal DtAl As Int32, ByVal ConnectionString As String)
        [CSTR] = ConnectionString
        If DtAl = 1 Then
            dtMc = New DataTable(dtName)
            dtMc.Columns.Add(New DataColumn("id_Mc", GetType(Int32)))
            dtMc.Columns.Add(New DataColumn("Mc", GetType(String)))
        ElseIf DtAl = 2 Then
            alMc = New ArrayList
        End If
    End Sub

#End Region

#Region "Dispose"
    ''' <summary>
    ''' Release all object use for sting 
    ''' </summary>
    Public Sub dispose()
        If dtMc Is Nothing = False Then
            dtMc.Clear()
            dtMc = Nothing
        End If
        If alMc Is Nothing = False Then
            alMc.Clear()
            alMc = Nothing
        End If
    End Sub
#End Region

#Region "Exist"
    ''' <summary>
    ''' check if Mc = unused in dtMc
    ''' </summary>
    Public Function existUnusedMc() As Boolean
        existUnusedMc = False

        ' Recherche dans la Data Table si elle existe
        If dtMc Is Nothing = False Then
            ' Retourne vrai si exist
            If dtMc.Select("" & unusedMc).Length > 0 Then
                existUnusedMc = True
            End If
            Return existUnusedMc
        End If

        ' Retourne faux si l'Array List est vide
        If alMc Is Nothing Then
            Return existUnusedMc
        End If

        ' Retourne vrai si exist
        If alMc.Contains(unusedMc) Then
            existUnusedMc = True
        End If

        ' Par default retourne faux
        Return existUnusedMc
    End Function

#End Region

#Region "récuperer les données à partir de la base de données"


    ''' <summary>
    ''' Get Data from  to dtMc
    ''' </summary>
    Public Function getMcDt() As Boolean

        Dim dbConnexion As New SQLiteConnection
        Dim dr As SQLiteDataReader = Nothing
        Try
        ' Ouverture de la connexion
        dbConnexion.ConnectionString = [CSTR]
        dbConnexion.Open()

        ' Creation du reader
        Dim dbCmd As SQLiteCommand = dbConnexion.CreateCommand()
        dbCmd.CommandText = "" & dbTableName & ""
        dr = dbCmd.ExecuteReader()

        dtMc.Rows.Clear()
        Dim idMc As Int32 = 0
        While dr.Read()
            ' Recupere dans la dt la list des Valeur Mc de la colonne 
            ' contenu dans la db
            Dim strValue As String = CStr(dr("Mc"))
            Dim strMcs() As String = Split(strValue, "", -1, CompareMethod.Binary)

            For indexLoop As Integer = 0 To (strMcs.Length - 1)
                Dim dRow As DataRow = dtMc.NewRow()
                dRow("id_Mc") = idMc
                dRow("Mc") = strMcs(indexLoop)
                dtMc.Rows.Add(dRow)
                idMc += 1
            Next
        End While

        'Dispose commande
        dbCmd.Dispose()
        ' Fermeture de la connexion et retourne d'une valeur vrai si tout ce passe bien
        dbConnexion.Close()
        dbConnexion.Dispose()
        Return True
        Finally
            If dr IsNot Nothing Then dr.Close()
            dbConnexion.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Get Data from  to alMc
    ''' </summary>
    Public Function getMcAl() As Boolean

        Dim dbConnexion As New SQLiteConnection
        Dim dr As SQLiteDataReader = Nothing
        Try
        ' Ouverture de la connexion
        dbConnexion.ConnectionString = [CSTR]
        dbConnexion.Open()

        ' Creation du reader
        Dim dbCmd As SQLiteCommand = dbConnexion.CreateCommand()
        dbCmd.CommandText = "" & dbTableName & ""
        dr = dbCmd.ExecuteReader()

        While dr.Read()
            ' Recupere dans la alexp la list des Valeur Mc de la colonne 
            ' contenu dans la db
            Dim strValue As String = CStr(dr("Mc"))
            Dim strMcs() As String = Split(strValue, "", -1, CompareMethod.Binary)

            For indexLoop As Integer = 0 To (strMcs.Length - 1)
                alMc.Add(strMcs(indexLoop))
            Next
        End While

        'Dispose commande
        dbCmd.Dispose()
        ' Fermeture de la connexion et retourne d'une valeur vrai si tout ce qui se passe bien
        dbConnexion.Close()
        dbConnexion.Dispose()
        Return True
        Finally
            If dr IsNot Nothing Then dr.Close()
            dbConnexion.Dispose()
        End Try
    End Function
#End Region

#Region "Mise à jours de données"
    ''' <summary>
    ''' Update donner dans l'Array List Mc de la base de donner
    ''' </summary>
    ''' <param name="updateAll">vrai pour réécrire toutes les données</param>
    Public Function UpdateChangeAl(ByVal updateAll As Boolean, ByVal ConnectionString As String) As Boolean

        Dim cycleSize As Int32 = 500
        Dim dbObj As New DataGen(ConnectionString)
        Dim dbTotal As Int32

        'Recupere le current Id 
        If updateAll = True Then
            dbTotal = -1
        Else
            dbTotal = CInt(dbObj.getInt("" & dbTableName & ""))
        End If
        dbObj.transactionBegin()
        Dim sqlCmd As String

        If updateAll = True Then
            sqlCmd = "" & dbTableName & ""
            dbObj.transactionCmd(sqlCmd)
        End If
        Dim lpCount As Int32
        lpCount = 0

        For tmpIndex = 0 To (alMc.Count - 1) Step cycleSize
            Dim aryValue() As String
            Dim tmpEnd As Int32 = (tmpIndex + cycleSize - 1)


            If tmpEnd < alMc.Count Then
                ReDim aryValue(cycleSize - 1)
                alMc.CopyTo(tmpIndex, aryValue, 0, cycleSize)
            Else
                ReDim aryValue(alMc.Count - tmpIndex - 1)
                alMc.CopyTo(tmpIndex, aryValue, 0, alMc.Count - tmpIndex)
            End If
            Dim JoindCondAry As String = Join(aryValue, "")

            If lpCount >= dbTotal Then
                If lpCount = dbTotal Then
                    sqlCmd = "" & JoindCondAry & "" & lpCount & ""
                Else
                    sqlCmd = "" & lpCount & "" & JoindCondAry & ""
                End If
                dbObj.transactionCmd(sqlCmd)
            End If
            lpCount += 1
        Next

        dbObj.transactionEnd()
        dbObj.dispose()
        dbObj = Nothing
        Return True
    End Function

#End Region

#Region "Delete"
    ''' <summary>
    ''' Reset Mc in the database
    ''' </summary>
    Public Function remAllMc() As Boolean
        Dim dbObj As DataGen
        Dim bResult As Boolean
        Dim DeleteAllRowInTable As String = "" & dbTableName & ""
        dbObj = New DataGen([CSTR])

        If dbObj.update(DeleteAllRowInTable) >= 0 Then
            If dtMc Is Nothing = False Then
                dtMc.Clear()
            End If
            alMc = New ArrayList
            bResult = True
        Else
            bResult = False
        End If

        dbObj.dispose()
        dbObj = Nothing
        Return bResult
    End Function

#End Region

#Region "Libellés"
    ''' <summary>
    ''' The text of keyword idMc, as 010's 3D search view labels its rows: from dtMc, or at that
    ''' index of alMc when the list form is loaded, between prefix and suffix (Nothing adds
    ''' nothing). The face and format arguments the view passes change nothing here.
    ''' </summary>
    Public Function getMcCustomString(ByVal idMc As Integer, ByVal face As Object, ByVal format As Object, ByVal prefix As String, ByVal suffix As String) As String
        Dim mc As String
        If dtMc Is Nothing Then
            mc = CStr(alMc(idMc))
        Else
            mc = CStr(dtMc.Select("id_Mc=" & idMc)(0)("Mc"))
        End If
        Return prefix & mc & suffix
    End Function
#End Region

#Region "Reject queMc changer"
    ''' <summary>
    ''' Vide la Data Table Mc
    ''' </summary>
    Public Function RejectChangeDt() As Int32
        Try
            dtMc.Clear()
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function

#End Region

End Class
