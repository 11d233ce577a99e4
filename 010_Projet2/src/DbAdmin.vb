Imports Projet2Library

''' <summary>
''' Administration of the database a connection string names: compaction, the encryption key, and
''' the keys already used (kept in the setting App_DataBase_Keys).
''' </summary>
Public Class DbAdmin
    Private dbGen As DataGen

    Public Sub New(ByVal ConnectionString As String)
        dbGen = New DataGen(ConnectionString)
    End Sub

    Public Sub dispose()
        dbGen.dispose()
    End Sub

    ' Compacts the database file.
    Public Sub load()
        dbGen.update("VACUUM")
    End Sub

    ' A key is accepted when it is not empty and has not been used before.
    Public Function checkCryptKey(ByVal key As String) As Boolean
        Return key <> "" AndAlso Not getlp(MData.oDataSettings).Contains(key)
    End Function

    ' Encrypts the database with key; the key joins the keys already used.
    Public Function setCryptKey(ByVal oDataSettings As DataSettings, ByVal key As String) As Boolean
        Dim keys As ArrayList = getlp(oDataSettings)
        If Not dbGen.ChangePwd(key) Then Return False
        keys.Add(key)
        setlp(oDataSettings, keys)
        Return True
    End Function

    Public Function getlp(ByVal oDataSettings As DataSettings) As ArrayList
        Dim keys As Specialized.StringCollection = CType(oDataSettings.getSettingsVal(MDataCst.grpBdSettings, MDataCst.varDefDbName, "Keys"), Specialized.StringCollection)
        If keys Is Nothing Then Return New ArrayList()
        Return New ArrayList(keys)
    End Function

    Public Sub setlp(ByVal oDataSettings As DataSettings, ByVal keys As ArrayList)
        Dim list As New Specialized.StringCollection
        For Each key As String In keys
            list.Add(key)
        Next
        oDataSettings.setDataSettings(MDataCst.grpBdSettings, MDataCst.varDefDbName, "Keys", list)
    End Sub
End Class
