''' <summary>
''' Loads document-type rows into dt through a DataGen under the fixed name DT_doc_type, with
''' overloads for all types, for one app value sorted by nom, or for a single id. Each overload
''' returns False when no table comes back. CtrlRemoveRow checks dependent tables before a deletion.
''' containsId searches the rows already loaded. UpdateChange and RejectChange commit or discard
''' edits of that named table, the commit going through UpdateChangeGetId.
''' </summary>
Public Class DataDocType
    Public dt As DataTable
    Public dbTableName As String = "doc_type"
    Private dtName As String = "DT_doc_type"
    Private dtg As DataGen

    Public Sub New(ByVal ConnectionString As String)
        dtg = New DataGen(ConnectionString)
    End Sub
    Public Sub dispose()
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        dtg.dispose()
        dtg = Nothing
    End Sub
    Public Function getDocTypes() As Boolean
        dt = dtg.getTable(dtName, "SELECT * FROM doc_type")
        If IsNothing(dt) Then
            Return False
        End If
        Return True
    End Function
    Public Function getDocTypes(ByVal liDT As String) As Boolean
        ' A Nothing argument defaults to app '1'. Otherwise single quotes are doubled, so a'b is
        ' sent as 'a''b'.
        If IsNothing(liDT) Then
            dt = dtg.getTable(dtName, "SELECT * FROM doc_type WHERE app = '1' ORDER BY nom")
        Else
            dt = dtg.getTable(dtName, "SELECT * FROM doc_type WHERE app = '" + liDT.Replace("'", "''") + "' ORDER BY nom")
        End If
        If IsNothing(dt) Then
            Return False
        End If
        Return True
    End Function
    Public Function getDocType(ByVal idTDocType As Integer) As Boolean
        dt = dtg.getTable(dtName, "SELECT * FROM doc_type WHERE id_doc_type = " + CStr(idTDocType))
        If IsNothing(dt) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns -1 when doc_typesub holds a row for the type, -2 when x_doc_type_f does, and 1
    ''' otherwise. The sub-type check runs first, so -1 wins when both hold.
    ''' </summary>
    Public Function CtrlRemoveRow(ByVal idTDocType As Integer) As Integer
        'test usage
        If dtg.getInt("SELECT id_doc_type FROM doc_typesub WHERE id_doc_type = " + CStr(idTDocType)) <> 0 Then
            Return -1
        End If
        'test nbre doc
        If dtg.getInt("SELECT id_doc_type FROM x_doc_type_f WHERE id_doc_type = " + CStr(idTDocType)) > 0 Then
            Return -2
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Needs a prior load into dt. The untyped id is joined into a row filter, e.g. 7 gives
    ''' "id_doc_type = 7".
    ''' </summary>
    Public Function containsId(ByVal idTDocType) As Boolean
        If dt.Select("id_doc_type = " & idTDocType).Count > 0 Then
            Return True
        End If
        Return False
    End Function
    Public Function UpdateChange() As Integer
        Return dtg.UpdateChangeGetId(dtName)
    End Function
    Public Function RejectChange() As Integer
        Return dtg.RejectChange(dtName)
    End Function
End Class
