' Shows the mail files of one extension found in a watched folder as a list inside a panel, and
' loads one of them as a mail message so its subject, sender, recipient, body, date and
' attachments can be read or saved. The constructor and setTempDirMailTh start a FileSystemWatcher
' whose created and deleted events are marshalled to the UI thread and rebuild the whole list.
' initLv1 creates the ListView, so it must run before any listing, removal or watcher refresh.
' readMsg fills msgIM, which getMsgAttr and the attachment methods then read; disposeMsg and
' stopWatcher release the message and the watcher.
Imports System.IO
Imports Projet2LibMAil.SendMailOutlook
Imports Projet2LibMAil.SendMailThunderbird
Imports Projet2LibMAil.MailOutlook
Imports Aspose.Email.Outlook
Imports Projet2LibMAil.MailThunderbird
Imports Projet2LibMAil.RecMailOutlook
Imports Projet2LibMAil.WebMail
Imports Projet2LibMAil.ExchangeOwa
Imports Projet2LibMAil.DropPicture
Imports Projet2LibMAil.DropOutlook
Imports Aspose.Email.Mail
Imports Aspose.Email

Partial Public Class RecMailThunderbird
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' this variable contents the mail subject
    ''' </summary>
    Public Subject As String
    ''' <summary>
    ''' this variable contents the mail sender
    ''' </summary>
    Public Sender As String

    ''' <summary>
    ''' Recipient text filled by getMsgAttr and cut to the caller's maximum length.
    ''' </summary>
    Public Recipient As String
    ''' <summary>
    ''' this variable contents the mail body content
    ''' </summary>
    Public Body As String
    ''' <summary>
    ''' this variable contents the mail reception date
    ''' </summary>
    Public RecDate As Date

    ''' <summary>
    ''' Folder fixed at construction; attachments are saved under it, while the listed folder
    ''' (tempDirMailTh2) can be changed later.
    ''' </summary>
    Private tempDirMailTh As String
    'contents listview associated to incoming message
    Private ReclistView As ListView
    Private multiImport As Boolean
    Private LbPb As Label
    Private LbPbText As String
    Private ProgBSource As ProgressBar
    Private nbFileToImport As Integer
    Private nbMaxFileToImport As Integer
    Private pbTextMaxAtteins As String
    Private formatDate As String
    ''' <summary>
    ''' Folder currently watched and listed; setTempDirMailTh replaces it.
    ''' </summary>
    Private tempDirMailTh2 As String
    'variable of the thread watcher
    Private watcherTh As FileSystemWatcher
    'handler to update listview
    Public majlistView As New majListViewHandler(AddressOf updatelistView)
    ''' <summary>
    ''' Message loaded by readMsg; it is Nothing before any read, after a failed read and after
    ''' disposeMsg, and every reader checks for that.
    ''' </summary>
    Private msgIM As MailMessage

    Sub New(ByVal tempDirMail As String, ByVal multiImport As Boolean, ByVal LbPb As Label, ByVal LbPbText As String, ByVal pBarSource As ProgressBar, ByVal nbFileToImport As Integer, ByVal lbPbTextError As String, ByVal nbMaxFileToImport As Integer, ByVal mesFormat As String)
        tempDirMailTh = tempDirMail
        Me.multiImport = multiImport
        Me.LbPb = LbPb
        Me.LbPbText = LbPbText
        Me.ProgBSource = pBarSource
        Me.nbFileToImport = nbFileToImport
        Me.nbMaxFileToImport = nbMaxFileToImport
        Me.pbTextMaxAtteins = lbPbTextError
        Me.formatDate = mesFormat
        tempDirMailTh2 = tempDirMail

        ' VB string comparison treats Nothing as an empty string, so a watcher is only created for
        ' a non-empty folder path.
        If (tempDirMailTh2 > "") Then
            createWatcher()
        End If
    End Sub
    Private Sub createWatcher()
        watcherTh = New FileSystemWatcher
        setTempDirMailWatcher(watcherTh, tempDirMailTh2, 17, 20)
        ' The filter is the extension with a leading wildcard, e.g. ".eml" gives "*.eml", the same
        ' pattern updatelistView uses.
        setFilterWatcher(watcherTh, String.Concat("*", formatDate), 863, 857)
        AddHandler watcherTh.Created, AddressOf updateWatcherEvent
        AddHandler watcherTh.Deleted, AddressOf updateWatcherEvent
        ' Start monitoring.
        watcherTh.EnableRaisingEvents = True
    End Sub

    'Creation of the incoming message listview
    Public Sub initLv1(ByVal CSM1 As ContextMenuStrip)
        ReclistView = New ListView
        Me.Controls.Add(ReclistView)
        ' Size is copied from the panel's current Width and Height, so the panel should be sized
        ' before this call.
        SetListViewView(ReclistView, View.Details, 473, 446)
        setAutoArrangeLv(ReclistView, True, 932, 997)
        SetListViewAutoSize(ReclistView, True, 192, 130)
        ReclistView.Sorting = SortOrder.None
        SetListViewCheckBoxes(ReclistView, multiImport, 255, 188)
        SetListViewWidth(ReclistView, Width, 643, 662)
        SetListViewHeight(ReclistView, Height, 308, 290)
        ReclistView.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        'setter the columns of the listview
        ReclistView.Columns.Add(strMailSujet, ReclistView.Width, HorizontalAlignment.Center)
        ' A zero-width column hides the full file path; remMsg and getReceivedMsg read it back
        ' from sub item 1.
        ReclistView.Columns.Add(strPath, 0, HorizontalAlignment.Center)
        ReclistView.ContextMenuStrip = CSM1
        'listview update
        If (Not IsNothing(watcherTh)) Then
            ' The initial listing is only done when a watcher exists, i.e. when a non-empty folder
            ' was given.
            updatelistView(tempDirMailTh2)
        End If
    End Sub
    'handler calls by the watcher
    Private Sub updateWatcherEvent(ByVal o As Object, ByVal e As FileSystemEventArgs)
        ' Watcher events arrive on a worker thread, so Invoke runs the refresh on the ListView's
        ' UI thread and waits for it; the list is rebuilt from the folder rather than from the
        ' single changed file.
        Me.ReclistView.Invoke(Me.majlistView, New Object() {tempDirMailTh2})
    End Sub
    'updating the incoming listview
    Public Sub updatelistView(ByVal MyPath As String)
        Dim picture As ListViewItem
        Dim fullpath As String
        Dim mesFichiers() As String = Directory.GetFiles(MyPath, String.Concat("*", formatDate), SearchOption.TopDirectoryOnly)
        Dim i As Integer
        If Not IsNothing(mesFichiers) Then
            ReclistView.BeginUpdate()
            ' The list is cleared and rebuilt on each call, so items added or removed by hand are
            ' replaced by what is on disk.
            ReclistView.Items.Clear()
            For i = 0 To mesFichiers.Length - 1
                fullpath = Path.GetFileNameWithoutExtension(mesFichiers(i))
                'adding file name to items
                picture = New ListViewItem(fullpath, 0)
                ' Every file starts checked, whether or not checkboxes are shown.
                picture.Checked = True
                'adding full path in sub item
                picture.SubItems.Add(mesFichiers(i).ToString())
                ReclistView.Items.Add(picture)
            Next
            ReclistView.EndUpdate()
        End If
    End Sub
    'updating the path variable (tempDirMailTh2)
    Public Function setTempDirMailTh(ByVal dirMail As String) As Boolean
        tempDirMailTh2 = dirMail
        If (Not IsNothing(watcherTh)) Then
            ' An existing watcher is pointed at the new folder; after stopWatcher a new one is
            ' created instead. Either way the list is refreshed, so initLv1 must have run.
            setTempDirMailWatcher(watcherTh, tempDirMailTh2, 250, 255)
        Else
            createWatcher()
        End If
        updatelistView(tempDirMailTh2)
        Return True
    End Function
    Public Function getTempDirMailTh() As String
        Return tempDirMailTh2
    End Function
    Public Function readMsg(ByVal saveNameFile As String) As Boolean
        Try
            ' ".oft" files are loaded in the Msg format and ".eml" in the Eml format; with any
            ' other extension msgIM keeps its previous value and True is still returned.
            If formatDate = ".oft" Then
                msgIM = readMailThunderbird(saveNameFile, MessageFormat.Msg, 544, 616)
            ElseIf formatDate = ".eml" Then
                msgIM = readMailThunderbird(saveNameFile, MessageFormat.Eml, 651, 707)
            End If
            Return True
        Catch ex As Exception
            ' Any read error leaves no message loaded, so later attribute and attachment calls
            ' return their empty results.
            msgIM = Nothing
            Return False
        End Try
    End Function
    Public Sub disposeMsg()
        disposeMessage(msgIM, 788, 864)
        msgIM = Nothing
    End Sub
    'getting attachments number of the mail
    Public Function getMailAttachNb() As Integer
        If Not IsNothing(msgIM) Then
            ' Returns 0 when no message is loaded, so callers can loop without a separate check.
            Return getAttachCollMessage(msgIM, 985, 939).Count
        Else
            Return 0
        End If
    End Function
    'method for retrieving the mail attachments
    Public Function RecMailAttach() As Boolean
        If (Not IsNothing(msgIM)) Then
            Dim attachItem As Attachment
            Dim fullpathMail As String
            For Each attachItem In getAttachCollMessage(msgIM, 508, 398)
                'giving full path to retrieve
                fullpathMail = getFullPathSave(tempDirMailTh, nameApp, Path.GetFileName(GetAttachmentName(attachItem, 479, 446)), 450, 403)
                attachItem.Save(fullpathMail)
            Next
            Return True
        Else
            Return False
        End If
    End Function
    Public Function RecMailOneAttach(ByVal idAttachment As Integer) As String
        Dim fullpathMail As String
        If Not IsNothing(msgIM) Then
            ' Indexes at or past the attachment count fall through and the method returns Nothing.
            If idAttachment < getAttachCollMessage(msgIM, 464, 418).Count Then
                fullpathMail = getFullPathSave(tempDirMailTh, nameApp, Path.GetFileName(GetAttachmentName(getAttachCollMessage(msgIM, 481, 403)(idAttachment), 494, 399)), 972, 925)
                ' Dir returns a non-empty name only when the file exists; it is deleted first so
                ' Save writes a fresh file, and a failed delete is ignored.
                If Dir(fullpathMail, FileAttribute.Normal) > "" Then
                    Try
                        Kill(fullpathMail)
                    Catch ex As Exception

                    End Try
                End If
                msgIM.Attachments(idAttachment).Save(fullpathMail)
                Return fullpathMail
            End If
        End If
        Return Nothing
    End Function

    'getting attributes values
    Public Function getMsgAttr(ByVal mailMaxLength As Integer, ByVal testSender As String, ByVal testRecipient As String) As Boolean
        If Not IsNothing(msgIM) Then
            Subject = GetSubject(msgIM, 545, 569)
            ' A non-Nothing test value overrides the sender read from the message.
            If Not IsNothing(testSender) Then
                Sender = testSender
            ElseIf Not IsNothing(My.MyApplication.getSenderName(msgIM, 97, 80)) Then
                Sender = RemoveQuotes(My.MyApplication.getSenderName(msgIM, 708, 757), 185, 214)
                If Sender = "" Then
                    ' When stripping quotes leaves nothing, the sender name is fetched again with
                    ' different arguments.
                    Sender = RemoveQuotes(My.MyApplication.getSenderName(msgIM, 280, 297), 385, 497)
                End If
            Else
                Sender = ""
            End If
            'Sender name length test
            If Len(Sender) > mailMaxLength Then
                Sender = Strings.Left(Sender, mailMaxLength - 3) & "..."
            End If
            If Not IsNothing(testRecipient) Then
                Recipient = testRecipient
            ElseIf Not IsNothing(GetRecipients(msgIM, 278, 267)) Then
                Recipient = GetRecipients(msgIM, 598, 587).ToString()
            Else
                Recipient = ""
            End If
            If Recipient.Length > mailMaxLength Then
                Recipient = Strings.Left(Recipient, mailMaxLength - 3) & "..."
            End If

            If IsNothing(msgIM.Body) Then
                Body = ""
            Else
                Body = msgIM.Body
            End If
            RecDate = msgIM.Date
            ' An unset message date equals Nothing (the default Date), so the date is taken from a
            ' header instead; CDate throws on a value it cannot convert and that exception leaves
            ' this method.
            If (RecDate = Nothing) Then
                RecDate = CDate(msgIM.Headers.Get(""))
            End If
            Return True
        Else
            Return False
        End If
    End Function
    'removing mails from the incoming listview
    Public Sub remMsg()
        Dim items() As ListViewItem
        Dim i As Integer
        Dim index As Integer
        If ReclistView.SelectedItems.Count > 0 Then
            ' The selected items are collected first and removed in a second loop, because
            ' removing them while walking SelectedItems would change that collection.
            ReDim items(ReclistView.SelectedItems.Count)
            For i = 0 To ReclistView.SelectedItems.Count - 1
                index = ReclistView.SelectedItems(i).Index
                If Dir(ReclistView.Items(index).SubItems(1).Text, FileAttribute.Normal) > "" Then
                    ' The file on disk is deleted as well, which also fires the watcher's Deleted
                    ' event and rebuilds the list.
                    Kill(ReclistView.Items(index).SubItems(1).Text)
                End If
                items(i) = ReclistView.Items.Item(index)
            Next
            'removing Selected items
            For i = 0 To ReclistView.SelectedItems.Count - 1
                ReclistView.Items.Remove(items(i))
            Next
        End If
    End Sub
    'getting list of received messages
    Public Function getReceivedMsg() As String()
        Dim psk() As String
        ' Returns the full paths of all listed items, checked or not, or Nothing when the list is
        ' empty.
        If ReclistView.Items.Count > 0 Then
            ReDim psk(ReclistView.Items.Count - 1)
            For i = 0 To ReclistView.Items.Count - 1
                psk(i) = ReclistView.Items.Item(i).SubItems(1).Text
            Next i
            Return psk
        End If
        Return Nothing
    End Function

    ' get files of incoming messages
    Public Function getReceivedMsgFile() As String()
        Dim psk() As String
        ' Same result as getReceivedMsg: the full paths of all items, or Nothing for an empty
        ' list.
        If ReclistView.Items.Count > 0 Then
            ReDim psk(ReclistView.Items.Count - 1)
            For i = 0 To ReclistView.Items.Count - 1
                psk(i) = ReclistView.Items.Item(i).SubItems(1).Text
            Next i
            Return psk
        End If
        Return Nothing
    End Function
    'retrieve the file of the mail
    Public Function getFileMailToRemove() As String
        Return getFullPathSave(tempDirMailTh2, "", formatDate, 602, 523)
    End Function
    Public Function getFileAttToRemove() As String
        ' Same folder and name pair that RecMailAttach passes to getFullPathSave for saved
        ' attachments.
        Return String.Concat(tempDirMailTh, nameApp)
    End Function
    'disposing watcher
    Public Sub stopWatcher()
        If Not IsNothing(watcherTh) Then
            RemoveHandler watcherTh.Created, AddressOf updateWatcherEvent
            RemoveHandler watcherTh.Deleted, AddressOf updateWatcherEvent
            watcherTh.EnableRaisingEvents = False
            watcherTh.Dispose()
            ' Setting the field to Nothing lets setTempDirMailTh create a new watcher and makes
            ' initLv1 skip its initial listing.
            watcherTh = Nothing
        End If
    End Sub
End Class
