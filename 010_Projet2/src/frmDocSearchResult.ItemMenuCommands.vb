' Context-menu handlers for the document search result grid oCDgeGen: deleting the selected rows,
' opening a document's origin file in two ways, moving documents, sending one by mail in two
' modes, and printing one in two modes. Most handlers start with MDoc.isOnlyOneDocSelected and
' then read the id from CurrentRow. Results go back through oDataDocSearchRes and the shared MData
' objects. Messages and errors use the shared oDlgQuestion dialog. The form flags lockShowDoc,
' DocRemoved and NewVersion carry state beyond a single handler.
Imports myDoc3DLibrary
Imports Projet2Library

Partial Public Class frmDocSearchResult
    Inherits System.Windows.Forms.Form

#Region "menu 2"

    ''' <summary>
    ''' Deletes the selected documents after confirmation. The ids of the removed grid rows go to
    ''' oDataDocSearchRes.UpdateDelete. Each id in the list it returns is then dropped from
    ''' oDataDocFileMc, the database dates are stamped, and the grid is rebuilt through showDoc.
    ''' </summary>
    Private Sub cms2Item5_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item5.Click

        Dim i As Integer
        Dim row As DataGridViewRow
        Dim listIdSel As ArrayList = Nothing
        Dim listIdChoice As New ArrayList

        If oCDgeGen.SelectedRows.Count > 0 Then

            ' The prompt is worded differently for one row and for several: one row shows a cell
            ' value of that row, several rows show how many are selected.
            If oCDgeGen.SelectedRows.Count = 1 Then
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴓ(63152378)), oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378148930)) & My.MySettingsProperty.Ⴜ(303915480) & oCDgeGen.SelectedRows(0).Cells(My.MySettingsProperty.Ⴗ(1378149081)).Value & My.MySettingsProperty.Ⴓ(63152356), True)
            Else
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915097)), oDataRsx.GetDataRsx(CVol.Ⴈ(1709634510)) & oCDgeGen.SelectedRows.Count.ToString() & CVol.Ⴃ(1062258668) & oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378149138)) & My.MySettingsProperty.Ⴓ(63152615), True)
            End If

            oDlgQuestion.ShowDialog()

            If oDlgQuestion.DialogResult = DialogResult.OK Then

                ' lockShowDoc is held True only while rows are being taken out of the grid, and
                ' showDoc is called explicitly once the work is done.
                Me.lockShowDoc = True
                ' The loop runs from the last row down because Remove shifts the rows after the
                ' removed one. With rows 2 and 3 selected, removing 3 first leaves row 2 at index
                ' 2, while a forward loop would skip the row that slides into the freed index.
                For i = oCDgeGen.Rows.Count - 1 To 0 Step -1
                    If oCDgeGen.Rows(i).Selected Then
                        row = oCDgeGen.Rows(i)
                        ' The id is read before Remove, while the row still belongs to the grid.
                        listIdChoice.Add(oCDgeGen.Rows(i).Cells(My.MySettingsProperty.Ⴜ(303915483)).Value)
                        oCDgeGen.Rows.Remove(row)
                    End If
                Next

                Me.lockShowDoc = False

                Me.Cursor = Cursors.WaitCursor
                ' The returned list may be Nothing, which the check further down handles.
                listIdSel = Me.oDataDocSearchRes.UpdateDelete(listIdChoice)
                Me.Cursor = Cursors.Default
                Me.DocRemoved = True

            End If

        End If

        ' DocRemoved is set but never cleared in this handler. Once a deletion has happened, a
        ' later cancelled prompt still reaches this block, with listIdSel left at Nothing, so only
        ' the date stamps and showDoc run.
        If Me.DocRemoved Then

            If Not IsNothing(listIdSel) Then
                For i = 0 To listIdSel.Count - 1
                    MData.oDataDocFileMc.remDocFromListDoc(CInt(listIdSel(i)))
                Next
            End If

            ' on met à jour le gestionnaire de bases de données
            MData.oDataDbGen.getDbGen() ' on met à jour la base de données gen, si besoin
            ' Three database entries get the same current time so that other views see the change.
            MData.oDataDbGen.setLastDateDatabase(My.MySettingsProperty.Ⴜ(303915482), Date.Now)
            MData.oDataDbGen.setLastDateDatabase(CVol.Ⴈ(1709634095), Date.Now)
            MData.oDataDbGen.setLastDateDatabase(My.MySettingsProperty.Ⴜ(303915485), Date.Now)

            showDoc()

        End If

        listIdChoice.Clear()
        listIdChoice = Nothing

    End Sub

    ''' <summary>
    ''' Opens the origin file of the single selected document. The grid id is resolved to idTDoc and
    ''' the file is fetched through a DocFile built from settings. r2 &gt; 0 means it was obtained,
    ''' -1 and other values show different error dialogs. After display, retc decides whether the
    ''' data row is updated.
    ''' </summary>
    Private Sub cms2Item6_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item6.Click

        Dim r2 As Integer
        Dim retc As Integer
        Dim idDoc As Integer
        Dim idTDoc As Integer
        Dim rowIndex As Integer
        Dim oDocFile As DocFile
        Dim rowDoc As DataRow
        Dim changedFile As Boolean

        Dim fileNameObj As String = CVol.Ⴈ(1709634522)
        If Not MDoc.isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            Exit Sub
        End If

        idDoc = CInt(oCDgeGen.CurrentRow.Cells(CVol.Ⴈ(1709634364)).Value)

        If Not MData.oDataDoc.getDocumentFromDocFile(idDoc) Then
            Exit Sub
        End If

        idTDoc = MData.oDataDoc.getCurrentidTDoc()
        ' When idTDoc is negative, rowDoc and rowIndex are not set and rowIndex keeps its default
        ' of 0. Select(...)(0) expects at least one matching row.
        If idTDoc >= 0 Then
            rowDoc = MData.oDataDoc.dt.Select(My.MySettingsProperty.Ⴜ(303915498) & idTDoc)(0)
            rowIndex = MData.oDataDoc.dt.Rows.IndexOf(rowDoc)
        End If

        oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258283), My.MySettingsProperty.Ⴓ(63152217))), GdLicense, GdLicenseTessera, liZipFile, TempDirPdf, pwdZipFile, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378149035), My.MySettingsProperty.Ⴃ(512233624))))

        r2 = oDocFile.getOriginFile(fileNameObj, idTDoc, 0, TempDirFile)

        If r2 > 0 Then

            Me.Cursor = Cursors.WaitCursor

            ' Uses And, not AndAlso, so gapu and IsFeatureEnabledEx are evaluated even when r2 is
            ' not 2. changedFile is True only if all three hold.
            If r2 = 2 And MData.oCtrPrf.gapu(My.MySettingsProperty.Ⴗ(1378149344)) And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 2) Then
                changedFile = True
            Else
                changedFile = False
            End If

            retc = MDoc.displayOriginDoc(Me, idDoc, fileNameObj, changedFile, oDocFile, idTDoc, 0, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233619))))

            ' suite à la modification, on a écrasé (ou créé) un nouveau document original ouvert dans myDoc3D, il faut donc mettre à jour le fichier du document.
            Select Case retc
                ' On 2 the row at rowIndex gets the current time, the change is committed, and
                ' this result row is refreshed. 3 only raises NewVersion, -1 shows an error, and
                ' any other value does nothing.
                Case 2
                    ' si le document a été modifié : on met à jour (l'id est correct)
                    MData.oDataDoc.dt.Rows(rowIndex)(My.MySettingsProperty.Ⴜ(303915484)) = Date.Now
                    MData.oDataDoc.UpdateChange(True)
                    Me.oDataDocSearchRes.updateDocRes(idTDoc, idDoc)
                    Me.showDoc()

                Case 3
                    ' dans le cas d'une nouvelle version
                    Me.NewVersion = True

                Case -1
                    oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233627)), oDataRsx.GetDataRsx(CVol.Ⴃ(1062258686)), False)
                    oDlgQuestion.ShowDialog()

            End Select

            ' The cursor is restored on every retc branch, because this line sits after the
            ' Select.
            Me.Cursor = Cursors.Default

        ElseIf r2 = -1 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378148958)), oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915130)) & fileNameObj, False)
            oDlgQuestion.ShowDialog()
        Else
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915081)), oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴓ(63152414)), False)
            oDlgQuestion.ShowDialog()
        End If

        oDocFile = Nothing

    End Sub

    ''' <summary>
    ''' Opens the origin file directly by the grid id, using the three-argument getOriginFile,
    ''' without resolving the document first. changedFile is always False and 0 is passed in place
    ''' of idTDoc. Only retc = -1 is acted on, so nothing in the data is updated afterwards.
    ''' </summary>
    Private Sub cms2Item61_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item61.Click

        Dim r2 As Integer
        Dim retc As Integer
        Dim idDoc As Integer
        Dim oDocFile As DocFile
        Dim changedFile As Boolean

        Dim fileNameObj As String = My.MySettingsProperty.Ⴓ(63152216)
        If Not MDoc.isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            Exit Sub
        End If

        idDoc = CInt(oCDgeGen.CurrentRow.Cells(My.MySettingsProperty.Ⴓ(63152221)).Value)

        oDocFile = New DocFile(CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258283), My.MySettingsProperty.Ⴓ(63152217))), GdLicense, GdLicenseTessera, liZipFile, TempDirPdf, pwdZipFile, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378149035), My.MySettingsProperty.Ⴃ(512233624))))

        r2 = oDocFile.getOriginFile(fileNameObj, idDoc, TempDirFile)

        If r2 > 0 Then

            Me.Cursor = Cursors.WaitCursor
            changedFile = False

            retc = MDoc.displayOriginDoc(Me, idDoc, fileNameObj, changedFile, oDocFile, 0, 0, CStr(MData.oDataSettings.getSettingsVal(CVol.Ⴈ(1709634523), My.MySettingsProperty.Ⴗ(1378148928), My.MySettingsProperty.Ⴃ(512233619))))

            If retc = -1 Then
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(CVol.Ⴈ(1709634450)), oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233524)), False)
                oDlgQuestion.ShowDialog()
            End If

            Me.Cursor = Cursors.Default

        ElseIf r2 = -1 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴓ(63152458)), oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378148994)), False)
            oDlgQuestion.ShowDialog()
        Else
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378148958)), oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915205)), False)
            oDlgQuestion.ShowDialog()
        End If

        oDocFile = Nothing

    End Sub

    ''' <summary>
    ''' Moves every selected document, with no single-selection check; an empty selection passes an
    ''' empty list. If deplacDocFromDocFile reports success, each id that getDocumentFromDocFile can
    ''' still resolve is refreshed in the results with its current idTDoc. Ids it cannot resolve are
    ''' skipped silently.
    ''' </summary>
    Private Sub cms2Item7_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item7.Click

        Dim ipCsource As ArrayList
        Dim idTDoc As Integer
        Dim c As Integer
        Dim i As Integer

        ipCsource = New ArrayList

        For c = 0 To oCDgeGen.SelectedRows.Count - 1
            ipCsource.Add(CInt(oCDgeGen.SelectedRows(c).Cells(My.MySettingsProperty.Ⴓ(63152221)).Value))
        Next

        If MDoc.deplacDocFromDocFile(ipCsource, MData.oDocChoice, Me._lvmd3d) Then

            For i = 0 To ipCsource.Count - 1
                If MData.oDataDoc.getDocumentFromDocFile(ipCsource(i)) Then
                    idTDoc = MData.oDataDoc.getCurrentidTDoc()
                    Me.oDataDocSearchRes.updateDocRes(idTDoc, CInt(ipCsource(i)))
                End If
            Next

        End If

        ipCsource.Clear()
        ipCsource = Nothing

    End Sub

    ''' <summary>
    ''' Sends one document by mail in mode 1, passing the resolved idTDoc rather than the grid id.
    ''' r1 and dirOut come from settings, each with a default value.
    ''' </summary>
    Private Sub cms2Item8_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item8.Click

        Dim docs As ArrayList
        Dim idDoc As Integer
        Dim r1 As Integer
        Dim dirOut As String
        Dim idTDoc As Integer

        Dim fileTo As String = Nothing

        If Not MDoc.isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            Exit Sub
        End If

        idDoc = CInt(oCDgeGen.CurrentRow.Cells(My.MySettingsProperty.Ⴗ(1378149082)).Value)

        If Not MData.oDataDoc.getDocumentFromDocFile(idDoc) Then
            Exit Sub
        End If

        idTDoc = MData.oDataDoc.getCurrentidTDoc()
        docs = New ArrayList
        docs.Add(idTDoc)

        r1 = CInt(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴓ(63152246), CVol.Ⴈ(1709634485), My.MySettingsProperty.Ⴗ(1378149111)))
        dirOut = CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258370), My.MySettingsProperty.Ⴓ(63152366)))

        MDoc.sendDocByMail(1, docs, r1, dirOut)

        docs.Clear()
        docs = Nothing

    End Sub

    ''' <summary>
    ''' Mode 2 of sending by mail, which passes the grid id unresolved and reads r1 and dirOut from
    ''' different settings keys than mode 1.
    ''' </summary>
    Private Sub cms2Item81_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item81.Click

        Dim docs As ArrayList
        Dim idDoc As Integer
        Dim r1 As Integer
        Dim dirOut As String

        Dim fileTo As String = Nothing

        If Not MDoc.isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            Exit Sub
        End If

        idDoc = CInt(oCDgeGen.CurrentRow.Cells(CVol.Ⴈ(1709634364)).Value)

        docs = New ArrayList
        docs.Add(idDoc)
        r1 = CInt(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258370), My.MySettingsProperty.Ⴓ(63152614)))
        dirOut = CStr(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴃ(512233968), My.MySettingsProperty.Ⴜ(303915261), CVol.Ⴃ(1062258381)))

        MDoc.sendDocByMail(2, docs, r1, dirOut)

        docs.Clear()
        docs = Nothing

    End Sub

    ''' <summary>
    ''' Prints the current document in mode 1, with the id taken from the current row.
    ''' </summary>
    Private Sub cms2Item9_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item9.Click

        Dim idDoc As Integer

        If Not MDoc.isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            Exit Sub
        End If
        idDoc = CInt(oCDgeGen.CurrentRow.Cells(CVol.Ⴃ(1062258454)).Value)
        Me.printDoc(1, idDoc)

    End Sub

    ''' <summary>
    ''' Same as the mode 1 print handler, but passes mode 2 and reads the id from its own column
    ''' key.
    ''' </summary>
    Private Sub cms2Item91_Click(sender As System.Object, e As System.EventArgs) Handles cms2Item91.Click

        Dim idDoc As Integer

        If Not MDoc.isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            Exit Sub
        End If
        idDoc = CInt(oCDgeGen.CurrentRow.Cells(My.MySettingsProperty.Ⴜ(303915481)).Value)
        Me.printDoc(2, idDoc)

    End Sub

#End Region ' Menu2

End Class
