Imports System.Windows.Forms

''' <summary>
''' Plain stand-in for the Exchange / OWA reader: an Exchange server can't be had here, so it never
''' connects, lists no folder under the root and no message, and saves nothing. Same members as
''' WebMail, which 009's mail window and message dialog call.
''' </summary>
Public Class ExchangeOwa

    Private ReadOnly folderRoot As String

    Public Sub New(ByVal ColMsgFrom As String, ByVal ColMsgTo As String, ByVal ColMsgSubject As String,
                   ByVal ColMsgDate As String, ByVal ColMsgIsRead As String, ByVal ColMsgUniqueId As String,
                   ByVal ColMsgSeqNum As String, ByVal ColMsgId As String, ByVal tempDirMail As String,
                   ByVal tempDirFile As String, ByVal folderRoot As String, ByVal exchangeVersion As Integer)
        Me.folderRoot = folderRoot
    End Sub

    Public Function connect(ByVal server As String, ByVal user As String, ByVal pwd As String, ByVal domain As String, ByVal mailbox As String, ByVal port As Integer) As Boolean
        Return False
    End Function

    Public Sub getFolders(ByRef tvFolders As TreeView)
        tvFolders.Nodes.Add(folderRoot)
    End Sub

    Public Sub selectFolder(ByVal folderName As String, ByVal fromDate As Object)
    End Sub

    Public Function getNbMessages() As Integer
        Return 0
    End Function

    ''' <summary>-1: there is no server to list from.</summary>
    Public Function getListMessages(ByVal folderId As String, ByVal folderName As String, ByRef dtTMail As DataTable, ByVal oDate As Object) As Integer
        Return -1
    End Function

    Public Function readMessage(ByVal uniqueId As String, ByVal dateMes As DateTime) As Boolean
        Return False
    End Function

    Public Function getMesFrom() As String
        Return ""
    End Function

    Public Function getMesTo() As String
        Return ""
    End Function

    Public Function getMesCc() As String
        Return ""
    End Function

    Public Function getMesSubject() As String
        Return ""
    End Function

    Public Function getMesDate() As String
        Return ""
    End Function

    Public Function getMesBodyType() As Integer
        Return -1
    End Function

    Public Function getMesBody() As String
        Return ""
    End Function

    Public Function getFilesAttach(ByRef filesName() As String) As Integer
        Return 0
    End Function

    Public Function saveMessageEml2(ByVal uniqueId As String) As Boolean
        Return False
    End Function

    Public Function saveMessageMsg2(ByVal uniqueId As String, ByVal name As String) As Boolean
        Return False
    End Function

    Public Sub disConnect()
    End Sub

    Public Sub dispose()
    End Sub

End Class
