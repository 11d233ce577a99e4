''' <summary>
''' Wraps one configurable document sub-table: the four-argument constructor fixes the table, type
''' column and in-memory table name that every query and change call builds on, while the
''' one-argument constructor leaves them Nothing. getDocSubType loads rows into dt through the
''' shared DataGen. UpdateChange and RejectChange then commit or discard edits of the table held
''' under that same name. dispose releases both dt and the DataGen.
''' </summary>
Public Class DataDocSub
    ' Table and column names of the document sub-tables that 010's frmDocSearchResult opens.
    Public Const T_WEBDOCSRV As String = "WEBDOCSRV"
    Public Const F_WEBDOCSRV As String = "WEBDOCSRV"
    Public Const T_DOCSRV As String = "DOCSRV"
    Public Const F_DTYSRVID As String = "DTYSRVID"
    Public Const F_DOCSRV As String = "DOCSRV"
    Public Const T_DOCSRVMFIELDS As String = "DOCSRVMFIELDS"
    Public Const F_MFDTYID As String = "MFDTYID"
    Public Const F_DOCSRVMFIELDS As String = "DOCSRVMFIELDS"
    Public Const T_DOCMFIELDS As String = "DOCMFIELDS"
    Public Const F_DOCMFIELDS As String = "DOCMFIELDS"
    Public dt As DataTable
    Public dbTableName As String
    Private dbTypeColName As String
    Private dtName As String
    Private dtg As DataGen

    Public Sub New(ByVal ConnectionString As String)
        dtg = New DataGen(ConnectionString)
    End Sub
    Public Sub New(ByVal ConnectionString As String, ByVal dbName As String, ByVal dbTypeColName As String, ByVal dtName As String)
        dbTableName = dbName
        Me.dbTypeColName = dbTypeColName
        Me.dtName = dtName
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
    Public Function getDocSubType(ByVal idTDocType As Integer) As Boolean
        ' Only a positive id filters. Zero or a negative id loads the whole table. For example, 5
        ' gives "SELECT * FROM <table> WHERE <type column> = 5". The result is False when getTable
        ' yields Nothing.
        If idTDocType > 0 Then
            dt = dtg.getTable(dtName, "SELECT * FROM " + dbTableName + " WHERE " + dbTypeColName + " = " + CStr(idTDocType))
        Else
            dt = dtg.getTable(dtName, "SELECT * FROM " + dbTableName)
        End If
        If IsNothing(dt) Then
            Return False
        End If
        Return True
    End Function
    Public Function deleteDocSubType(ByVal idTDocType As Integer) As Integer
        ' Removes every row of the given type in one statement and passes back whatever dtg.update
        ' returns.
        Return dtg.update("DELETE FROM " + dbTableName + " WHERE " + dbTypeColName + " = " + CStr(idTDocType))
    End Function
    Public Function UpdateChange() As Integer
        ' Acts on the table that getDocSubType loaded, because both use dtName.
        Return dtg.UpdateChange(dtName)
    End Function
    Public Function RejectChange() As Integer
        Return dtg.RejectChange(dtName)
    End Function
    Public Function CtrlRemoveRow(ByVal idTDocSubType As Integer) As Integer
        'test usage
        Dim stb As String = "id_" + dbTableName
        If dtg.getInt("SELECT count(*) FROM x_doc_type_f WHERE " + stb + " = " + CStr(idTDocSubType)) > 0 Then
            Return -1
        End If
        Return 1
    End Function
End Class
