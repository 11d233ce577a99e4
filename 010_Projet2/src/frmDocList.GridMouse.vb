' Handles mouse and context-menu work for the document grid oCDgeGen. A right-click opens menu
' cms2 at the clicked cell, and some items appear only on search-mode rows. A left-click release
' on an attachment cell opens that cell's value through the shell, and the cursor becomes a hand
' over such cells. pointIdTDoc uses the ids left in MGen.alReturnIdTDoc to select the matching
' rows, then empties that list. The cms1 handlers use cms1IndexColumn, which is set outside this
' file, to rename a column header and set paramChange.
Imports System.ComponentModel
Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the DataTable that holds the lookup values for the sorted column and passes it to the
    ''' grid's setTempSort, along with oDataEntity.dt and the direction. Select Case takes the first
    ''' matching branch, and a column matching none of them passes Nothing.
    ''' </summary>
    Private Sub setTempSort(ByVal columnName As String, ByVal direction As ListSortDirection)
        Dim dtTempSort As DataTable = Nothing
        Select Case columnName
            Case My.Settings.ColIdTDoc
                dtTempSort = oDataEntityType.dt
            Case ColDocCDoc
                dtTempSort = oDataEntity.dt
            Case My.Settings.ColIdTContact
                dtTempSort = oDataContact.dt
            Case My.Settings.ColIdTDocType
                dtTempSort = oDataDocType.dt
            Case My.Settings.ColIdTDocClass1
                dtTempSort = oDataDocClass1.dt
            Case My.Settings.ColIdTDocClass2
                dtTempSort = oDataDocClass2.dt
            Case My.Settings.ColIdTClient
                dtTempSort = oDataDocSub1.dt
            Case My.Settings.ColIdTDoc
                dtTempSort = oDataDocSub2.dt
            Case ColDocCCli
                dtTempSort = oDataDocSub3.dt
            Case My.Settings.ColIdTProject
                dtTempSort = oDataDocSub4.dt
        End Select
        oCDgeGen.setTempSort(columnName, dtTempSort, oDataEntity.dt, direction)
    End Sub

    'ouvre le menu contextuel
    Private Sub oCDgeGen_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles oCDgeGen.CellMouseClick
        Dim posCms As Rectangle
        ' An empty grid never shows the menu, even if a header is clicked.
        If oCDgeGen.RowCount <= 0 Then Return
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Stores the clicked column so the cms2 item handlers know which column they act on.
            cms2IndexColumn = e.ColumnIndex

            ' When there is a current row, the menu is placed from that row's cell in the clicked
            ' column, not from the clicked row. getPosCell3 and getPosCell are called late-bound
            ' through sender.
            If oCDgeGen.Rows.Count > 0 And Not IsNothing(oCDgeGen.CurrentRow) Then
                posCms = sender.getPosCell3(e.ColumnIndex, oCDgeGen.CurrentRow.Index, True)
            Else
                posCms = sender.getPosCell(e.ColumnIndex, True)
            End If

            ' AndAlso keeps a header click (RowIndex -1) from indexing Rows, which hides the four
            ' items.
            If e.RowIndex >= 0 AndAlso oCDgeGen.Rows(e.RowIndex).Cells(My.Settings.ColModeSearch).Value = 1 Then
                cms2Item5.Visible = True
                cms2Item6.Visible = True
                cms2Item9.Visible = True
                cms2Item111.Visible = True
            Else
                cms2Item5.Visible = False
                cms2Item6.Visible = False
                cms2Item9.Visible = False
                cms2Item111.Visible = False
            End If
            ' e.X and e.Y are relative to the cell, so adding them to the cell rectangle places
            ' the menu at the mouse point on the form.
            cms2.Show(Me, New Point(posCms.X + e.X, posCms.Y + e.Y))
            MForm.FlushMouseMessages()
        End If
    End Sub

    Private Sub oCDgeGen_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles oCDgeGen.CellMouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Acts only on a left-button release over a data cell of the attachment column,
            ' because header indices of -1 stop the check before any indexing.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso oCDgeGen.Columns(e.ColumnIndex).DataPropertyName = My.Settings.ColIdTAttach Then
                ' The DBNull test comes before the string comparison. An empty string opens
                ' nothing.
                If Not IsDBNull(oCDgeGen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    If oCDgeGen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> vbNullString Then
                        ' With UseShellExecute the value is opened by its associated program, and
                        ' ErrorDialog shows a system dialog if it can't be opened. Using disposes
                        ' only the Process object, and the started program keeps running.
                        Using oProcess As New System.Diagnostics.Process()
                            oProcess.StartInfo.FileName = oCDgeGen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                            oProcess.StartInfo.ErrorDialog = True
                            oProcess.StartInfo.UseShellExecute = True

                            oProcess.Start()
                        End Using

                    End If
                End If
            End If
        End If
    End Sub

    Private Sub oCDgeGen_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles oCDgeGen.CellMouseEnter
        If e.RowIndex <= -1 Then Return
        ' A hand cursor appears only when the value compares greater than "0" as a string. For
        ' example, "C:\a.pdf" qualifies because 'C' sorts after '0', but an empty string does not.
        If oCDgeGen.Columns(e.ColumnIndex).DataPropertyName = My.Settings.ColIdTAttach Then
            If Not IsDBNull(oCDgeGen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                If oCDgeGen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "0" Then

                    oCDgeGen.Cursor = Cursors.Hand
                End If
            End If

        End If
    End Sub

    'ReInit le curseur
    Private Sub oCDgeGen_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles oCDgeGen.CellMouseLeave
        ' Uses the same test as CellMouseEnter, so the cursor is reset only on cells where it was
        ' changed.
        If e.RowIndex <= -1 Then Return
        If oCDgeGen.Columns(e.ColumnIndex).DataPropertyName = My.Settings.ColIdTAttach Then
            If Not IsDBNull(oCDgeGen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                If oCDgeGen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value > "0" Then

                    oCDgeGen.Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub


    'renvoie vrai si trouve
    Public Function pointIdTDoc(ByVal lastFirstInd As Integer) As Boolean

        ' Returns True if any grid row's ColIdTDoc, converted with CStr, is found in
        ' MGen.alReturnIdTDoc. ArrayList.Contains uses Equals, so the ids must be stored as
        ' strings. A boxed Integer 5 would not match "5".
        Dim findCable As Boolean = False
        Dim indInListRow As Integer
        If IsNothing(MGen.alReturnIdTDoc) Then Return findCable
        If MGen.alReturnIdTDoc.Count <= 0 Then Return findCable

        indInListRow = -1
        oCDgeGen.SuspendLayout()

        ' A non-negative lastFirstInd scrolls back to that row and keeps the first displayed
        ' column.
        If lastFirstInd >= 0 Then
            oCDgeGen.FirstDisplayedCell = oCDgeGen.Rows(lastFirstInd).Cells(oCDgeGen.FirstDisplayedCell.ColumnIndex)
        End If

        Dim alIndexRowtoColor As New ArrayList
        Dim strIdTDoc As String
        Dim i As Integer

        For i = 0 To oCDgeGen.Rows.Count - 1
            strIdTDoc = CStr(oCDgeGen.Rows(i).Cells(My.Settings.ColIdTDoc).Value)
            If MGen.alReturnIdTDoc.Contains(strIdTDoc) Then
                alIndexRowtoColor.Add(i)
            End If
        Next

        If alIndexRowtoColor.Count > 0 Then
            ' lockShowDoc stays True only while the current cell and selection change. It is reset
            ' before showDoc is called directly for the chosen row.
            lockShowDoc = True
            ' The last match becomes current. For matches at rows 2, 7 and 9, row 9 is current and
            ' all three rows are marked Selected.
            indInListRow = CInt(alIndexRowtoColor(alIndexRowtoColor.Count - 1))

            oCDgeGen.CurrentCell = oCDgeGen.Rows(indInListRow).Cells(oCDgeGen.FirstDisplayedCell.ColumnIndex)

            Dim j As Integer
            For j = 0 To alIndexRowtoColor.Count - 1
                oCDgeGen.Rows(CInt(alIndexRowtoColor(j))).Selected = True
            Next

            ' Scrolls only when the chosen row is off screen.
            If oCDgeGen.Rows(indInListRow).Displayed = False Then
                oCDgeGen.FirstDisplayedCell = oCDgeGen.Rows(indInListRow).Cells(oCDgeGen.FirstDisplayedCell.ColumnIndex)
            End If

            lockShowDoc = False
            showDoc(CInt(oCDgeGen.Rows(indInListRow).Cells(My.Settings.ColIdTDoc).Value))
            findCable = True
        End If

        oCDgeGen.ResumeLayout()
        ' The id list is used once and emptied whether or not a row matched. The early returns
        ' leave it untouched.
        MGen.alReturnIdTDoc.Clear()
        alIndexRowtoColor.Clear()
        alIndexRowtoColor = Nothing

        Return findCable
    End Function

    'context menu (menu contextuel clic droit)
    Private Sub cms1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cms1.Opening
        ' Item 7's visibility is recalculated only while it is enabled. It shows for the date and
        ' number columns, the attachment, contact, CDoc, CCli and client columns, or for any
        ' column while filtreDoublons is set.
        If cms1Item7.Enabled Then
            If oCDgeGen.Columns(cms1IndexColumn).Name = ColdocdDate Or oCDgeGen.Columns(cms1IndexColumn).Name = ColdocdDate2_2 Or oCDgeGen.Columns(cms1IndexColumn).Name = ColdoccNum3 Or oCDgeGen.Columns(cms1IndexColumn).Name = ColdoccNum Or oCDgeGen.Columns(cms1IndexColumn).Name = ColdoccNum2 Or oCDgeGen.Columns(cms1IndexColumn).Name = ColdoccNumP Or oCDgeGen.Columns(cms1IndexColumn).DataPropertyName = My.Settings.ColIdTAttach Or oCDgeGen.Columns(cms1IndexColumn).DataPropertyName = My.Settings.ColIdTContact Or oCDgeGen.Columns(cms1IndexColumn).DataPropertyName = ColDocCDoc Or oCDgeGen.Columns(cms1IndexColumn).DataPropertyName = ColDocCCli Or oCDgeGen.Columns(cms1IndexColumn).DataPropertyName = My.Settings.ColIdTClient Or filtreDoublons Then
                cms1Item7.Visible = True
            Else
                cms1Item7.Visible = False
            End If
        End If

    End Sub

    'recuperation du nom de la colonne selectionnee pour changement
    Private Sub cms1Item1_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms1Item1.DropDownOpening
        ' Fills the rename box with the header text of the column the menu was opened on.
        cms1Item11.TextBox.Text = oCDgeGen.Columns(cms1IndexColumn).HeaderText
    End Sub


    'changement du nom de colonne selectionnee
    Private Sub cms1Item11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms1Item11.LostFocus
        ' Commits the rename when the box loses focus. paramChange is set only if the text really
        ' differs, so opening and leaving without editing marks nothing.
        If oCDgeGen.Columns(cms1IndexColumn).HeaderText <> sender.TextBox.Text Then
            oCDgeGen.Columns(cms1IndexColumn).HeaderText = sender.TextBox.Text
            oCDgeGen.paramChange = True
        End If
    End Sub
End Class
