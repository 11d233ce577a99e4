Imports System.Text
Imports System.IO
Imports myDoc3D
Imports myDoc3DLibrary

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the background worker started by the DragDrop handler and turns the saved drop data
    ''' in dragEventArgs into files under the import folders, leaving listFileName and typeImport
    ''' set. The formats are tested in a fixed order (file list, serializable list, text, then file
    ''' group descriptor), and only the first one present is handled, so the descriptor branch runs
    ''' only when no text is offered. typeImport starts at 0 and stays 0 when no branch produces
    ''' files. Folder paths are read from the settings object at each use.
    ''' </summary>
    Private Sub bgwDragDrop_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwDragDrop.DoWork
        Dim i As Integer
        Dim listFileNameDest() As String
        Dim tempFile As String
        Dim listFormat() As String

        Dim fichierImport As String

        Dim StreamTemp As Stream
        Dim StrTemp As StringBuilder

        Dim oFileStream As FileStream
        Dim oMemStream As MemoryStream

        typeImport = 0

        ' A file named definitionFile in the TempImport folder is deleted if present. A failed
        ' delete is ignored and the import carries on.
        If Dir(MData.oDataSettings.getSettingsVal("TempImport", "", "") & "\" & "definitionFile", vbNormal) > "" Then
            Try
                Kill(MData.oDataSettings.getSettingsVal("TempImport", "", "") & "\" & "definitionFile")
            Catch ex As Exception
            End Try
        End If

        If dragEventArgs.Data.GetDataPresent(DataFormats.FileDrop) Then

            listFileName = dragEventArgs.Data.GetData(DataFormats.FileDrop)

            ' An empty file list leaves typeImport at 0.
            If listFileName.Length > 0 Then
                ' With FileNameW offered, the files are copied into the tempimport folder.
                ' typeImport is 3 if FileName is offered too, else 1. Without FileNameW, the
                ' dropped paths are kept as they are.
                If dragEventArgs.Data.GetDataPresent("FileNameW") Then
                    If dragEventArgs.Data.GetDataPresent("FileName") Then
                        typeImport = 3
                    Else
                        typeImport = 1
                    End If

                    ReDim listFileNameDest(listFileName.Length - 1)
                    For i = 0 To listFileName.Count - 1 Step 1
                        tempFile = CDgrGen.GetFileNameOfPath(listFileName(i), 962, 998)
                        listFileNameDest(i) = MData.oDataSettings.getSettingsVal("tempimport", "", "") & "\" & tempFile

                        FileCopy(listFileName(i), listFileNameDest(i))

                    Next
                    ' The copies replace the source paths, so listFileName ends with one temp path
                    ' per dropped file, in the same order.
                    ReDim listFileName(listFileNameDest.Length - 1)
                    listFileNameDest.CopyTo(listFileName, 0)
                Else
                    typeImport = 1
                End If
            End If

        ElseIf dragEventArgs.Data.GetDataPresent(DataFormats.Serializable) Then
            'copy 1 liste de fichier

            Dim Liste As ArrayList = dragEventArgs.Data.GetData(DataFormats.Serializable)

            If Liste.Count > 0 Then

                typeImport = 4

                fichierImport = MData.oDataSettings.getSettingsVal("TempImport", "", "") & "\" & MData.oDataSettings.getSettingsVal("definitionFile", "", "")

                Dim swFichier As StreamWriter
                swFichier = New StreamWriter(fichierImport)

                swFichier.WriteLine("IMPORT")
                swFichier.Close()

                swFichier = Nothing

                Application.DoEvents()

                ' Each list item is taken as a name inside the TempImport folder.
                ReDim listFileName(Liste.Count - 1)
                For i = 0 To Liste.Count - 1
                    listFileName(i) = MData.oDataSettings.getSettingsVal("TempImport", "", "") & "\" & Liste(i)
                Next
                'ListFilename est remplie.

                If Path.GetExtension(listFileName(0)) = ".pdf" Then
                    ' Only the first name's extension decides the format for the whole list. The
                    ' test is case-sensitive, so a name ending in .PDF gives DOC.
                    formatImport = "PDF"
                Else
                    formatImport = "DOC"
                End If
            End If

            ' The worker then polls every 100 ms until the result file appears in the
            ' TempTempImportEmail folder. The wait has no time limit and also runs when the list
            ' was empty.
            Do Until Dir(MData.oDataSettings.getSettingsVal("TempTempImportEmail", "", "") & "\" & MData.oDataSettings.getSettingsVal("TempImport", "resultFile", ""), vbNormal) > ""
                System.Threading.Thread.Sleep(100)
            Loop

        ElseIf dragEventArgs.Data.GetDataPresent(DataFormats.Text) Then

            dragEventArgs.Effect = DragDropEffects.Copy
            listFormat = dragEventArgs.Data.GetFormats()

            ' Text without FileContents leaves typeImport at 0.
            If listFormat.Contains("FileContents") Then
                eventDropOutlook = dragEventArgs

                ' Unicode descriptors are saved to TempImportEmail with typeImport 2. Otherwise
                ' the files go to TempTempImportEmail with typeImport 1.
                If dragEventArgs.Data.GetDataPresent("FileGroupDescriptorW") Then
                    typeImport = 2
                    listFileName = copyOutlookMailFiles(eventDropOutlook, CStr(MData.oDataSettings.getSettingsVal("TempImportEmail", "", "")), False)
                Else
                    typeImport = 1
                    listFileName = copyOutlookMailFiles(eventDropOutlook, CStr(MData.oDataSettings.getSettingsVal("TempTempImportEmail", "", "")), True)
                End If
            End If

        ElseIf dragEventArgs.Data.GetDataPresent("FileGroupDescriptor") Then
            'récupération du mail et sauvegarde temp

            StreamTemp = dragEventArgs.Data.GetData("FileGroupDescriptor")
            ' Only the first 512 bytes are read. In the ANSI file group descriptor, the first file
            ' name starts at byte 76, after the 4-byte item count and the descriptor's fixed
            ' fields, and ends at a zero byte. Each byte becomes one character.
            Dim DataTemp(511) As Byte
            StreamTemp.Read(DataTemp, 0, 512)

            StrTemp = New StringBuilder("")
            i = 76
            While i < DataTemp.Length AndAlso DataTemp(i) <> 0
                StrTemp.Append(Convert.ToChar(DataTemp(i)))
                i = i + 1
            End While

            StreamTemp.Close()
            ReDim listFileName(0)
            ' GetFileName drops any folder part, so the mail is saved under its own name in the
            ' tempimport folder. A file already there is deleted first.
            listFileName(0) = MData.oDataSettings.getSettingsVal("tempimport", "", "") & "\" & Path.GetFileName(StrTemp.ToString())

            If Dir(listFileName(0), vbNormal) > "" Then
                Try
                    Kill(listFileName(0))
                Catch ex As Exception
                    'Erreur non bloquante
                End Try
            End If

            'Import de msg

            oMemStream = dragEventArgs.Data.GetData("FileContents", True)
            ' The whole FileContents stream is read from position 0 and written to the new file,
            ' which FileMode.Create replaces if it exists.
            Dim B(oMemStream.Length - 1) As Byte
            oMemStream.Position = 0
            oMemStream.Read(B, 0, CType(oMemStream.Length, Integer))

            oFileStream = New FileStream(listFileName(0), FileMode.Create)
            oFileStream.Write(B, 0, B.Length)
            oFileStream.Close()

            typeImport = 1

        End If

    End Sub


End Class
