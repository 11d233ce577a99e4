Imports System.IO
Imports Aspose.Email.Mail
Imports Aspose.Email.Outlook

''' <summary>Refreshes the list of received mails from the folder at MyPath.</summary>
Public Delegate Sub majListViewHandler(ByVal MyPath As String)

''' <summary>Names and extensions that the mail readers share.</summary>
Friend Module MailConstants
    ''' <summary>Extension of a mail document read from an .eml file.</summary>
    Friend Const RecMailExt As String = ".eml"
    ''' <summary>Name of a mail document whose subject gives none.</summary>
    Friend Const RecMailDefaultName As String = "mail"
    ''' <summary>Header that holds the date the mail arrived.</summary>
    Friend Const RecDateMail As String = "Delivery-Date"
    ''' <summary>Header that holds the date the mail was sent.</summary>
    Friend Const RecDateMailSend As String = "Date"
    ''' <summary>Media type of a mail attached to a mail.</summary>
    Friend Const RecAttachMsgType As String = "message/rfc822"
    ''' <summary>Extension of the body that some mail programs attach as a file.</summary>
    Friend Const RaMailBody As String = ".htm"
    Friend Const ReSendMailOutlookPicture As String = ".jpg"
    Friend Const ReSendMailOutlookMsg As String = ".msg"
    Friend Const Re_rec As String = ".eml"
    ''' <summary>Column headers of the received mails list.</summary>
    Friend Const strMailSujet As String = "Sujet"
    Friend Const strPath As String = "Chemin"
    ''' <summary>Folder, under the mail folder, that receives the attachments.</summary>
    Friend Const nameApp As String = "Projet2"
End Module

Namespace My
    Partial Friend Class MyApplication
        ''' <summary>The sender's name, else its address; Nothing when the mail has no sender.</summary>
        Friend Shared Function getSenderName(ByVal msg As MailMessage, ByVal key1 As Integer, ByVal key2 As Integer) As String
            If msg.From Is Nothing Then Return Nothing
            Return If(msg.From.DisplayName <> "", msg.From.DisplayName, msg.From.Address)
        End Function
    End Class
End Namespace

Partial Public Class MailThunderbird
    ''' <summary>Loads a template mail: format "MSG" for an Outlook .msg, else .eml.</summary>
    Friend Shared Function SetMessage(ByVal fileName As String, ByVal format As String) As MailMessage
        Return MailMessage.Load(fileName, If(format = "MSG", MessageFormat.Msg, MessageFormat.Eml))
    End Function
End Class

Partial Public Class RecMailThunderbird
    Friend Shared Sub setFlag(ByVal msg As MapiMessage, ByVal flags As MapiMessageFlags)
        msg.SetMessageFlags(flags)
    End Sub

    Friend Shared Sub setTempDirMailWatcher(ByVal watcher As FileSystemWatcher, ByVal folder As String, ByVal key1 As Integer, ByVal key2 As Integer)
        watcher.Path = folder
    End Sub

    Friend Shared Sub setFilterWatcher(ByVal watcher As FileSystemWatcher, ByVal filter As String, ByVal key1 As Integer, ByVal key2 As Integer)
        watcher.Filter = filter
    End Sub

    Friend Shared Sub SetListViewView(ByVal lv As ListView, ByVal view As View, ByVal key1 As Integer, ByVal key2 As Integer)
        lv.View = view
    End Sub

    Friend Shared Sub setAutoArrangeLv(ByVal lv As ListView, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        lv.AutoArrange = value
    End Sub

    Friend Shared Sub SetListViewAutoSize(ByVal lv As ListView, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        lv.AutoSize = value
    End Sub

    Friend Shared Sub SetListViewCheckBoxes(ByVal lv As ListView, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        lv.CheckBoxes = value
    End Sub

    Friend Shared Sub SetListViewWidth(ByVal lv As ListView, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        lv.Width = value
    End Sub

    Friend Shared Sub SetListViewHeight(ByVal lv As ListView, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        lv.Height = value
    End Sub

    Friend Shared Function readMailThunderbird(ByVal fileName As String, ByVal format As MessageFormat, ByVal key1 As Integer, ByVal key2 As Integer) As MailMessage
        Return MailMessage.Load(fileName, format)
    End Function

    Friend Shared Sub disposeMessage(ByVal msg As MailMessage, ByVal key1 As Integer, ByVal key2 As Integer)
        If msg IsNot Nothing Then msg.Dispose()
    End Sub

    Friend Shared Function getAttachCollMessage(ByVal msg As MailMessage, ByVal key1 As Integer, ByVal key2 As Integer) As List(Of Attachment)
        Return msg.Attachments
    End Function

    Friend Shared Function GetAttachmentName(ByVal attach As Attachment, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return attach.Name
    End Function

    Friend Shared Function GetSubject(ByVal msg As MailMessage, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return msg.Subject
    End Function

    Friend Shared Function GetRecipients(ByVal msg As MailMessage, ByVal key1 As Integer, ByVal key2 As Integer) As MailAddressCollection
        Return msg.To
    End Function

    ''' <summary>folder &amp; sub-folder, then the file name inside it.</summary>
    Friend Shared Function getFullPathSave(ByVal folder As String, ByVal subFolder As String, ByVal fileName As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Path.Combine(folder & subFolder, fileName)
    End Function

    ''' <summary>Drops the quotes that some mail programs put around a sender's name.</summary>
    Friend Shared Function RemoveQuotes(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Replace(value, """", "")
    End Function
End Class
