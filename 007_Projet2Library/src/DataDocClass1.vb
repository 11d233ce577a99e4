Public Class DataDocClass1
    'declaration dataTable
    Public dt As DataTable
    'table datadoc (principale dans la structure)
    Public dbTableName As String
    Private tableName As String
    'acces database connection and methods
    Private ad As DataGen

    'constructor database
    Public Sub New(ByVal ConnectionString As String, ByVal dtName As String, ByVal tableName As String)
        Me.tableName = dtName
        Me.dbTableName = tableName
        Me.ad = New DataGen(ConnectionString)
    End Sub

    'liberer la memoire des tables ADO, dataTable a chaque unload du UC
    Public Sub dispose()
        If Not IsNothing(Me.dt) Then
            Me.dt.Clear()
            Me.dt.Dispose()
            Me.dt = Nothing
        End If
        ad.dispose()
        ad = Nothing

    End Sub
#Region "Membres I/O"
    '
    '--> getTable : return A DataTable from the connect table and load it into the main dt
    Public Function getDocClass1() As Boolean
        Me.dt = ad.getTable(tableName, "Select * from " + dbTableName + " order by id ASC")
        If Not IsNothing(Me.dt) Then
            Return True
        End If
        Return False

    End Function
    '--> getTable : return updated DataTable from the connected table and load it into the main dt
    Public Function getDocClass1(ByVal idTDocType As Integer) As Boolean
        Me.dt = ad.getTable(tableName, "Select * from " + dbTableName + " where idTDocType = " + CStr(idTDocType) + " order by id ASC")
        If Not IsNothing(Me.dt) Then
            Return True
        End If
        Return False

    End Function
    '--> getTable : return updated DataTable from the connected table and load it into the main dt
    Public Function getDocClass1(ByVal lIC1 As String) As Boolean
        If IsNothing(lIC1) Then
            Me.dt = ad.getTable(tableName, "Select * from " + dbTableName + " order by id ASC")
        Else
            Me.dt = ad.getTable(tableName, "Select * from " + Me.dbTableName + " where " + lIC1 + " order by id ASC")
        End If
        If Not IsNothing(Me.dt) Then
            Return True
        End If
        Return False
    End Function
    '--> getIdTable : return updated DataTable from the connected table and load it into the main dt
    Public Function getIdDocClass1(ByVal lIdTDocType As String) As DataTable
        Return ad.getTable(tableName, "select id From " + Me.dbTableName + " where " + lIdTDocType + " ;")

    End Function

    'execution requete delete ds db
    Public Function deleteDocClass1(ByVal idTDocType As Integer) As Integer
        Return ad.update("Delete from " + dbTableName + " where idTDocType = " + CStr(idTDocType) + ";")

    End Function

    Public Function CtrlRemoveRow(ByVal idTDocClass1 As Integer) As Integer

        If ad.getInt("Select count(*) from ClassTDocuments where idTDocClass1 = " + CStr(idTDocClass1) + ";") > 0 Then
            Return -1
        Else
            If ad.getInt("Select count(*) from Documents where idTDocClass1 = " + CStr(idTDocClass1) + ";") > 0 Then
                Return -2
            End If
        End If

        Return 1

    End Function

    '----> CONTAINS
    'ctrl existence document
    Public Function containsId(ByVal idTDocClass1) As Boolean
        If dt.Select("id = " & idTDocClass1).Count > 0 Then
            Return True
        End If
        Return False
    End Function

    Public Function UpdateChange() As Integer
        Return Me.ad.UpdateChangeGetId(Me.tableName)
    End Function
    Public Function RejectChange() As Integer
        Return Me.ad.RejectChange(Me.tableName)

    End Function

#End Region

End Class
