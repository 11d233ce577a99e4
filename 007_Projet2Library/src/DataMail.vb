' Loads one folder's rows of the mail table into the public DataTable dt through DataGen, then
' narrows them in memory by folder or MsgId. getMails must run first, since both filters read dt,
' which stays Nothing until then. Deletions go straight to the database.
Imports System.Data.SQLite

Public Class DataMail

    Public dt As DataTable
    Public dbTableName As String = "mail"
    Private dbPrimaryKey As String = "MsgUniqueId"
    Private db As DataGen

    Public Sub New(ByVal ConnectionString As String)
        db = New DataGen(ConnectionString)
    End Sub

    ''' <summary>
    ''' db is set to Nothing here, so any later call on this instance fails.
    ''' </summary>
    Public Sub dispose()

        If Not IsNothing(dt) Then
            dt.Clear()
            dt.Dispose()
            dt = Nothing
        End If
        db.dispose() : db = Nothing

    End Sub

    ''' <summary>
    ''' Column names of the mail table, so callers can read dt without literal strings.
    ''' </summary>
    Public Function getColMsgFrom() As String
        Return "MsgFrom"
    End Function
    Public Function getColMsgTo() As String
        Return "MsgTo"
    End Function
    Public Function getColMsgSubject() As String
        Return "MsgSubject"
    End Function
    Public Function getColMsgDate() As String
        Return "MsgDate"
    End Function
    Public Function getColMsgIsRead() As String
        Return "MsgIsRead"
    End Function
    Public Function getColMsgUniqueId() As String
        Return "MsgUniqueId"
    End Function
    Public Function getColMsgSeqNum() As String
        Return "MsgSeqNum"
    End Function
    Public Function getColMsgId() As String
        Return "MsgId"
    End Function

    ''' <summary>
    ''' Single quotes are doubled to keep the name one SQL literal, e.g. Bob's becomes 'Bob''s'.
    ''' constAllFolder returns 0 with no query and leaves dt as it was. Otherwise returns the row
    ''' count, or 0 when DataGen yields no table.
    ''' </summary>
    Public Function getMails(ByVal folderName As String) As Integer

        If IsNothing(folderName) Then Return 0

        If folderName = "constAllFolder" Then
            Return 0
        Else
            dt = db.getTable(dbPrimaryKey, "Select * From " + dbTableName + " where  MsgFolder='" + Replace(folderName, "'", "''") + "' Order by MsgSeqNum desc")
        End If

        If Not IsNothing(dt) Then
            If dt.Rows.Count >= 0 Then
                Return dt.Rows.Count
            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Works on the rows already loaded, without a query; rows outside the filter stay in dt.
    ''' </summary>
    Public Function filterMails(ByVal folderName As String) As Integer

        If IsNothing(folderName) Then Return 0

        If folderName = "constAllFolder" Then
            Return 0
        Else
            dt.DefaultView.RowFilter = "MsgFolder='" + Replace(folderName, "'", "''") + "'"
        End If

        Return dt.DefaultView.Count

    End Function

    ''' <summary>
    ''' Any error while setting the filter, such as dt not yet loaded, yields 0.
    ''' </summary>
    Public Function filterMailsById(ByVal folderUrI As String) As Integer

        If IsNothing(folderUrI) Then Return 0

        If folderUrI <> "constOther" Then

            Try

                dt.DefaultView.RowFilter = "MsgId='" + Replace(folderUrI, "'", "''") + "'"

                Return dt.DefaultView.Count

            Catch ex As Exception
                Return 0
            End Try
        Else

            Return 0

        End If

    End Function

    Public Function remAllMails() As Boolean

        ' Any non-negative result from DataGen counts as success, so deleting zero rows still
        ' returns True.
        If db.update("Delete From " + dbTableName + ";") >= 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function remMail(ByVal msgUniqueId As String) As Boolean

        Dim res As Integer = db.exeQuery("delete From " + dbTableName + " where MsgUniqueId='" + Replace(msgUniqueId, "'", "''") + "'")

        If res >= 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function UpdateChange() As Integer
        Return db.UpdateChange(dbPrimaryKey)
    End Function

    Public Function RejectChange() As Integer
        Return db.RejectChange(dbPrimaryKey)
    End Function

End Class
