Imports System.Text
Imports SqlTool.DB

Public Class DataDocImg

    Public dt As DataTable
    Public dbTableName As String = "t_docfile"
    Dim CkeyName As String = "CCheckSum"
    Dim myData As DataGen
    Dim strConn As String

    Public Sub New(ByVal ConnectionString As String)
        myData = New DataGen(ConnectionString)
        strConn = ConnectionString
    End Sub
    ''' <summary>
    ''' Call only once: myData is always released and set to Nothing, so a second call fails on
    ''' myData.dispose.
    ''' </summary>
    Public Sub dispose()
        If Not dt Is Nothing Then
            MyDBNull(dt)
            MyNothing(dt)
            dt = Nothing
        End If
        myData.dispose()
        myData = Nothing
    End Sub
    '
    '====================================================================
    '
    'Renvoie l'image (__THumbnail) d'un catalogue 
    'a partir de sa clé primaire
    '
    'Entrées :
    '   idTDoc = Clé primaire du catalogue (entier)
    '
    'Sortie  :
    '   Array of Byte (non typé)
    '
    '====================================================================
    '
    Public Function getImage(ByVal idTDoc) As Byte()
        ' CLng runs before the query, so a key that is not numeric throws here and no SQL is sent.
        getImage = myData.getObj("SELECT __THumbnail FROM " & dbTableName & " WHERE CINSERTKEY=" & CLng(idTDoc) & ";")
    End Function
    '
    '====================================================================
    '
    'Renvoie l'image (__THumbnail) d'un fichier 
    'a partir de sa clé primaire
    '
    'Entrées :
    '   idTDocFile = Clé primaire du catalogue (entier)
    '
    'Sortie  :
    '   Array of Byte (non typé)
    '
    '====================================================================
    '
    Public Function getImageFile(ByVal idTDocFile) As Byte()
        Dim i As Integer
        i = CInt(myData.getObj("SELECT COUNT(CINSERTKEY__FILE) FROM t_docfile WHERE CINSERTKEY=" & CLng(idTDocFile) & ";"))
        If i >= 0 Then
            Return myData.getObj("SELECT __THumbnail FROM " & dbTableName & " WHERE CINSERTKEY=" & CLng(idTDocFile) & ";")
        End If
        Return Nothing
    End Function

    '
    '====================================================================
    '
    'Insert un nouveau catalogue en BD - Pas de POST ICI !
    '
    '====================================================================
    '
    Function insert(ByVal idTDoc As Integer, ByVal bFirstPage() As Byte) As Integer
        Dim mySQL As System.Text.StringBuilder
        mySQL = New System.Text.StringBuilder
        mySQL.Append("SELECT COUNT(CINSERTKEY) FROM " & dbTableName & " WHERE CINSERTKEY=" & idTDoc & ";")
        ' No row with this key means a new row is inserted; otherwise the thumbnail of the
        ' existing row is replaced.
        If myData.getInt(mySQL.ToString) = 0 Then
            mySQL.Length = 0
            mySQL.Append("INSERT INTO " & dbTableName & " (__THumbnail, CINSERTKEY")
            ' The image bytes go in through the file parameter (?), never as SQL text; only the
            ' Integer key is concatenated.
            mySQL.Append(") VALUES (?")
            mySQL.Append(", " & idTDoc & ")")
        Else
            mySQL.Length = 0
            mySQL.Append("UPDATE " & dbTableName)
            mySQL.Append(" SET __THumbnail = ?")
            mySQL.Append(" WHERE ")
            mySQL.Append("CINSERTKEY=" & idTDoc)
            mySQL.Append(";")
        End If
        insert = myData.insertWithFile(mySQL.ToString, bFirstPage)
        mySQL = Nothing
    End Function

    '
    '====================================================================
    '
    'Met a jour le File dans la table
    '
    '
    '====================================================================
    '
    Function updateFile(ByVal idTDoc As Integer, ByVal bFirstPage() As Byte) As Boolean
        ' True only when updateFile reports more than zero rows, so an unknown key returns False.
        If myData.updateFile("t_docfile", "__THumbnail", "CINSERTKEY=" & idTDoc, bFirstPage) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function UpdateChange() As Integer
        ' CkeyName names the checksum column, CCheckSum.
        Return myData.UpdateChange(CkeyName)
    End Function

    Friend Shared Function IsNullOrEmpty(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return String.IsNullOrEmpty(value)
    End Function

    ' dispose's release helpers: empty the loaded table, then dispose it.
    Private Shared Sub MyDBNull(ByVal table As DataTable)
        table.Clear()
    End Sub

    Private Shared Sub MyNothing(ByVal table As DataTable)
        table.Dispose()
    End Sub

End Class
