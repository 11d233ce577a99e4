' Wraps an Aspose IMAP client to log in to a mailbox, fill a TreeView with its folder tree, list a
' folder's messages into a caller-supplied DataTable, and read, save and purge single messages.
' connect must succeed first, because every other server call uses the client it creates.
' selectFolder must come before getNbMessages and getListMessages, which act on the client's
' current folder. readMessage caches one fetched message that the getMes*, getNbAttach and
' getFilesAttach accessors read. Inline resources and attachments are written to one temporary
' directory, .eml files to another, and the purge methods empty them.
Imports Aspose.Email
Imports Aspose.Email.Imap
Imports Aspose.Email.Mail

Imports System.Text
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class WebMail

    ''' <summary>
    ''' Each Col* field holds a column name in the caller's DataTable, not message data;
    ''' getListMessages, loadMessage and loadBadMessage write into the columns these name.
    ''' </summary>
    Private ColMsgFrom As String    'adresse email expéditeur
    Private ColMsgTo As String      'adresse du destinataire principal
    Private ColMsgSubject As String     'sujet
    Private ColMsgDate As String    'date du message
    Private ColMsgIsRead As String  'message non lu ?
    Private ColMsgUniqueId As String 'identifiant unique du message où qu'il se trouve
    Private ColMsgSeqNum As String  'position du message dans le dossier
    Private ColMsgId As String      'Id du message

    ''' <summary>
    ''' Created by connect and shared by every later server call.
    ''' </summary>
    Dim oClientImap As ImapClient
    ''' <summary>
    ''' readMessage sets this for the accessors. loadMessage, loadBadMessage and saveMessage also
    ''' overwrite it, so call readMessage again before using the accessors after any of those.
    ''' </summary>
    Dim ExchangeMessage As MailMessage
    Private folderRoot As String    'Racine des dossiers
    ''' <summary>
    ''' Date passed to readMessage; getMesDate returns this rather than a date read from the fetched
    ''' message.
    ''' </summary>
    Private dateMes As DateTime

    Private WithEvents bgw As BackgroundWorker
    ''' <summary>
    ''' Set to True by the background worker once Connect returns; connect polls it and disConnect
    ''' tests it.
    ''' </summary>
    Private loginOK As Boolean

    ''' <summary>
    ''' pathMail2 receives saved .eml files; pathFile2 receives inline images and attachments.
    ''' </summary>
    Private pathMail2 As String
    Private pathFile2 As String

    Public Sub New(ByVal ColMsgFrom As String, ByVal ColMsgTo As String, ByVal ColMsgSubject As String, _
                   ByVal ColMsgDate As String, ByVal ColMsgIsRead As String, ByVal ColMsgUniqueId As String, _
                   ByVal ColMsgSeqNum As String, ByVal ColMsgId As String, ByVal tempDirMail As String, _
                   ByVal tempDirFile As String, ByVal folderRoot As String)
        Me.ColMsgFrom = ColMsgFrom
        Me.ColMsgTo = ColMsgTo
        Me.ColMsgSubject = ColMsgSubject
        Me.ColMsgDate = ColMsgDate
        Me.ColMsgIsRead = ColMsgIsRead
        Me.ColMsgUniqueId = ColMsgUniqueId
        Me.ColMsgSeqNum = ColMsgSeqNum
        Me.ColMsgId = ColMsgId
        Me.folderRoot = folderRoot
        Me.pathMail2 = tempDirMail
        Me.pathFile2 = tempDirFile
    End Sub

    ''' <summary>
    ''' Releases the client created by the last connect call.
    ''' </summary>
    Public Sub dispose()
        oClientImap.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a new client, starts the login on a BackgroundWorker, then blocks the calling thread,
    ''' checking loginOK once per second for up to emailTimeOut seconds. Example: with emailTimeOut
    ''' = 10 and a login that completes after 2.3 seconds, the loop ends after the third sleep and
    ''' True is returned; if Connect never finishes, False is returned after about 10 seconds.
    ''' </summary>
    Public Function connect(ByVal ImapServer As String, _
                            ByVal ImapPort As Integer, _
                            ByVal emailAddress As String, _
                            ByVal emailPwd As String, _
                            ByVal emailTimeOut As Integer) As Boolean
        Dim cpt As Integer

        Try
            ' Any client from an earlier call is released first, so connect can be called again to
            ' reconnect.
            If Not IsNothing(oClientImap) Then
                oClientImap.Dispose()
            End If
            oClientImap = New ImapClient()
            oClientImap.Host = ImapServer
            oClientImap.Port = ImapPort
            oClientImap.Username = emailAddress
            oClientImap.Password = emailPwd

            ' Only port 993 switches to implicit SSL; 143 and any other port keep the client's
            ' default security settings.
            If ImapPort = 143 Then
                ' port standard : pas de SSL
            ElseIf ImapPort = 993 Then
                oClientImap.EnableSsl = True
                oClientImap.SecurityMode = ImapSslSecurityMode.Implicit
            End If

            ' Reset before the worker starts so a previous successful login cannot end the wait
            ' loop at once.
            loginOK = False

            bgw = New BackgroundWorker()
            bgw.WorkerSupportsCancellation = True
            bgw.WorkerReportsProgress = False

            If Not bgw.IsBusy Then
                bgw.RunWorkerAsync()
            End If

            cpt = 0
            While cpt < emailTimeOut And loginOK = False

                System.Threading.Thread.Sleep(1000)
                cpt += 1

            End While

            ' On timeout the worker and the client are released and False is returned.
            If Not loginOK Then
                bgw.CancelAsync()
                bgw.Dispose()
                bgw = Nothing
                oClientImap.Dispose()

            End If

            Return loginOK

        Catch ex As Exception
            ' Any exception while building or configuring the client also yields False.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread. If Connect throws, loginOK stays False and connect's loop runs
    ''' until the timeout.
    ''' </summary>
    Private Sub bgw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw.DoWork
        oClientImap.Connect(True)

        loginOK = True

    End Sub

    '--Logout
    Public Sub disConnect()

        ' Logout is sent only when the last login completed.
        If loginOK Then
            oClientImap.Logout()

        End If
    End Sub

    ''' <summary>
    ''' Adds one root node labelled with folderRoot, then one child per folder from ListFolders,
    ''' each filled recursively by majArbo. Children always go under Nodes(0), so the tree is
    ''' expected to be empty on entry. BeginUpdate and EndUpdate stop the control redrawing for each
    ''' added node.
    ''' </summary>
    Public Sub getFolders(ByRef tvFolders As TreeView)
        Dim folders As ImapFolderInfoCollection = Nothing
        Dim folderInfo As ImapFolderInfo
        Dim ctrlRoot As Integer

        ctrlRoot = -1
        tvFolders.BeginUpdate()
        tvFolders.Nodes.Add(folderRoot) 'Dossier Racine

        folders = oClientImap.ListFolders()

        For I As Integer = 0 To folders.Count - 1
            folderInfo = oClientImap.GetFolderInfo(folders(I).Name)
            ' ctrlRoot follows the index of the node just added under the root, so majArbo
            ' receives that node's child collection.
            ctrlRoot = ctrlRoot + 1
            tvFolders.Nodes.Item(0).Nodes.Add(folders(I).Name, folders(I).Name.ToString())
            majArbo(tvFolders.Nodes.Item(0).Nodes(ctrlRoot).Nodes, folderInfo)

        Next

        tvFolders.EndUpdate()
        folders.Clear()
        folders = Nothing

    End Sub


    ''' <summary>
    ''' Lists the folders under folderRef, adds each as a node keyed and labelled by its name, then
    ''' recurses into it. pos matches the index of each added node because the collection is only
    ''' appended to here. A server error ends this branch silently and keeps the nodes already
    ''' added.
    ''' </summary>
    Private Overloads Sub majArbo(ByVal nodesFolders As TreeNodeCollection, ByVal folderRef As ImapFolderInfo) 'Recursif
        Dim folders As ImapFolderInfoCollection
        Dim pos As Integer = -1

        folders = Nothing

        Try
            folders = oClientImap.ListFolders(folderRef.Name)

            For Each monFolder As ImapFolderInfo In folders

                pos = pos + 1
                nodesFolders.Add(monFolder.Name, monFolder.Name.ToString())

                majArbo(nodesFolders.Item(pos).Nodes, monFolder)

            Next

        Catch excep As Exception

        End Try

        If Not IsNothing(folders) Then
            folders.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Makes foldername the client's current folder, which the count, listing, fetch and save calls
    ''' act on.
    ''' </summary>
    Public Sub selectFolder(ByVal foldername As String)
        oClientImap.SelectFolder(foldername, True)

    End Sub

    ''' <summary>
    ''' Returns 0 for an empty folder, and also when no folder is selected or the call fails.
    ''' </summary>
    Public Function getNbMessages() As Integer
        Try
            Return oClientImap.CurrentFolder.TotalMessageCount

        Catch ex As Exception
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Appends one row per message of the current folder to dtTMail. Returns 1, or -1 if the
    ''' listing fails. foldername is only compared with folderRoot and written into each row; the
    ''' messages come from whichever folder selectFolder chose last. With oDate, only messages whose
    ''' internal date falls on that day are listed, and messages whose unique id already has a row
    ''' are skipped, so date-filtered calls can be repeated to pick up new mail.
    ''' </summary>
    Public Function getListMessages(ByVal foldername As String, ByRef dtTMail As DataTable, ByVal oDate As Object) As Integer

        Dim result As Integer
        Dim newRow As DataRow = Nothing
        Dim ctrlPos As Integer

        Dim mesgs As ImapMessageInfoCollection
        mesgs = Nothing
        result = 1

        ' The root node stands for no server folder, so it gives no rows but still counts as
        ' success.
        If foldername = folderRoot Then
            Return result

        End If

        ' An empty folder returns 1 without requesting a list.
        If oClientImap.CurrentFolder.TotalMessageCount <= 0 Then
            Return result

        End If

        '*** Lecture de la liste des messages
        Try
            If Not IsNothing(oDate) Then
                Dim msgFilter As ImapQueryBuilder = New ImapQueryBuilder()
                msgFilter.InternalDate.On(CDate(oDate))
                Dim query As MailQuery = msgFilter.GetQuery()
                mesgs = oClientImap.ListMessages(query)

            Else
                mesgs = oClientImap.ListMessages()

            End If

        Catch ex As Exception
            result = -1

        End Try

        If result = 1 Then

            ' The listing summary fills the row when its subject is present and passes
            ' ctrlSubject. Otherwise, or if reading the summary throws, loadMessage fetches the
            ' full message for that row.
            For Each objMessageClient As ImapMessageInfo In mesgs
                newRow = dtTMail.NewRow

                Try
                    If Not String.IsNullOrEmpty(objMessageClient.Subject) Then
                        If ctrlSubject(objMessageClient.Subject) Then
                            newRow.Item(ColMsgSubject) = objMessageClient.Subject
                            newRow.Item("[?1]") = foldername
                            newRow.Item(ColMsgFrom) = objMessageClient.From.Address

                            ' Shows the first To address, else the first CC address, else an empty
                            ' string.
                            If objMessageClient.To.Count > 0 Then
                                newRow.Item(ColMsgTo) = objMessageClient.To.Item(0).Address

                            ElseIf objMessageClient.CC.Count > 0 Then
                                newRow.Item(ColMsgTo) = objMessageClient.CC.Item(0).Address

                            Else
                                newRow.Item(ColMsgTo) = ""

                            End If
                            newRow.Item(ColMsgDate) = objMessageClient.Date.ToLocalTime
                            newRow.Item(ColMsgIsRead) = objMessageClient.IsRead
                            newRow.Item(Me.ColMsgUniqueId) = objMessageClient.UniqueId

                            ctrlPos = objMessageClient.SequenceNumber
                            newRow.Item(ColMsgSeqNum) = ctrlPos

                            newRow.Item(ColMsgId) = ""

                        Else
                            loadMessage(foldername, objMessageClient, newRow)

                        End If

                    Else
                        loadMessage(foldername, objMessageClient, newRow)

                    End If

                Catch excep As Exception
                    loadMessage(foldername, objMessageClient, newRow)

                End Try

                If Not IsNothing(oDate) Then
                    ' The unique id is quoted in the filter expression, so the column is compared
                    ' as text.
                    If dtTMail.Select(Me.ColMsgUniqueId & "='" & objMessageClient.UniqueId & "'").Length = 0 Then
                        dtTMail.Rows.Add(newRow)

                    End If

                Else
                    dtTMail.Rows.Add(newRow)

                End If

            Next

            mesgs.Clear()
            mesgs = Nothing

        End If

        Return result

    End Function

    ''' <summary>
    ''' Fills newrow from a full fetch by sequence number. When the fetch returns Nothing, the row
    ''' gets a fixed literal subject, empty addresses and the summary date, and is marked read.
    ''' Returns True whenever it returns; an exception from FetchMessage goes to the caller, and
    ''' from the Catch block in getListMessages it leaves that method.
    ''' </summary>
    Private Function loadMessage(ByVal foldername As String, ByVal InfoMsg As ImapMessageInfo, ByVal newrow As DataRow) As Object

        ExchangeMessage = oClientImap.FetchMessage(InfoMsg.SequenceNumber, False)

        If Not IsNothing(ExchangeMessage) Then
            newrow.Item(ColMsgSubject) = ExchangeMessage.Subject
            newrow.Item("[?1]") = foldername
            If Not IsNothing(ExchangeMessage.From) Then
                newrow.Item(ColMsgFrom) = ExchangeMessage.From.Address
            Else
                newrow.Item(ColMsgFrom) = ""
            End If

            If ExchangeMessage.To.Count > 0 Then
                newrow.Item(ColMsgTo) = ExchangeMessage.To(0).Address
            ElseIf ExchangeMessage.CC.Count > 0 Then
                newrow.Item(ColMsgTo) = ExchangeMessage.CC(0).Address
            Else
                newrow.Item(ColMsgTo) = ""
            End If
            newrow.Item(ColMsgDate) = ExchangeMessage.Date.ToLocalTime
            ' Read state, unique id and sequence number come from the listing summary, not from
            ' the fetched message.
            newrow.Item(Me.ColMsgIsRead) = InfoMsg.IsRead
            newrow.Item(Me.ColMsgUniqueId) = InfoMsg.UniqueId
            newrow.Item(ColMsgSeqNum) = InfoMsg.SequenceNumber
            newrow.Item(Me.ColMsgId) = ""
        Else
            newrow.Item(Me.ColMsgSubject) = "[?2]"
            newrow.Item("[?1]") = foldername
            newrow.Item(Me.ColMsgFrom) = ""
            newrow.Item(ColMsgTo) = ""
            newrow.Item(Me.ColMsgDate) = InfoMsg.Date.ToLocalTime
            newrow.Item(Me.ColMsgIsRead) = True
            newrow.Item(Me.ColMsgUniqueId) = InfoMsg.UniqueId
            newrow.Item(ColMsgSeqNum) = InfoMsg.SequenceNumber
            newrow.Item(Me.ColMsgId) = ""
        End If

        Return True

    End Function


    ''' <summary>
    ''' Fetches the message again, using the sequence number stored in the row, and overwrites
    ''' subject, sender, recipient and date. A stored sequence number of 0 returns False without
    ''' contacting the server. Sequence numbers are positions in the selected folder, so that folder
    ''' must still be selected.
    ''' </summary>
    Public Function loadBadMessage(ByVal dr As DataRow) As Boolean
        If dr.Item(ColMsgSeqNum) = 0 Then
            Return False

        End If

        ExchangeMessage = oClientImap.FetchMessage(CInt(dr.Item(ColMsgSeqNum)), False)

        dr.Item(Me.ColMsgSubject) = ExchangeMessage.Subject
        dr.Item(Me.ColMsgFrom) = ExchangeMessage.From.Address

        If ExchangeMessage.To.Count > 0 Then
            dr.Item(Me.ColMsgTo) = ExchangeMessage.To(0).Address
        ElseIf ExchangeMessage.CC.Count > 0 Then
            dr.Item(Me.ColMsgTo) = ExchangeMessage.CC(0).Address
        Else
            dr.Item(Me.ColMsgTo) = ""
        End If

        dr.Item(Me.ColMsgDate) = ExchangeMessage.Date.ToLocalTime

        Return True

    End Function

    ''' <summary>
    ''' Fetches by unique id into ExchangeMessage for the accessors; on failure it clears the field
    ''' so they return empty values. The date is stored for getMesDate whatever the outcome.
    ''' </summary>
    Public Function readMessage(ByVal UniqueId As String, ByVal dateMes As DateTime) As Boolean

        Me.dateMes = dateMes
        Try
            ExchangeMessage = oClientImap.FetchMessage(UniqueId)

            Return True

        Catch ex As Exception
            ExchangeMessage = Nothing

            Return False

        End Try

    End Function

    Public Function getMesFrom() As String
        If Not IsNothing(ExchangeMessage) Then
            If Not IsNothing(ExchangeMessage.From) Then
                Return ExchangeMessage.From.Address
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Joins all To addresses, each followed by a semicolon, so the result ends with one; empty
    ''' when there are none.
    ''' </summary>
    Public Function getMesTo() As String
        Dim result As New StringBuilder

        If Not IsNothing(ExchangeMessage) Then
            If ExchangeMessage.To.Count > 0 Then
                For I As Integer = 0 To ExchangeMessage.To.Count - 1
                    result.Append(ExchangeMessage.To(I).Address & ";")
                Next
                Return result.ToString
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Same format as getMesTo, built from the CC addresses.
    ''' </summary>
    Public Function getMesCc() As String

        Dim result As New StringBuilder

        If Not IsNothing(ExchangeMessage) Then
            If ExchangeMessage.CC.Count > 0 Then
                For I As Integer = 0 To ExchangeMessage.CC.Count - 1
                    result.Append(ExchangeMessage.CC(I).Address & ";")

                Next

                Return result.ToString
            End If

        End If
        Return ""

    End Function

    Public Function getMesSubject() As String
        If Not IsNothing(ExchangeMessage) Then
            If Not IsNothing(ExchangeMessage.Subject) Then
                Return ExchangeMessage.Subject
            Else
                Return ""

            End If
        Else
            Return ""

        End If
    End Function

    ''' <summary>
    ''' Formats the date passed to the last readMessage call with the current culture's default
    ''' format.
    ''' </summary>
    Public Function getMesDate() As String
        Dim result As String = ""
        If Not IsNothing(dateMes) Then
            result = dateMes.ToString
        Else
            result = ""
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns 2 for an HTML body, 1 for any other body type, and -1 when no message is loaded.
    ''' </summary>
    Public Function getMesBodyType() As Integer

        If Not IsNothing(ExchangeMessage) Then
            If Not IsNothing(ExchangeMessage.BodyType) Then
                If ExchangeMessage.BodyType = Outlook.BodyContentType.Html Then
                    Return 2
                Else
                    Return 1 '!! A revoir Plain ou un enrichie !!
                End If

            End If

        End If
        Return -1

    End Function


    ''' <summary>
    ''' For HTML, saves every inline resource, both on the message and in each alternate view, into
    ''' pathFile2 under its sanitized content id. It then rewrites each "cid:" prefix in the HTML to
    ''' that directory, so references point at the saved files. Example: cid:img1 becomes pathFile2
    ''' &amp; "/img1", matching the file saved for content id img1. Other bodies return the plain
    ''' text.
    ''' </summary>
    Public Function getMesBody() As String

        If Not IsNothing(ExchangeMessage) Then
            If Not IsNothing(ExchangeMessage.BodyType) Then
                If ExchangeMessage.BodyType = Outlook.BodyContentType.Html Then
                    For Each inlineResource As LinkedResource In ExchangeMessage.LinkedResources
                        inlineResource.Save(pathFile2 & "/" & nomFichier(inlineResource.ContentId))
                    Next

                    For Each av As AlternateView In ExchangeMessage.AlternateViews
                        For Each inlineResource As LinkedResource In av.LinkedResources
                            inlineResource.Save(pathFile2 & "/" & nomFichier(inlineResource.ContentId))

                        Next

                    Next

                    Return Replace(ExchangeMessage.HtmlBody, "cid:", pathFile2 & "/")

                Else
                    Return ExchangeMessage.TextBody

                End If

            End If

        End If
        Return ""

    End Function

    ''' <summary>
    ''' Number of attachments on the loaded message; 0 when none is loaded.
    ''' </summary>
    Public Function getNbAttach() As Integer

        If Not IsNothing(ExchangeMessage) Then
            If Not IsNothing(ExchangeMessage.Attachments) Then
                Return ExchangeMessage.Attachments.Count

            End If

        End If
        Return 0
    End Function

    ''' <summary>
    ''' Resizes filesName to one entry per attachment, saves each attachment to pathFile2, stores
    ''' the saved path and returns the count. When a file of that name already exists, renameFile
    ''' supplies an _OLD_ name so the earlier file is kept.
    ''' </summary>
    Public Function getFilesAttach(ByRef filesName() As String) As Integer

        If Not IsNothing(ExchangeMessage) Then
            If Not IsNothing(ExchangeMessage.Attachments) Then
                If ExchangeMessage.Attachments.Count > 0 Then
                    ReDim filesName(ExchangeMessage.Attachments.Count - 1)

                    For I As Integer = 0 To ExchangeMessage.Attachments.Count - 1
                        filesName(I) = pathFile2 & "/" & nomFichier(ExchangeMessage.Attachments(I).Name)

                        If Dir(filesName(I), FileAttribute.Normal) > "" Then
                            filesName(I) = Me.renameFile(filesName(I))
                        End If

                        ExchangeMessage.Attachments(I).Save(filesName(I))

                    Next

                    Return ExchangeMessage.Attachments.Count

                Else
                    Return 0

                End If

            End If

        End If

        Return 0
    End Function

    ''' <summary>
    ''' Saves the message with this unique id as an .eml file in pathMail2, named after the subject.
    ''' A missing or empty subject becomes "No subject". A subject failing ctrlSubject is replaced
    ''' by the subject of a fresh fetch, which also replaces ExchangeMessage. Returns False only
    ''' when the existence check, the rename or the save throws.
    ''' </summary>
    Public Function saveMessage(ByVal uniqueId As String, ByVal dateMes As DateTime, ByVal subject As String) As Boolean
        Dim result As String
        Dim nb As Integer
        Dim fichier As String
        Dim ok As Boolean

        '** debut: purge fichier msg pour pour avoir un message propre en enregistré **
        If Not IsNothing(subject) Then
            If subject > "" Then
                result = subject

            Else
                result = "No subject"

            End If

        Else
            result = "No subject"

        End If

        If ctrlSubject(result) = False Then
            ExchangeMessage = oClientImap.FetchMessage(uniqueId)
            result = ExchangeMessage.Subject

        End If

        ' The subject becomes part of a path, so a slash, which would act as a directory
        ' separator, and an apostrophe are among the characters replaced here.
        result = Replace(result, "[?3]", "[?4]")
        result = Replace(result, "[?5]", "[?6]")
        result = Replace(result, "/", "[?6]")
        result = Replace(result, "'", "[?4]")
        result = Replace(result, "[?7]", "[?4]")
        result = Replace(result, "[?8]", "[?6]")
        result = Replace(result, "[?9]", "[?6]")
        result = Replace(result, "[?10]", "[?4]")
        result = Replace(result, "[?11]", "[?6]")
        result = Replace(result, "[?12]", "[?6]")
        result = Replace(result, "[?13]", "[?6]")

        ' Cuts the subject so the folder, the slash, the subject, the ".eml" extension and room for
        ' a rename suffix total at most 259 characters. Example: with a 200-character folder, an
        ' 80-character subject loses the characters beyond that total. If the folder leaves no
        ' room for any subject, nb exceeds the subject length and Left throws outside the Try.
        nb = Len(pathMail2) + 1 + Len(result) + Len(".eml") + Len("_OLD_99" & "[?9]") - 259

        If nb > 0 Then
            result = Left(result, result.Length - nb)

        End If

        fichier = pathMail2 & "/" & result & ".eml"

        Try
            ' When the name is taken, renameFile picks the first free _OLD_n name, with n from 1
            ' to 99.
            If Dir(fichier, FileAttribute.Normal) > "" Then
                fichier = renameFile(fichier)
            End If
            oClientImap.SaveMessage(uniqueId, fichier)

            ok = True

        Catch ex As Exception
            ok = False
        End Try

        Return ok

    End Function


    ''' <summary>
    ''' Saves under the unique id instead of the subject. When that file already exists nothing is
    ''' written and True is returned, so repeated calls keep the first copy.
    ''' </summary>
    Public Function saveMessage2(ByVal uniqueId As String) As Boolean
        Dim fichier As String = pathMail2 & "/" & uniqueId & ".eml"

        Try
            If Dir(fichier, FileAttribute.Normal) = "" Then
                oClientImap.SaveMessage(uniqueId, fichier)
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Deletes the files in pathMail2, leaving subfolders in place; errors such as a locked file
    ''' are ignored.
    ''' </summary>
    Public Sub purgeTemDirMail()
        If Dir(pathMail2 & "\*.*", FileAttribute.Normal) > "" Then
            Try
                Kill(pathMail2 & "\*.*")

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same for pathFile2, where getMesBody and getFilesAttach write.
    ''' </summary>
    Public Sub purgeTemDirFile()
        If Dir(pathFile2 & "\*.*", FileAttribute.Normal) > "" Then
            Try
                Kill(pathFile2 & "\*.*")

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rejects an empty subject or one containing any character below code 32. For example, a
    ''' subject with an embedded tab or line break returns False. getListMessages and saveMessage
    ''' use the result to decide whether to fetch the full message.
    ''' </summary>
    Public Function ctrlSubject(ByVal subject As String) As Boolean
        Dim result As Boolean = True

        If Len(subject) = 0 Then
            result = False

        Else
            For I As Integer = 0 To Len(subject) - 1
                If AscW(subject.Chars(I)) < 32 Then
                    result = False
                    Exit For

                End If

            Next

        End If

        Return result

    End Function

    ''' <summary>
    ''' Replaces each character that Path.GetInvalidFileNameChars lists with an underscore, and
    ''' turns a name made only of dots into underscores, because "." and ".." name directories.
    ''' Nothing returns an empty string. Example: "&lt;a/b&gt;" becomes "_a_b_".
    ''' </summary>
    Private Function nomFichier(ByVal nom As String) As String
        If IsNothing(nom) Then
            Return ""
        End If

        For Each c As Char In Path.GetInvalidFileNameChars()
            nom = nom.Replace(c, "_"c)
        Next

        If nom.Length > 0 AndAlso nom.Trim("."c).Length = 0 Then
            nom = nom.Replace("."c, "_"c)
        End If

        Return nom
    End Function

    ''' <summary>
    ''' Tries Nom_OLD_1 up to Nom_OLD_99, each followed by a fixed literal and the original
    ''' extension, in the same directory. Returns the first path with no existing file, or an empty
    ''' string if all 99 exist.
    ''' </summary>
    Private Function renameFile(ByVal _file As String) As String

        Dim result As String
        Dim Nom As String
        Dim ext As String
        Dim dossier As String
        Dim pos As Integer
        Dim sortie As Boolean

        pos = 1
        sortie = False
        ' dossier ends with "/" so each candidate keeps the original directory.
        dossier = Path.GetDirectoryName(_file) & "/"

        Nom = Path.GetFileNameWithoutExtension(_file)
        ext = Path.GetExtension(_file)
        result = ""

        Do While Not sortie And pos < 100
            result = dossier & Nom & "_OLD_" & CStr(pos) & "[?9]" & ext

            If Dir(result, FileAttribute.Normal) > "" Then
                pos = pos + 1
            Else
                sortie = True
            End If

        Loop

        If sortie Then
            Return result
        Else
            Return ""
        End If

    End Function

End Class
