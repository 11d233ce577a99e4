''' <summary>
''' Loads the rows of a sub-entity table for one data type id into dt, stored under dtName. It then
''' commits or discards changes to that same named table through the DataGen connection. Only the
''' four-argument constructor sets the table, column and result names that the query and both change
''' methods rely on.
''' </summary>
Public Class DataEntitySub
    Public dt As DataTable
    Public dbTableName As String
    Private dbTypeColName As String
    Private dtName As String
    Private cn As DataGen

    Public Sub New(ConnectionString As String)
        cn = New DataGen(ConnectionString)
    End Sub
    Public Sub New(ConnectionString As String, dbName As String, dbTypeColName As String, dtName As String)
        Me.dbTableName = dbName
        Me.dbTypeColName = dbTypeColName
        Me.dtName = dtName
        cn = New DataGen(ConnectionString)
    End Sub
    Public Sub dispose()
        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        cn.dispose()
        cn = Nothing
    End Sub
    Public Function getEntitySubType(idDataType As Integer) As Boolean
        ' With the one-argument constructor, dtName, dbTableName and dbTypeColName are still
        ' Nothing here.
        dt = cn.getTable(dtName, MyResources.des2 & dbTableName & MyResources.de1_2 & dbTypeColName & MyResources.des3 & idDataType & dbDocType_Id)
        If Not IsNothing(dt) Then
            Return True
        End If
        Return False
    End Function

    Public Function UpdateChange() As Integer
        Return cn.UpdateChange(dtName)
    End Function
    Public Function RejectChange() As Integer
        Return cn.RejectChange(dtName)
    End Function
End Class
