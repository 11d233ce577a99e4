' Wraps the tintegrationpu table. Rows are loaded through DataGen into the public dt under the
' name dt_Test, and the caller edits or deletes rows in dt. Deletions are written with
' UpdateDelete and other changes go through UpdateChange, or everything is discarded with
' RejectChange. A getPU call must come first so dt exists.
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Data.Common
Imports System.Data.SQLite

Public Class DataPU
    Public dt As Data.DataTable
    Public dbTableName As String = "tintegrationpu"
    Dim tableName As String = "dt_Test"
    
    Dim oDataGen As DataGen

    Sub New(ByVal ConnectionString As String)
        oDataGen = New DataGen(ConnectionString)
    End Sub

    ''' <summary>
    ''' After this runs, oDataGen is Nothing, so any later call on this object fails.
    ''' </summary>
    Sub dispose()
        If dt Is Nothing = False Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If

        oDataGen.dispose()
        oDataGen = Nothing
    End Sub

    Function getPU() As Boolean
        dt = oDataGen.getTable(tableName, "select * from " + dbTableName + " order by iPU Desc")
        If dt Is Nothing Then Return False
        If dt.Rows.Count > 0 Then Return True

        Return False
    End Function

    Function getPU(ByVal idTPU As Integer) As DataRow
        dt = oDataGen.getTable(tableName, "select * from " & dbTableName & " where iPU = " & CStr(idTPU) & " order by iPU Desc")

        If dt.Rows.Count > 0 Then
            Return dt.Rows(0)
        End If

        ' No match yields a detached new row with every column after the first set to True (three
        ' columns give row(1) and row(2) True); column 0 is not set.
        Dim row As DataRow = dt.NewRow

        For i = 1 To dt.Columns.Count - 1
            row(i) = True
        Next

        Return row

    End Function

    Function UpdateDelete() As Boolean
        Dim Deletesql As String = "DELETE FROM " + dbTableName + " where iPU = "
        Dim Deletesql1 As New ArrayList
        Dim idPU As Integer

        If dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                ' Only rows marked Deleted are collected, and their iPU is read from the Original
                ' version because a deleted row's current values cannot be read.
                If Not dt.Rows(i).RowState = DataRowState.Deleted Then Continue For
                idPU = CInt(dt.Rows(i)("iPU", DataRowVersion.Original))
                Deletesql1.Add(Deletesql.ToString() & CStr(idPU) & ";")
            Next
            ' All the collected DELETE statements go to DataGen in one call, and a nonzero result
            ' counts as success.
            Return oDataGen.exeInTransaction(tableName, Deletesql1) <> 0
        End If

        Deletesql1.Clear()
        Deletesql1 = Nothing
        Return True

    End Function

    Function UpdateChange() As Integer
        Return oDataGen.UpdateChange(tableName)
    End Function

    Function RejectChange() As Integer
        Return oDataGen.RejectChange(tableName)

    End Function


End Class
