' Lets the document list open a document's original file and drag selected documents out of the
' grid as files. viewOriginDoc extracts the original into the temporary folder through a DocFile,
' passes it to MDoc.displayOriginDoc and then refreshes the list according to the returned code.
' Dragging spans three grid events: MouseMove builds the file list and starts DoDragDrop,
' GiveFeedback stores the effect the target reports in eLocalEffect, and QueryContinueDrag, on an
' accepted drop, waits for the worker bw to finish. updateCI reloads the culture-dependent
' resources and redraws the list.
Imports pelvaVexLibrary.MGen
Imports pelvaVexLibrary.MDataSettings
Imports pelvaVexLibrary.MCtrGen
Imports pelvaVexLibrary.MData
Imports pelvaVexLibrary.MFile
Imports pelvaVexLibWeb.wbData
Imports pelvaVexLibWeb
Imports pelvaVexLibrary.MImgFile
Imports pelvaVexLibrary.MCtrGen.DocFile

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

#Region "Declaration des variables"

    ''' <summary>
    ''' Set to True just before viewOriginDoc displays the original document.
    ''' </summary>
    Private deAct As Boolean

    ''' <summary>
    ''' True when a drag exports the stored original files, False when Ctrl is held and PDF files
    ''' are dragged instead; refreshed on every mouse move over the grid.
    ''' </summary>
    Private IOFileOrigin As Boolean

#Region "Barre de progression"

    ''' <summary>
    ''' Progress dialog for the drop wait; lastx and lasty hold the position computed for it, and
    ''' dlgiVisible says whether it should be shown.
    ''' </summary>
    Private dlgi As dlgInfoProgress
    Private dlgiVisible As Boolean
    Private lastx As Integer
    Private lasty As Integer
#End Region


#End Region


    ''' <summary>
    ''' Works on the document in idTDocFile, or, when it is -1, on the file of the grid row found
    ''' below; the dialogs shown and the list refresh depend on the extraction and display result
    ''' codes.
    ''' </summary>
    Private Sub viewOriginDoc(ByVal idTDocFile As Integer)
        Dim extractResult As Integer
        Dim oReturn As Integer
        Dim sCurrentLoadedImgFile As String

        Dim idTDoc As Integer
        Dim rowView As Integer
        Dim rowDoc As Integer
        Dim idTDocSelected As Integer
        Dim oDocFile As Projet2Library.DocFile
        Dim oRow As DataRow
        Dim first As Boolean

        sCurrentLoadedImgFile = My.Settings.docDefaultExtension
        MDoc.purgeTempFiles(TempDirFile)

        ' Uses the current row first, otherwise the first selected row, otherwise -1.
        If IsNothing(oCDgeGen.CurrentRow) Then
            If oCDgeGen.SelectedRows.Count > 0 Then
                rowView = oCDgeGen.SelectedRows(0).Index
            Else
                rowView = -1
            End If
        Else
            rowView = oCDgeGen.CurrentRow.Index
        End If

        If rowView >= 0 Then
            idTDoc = CInt(oCDgeGen.Rows(rowView).Cells(DocListColumn.iIdTDoc).Value)
            ' The grid index and the data table index are looked up separately because they need
            ' not match; rowDoc is used for table updates.
            oRow = MData.oDataDoc.dt.Select("IdTDoc = " & idTDoc)(0)
            rowDoc = MData.oDataDoc.dt.Rows.IndexOf(oRow)
        End If

        ' Kept so the same document can be selected again after the list is reloaded in the
        ' oReturn = 3 case.
        idTDocSelected = oCDgeGen.docSelected
        GC.Collect()
        oDocFile = New Projet2Library.DocFile(CStr(MData.oDataSettings.getSettingsVal("Ocr", "DirOcr", "")),
                                              GdLn1, GdLn2, liZipFile, TempDirPdf, pwdZipFile,
                                              My.Application.UICulture.TwoLetterISOLanguageName,
                                              CStr(MData.oDataSettings.getSettingsVal("Ocr", "LangOcr", "")))

        ' A value of -1 means the document comes from the grid's row found above (the current row,
        ' else the first selected one) and not from the caller.
        If idTDocFile = -1 Then
            extractResult = oDocFile.getOriginFile(sCurrentLoadedImgFile, CInt(oCDgeGen.Rows(rowView).Cells(DocListColumn.iIdTDocFile).Value), 0, TempDirFile)
            idTDocFile = MData.oDataDoc.getFirstDocFile(idTDoc)
        Else
            extractResult = oDocFile.getOriginFile(sCurrentLoadedImgFile, idTDocFile, TempDirFile)
        End If

        ' A positive result means the file was extracted. A result of 2, together with the
        ' QTDisplay preference and license feature (2, 2), sets first, which turns on the handling
        ' of return codes 2 and 3 below.
        If extractResult > 0 Then
            Me.Cursor = Cursors.WaitCursor

            'Test si nous sommes en mode licence pro auquel cas nous affichons
            'QT
            If extractResult = 2 And MData.oCtrPrf.gapu("QTDisplay") And _lvmd3d.QlmLicense.IsFeatureEnabledEx(2, 2) Then
                first = True
            Else
                first = False
            End If

            Me.deAct = True
            oReturn = MDoc.displayOriginDoc(Me,
                                       idTDocFile,
                                       sCurrentLoadedImgFile,
                                       first,
                                       oDocFile, CInt(oCDgeGen.Rows(rowView).Cells("colDisplay").Value), rowDoc,
                                       CStr(MData.oDataSettings.getSettingsVal(184, 173, "0")))

            ' Return 2 stamps the document's MHdtChd column with the current time, saves the
            ' change and redraws. Return 3 adds the documents listed in MGen.alReturnIdTDoc,
            ' reloads the data and selects the document noted earlier.
            If first And (oReturn = 2 Or oReturn = 3) Then
                If oReturn = 2 Then
                    MData.oDataDoc.dt.Rows(rowDoc)(DocListColumn.MHdtChd) = Date.Now
                    MData.oDataDoc.UpdateChange(True)
                    showDoc(-1)
                ElseIf oReturn = 3 Then
                    MData.oCtrPrf.addDocuments(MGen.alReturnIdTDoc)
                    updateData()
                    pointIdTDoc(idTDocSelected)
                End If
            ElseIf oReturn = -1 Then
                Me.oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("TitleNoConformInstall"), Me.oDataRsx.GetDataRsx("QuestNoConformInstall"), False)
                Me.oDlgQuestion.ShowDialog()
            End If

            Me.Cursor = Cursors.Default
        ElseIf extractResult = -1 Then
            Me.oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("TitleDocNotFound"), Me.oDataRsx.GetDataRsx("QuestDocNotFound"), False)
            Me.oDlgQuestion.ShowDialog()
        Else
            Me.oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx("TitleDocError"), Me.oDataRsx.GetDataRsx("QuestDocError"), False)
            Me.oDlgQuestion.ShowDialog()
        End If

        ' Every branch above falls through to here, so the DocFile is always disposed.
        oDocFile.dispose()
        oDocFile = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds the resource lookup for the current UI culture, then reinitialises the toolbar,
    ''' both context menus, the placeholder image and the title before redrawing the list.
    ''' </summary>
    Public Sub updateCI()
        Dim rsxBaseName As String

        rsxBaseName = My.Resources.ResourceManager.BaseName
        oDataRsx = New Projet2Library.DataRsx(Trim(rsxBaseName), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))
        IniToolStrip3()

        initCMS1(My.Settings)
        initCMS2(My.Settings)

        ' Only fr-FR gets the French illegible-document image; every other culture gets the
        ' English one. Both are scaled to firstImgSize.
        If My.Application.UICulture.Name = "fr-FR" Then
            MData.docIllisible = New Bitmap(My.Resources.DocIllisble1_Fr, firstImgSize.Width, firstImgSize.Height)
        Else
            MData.docIllisible = New Bitmap(My.Resources.DocIllisble1_En, firstImgSize.Width, firstImgSize.Height)
        End If

        ' With the duplicate filter on, the title gets the duplicates label and the filtered
        ' value, for example "Title Duplicates : X".
        If Me.filtreDoublons Then
            Me.valTitre = MData.oDocChoice.getTitle & " " & Me.oDataRsx.GetDataRsx("txtDoublons") & " : " & colTextDoublon
        Else
            Me.valTitre = MData.oDocChoice.getTitle
        End If
        oCDgeGen.initTitleLabel(lbCdgeGen, Me.valTitre.ToString)
        Me.showDoc(-1)
    End Sub

    Private Sub oCDgeGen_MouseMove(sender As Object, e As MouseEventArgs) Handles oCDgeGen.MouseMove
        Dim _IdIdModelsLicense As Boolean
        Dim _IdModelsLicense As Boolean

        ' Ctrl selects the PDF export mode; without Ctrl, the original files are dragged.
        If My.Computer.Keyboard.CtrlKeyDown Then IOFileOrigin = False Else IOFileOrigin = True

        Dim res As DataGridView.HitTestInfo = Me.oCDgeGen.HitTest(e.X, e.Y)

        ' RowIndex is negative over headers and empty grid space, so a drag starts only from a
        ' data row.
        If res.RowIndex < 0 Then Exit Sub

        If e.Button <> MouseButtons.Left Then Exit Sub

        ' DoDragDrop blocks until the drop ends, and dragDropInEnCours stops a second drag from
        ' starting meanwhile; it is cleared once DoDragDrop returns.
        If Me.oCDgeGen.moveDragDrop And Not MGen.dragDropInEnCours Then
            MGen.dragDropInEnCours = True

            _IdIdModelsLicense = MData.oCtrPrf.gapu("IOFileOrigin") And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 1)
            _IdModelsLicense = MData.oCtrPrf.gapu("ImportArchiveWIZ") And Me._lvmd3d.QlmLicense.IsFeatureEnabledEx(1, 4)

            ' And binds tighter than Or, so this reads (origin license and origin mode) or
            ' (archive license and PDF mode).
            If _IdIdModelsLicense And IOFileOrigin Or _IdModelsLicense And Not IOFileOrigin Then

                If oCDgeGen.Rows.Count > 0 And Not IsNothing(oCDgeGen.CurrentRow) Then

                    Dim str As ArrayList = New ArrayList

                    For Each row As DataGridViewRow In oCDgeGen.SelectedRows
                        'si copy Vers base attaché(copy depuis un répertoire ouvert ex:RWremote)
                        Dim valStr As String
                        Dim fileName As String

                        If IOFileOrigin Then
                            ' With a folder setting of C:\Exp and an sFext value of doc12, this
                            ' gives C:\Exp\doc12, and the Ctrl branch gives C:\Exp\doc12.pdf after
                            ' trimming.
                            valStr = CStr(MData.oDataSettings.getSettingsVal(157, 2011, "_") & "\" & row.Cells(DocListColumn.sFext).Value)
                        Else
                            fileName = Trim(CStr(row.Cells(DocListColumn.sFext).Value)) & ".pdf"
                            valStr = CStr(MData.oDataSettings.getSettingsVal(157, 2011, "_") & "\" & fileName)
                        End If

                        str.Add(valStr)
                    Next

                    dlgiVisible = False
                    ' A new worker is created for every drag, so IsBusy is false and
                    ' RunWorkerAsync always runs; QueryContinueDrag waits on it when the drop
                    ' happens.
                    bw = New System.ComponentModel.BackgroundWorker

                    bw.WorkerSupportsCancellation = False
                    bw.WorkerReportsProgress = False
                    If bw.IsBusy <> True Then
                        ' Start the asynchronous operation.
                        bw.RunWorkerAsync()
                    End If

                    ' FileDrop data needs a String array, so the ArrayList is copied into an array
                    ' sized to its count.
                    Dim listString(str.Count - 1) As String
                    str.CopyTo(listString)

                    Dim data As DataObject = New DataObject(DataFormats.FileDrop, listString)

                    Dim ekDd As DragDropEffects = oCDgeGen.DoDragDrop(data, DragDropEffects.Copy)

                End If

            End If

            ' Reset whether or not a drag was started, so the next mouse move can begin a new one.
            MGen.dragDropInEnCours = False
        End If
    End Sub


    ''' <summary>
    ''' Acts only on a drop that the target accepted, judged by the last GiveFeedback effect. It
    ''' holds the drop until the background worker is done.
    ''' </summary>
    Private Sub oCDgeGen_QueryContinueDrag(sender As Object, e As System.Windows.Forms.QueryContinueDragEventArgs) Handles oCDgeGen.QueryContinueDrag

        If IsNothing(eLocalEffect) Then
            GoTo ExitSub
        End If

        If eLocalEffect = DragDropEffects.None Then
            GoTo ExitSub
        End If

        If e.Action <> DragAction.Drop Then
            GoTo ExitSub
        End If

        If bw.IsBusy Then

            Cursor.Current = Cursors.WaitCursor
            If Not IsNothing(dlgi) Then
                ' Mettre à jour la barre de progression
                Me.lastx = Me.PointToScreen(System.Windows.Forms.Cursor.Position).X - Me.Parent.Left - Me.Cursor.Size.Width - My.Forms.frmProjet2.Left
                Me.lasty = Me.PointToScreen(System.Windows.Forms.Cursor.Position).Y - Me.Parent.Top - Me.Cursor.Size.Height - My.Forms.frmProjet2.Top
                dlgiVisible = True

                Application.DoEvents()
            End If
            Cursor.Current = Cursors.WaitCursor

            ' Messages keep being pumped so the UI stays responsive while the drop waits for the
            ' worker.
            While bw.IsBusy
                Application.DoEvents()
            End While

            Cursor.Current = Cursors.Default
        End If

ExitSub:
    End Sub

    ''' <summary>
    ''' Last effect reported by the drop target; None means the target refuses the drop.
    ''' </summary>
    Private eLocalEffect As DragDropEffects

    ''' <summary>
    ''' Called repeatedly during the drag, so eLocalEffect always holds the latest effect when
    ''' QueryContinueDrag sees the drop.
    ''' </summary>
    Private Sub oCDgeGen_GiveFeedback(sender As Object, e As System.Windows.Forms.GiveFeedbackEventArgs) Handles oCDgeGen.GiveFeedback
        eLocalEffect = e.Effect
    End Sub

End Class
