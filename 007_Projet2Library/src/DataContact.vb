''' <summary>
''' Wraps a DataGen helper to load contact rows into the public dt table under the name
''' "TableContact", then edit them. The getContacts overloads fill dt and report whether a table
''' came back, while RemoveRow and containsId filter that loaded dt, so a getContacts call must come
''' first. CtrlRemoveRow checks the database for link rows before a removal, and UpdateChange or
''' RejectChange hand pending edits to the helper under the same table name. After dispose the
''' helper is Nothing, so any later call fails.
''' </summary>
Public Class DataContact

    Public dt As DataTable
    Public dbTableName As String = "DB_TABLENAME_C"
    Private tableName As String = "TableContact"
    Private DbG As DataGen

    Public Sub New(ByVal ConnectionString As String)
        DbG = New DataGen(ConnectionString)
    End Sub

    Public Sub dispose()
        If Not dt Is Nothing Then
            dt.Clear()
            dt.Dispose()

            dt = Nothing
        End If
        DbG.dispose()

        DbG = Nothing
    End Sub

    Public Function getContacts() As Boolean
        dt = DbG.getTable(tableName, "SELECT * FROM ContactDoc")
        ' Only Nothing is checked, so an empty result still returns True.
        Select Case Not dt Is Nothing
            Case True
                Return True
        End Select

        Return False
    End Function

    Public Function getContacts(ByVal idTEntityDoc As Integer) As Boolean
        dt = DbG.getTable(tableName, "SELECT * FROM ContactDoc WHERE IdTEntityDoc = " & idTEntityDoc & " ORDER BY MEMO")
        Select Case Not IsNothing(dt)
            Case True
                Return True
        End Select

        Return False
    End Function

    Public Function getContacts(ByVal liC As String) As Boolean
        If String.IsNullOrEmpty(liC) Then
            dt = DbG.getTable(tableName, "SELECT * FROM ContactDoc")
        Else
            ' liC is inserted as a raw WHERE condition on LinksContacts, and a null or empty value
            ' loads every contact instead.
            dt = DbG.getTable(tableName, "SELECT * FROM ContactDoc WHERE IdTContactDoc in ( SELECT IdTContactDoc FROM LinksContacts WHERE " & liC & ") ORDER BY MEMO")
        End If
        Select Case Not IsNothing(dt)
            Case True
                Return True
        End Select

        Return False
    End Function

    Public Function getEntity(ByVal idTentityDoc) As DataTable

        ' Single quotes are doubled because the id is sent as a quoted text literal; the result is
        ' returned and not kept in dt.
        Return DbG.getTable(tableName, "SELECT IdTEntityDoc, UPPER(EntityLabel) FROM EntityDoc WHERE IdTEntityDoc = '" & Convert.ToString(idTentityDoc).Replace("'", "''") & "'")
    End Function

    Public Function getIdContacts(ByVal liE As String) As DataTable
        ' liE forms the whole WHERE condition, and the returned table is not stored in dt.
        Return DbG.getTable(tableName, "SELECT IdTContactDoc FROM LinksContacts WHERE " & liE)
    End Function

    Public Function UpdateChange() As Integer
        Return DbG.UpdateChangeGetId(tableName)
    End Function

    Public Function RejectChange() As Integer
        Return DbG.RejectChange(tableName)
    End Function

    Public Function CtrlRemoveRow(ByVal IdTContactDoc As Integer) As Integer
        Dim r As Integer

        With New Text.StringBuilder
            Try
                .Append("SELECT EXISTS(SELECT * from LinksContacts")
                .Append(" WHERE IdTContactDoc = " & IdTContactDoc & ")")

                ' EXISTS yields 1 when any link row references the contact, so r ends as 1 when
                ' removable, -2 when still linked and -1 when the query fails.
                Dim n As Integer = DbG.getInt(.ToString)
                r = 1
                If n > 0 Then
                    r = -2
                End If
            Catch ex As Exception
                r = -1
            Finally
            End Try
        End With

        Return r
    End Function

    Public Function RemoveRow(ByVal IdTContactDoc As Integer) As Integer
        Dim drs As DataRow
        Dim r As Integer

        Try
            ' Taking (0) throws when no row matches, which lands in the Catch and returns -1.
            drs = dt.Select("IdTContactDoc = " & IdTContactDoc)(0)
            r = dt.Rows.IndexOf(drs)
            dt.Rows(r).Delete()

            Return 1
        Catch ex As Exception
            Return -1
        Finally
        End Try
    End Function

    Public Function containsId(ByVal IdTContactDoc) As Boolean
        ' With dt not yet loaded this throws instead of returning False.
        Select Case dt.Select("IdTContactDoc = " & IdTContactDoc).Count > 0
            Case True
                Return True
        End Select

        Return False
    End Function

End Class
