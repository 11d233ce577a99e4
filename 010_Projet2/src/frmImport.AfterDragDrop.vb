Imports System.IO

Imports Projet2Library
Imports Projet2LibScan
Imports Projet2LibWeb
Imports Projet2LibMAil


Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    'fin du glisser-deposer : lance l'import externe des fichiers deposes
    Private Sub bgwDragDrop_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwDragDrop.RunWorkerCompleted

        ' With typeImport zero or less no helper is launched, but the refresh and flag reset at
        ' the end still run.
        If typeImport > 0 Then

            Dim builderCommand As Text.StringBuilder

            Dim curent As Process = Nothing
            Dim myProcess As ProcessStartInfo = Nothing

            myProcess = New ProcessStartInfo(Path.Combine(Application.StartupPath, "doc_select.exe"))
            myProcess.WindowStyle = ProcessWindowStyle.Normal

            ' Each field is one argument of the helper's command line, quoted, as it reads them by
            ' position.
            Dim arg As Func(Of Object, String) = Function(v) " """ & CStr(v) & """"
            builderCommand = New Text.StringBuilder
            builderCommand.Append(arg(MData.oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchDb)))

            ' Both branches append exactly two values, so every later argument keeps its position
            ' whether or not a help file is set.
            If Not IsNothing(MHelp.helpfile) AndAlso MHelp.helpfile > "" Then
                builderCommand.Append(arg(MHelp.helpfile))
                builderCommand.Append(arg(""))
            Else
                builderCommand.Append(arg(""))
                builderCommand.Append(arg(""))
            End If

            builderCommand.Append(arg(MData.oDataSettings.getSettingsVal("App", "DragDrop", "FileEvtOk")))
            builderCommand.Append(arg(MGen.idTLogin))
            builderCommand.Append(arg(m_changeUsed))
            builderCommand.Append(arg(MData.oDataSettings.getSettingsVal("App", "Doc", "TempDirFile")))
            builderCommand.Append(arg(MData.oDataSettings.getSettingsVal("App", "DragDrop", "FileList")))
            builderCommand.Append(arg(MData.oDataSettings.getSettingsVal("App", "DragDrop", "ReturnFile")))

            ' Drops from FORM_1 or FORM_2, or drops with no document choice, fill the six
            ' classification slots with -1 instead of ids, keeping the argument count unchanged.
            If MGen.lastFormNameDrop = "FORM_1" Or MGen.lastFormNameDrop = "FORM_2" Or IsNothing(dragDropDocChoice) Then
                builderCommand.Append(arg(-1))
                builderCommand.Append(arg(-1))
                builderCommand.Append(arg(-1))
                builderCommand.Append(arg(-1))
                builderCommand.Append(arg(-1))
                builderCommand.Append(arg(-1))
            Else
                builderCommand.Append(arg(dragDropDocChoice.idTentityDocType))
                builderCommand.Append(arg(dragDropDocChoice.idTentityDoc))
                builderCommand.Append(arg(dragDropDocChoice.idTContactDoc))
                builderCommand.Append(arg(dragDropDocChoice.idTDocType))
                builderCommand.Append(arg(dragDropDocChoice.idTDocClass1))
                builderCommand.Append(arg(dragDropDocChoice.idTDocClass2))
            End If

            builderCommand.Append(arg(typeImport))
            builderCommand.Append(arg(formatImport))
            ' The count comes before the folder. With zero files the folder argument is left out,
            ' so the command line is one argument shorter.
            builderCommand.Append(arg(listFileName.Length))

            ' Only the folder of the first file is passed, and the list file holds bare names, so
            ' all dropped files must share that folder. For C:\a\x.pdf and C:\a\y.pdf this sends
            ' "C:\a" and writes "x.pdf" and "y.pdf" on two lines.
            If listFileName.Length > 0 Then

                Dim pathFile As String
                pathFile = Path.GetDirectoryName(listFileName(0))

                builderCommand.Append(arg(pathFile))

                Dim fileTemp As String

                ' The path is built from the same two settings already passed as arguments, so the
                ' helper is told where this list file is written.
                fileTemp = CStr(MData.oDataSettings.getSettingsVal("App", "Doc", "TempDirFile") & "\" & MData.oDataSettings.getSettingsVal("App", "DragDrop", "FileList"))

                'ecrit le fichier des noms de fichier
                'pour l'import automatique

                Dim builderFile As New Text.StringBuilder

                Dim i As Integer
                For i = 0 To listFileName.Length - 1
                    ' The separator is added only before the second and later names, so the file
                    ' has no trailing line break.
                    If builderFile.Length > 0 Then
                        builderFile.Append(vbCrLf)
                    End If
                    builderFile.Append(Path.GetFileName(listFileName(i)))
                Next i

                Dim fileWriter As StreamWriter
                ' This StreamWriter overwrites any existing list file, and it is closed before the
                ' helper starts so the names are on disk when it reads them.
                fileWriter = New StreamWriter(fileTemp)
                fileWriter.Write(builderFile)
                fileWriter.Close()
                fileWriter = Nothing

                System.Windows.Forms.Application.DoEvents()

            End If

            myProcess.Arguments = builderCommand.ToString()

            'suprimer le processus
            Dim localByName() As Process = Process.GetProcessesByName("doc_select")
            Dim proc As Process
            For Each proc In localByName
                proc.Kill()
            Next proc

            curent = New Process
            curent = Process.Start(myProcess)

            ' Window messages are processed on each turn while polling, so the form stays
            ' responsive, and the code below runs only after the helper has exited.
            While curent.HasExited = False
                System.Windows.Forms.Application.DoEvents()
            End While

            'il y a un changement dans la liste doc
            MData.oDataDbGen.getDbGen()
            ' These markers get the current time once the helper has finished, whatever it did.
            MData.oDataDbGen.setLastDateDatabase("MAJ_LIST_DOC", DateTime.Now)
            MData.oDataDbGen.setLastDateDatabase("MAJ_LIST_DOC_IMAGE", DateTime.Now)
            MData.oDataDbGen.setLastDateDatabase("MAJ_STATUS_DOC", DateTime.Now)

            MData.oDataDbGen.setLastDateDatabase("REFRESH_LIST_DOC", DateTime.Now)
            GC.Collect()

        End If

        ' Runs whether or not the helper was launched, then the drop flags are cleared.
        majAftertDragDrop(MGen.lastFormNameDrop)

        dragDropEnCours = False
        MGen.dragDropInEnCours = False
    End Sub

    Public Sub majAftertDragDrop(ByVal lastFormName As String)

        'restaure la source donnees
        MData.oDataDocFileTemp.getDocFilesMain(MGen.idTLogin, m_changeUsed)
        ' Passing False tells bound controls to reread the items without a schema change, so they
        ' show the reloaded list.
        bs1.ResetBindings(False)


        setIhm()

    End Sub


    'copier les fichiers pj s'il y en a
    Public Function copyOutlookMailFiles(ByVal eventDropOutlook As DragEventArgs, ByVal pathFiles As String, ByVal pjOnly As Boolean) As String()

        Dim nameFile As String
        Dim files() As String

        files = Nothing

        Dim mailsender As New MailOutlook

        If pjOnly Then
            nameFile = CStr(mailsender.copyMessage(eventDropOutlook, 0))
        End If

        ' Returns whatever copyMailFiles gives for the target folder, with Nothing as its third
        ' argument.
        files = mailsender.copyMailFiles(eventDropOutlook, pathFiles, Nothing)

        mailsender = Nothing
        Return files

    End Function

End Class
