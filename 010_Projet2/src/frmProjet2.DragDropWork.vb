' Turns the drag-and-drop payload held in dragEventArgs into a list of file paths to import.
' bgwDragDrop_DoWork checks the dropped formats in a fixed order (file list, serialized item list,
' text, file contents), copies or writes the data into folders read from MData.oDataSettings, and
' stores the import kind in typeImport and the paths in listFileName; formatImport is set only for
' serialized drops. isOnlyEml decides whether a dropped file list takes the copy path. At the end
' the method calls bgwDragDrop_RunWorkerCompleted itself, so completion runs on the same thread
' straight after the work.
Imports myDoc3DLib
Imports myDoc3DLibScan
Imports myDoc3DLibPdf
Imports myDoc3DLibMail
Imports myDoc3DLibWeb
Imports QlmLicenseLib
Imports System.IO
Imports System.Text


Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form

    'Variables Drap & drop Fenetre et Outlook

    Private Sub bgwDragDrop_DoWork()
        Dim fileCreate As Boolean
        Dim filePath As String
        Dim fileName As String
        Dim i As Integer
        Dim listFile() As String

        fileCreate = False
        ' typeImport is reset on every run, so a drop that matches no branch, or a text drop
        ' without "FileName", ends with 0 and leaves listFileName as it was before.
        typeImport = 0 ''0 = fichier pur 1 = fichier viewer (eml,msg) et vws  ''2 = Text  '3 = Html ''4 = Outlook
        'Import de fichier(s)
        If dragEventArgs.Data.GetDataPresent(DataFormats.FileDrop) Then
            '' Gets the filenames and places them in drgevent
            Me.listFileName = CType(dragEventArgs.Data.GetData(DataFormats.FileDrop), String())

            ''<Test si le format du (des) fichier(s) importé(s) est un fichier EML ou MSG
            If Me.listFileName.Length > 0 Then
                ' True only when every dropped file passes the "VWS" test in isOnlyEml; that alone
                ' forces the copy path and typeImport 3, even without the "System.String[]"
                ' format.
                fileCreate = Me.isOnlyEml(listFileName)
                If dragEventArgs.Data.GetDataPresent("System.String[]") Or fileCreate = True Then

                    '<Live Update
                    If Dir(CStr(MData.oDataSettings.getSettingsVal("IMPORT", "LnkPat", "Folder") & "\" & "\"), FileAttribute.Normal) > My.MySettingsProperty.Ⴜ(303915129) Then
                        Try
                            ' A failed delete is ignored so the import goes on.
                            Kill(CStr(MData.oDataSettings.getSettingsVal("PARAM", "PathImportDir", "dirPath") & "\" & "IMPORT"))
                        Catch ex As Exception
                        End Try
                    End If
                    '>Live Update

                    If dragEventArgs.Data.GetDataPresent("System.String") Or fileCreate = True Then
                        typeImport = 3
                    Else
                        typeImport = 1
                    End If

                    ' Each dropped file is copied into the IMPORT folder under its own name.
                    ' listFile holds the targets in the same order as the sources.
                    ReDim listFile(Me.listFileName.Length - 1)
                    For i = 0 To System.Linq.Enumerable.Count(Me.listFileName) - 1
                        fileName = CDgrGen.GetFileNameOfPath(Me.listFileName(i), 962, 998)
                        listFile(i) = CStr(MData.oDataSettings.getSettingsVal("IMPORT", "LnkPat", "Folder") & "\" & fileName)

                        '<Live Update
                        If Dir(listFile(i), FileAttribute.Normal) > My.MySettingsProperty.Ⴃ(512233942) Then
                            Try
                                ' Any existing copy is removed first; if that fails, the copy
                                ' below still runs.
                                Kill(listFile(i))
                            Catch ex As Exception
                            End Try
                        End If
                        '>Live Update
                        dlgAbout.CopyFile(Me.listFileName(i), listFile(i), 620, 587)
                    Next

                    ' ReDim without Preserve empties the array, then CopyArrayTo fills it with the
                    ' copies, so later steps only see files inside the IMPORT folder.
                    ReDim Me.listFileName(listFile.Length - 1)
                    frmSettings.CopyArrayTo(listFile, Me.listFileName, 0, 323, 257)
                Else
                    ' A mixed list without "System.String[]" keeps the dropped paths as they are,
                    ' with no copy.
                    typeImport = 1
                End If
            End If

        ElseIf dragEventArgs.Data.GetDataPresent(DataFormats.Serializable) Then
            Dim listOutlookMailId As ArrayList
            Dim countFileName As Integer

            '<Live Update
            If Dir(CStr(MData.oDataSettings.getSettingsVal("PARAM", "PathImportDir", "dirPath") & "\" & "\"), FileAttribute.Normal) > CVol.Ⴈ(1709634522) Then
                Try
                    Kill(CStr(MData.oDataSettings.getSettingsVal("IMPORT", "Folder", "LnkPat") & "\" & "PARAM"))
                Catch ex As Exception
                End Try
            End If
            '>Live Update

            listOutlookMailId = CType(dragEventArgs.Data.GetData(DataFormats.Serializable), ArrayList)

            ''TEST IF MULTI FILES
            If DlgNotesVersion.CountItems(listOutlookMailId, 980, 994) > 0 Then
                typeImport = 4

                'The path for creating labels file
                filePath = CStr(MData.oDataSettings.getSettingsVal("LIBR", "LnkPat", "Folder") & "\" & MData.oDataSettings.getSettingsVal("PARAM", "PathImportDir", "dirPath"))

                ''We create and fill the label file
                Dim stw As New StreamWriter(filePath)
                ' The label file gets the single line "DOC2", and its writer is closed before the
                ' item paths are built.
                frmImport.WriteTextLine(stw, "DOC2", 537, 554)
                frmDocList.CloseWriter(stw, 48, 7)
                stw = Nothing

                My.MyApplication.DoEventsOrCollectGarbage(944, 1008)
                ' One path per item, with the item text appended to the LIBR folder; for 2 items,
                ' indices 0 and 1 give two paths in item order.
                ReDim listFileName(DlgNotesVersion.CountItems(listOutlookMailId, 515, 565) - 1)
                For countFileName = 0 To DlgNotesVersion.CountItems(listOutlookMailId, 103, 81) - 1
                    listFileName(countFileName) = CStr(MData.oDataSettings.getSettingsVal("LIBR", "LnkPat", "Folder") & "\" & CSearchTComb.GetListItem(listOutlookMailId, countFileName, 619, 543))
                Next
                ' Only the first path decides formatImport for the whole batch.
                If frmLic.Ⴗ(listFileName(0), 671, 713) = My.MySettingsProperty.Ⴜ(303915594) Then
                    formatImport = "FileMail"
                Else
                    formatImport = "FileOutlook"
                End If
            End If

            ' Polls every 100 ms until the Dir comparison on a path built from IMPORT settings
            ' holds. It also runs when the item list was empty, and it has no other exit, so the
            ' worker waits here.
            Do Until Dir(CStr(MData.oDataSettings.getSettingsVal("IMPORT", "Folder", "LnkPat") & "\" & MData.oDataSettings.getSettingsVal("IMPORT", My.MySettingsProperty.Ⴗ(1378149313), My.MySettingsProperty.Ⴃ(512234397))), FileAttribute.Normal) > CVol.Ⴈ(1709634522)
                DlgChangeFile.SleepMilliseconds(100, 961, 896)
            Loop

        ElseIf dragEventArgs.Data.GetDataPresent(DataFormats.Text) Then
            ''Drag from WEB
            Dim s() As String

            '<Live Update
            If Dir(CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152285), CVol.Ⴈ(1709634132)) & My.MySettingsProperty.Ⴃ(512233498) & CVol.Ⴃ(1062258578)), FileAttribute.Normal) > My.MySettingsProperty.Ⴗ(1378148974) Then
                Try
                    Kill(CStr(MData.oDataSettings.getSettingsVal("IMPORT", "LnkPat", "Folder") & "\" & "\"))
                Catch ex As Exception
                End Try
            End If
            '>Live Update

            dragEventArgs.Effect = DragDropEffects.Copy
            ' The full list of offered formats is needed because "FileName" is tested by name.
            s = dragEventArgs.Data.GetFormats
            ''source is internet
            If System.Linq.Enumerable.Contains(s, "FileName") Then
                ' The event is kept so that copyOutlookMailFiles can read the same data.
                eventDropOutlook = dragEventArgs

                ''RECUPERATION DU MAIL SOUS OUTLOOK
                If dragEventArgs.Data.GetDataPresent(My.MySettingsProperty.Ⴗ(1378149279)) Then
                    ' With the extra format, the mails go to the IMPORT folder with typeImport 2
                    ' and False. Without it, they go to the LIBR folder with typeImport 1 and
                    ' True.
                    typeImport = 2
                    listFileName = copyOutlookMailFiles(eventDropOutlook, CType(MData.oDataSettings.getSettingsVal("IMPORT", "Folder", "LnkPat"), String), False)
                Else
                    typeImport = 1
                    listFileName = copyOutlookMailFiles(eventDropOutlook, CType(MData.oDataSettings.getSettingsVal("LIBR", "LnkPat", "Folder"), String), True)
                End If
            End If
            ''>

        ElseIf dragEventArgs.Data.GetDataPresent("FileContents") Then
            ''Drag from Google
            Dim GFileName As StringBuilder
            Dim iCount As Integer
            Dim contentStream As Stream

            ' Only the first 512 bytes of the descriptor are read, so the name must lie in that
            ' block.
            contentStream = CType(dragEventArgs.Data.GetData("FileGroupDescriptor"), Stream)
            Dim bytes(511) As Byte
            contentStream.Read(bytes, 0, 512)
            GFileName = New StringBuilder("")
            ' For example, the bytes r, e, p, ., p, d, f, 0 at offsets 76 to 83 give "rep.pdf".
            iCount = 76
            ' The name is read as single-byte characters starting at offset 76 and stopping at the
            ' first zero byte or at the end of the 512-byte block.
            Do While iCount < bytes.Length AndAlso bytes(iCount) <> 0
                GFileName.Append(Convert.ToChar(bytes(iCount)))
                iCount += 1
            Loop
            contentStream.Close()
            ReDim Me.listFileName(0)
            ' Path.GetFileName drops any folder part of the name, so the target always lies in the
            ' IMPORT folder.
            Me.listFileName(0) = CType(MData.oDataSettings.getSettingsVal("IMPORT", "LnkPat", "Folder") & "\" & Path.GetFileName(GFileName.ToString), String)
            '<Live Update
            If Dir(Me.listFileName(0), FileAttribute.Normal) > "" Then
                Try
                    Kill(Me.listFileName(0))
                Catch ex As Exception
                End Try
            End If
            '>Live Update

            Dim memFile As System.IO.MemoryStream
            ' The file data is taken from the "FileContents" format. The bytes read from the
            ' descriptor are not written.
            memFile = CType(dragEventArgs.Data.GetData("FileContents"), System.IO.MemoryStream)
            Dim dataBytes(CInt(memFile.Length - 1)) As Byte
            ' Position is reset to 0 so that Read takes the whole stream whatever was read from it
            ' before.
            memFile.Position = 0
            memFile.Read(dataBytes, 0, CInt(memFile.Length))

            Dim stream2 As System.IO.FileStream
            ' FileMode.Create replaces any file still present at the target.
            stream2 = New System.IO.FileStream(Me.listFileName(0), System.IO.FileMode.Create)
            stream2.Write(dataBytes, 0, dataBytes.Length)
            stream2.Close()
            ' The written file is then handled like a plain dropped file.
            typeImport = 1
        End If
        ''>

        bgwDragDrop_RunWorkerCompleted()
    End Sub

    ''' <summary>
    ''' Returns True only when every name yields "VWS" from frmLic.Ⴗ. The first other value ends the
    ''' loop with False. An empty array gives True, because result starts at -1, which converts to
    ''' True when returned as Boolean.
    ''' </summary>
    Private Function isOnlyEml(ByVal lFileName() As String) As Boolean
        Dim result As Integer
        Dim i As Integer


        result = -1
        For i = 0 To lFileName.Length - 1
            If frmLic.Ⴗ(lFileName(i), 735, 649) <> "VWS" Then
                result = 0
                Exit For
            End If
        Next
        Return result
    End Function

End Class
