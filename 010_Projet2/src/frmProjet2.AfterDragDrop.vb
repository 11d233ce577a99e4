' Runs an external process on files dropped onto the form, then refreshes the affected form with
' the documents it returns. bgwDragDrop_RunWorkerCompleted builds a positional argument string
' from settings, the drop target and the current document choice. It writes the dropped file names
' to a list file, starts the process, waits for it, and stores its exit code in resultProcess. It
' then invokes the aftertDragDrop delegate with lastFormNameDrop. majAftertDragDrop uses
' resultProcess to read the returned ids and to pick the form update, while copyOutlookMailFiles
' copies dragged mails with a progress dialog.
Imports Projet2Library
Imports Projet2LibScan
Imports System.IO
Imports System.Text
Imports Projet2LibMAil


Partial Public Class frmProjet2
    Inherits System.Windows.Forms.Form
    'Attributes

    'Completed method of the backGroundWorker for the drag and drop
    Private Sub bgwDragDrop_RunWorkerCompleted()
        Dim args As StringBuilder
        Dim index As Integer
        Dim isMore As Integer
        Dim dirName As String
        Dim ocrProcess As Process
        Dim startInfo As ProcessStartInfo
        Dim listPath As String
        Dim fileNames As StringBuilder

        ' Resetting to 0 first means that when typeImport is 0 or less no process runs, and
        ' majAftertDragDrop then sees 0 and builds an empty id list.
        resultProcess = 0
        If typeImport > 0 Then
            ' isMore is sent as 1 only when the drop came from the form named "davantage",
            ' otherwise 0.
            If lastFormNameDrop = "davantage" Then
                isMore = 1
            Else
                isMore = 0
            End If

            startInfo = New ProcessStartInfo(Application.StartupPath & "")
            startInfo.WindowStyle = ProcessWindowStyle.Normal

            ' The order of the appends fixes each argument's position, so inserting or moving one
            ' shifts every argument after it.
            args = New StringBuilder()
            args.Append("" & MData.oDataSettings.getSettingsVal("", "", "") & "")
            ' IsNothing is tested first so a Nothing helpfile is never compared, and both branches
            ' append two pieces so later positions stay the same.
            If Not IsNothing(MHelp.helpfile) AndAlso MHelp.helpfile > "" Then
                args.Append("" & MHelp.helpfile & "")
                args.Append("")
            Else
                args.Append("")
                args.Append("")
            End If
            args.Append("" & MData.oDataSettings.getSettingsVal("FILESCANTDOC01", "", ""))
            args.Append("" & MGen.idTLogin)
            args.Append("" & isMore)
            args.Append("" & MData.oDataSettings.getSettingsVal("", "", "") & "")
            args.Append("" & MData.oDataSettings.getSettingsVal("FILESCANTDOC01", "ENDFILESCANTDOC01", "") & "")
            args.Append("" & MData.oDataSettings.getSettingsVal("", "", "") & "")

            ' Without a usable document choice, six -1 values fill the slots the six ids would
            ' take, keeping the arguments after them in place.
            If lastFormNameDrop = "" Or lastFormNameDrop = "" Or IsNothing(dragDropDocChoice) Then
                args.Append("" & -1)
                args.Append("" & -1)
                args.Append("" & -1)
                args.Append("" & -1)
                args.Append("" & -1)
                args.Append("" & -1)
            Else
                args.Append("" & dragDropDocChoice.idTentityDocType)
                args.Append("" & dragDropDocChoice.idTentityDoc)
                args.Append("" & dragDropDocChoice.idTContactDoc)
                args.Append("" & dragDropDocChoice.idTDocType)
                args.Append("" & dragDropDocChoice.idTDocClass1)
                args.Append("" & dragDropDocChoice.idTDocClass2)
            End If

            args.Append("" & typeImport)
            args.Append("" & formatImport & "")
            ' The file count is always sent; when it is zero, no directory argument is added and
            ' no list file is written.
            args.Append("" & listFileName.Length)
            If listFileName.Length > 0 Then
                ' Only the first file's directory is passed, and the list holds bare names, so
                ' files dropped from different folders are all treated as coming from this one
                ' directory.
                dirName = Path.GetDirectoryName(listFileName(0))
                args.Append("" & dirName & "")
                listPath = CStr(MData.oDataSettings.getSettingsVal("", "", "") & "" & MData.oDataSettings.getSettingsVal("DIRSCAN01", "", ""))

                fileNames = New StringBuilder()
                For index = 0 To listFileName.Length - 1
                    ' The separator goes only between names, never before the first, so files
                    ' C:\in\a.pdf and C:\in\b.pdf give the directory C:\in and the list a.pdf,
                    ' separator, b.pdf.
                    If fileNames.Length > 0 Then
                        fileNames.Append("")
                    End If
                    fileNames.Append(Path.GetFileName(listFileName(index)))
                Next

                ' StreamWriter(path) overwrites any earlier list, so each drop replaces the
                ' previous one.
                Dim writer As New StreamWriter(listPath)
                writer.Write(fileNames)
                writer.Close()
                writer = Nothing
                Application.DoEvents()
            End If

            startInfo.Arguments = args.ToString()
            resultProcess = 0
            ' Running processes with this name are killed before the new start, so only the
            ' instance launched here is left.
            For Each proc As Process In Process.GetProcessesByName("")
                proc.Kill()
            Next

            ocrProcess = New Process()
            ocrProcess = Process.Start(startInfo)
            ' Pumping messages in this loop keeps the form responsive while it waits, and the exit
            ' code is readable only after HasExited turns true.
            While Not ocrProcess.HasExited
                Application.DoEvents()
            End While
            ' The exit code drives majAftertDragDrop: a value above 0 makes it read the returned
            ' ids, and 2 makes it open the manual import dialog.
            resultProcess = ocrProcess.ExitCode
            ocrProcess.Dispose()
        End If

        ' Invoke runs the update delegate on the form's thread, passing the name of the form the
        ' files were dropped on.
        Me.Invoke(aftertDragDrop, lastFormNameDrop)
    End Sub


    'Update of the form after ocr writing and programm proceeding
    Public Sub majAftertDragDrop(ByVal lastFormName As String)

        Dim docChoiceChanged As Boolean
        Dim oDocChoice As DocChoice
        Dim file As StreamReader
        Dim dirName As String
        Dim ax As Integer

        Dis3DWait()
        ' Clearing the flag marks the drag and drop as finished before the results are applied.
        dragDropInEnCours = False
        ' The id file is read only for a positive exit code. Otherwise alReturnIdTDoc is set to
        ' an empty list.
        If resultProcess > 0 Then
            'Lecture des id TDoc
            file = New StreamReader(CStr(MData.oDataSettings.getSettingsVal("DIRSCAN01", "ENDDIRSCAN01", "")) &
                                    "" &
                                    CStr(MData.oDataSettings.getSettingsVal("FILESCANTDOC01", "ENDFILESCANTDOC01", "")))
            ' The file holds comma-separated ids, so "12,15" becomes an ArrayList of the strings
            ' "12" and "15".
            dirName = file.ReadToEnd()
            file.Close()
            file = Nothing

            If Len(dirName) > 0 Then
                'ArrayList From the OCR
                alReturnIdTDoc = New ArrayList(dirName.Split(","c))
            Else
                ' No data -> no document to add
                alReturnIdTDoc = New ArrayList()
            End If
        Else
            alReturnIdTDoc = New ArrayList()
        End If

        ' Choice of the last Available DocChoice to Display
        oDocChoice = New DocChoice(oDataRsx)
        ' The new DocChoice is filled from MData.oDocChoice before the possible import dialog, so
        ' compDocChoice can tell whether the dialog changed the choice.
        SetIdTSearchCritDocChoice(oDocChoice, MData.oDocChoice)
        If resultProcess = 2 Then
            ' Data not count (DocClass and DocType) ->  Manual Selection process
            setright(Me)
            ' ShowDialog blocks until the user finishes the manual choice of document class and
            ' type.
            Dim importForm As New frmImport(0, True, MData.oDocChoice, lvmd3d, Nothing)
            importForm.ShowDialog()
        End If

        If compDocChoice(MData.oDocChoice, oDocChoice) Then
            docChoiceChanged = False
        Else
            docChoiceChanged = True
        End If

        ' Ids are added even when the list is empty, and the four database dates are then stamped
        ' with the same moment.
        MData.oCtrPrf.addDocuments(alReturnIdTDoc)
        MData.oDataDbGen.UpdateChange()
        MData.oDataDbGen.setLastDateDatabase("", Now)
        MData.oDataDbGen.setLastDateDatabase("", Now)
        MData.oDataDbGen.setLastDateDatabase("", Now)
        MData.oDataDbGen.setLastDateDatabase("", Now)
        Application.DoEvents()

        If lastFormName <> "" Then
            Select Case lastFormName
                Case "frmImport"
                    fImport.updateForm()
                    fImport.beforeDisplay()
                    setright(fImport)
                    fImport.afterDisplay()
                    ' Only this branch resets resultProcess afterwards.
                    resultProcess = 0

                Case ""
                    fDoc.updateData()
                    fDoc.BringToFront()
                    fDoc.updateForm()
                    If Not fDoc.Visible Then
                        fDoc.Visible = True
                    End If
                    fDoc.Refresh()

                Case "frmDocList"
                    ' A changed choice closes the document list and shows fDoc; otherwise the list
                    ' is reloaded and, if ids came back, pointIdTDoc is called with the first
                    ' displayed row saved in ax before the reload.
                    If docChoiceChanged Then
                        MForm.m_fDocList.closeForm()
                        fDoc.updateData()
                        fDoc.BringToFront()
                        fDoc.updateForm()
                        If Not fDoc.Visible Then
                            fDoc.Visible = True
                        End If
                    Else
                        ax = MForm.m_fDocList.oCDgeGen.FirstDisplayedScrollingRowIndex
                        MForm.m_fDocList.updateData()
                        MForm.m_fDocList.BringToFront()

                        If alReturnIdTDoc.Count > 0 Then
                            ' Docs identified
                            MForm.m_fDocList.pointIdTDoc(ax)
                        End If
                    End If
            End Select
        End If
    End Sub


#Region "CopyOutlookFiles"
    ''' <summary>
    ''' Shows a progress dialog while MailOutlook copies the dragged mails into pathFiles, and
    ''' returns the array that copyMailFiles produces.
    ''' </summary>
    Public Function copyOutlookMailFiles(ByVal eventDropOutlook As System.Windows.Forms.DragEventArgs, ByVal pathFiles As String, ByVal pjOnly As Boolean) As String()
        'ExportOutlook 
        Dim result() As String = Nothing
        Dim mOutlook As New MailOutlook
        Dim dlgProgress As New dlgInfoProgress(2, "Export de : ", "mail")
        dlgProgress.Display(150)
        dlgProgress.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        dlgProgress.Temporize = False
        dlgProgress.pBarSource.Minimum = 1
        ' The range runs from 1 to the number of dragged mails with step 1, so copyMailFiles can
        ' advance the bar once per mail through pBarSource.
        dlgProgress.pBarSource.Maximum = mOutlook.countMails(eventDropOutlook)
        dlgProgress.pBarSource.Step = 1
        dlgProgress.BringToFront()
        dlgProgress.Show()
        result = mOutlook.copyMailFiles(eventDropOutlook, pathFiles, dlgProgress.pBarSource)
        ' The dialog is closed only after copyMailFiles returns, so it stays on screen for the
        ' whole copy.
        dlgProgress.Close()
        mOutlook = Nothing
        Return result
    End Function
#End Region

End Class
