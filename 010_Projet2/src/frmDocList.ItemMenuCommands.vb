' Builds and handles the document grid's context menu: each menu command reads the selected rows
' of oCDgeGen and hands document ids to viewing, editing, export, e-mail, move and print routines.
' When the menu opens, cms2_Opening fills four submenus with one item per extra file row of the
' current document, storing a numeric value from that row in each item's Name. The
' DropDownItemClicked handlers later parse that Name back into an integer, so item creation and
' click handling must agree on this encoding. Most single-document commands first pass the
' selected-row count to isOnlyOneDocSelected and do nothing when it returns False.
Imports Projet2Library
Imports Projet2LibPdf

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog

    ''' <summary>
    ''' Items created by the latest menu opening; each ReDim without Preserve discards the previous
    ''' arrays, and index i always matches file row i + 1.
    ''' </summary>
    Private tcsm2Item5(), tcsm2Item6(), tcsm2Item9(), tcsm2Item111() As ToolStripMenuItem

#Region "Document affichage - context menu: Menu contextuel"
    Private Sub cms2_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cms2.Opening
        Dim dts As DataTable
        Dim i As Integer
        ' With no current row the submenus are not cleared, so they keep whatever items the
        ' previous opening added.
        If oCDgeGen.CurrentRow IsNot Nothing Then
            dts = MData.oDataDoc.getDocFileList(oCDgeGen.CurrentRow.Cells.Item(MySettings.SDOCCI_ID).Value)

            cms2Item5.DropDownItems.Clear()
            cms2Item6.DropDownItems.Clear()
            cms2Item9.DropDownItems.Clear()
            cms2Item111.DropDownItems.Clear()

            ' Row 0 is skipped, so a submenu gets items only when there are at least two rows;
            ' with exactly one row the submenus stay empty after the Clear calls above. For
            ' example, 4 rows give arrays of 3 items, filled from rows 1, 2 and 3.
            If dts IsNot Nothing AndAlso dts.Rows.Count > 1 Then

                '//// ToolStripMenuItem
                ReDim Me.tcsm2Item5(dts.Rows.Count - 2)
                ReDim Me.tcsm2Item6(dts.Rows.Count - 2)
                '///// ToolStripMenuItem2 OPEN
                ReDim Me.tcsm2Item9(dts.Rows.Count - 2)
                '/// ToolStripMenuItem3 EMAIL
                ReDim Me.tcsm2Item111(dts.Rows.Count - 2)

                For i = 0 To dts.Rows.Count - 2
                    tcsm2Item5(i) = New ToolStripMenuItem
                    With Me.tcsm2Item5(i)
                        ' Str puts a leading space before non-negative numbers and Trim removes
                        ' it, leaving a Name such as "42" that the click handlers read back with
                        ' Val.
                        .Name = Trim(Str(dts.Rows.Item(i + 1).Item(8)))
                        .AccessibleDescription = Nothing
                        .AccessibleName = Nothing
                        .BackgroundImage = Nothing
                        .Text = CStr(dts.Rows.Item(i + 1).Item(MySettings.SDOCCI_DOCNAM))
                    End With
                    cms2Item5.DropDownItems.AddRange(New ToolStripItem() {Me.tcsm2Item5(i)})

                    tcsm2Item6(i) = New ToolStripMenuItem
                    With Me.tcsm2Item6(i)
                        ' Column 6 feeds the original-document submenu, whose handler passes the
                        ' parsed value to viewOriginDoc.
                        .Name = Trim(Str(dts.Rows.Item(i + 1).Item(6)))
                        .AccessibleDescription = Nothing
                        .AccessibleName = Nothing
                        .BackgroundImage = Nothing
                        .Text = CStr(dts.Rows.Item(i + 1).Item(10))
                    End With
                    cms2Item6.DropDownItems.AddRange(New ToolStripItem() {Me.tcsm2Item6(i)})

                    tcsm2Item9(i) = New ToolStripMenuItem
                    With Me.tcsm2Item9(i)
                        ' Column 29 feeds the export submenu, whose handler passes the parsed
                        ' value to the DlgFileExport constructor.
                        .Name = Trim(Str(dts.Rows.Item(i + 1).Item(29)))
                        .AccessibleDescription = Nothing
                        .AccessibleName = Nothing
                        .BackgroundImage = Nothing
                        .Text = CStr(dts.Rows.Item(i + 1).Item(MySettings.SDOCCI_OPTIONPDF))
                    End With
                    cms2Item9.DropDownItems.AddRange(New ToolStripItem() {Me.tcsm2Item9(i)})

                    tcsm2Item111(i) = New ToolStripMenuItem
                    With Me.tcsm2Item111(i)
                        ' Same Name and Text columns as the view submenu, so the e-mail submenu
                        ' offers the same entries.
                        .Name = Trim(Str(dts.Rows.Item(i + 1).Item(8)))
                        .AccessibleDescription = Nothing
                        .AccessibleName = Nothing
                        .BackgroundImage = Nothing
                        .Text = CStr(dts.Rows.Item(i + 1).Item(MySettings.SDOCCI_DOCNAM))
                    End With
                    cms2Item111.DropDownItems.AddRange(New ToolStripItem() {Me.tcsm2Item111(i)})
                Next
            End If

        End If
    End Sub

    Private Sub cms2Item1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item1.Click
        ' This handler and the others like it act only when isOnlyOneDocSelected accepts the count
        ' of selected grid rows.
        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then setDoc()
    End Sub
    Private Sub cms2Item2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item2.Click
        ' Unlike its neighbours, this command calls remDoc with no selection-count check.
        remDoc()
    End Sub
    Private Sub cms2Item3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item3.Click
        ' The top-level item passes -1, while the submenu handler passes the value parsed from the
        ' clicked item's Name.
        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then viewDoc(-1)
    End Sub
    Private Sub cms2Item4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item4.Click
        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then viewOriginDoc(-1)
    End Sub
    Private Sub cms2Item5_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cms2Item5.DropDownItemClicked
        Dim Extract As Integer
        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then
            ' Val reads the leading number from Name and returns 0 when it finds none, so a
            ' nonnumeric Name reaches viewDoc as 0.
            Extract = CInt(Val(e.ClickedItem.Name))
            viewDoc(Extract)
        End If
    End Sub
    Private Sub cms2Item6_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cms2Item6.DropDownItemClicked
        Dim Extract As Integer
        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then
            Extract = CInt(Val(e.ClickedItem.Name))
            ' The context menu is closed here before viewOriginDoc runs.
            cms2.Hide()
            viewOriginDoc(Extract)
        End If
    End Sub
    Private Sub cms2Item7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item7.Click
        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then setDocFile()
    End Sub
    Private Sub cms2Item8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item8.Click
        Dim isAcc, isDrw As Boolean
        Dim IdDoc As Integer
        Dim FExp As DlgFileExport

        ' And does not short-circuit, so both the preference check and the feature check run; the
        ' flag becomes True only when both hold. Both flags are computed even when the selection
        ' check below fails.
        If MData.oCtrPrf.gapu(MySettings.SACC_EMAI) And _lvmd3d.QlmLicense.IsFeatureEnabled(1, 1) Then
            isAcc = True
        End If
        If MData.oCtrPrf.gapu(MySettings.SDRW_EMAI) And _lvmd3d.QlmLicense.IsFeatureEnabled(1, 4) Then
            isDrw = True
        End If

        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then
            If oCDgeGen.CurrentRow IsNot Nothing Then
                ' The id comes from the current row, not from SelectedRows; the single-selection
                ' guard above makes these normally the same row.
                IdDoc = CInt(oCDgeGen.CurrentRow.Cells.Item(MySettings.SDOCCI_ID).Value)

                FExp = New DlgFileExport(IdDoc, Nothing, _lvmd3d, isAcc, isDrw, Nothing)
                ' ShowDialog is modal, so Dispose runs only after the dialog closes.
                FExp.ShowDialog()
                FExp.Dispose()
            End If
        End If
    End Sub
    Private Sub cms2Item9_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cms2Item9.DropDownItemClicked
        Dim isAcc, isDc As Boolean
        Dim ChoixDocExtract As Integer
        Dim Fexp As DlgFileExport

        If MData.oCtrPrf.gapu(MySettings.SACC_OUVR) And _lvmd3d.QlmLicense.IsFeatureEnabled(1, 2) Then
            isAcc = True
        End If
        If MData.oCtrPrf.gapu(MySettings.SCIEL_OUVR) And _lvmd3d.QlmLicense.IsFeatureEnabled(1, 4) Then
            isDc = True
        End If

        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then
            ' The id is parsed from the clicked submenu item's Name, which holds column 29 of the
            ' file row.
            ChoixDocExtract = CInt(Val(CType(e.ClickedItem, ToolStripMenuItem).Name))

            Fexp = New DlgFileExport(ChoixDocExtract, _lvmd3d, isAcc, isDc)
            Fexp.ShowDialog()
            Fexp.Dispose()
        End If
    End Sub
    Private Sub cms2Item10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item10.Click
        Dim li As ArrayList = New ArrayList
        Dim NumChoix As Integer
        Dim traC As String = My.Resources.ResourceManager.BaseName

        ' A fresh DocChoice built with a resource reader for the current UI culture, filled from
        ' MData.oDocChoice through copyFrom, so the shared MData.oDocChoice object is not itself
        ' passed to the move call.
        Dim oChoice As DocChoice = New DocChoice((New DataRsx(Trim(traC), MySettings.CChangeVersion, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))))

        oChoice.copyFrom(MData.oDocChoice)

        ' No single-selection guard here: every selected row's id goes into the list, in
        ' SelectedRows order.
        For NumChoix = 0 To oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected) - 1
            li.Add(oCDgeGen.SelectedRows(NumChoix).Cells.Item(MySettings.SDOCCI_ID).Value)
        Next NumChoix

        MDoc.deplacDocFromDoc(li, oChoice, _lvmd3d)

        '// raffraichement avec mise à jour affichage
        updateData()
        ' updateData reloads the data and showDoc(-1) redraws the grid so that moved documents no
        ' longer appear where they were.
        showDoc(-1)

    End Sub

#End Region

    Private Sub cms2Item11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item11.Click
        Dim li As ArrayList
        Dim sendbEmai As Integer
        Dim AdressEmai As String
        Dim nom As String = Nothing

        Dim NumChoix As Integer
        Dim MaxChoix As Integer

        li = New ArrayList
        ' With nothing selected, MaxChoix is -1 and the loop adds nothing, so sendDocByMail
        ' receives an empty list.
        MaxChoix = oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected) - 1

        For NumChoix = 0 To MaxChoix
            ' Mode 1 receives the document id of every selected row. Mode 2 further down
            ' receives one id parsed from a submenu item name.
            li.Add(oCDgeGen.SelectedRows(NumChoix).Cells.Item(MySettings.SDOCCI_ID).Value)
        Next NumChoix

        ' Both settings are read again on every click, so changes made in settings apply without
        ' reopening the form.
        sendbEmai = CInt(MData.oDataSettings.getSettingsVal(MySettings.SSENDB_EMAI, MySettings.CChangeVersion, MySettings.CEXTEND))

        AdressEmai = CStr(MData.oDataSettings.getSettingsVal(MySettings.SMAIL_DEST, MySettings.CChangeVersion, MySettings.CNone))
        MDoc.sendDocByMail(1, li, sendbEmai, AdressEmai)
        li.Clear()
        li = Nothing
    End Sub
    Private Sub cms2Item111_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cms2Item111.DropDownItemClicked
        Dim li As ArrayList
        Dim ChoixDocExtract, sendbEmai As Integer
        Dim defautMail As String
        Dim nom As String = Nothing

        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then
            ' Although one grid row must be selected, the id sent comes from the clicked submenu
            ' item's Name, which holds column 8 of a file row.
            ChoixDocExtract = CInt(Val(CType(e.ClickedItem, ToolStripMenuItem).Name))
            li = New ArrayList
            li.Add(ChoixDocExtract)
            sendbEmai = CInt(MData.oDataSettings.getSettingsVal(MySettings.SSENDB_EMAI, MySettings.CChangeVersion, MySettings.CEXTEND))
            defautMail = CStr(MData.oDataSettings.getSettingsVal(MySettings.SMAIL_DEST, MySettings.CChangeVersion, MySettings.CNone))

            MDoc.sendDocByMail(2, li, sendbEmai, defautMail)
            li.Clear()
            li = Nothing
        End If
    End Sub

#Region "Document sauvegarde en pdf data "

    Private Sub cms2Item12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item12.Click
        ''// open print dialog 
        ''// do print
        Dim pdf As PdfFile
        Dim pdfBytes As Byte()
        Dim DocFl As DocFile
        Dim pd As PrintDialog
        Dim pdr As DialogResult
        Dim i As Integer

        pd = Me.PrintDialog1
        ' Page ranges are disabled, so each document is printed in full with the chosen printer
        ' settings.
        pd.AllowSomePages = False
        pd.ShowHelp = True
        pdr = pd.ShowDialog

        If pdr = Windows.Forms.DialogResult.OK Then
            ''// get info pour emailing

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' One DocFile serves every selected document in this run and is disposed after the
            ' loop.
            DocFl = New DocFile(CStr(MData.oDataSettings.getSettingsVal(MySettings.SMAIL_DEST, MySettings.CChangeVersion, MySettings.CNone)), GdLn1, GdLn2, liZipFile, TempDirPdf, pwdZipFile, My.Application.Culture.Name, CStr(MData.oDataSettings.getSettingsVal(MySettings.SSENDB_EMAI, MySettings.CChangeVersion, MySettings.CEXTEND)))

            ' Walking all rows and testing Selected prints documents in grid order, not in the
            ' order rows were selected.
            For i = 0 To oCDgeGen.Rows.Count - 1

                If oCDgeGen.Rows(i).Selected Then

                    ' The document is turned into PDF bytes, then printed through a new PdfFile
                    ' that is disposed before the next row.
                    pdfBytes = DocFl.getPdfBytes(CInt(oCDgeGen.Rows(i).Cells(MySettings.SDOCCI_ID).Value), 0, Nothing, False)
                    pdf = New PdfFile
                    pdf.printWithSetup(PrintDialog1.PrinterSettings, pdfBytes)
                    pdf.Dispose()

                End If
            Next

            ' Cursor.Current was set before the loop; the form cursor is set here during cleanup
            ' and restored to the default once the DocFile is disposed.
            Me.Cursor = Cursors.WaitCursor
            DocFl.dispose()
            DocFl = Nothing
            pdfBytes = Nothing

            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub cms2Item13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item13.Click
        If isOnlyOneDocSelected(oCDgeGen.Rows.GetRowCount(DataGridViewElementStates.Selected)) Then setDocFilename()
    End Sub
    Private Sub cms2Item14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item14.Click
        ' Takes the whole grid plus the title value and the label text, with no selection check.
        extractList(Me.oCDgeGen, valTitre, lbCdgeGen.Text, True)
    End Sub

#End Region

End Class
