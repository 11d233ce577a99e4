' Loads rows of the typeEntite table into the public DataTable dt through a DataGen helper, which
' also takes pending edits and rejections for that table under the name held in dbName. Each
' loader replaces dt and reports success as dt being non-null, so containsId only works after one
' of them has filled dt. CtrlRemoveRow checks the entite table for references before a type is
' deleted. dispose releases dt and the helper and must be the last call, since every other method
' uses bc.
Imports System.Data
Imports System.Globalization
Imports System.Data.SQLite


Public Class DataEntityType
    Public dt As DataTable

    Public dbTableName As String = "typeEntite"
    Private dbName As String = "tTypeEntite"
    Private bc As DataGen

    Sub New(ByVal ConnectionString As String)
        bc = New DataGen(ConnectionString)
    End Sub

    Sub dispose()
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If

        bc.dispose()

        bc = Nothing
    End Sub

    Public Function getEntityTypes() As Boolean

        If Not IsNothing(dt) Then
            dt.Clear()
        End If
        dt = bc.getTable(dbName, "SELECT * FROM typeEntite")

        If IsNothing(dt) = False Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function getEntityTypes(ByVal liET As String) As Boolean
        If Not IsNothing(dt) Then
            dt.Clear()
        End If

        If Not IsNothing(liET) Then
            ' Nothing selects the whole table; a non-numeric id becomes NULL, which matches no
            ' rows.
            dt = bc.getTable(dbName, "SELECT * FROM typeEntite WHERE ([uid]=" & SqlNumber(liET) & ")")
        Else
            dt = bc.getTable(dbName, "SELECT * FROM typeEntite")
        End If

        If IsNothing(dt) = False Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function getEntityType(ByVal idTentityDocType As Object) As Boolean
        dt = bc.getTable(dbName, "SELECT * FROM typeEntite WHERE ([uid]=" & SqlNumber(idTentityDocType) & ")")


        If IsNothing(dt) = False Then

            Return True
        Else
            Return False
        End If


    End Function

    Public Function CtrlRemoveRow(idTEntityDocType As Integer) As Integer
        ' Returns -1 while any entite row still points at this type, otherwise 1.
        If bc.getInt("SELECT COUNT(*) FROM entite WHERE ([idTypeEntite]=" & CStr(idTEntityDocType) & ")") > 0 Then
            Return -1
        End If

        Return 1
    End Function

    Public Function containsId(ByVal idTentityDocType As Object) As Boolean

        'recherche si id existe et pas deleted
        If dt.Select(CStr("[uid]=" & idTentityDocType)).Count > 0 Then
            Return True
        End If

        Return False
    End Function

    Public Function UpdateChange() As Integer
        Return bc.UpdateChangeGetId(dbName)
    End Function

    Public Function RejectChange() As Integer
        Return bc.RejectChange(dbName)
    End Function

    Private Shared Function SqlNumber(ByVal value As Object) As String
        Dim number As Decimal
        ' NumberStyles.Number accepts surrounding spaces and thousands separators, so " 1,200 "
        ' becomes 1200; Nothing converts to an empty string and yields NULL.
        If Decimal.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), NumberStyles.Number, CultureInfo.InvariantCulture, number) Then
            Return number.ToString(CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    Friend Shared Function Ⴓ(ByVal settings As System.Configuration.SettingsBase, ByVal key1 As Integer, ByVal key2 As Integer) As System.Configuration.SettingsBase
        Return System.Configuration.SettingsBase.Synchronized(settings)
    End Function

    ''' <summary>
    ''' CInt rounds half to even, so 2.5 gives 2 and 3.5 gives 4; the key arguments are not used.
    ''' </summary>
    Friend Shared Function DoubleToInteger(ByVal value As Double, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return CInt(value)
    End Function

End Class
