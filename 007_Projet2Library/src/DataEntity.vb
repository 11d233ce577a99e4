''' <summary>
''' Loads rows through a DataGen connection into the public table dt, either filtered by a type id
''' or a list of type names, or unfiltered. Callers can then check dt for an id, mark a row deleted
''' and commit or discard the pending changes. Every query passes dbTypeColName as getTable's first
''' argument, and UpdateChange and RejectChange use that same name. A getEntities overload must run
''' before containsId or RemoveRow, which read dt directly, while CtrlRemoveRow counts dependent
''' rows for an id without touching dt.
''' </summary>
Public Class DataEntity
    Public dt As DataTable
    Public dbTableName As String = MyResources.dde1
    Private dbTypeColName As String = MyResources.dde2
    Private cn As DataGen
    Private IdEntityTypeDefault As Integer  'filtre on IdTEntityDocType

    Public Sub New(ConnectionString As String)
        cn = New DataGen(ConnectionString)
    End Sub
    ''' <summary>
    ''' Clears and releases dt if one was loaded, then the connection; cn becomes Nothing, so no
    ''' other method works afterwards.
    ''' </summary>
    Public Sub dispose()
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        cn.dispose()
        cn = Nothing
    End Sub

    Public Function getEntities() As Boolean
        dt = cn.getTable(dbTypeColName, MyResources.dde2)
        ' -1 marks that no type filter is in force.
        IdEntityTypeDefault = -1
        If Not IsNothing(dt) Then
            Return True
        End If
        Return False
    End Function
    Public Function getEntities(idTEntityDocType As Integer) As Boolean
        dt = cn.getTable(dbTypeColName, dbDocType_Id & idTEntityDocType & MyResources.dde2)
        IdEntityTypeDefault = idTEntityDocType
        If Not IsNothing(dt) Then
            Return True
        End If
        Return False
    End Function
    Public Function getEntities(liE As String) As Boolean
        If Not IsNothing(liE) Then   'filtre on datatypes list
            dt = cn.getTable(dbTypeColName, dbDocType_Name & liE & dbDocType_Name)
        Else                    'without filtre on datatypes
            dt = cn.getTable(dbTypeColName, MyResources.dde2)
        End If
        If Not IsNothing(dt) Then
            Return True
        End If
        Return False
    End Function
    Public Function getEntity(idTentityDoc) As DataTable
        IdEntityTypeDefault = -1
        Dim dt_Entity As DataTable = cn.getTable(dbTypeColName, MyResources.dde3 & idTentityDoc & MyResources.dde4)
        Return dt_Entity
    End Function
    Public Function getIdEntities(liET As String) As DataTable
        Dim dt_Entity As DataTable = cn.getTable(dbTypeColName, dbDocEntity_TypeName & liET & MyResources.dde5)
        Return dt_Entity
    End Function
    ''' <summary>
    ''' Throws if no getEntities call has loaded dt; true when at least one loaded row matches the
    ''' id.
    ''' </summary>
    Public Function containsId(idTentityDoc) As Boolean
        If dt.Select(dbDocEntity_Id & MyResources.de1_2 & idTentityDoc).Count() > 0 Then
            Return True
        End If
        Return False
    End Function

    Public Function UpdateChange() As Integer
        Return cn.UpdateChangeGetId(dbTypeColName)
    End Function
    Public Function RejectChange() As Integer
        Return cn.RejectChange(dbTypeColName)
    End Function

    ''' <summary>
    ''' Returns 1 when both counts are zero, -2 when the first count is positive (checked first),
    ''' and -1 when only the second count is positive or any query throws; for example counts 0 and
    ''' 3 give -1, while 2 and 3 give -2.
    ''' </summary>
    Public Function CtrlRemoveRow(IdTEntityDoc As Integer) As Integer
        Dim returnCode As Integer
        Dim sql_control As New System.Text.StringBuilder
        Try
            Dim nbDocDoc As Integer = CInt(cn.getInt(dbDocDoc_DocEntityId & IdTEntityDoc & dbDocDoc_Id))
            sql_control.Append(MyResources.dde6)
            sql_control.Append(dbDocFile_DocEntityId & IdTEntityDoc & dbDocFile_Id)
            sql_control.Append(dbDocAttr_DocEntityId & IdTEntityDoc & MyResources.deCf)
            Dim nbDocFile As Integer = CInt(cn.getInt(sql_control.ToString()))
            returnCode = 1
            If nbDocDoc > 0 Then
                returnCode = -2
            ElseIf nbDocFile > 0 Then
                returnCode = -1
            End If
        Catch ex As Exception
            returnCode = -1
        End Try
        sql_control = Nothing
        Return returnCode
    End Function
    Public Function RemoveRow(IdTEntityDoc As Integer) As Integer
        Dim returnCode As Integer
        Try
            'single primary key
            Dim row As DataRow = dt.Select(dbDocEntity_Id & MyResources.de1_2 & IdTEntityDoc)(0)
            Dim i As Integer = dt.Rows.IndexOf(row)
            ' Delete changes only the in-memory DataTable; nothing reaches the connection until
            ' UpdateChange is called.
            dt.Rows(i).Delete()
            returnCode = 1
        Catch ex As Exception
            returnCode = -1
        End Try
        Return returnCode
    End Function

End Class
