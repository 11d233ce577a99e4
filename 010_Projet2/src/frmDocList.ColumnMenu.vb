' Handlers for the column context menu of the document grid oCDgeGen, each acting on the column
' whose index is in cms1IndexColumn. The handlers let the user choose which columns are shown,
' reset the column layout, filter the list to rows with duplicate values in a column, edit the
' choice list behind certain columns, and open help. Column layout changes go through oCDgeGen's
' setDataParam and getDataParam, and the paramChange flag records whether the layout differs from
' the stored one. Filtering works only on the DefaultView of MData.oDataDoc.dt, so the underlying
' rows stay unchanged.
Imports System.Text
Imports myDoc3D
Imports myDoc3DLibrary
Imports myDoc3DLibWeb
Imports myDoc3DLibMail
imports myDoc3DLibScan
Imports myDoc3DLibPdf
Imports Projet2Library

Partial Public Class frmDocList
    Inherits System.Windows.Forms.Form

    '20160823

    Private Sub cms1Item2_Click(sender As Object, e As EventArgs) Handles cms1Item2.Click
        ' A negative index means no column was hit when the menu opened, so the click does
        ' nothing.
        If cms1IndexColumn >= 0 Then
            ' Column settings are stored per document type, so the dialog opens only when a type
            ' is chosen (id above zero); otherwise a message is shown.
            If MData.oDocChoice.idTDocType > 0 Then
                Dim coloCol As DataGridViewColumnCollection = oCDgeGen.Columns
                Dim oDlgColDisplay As New DlgColDisplay(coloCol)
                ' The dialog is placed at the menu owner's screen position, then adjusted by
                ' setDlgPos relative to this form.
                Dim coord As Point = New Point(CInt(sender.Owner.Location.X), CInt(sender.Owner.Location.Y))
                coord = DlgListeChoix.setDlgPos(Me, coord)
                With oDlgColDisplay
                    .VLeft = coord.X
                    .VTop = coord.Y
                    .ShowDialog()
                    If .DialogResult = Windows.Forms.DialogResult.OK Then
                        ' Column choices are saved only on OK, and paramChange is raised so the
                        ' grid is known to differ from its loaded settings.
                        oCDgeGen.setDataParam()
                        oCDgeGen.paramChange = True
                    End If
                    .Dispose()
                End With
            Else
                oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(1709634446), oDataRsx.GetDataRsx(512233971), False)
                oDlgQuestion.ShowDialog()
            End If
        End If
    End Sub

    Private Sub cms1Item6_Click(sender As Object, e As EventArgs) Handles cms1Item6.Click '20120520 OK
        If cms1IndexColumn >= 0 Then
            ' Restores the stored column settings for the current document type; when this returns
            ' True, the image data is reset as well before the list is reloaded.
            If (oCDgeGen.resetDataParam(MData.oDocChoice.idTDocType)) Then
                Me.resetDataImg()
            End If
            Me.updateData()
            Me.resetDocList()
            ' The settings are reloaded with mode 2 and the grid is refilled from the data table;
            ' paramChange is then cleared because the layout again matches what is stored.
            oCDgeGen.getDataParam(MData.oDocChoice.idTDocType, 2) '20120520 OK
            oCDgeGen.actualize(MData.oDataDoc.dt)
            oCDgeGen.paramChange = False
        End If
    End Sub

    ''' <summary>
    ''' Holds the message dialog shared by the handlers for their notices.
    ''' </summary>
    Dim oDlgQuestion As DlgQuestion

    ''' <summary>
    ''' Toggles a duplicate filter: the first click keeps only rows whose value in the clicked
    ''' column also appears in another row, and the next click clears the filter and restores the
    ''' title.
    ''' </summary>
    Private Sub cms1Item7_Click(sender As Object, e As EventArgs) Handles cms1Item7.Click
        Dim oSB As New StringBuilder

        ' The flag and menu text are switched before the column check, so the menu stays in filter
        ' mode even when no column was hit.
        If Not filtreDoublons Then
            filtreDoublons = True

            cms1Item7.Text = oDataRsx.GetDataRsx(1709634140)

            If cms1IndexColumn >= 0 Then
                colTextDoublon = oCDgeGen.Columns(cms1IndexColumn).HeaderText

                Dim colName As String = oCDgeGen.Columns(cms1IndexColumn).DataPropertyName
                MData.oDataDoc.dt.DefaultView.RowFilter = ""
                Dim sSortOld As String = MData.oDataDoc.dt.DefaultView.Sort
                ' Sorting by the column puts equal values next to each other, so duplicates are
                ' found by comparing each row with the one before it. Example: sorted values A(id
                ' 4), A(id 9), B(id 2), B(id 7), C(id 5) give "4,9,2,7".
                MData.oDataDoc.dt.DefaultView.Sort = colName

                Dim bFirst As Boolean
                Dim valIndex As Object
                Dim idDoc As Integer
                Dim iRow As Integer
                If MData.oDataDoc.dt.DefaultView.Count > 0 Then
                    valIndex = MData.oDataDoc.dt.DefaultView.Item(0).Item(colName)
                    idDoc = CInt(MData.oDataDoc.dt.DefaultView.Item(0).Item("id"))
                    bFirst = True
                    For iRow = 1 To MData.oDataDoc.dt.DefaultView.Count - 1
                        ' Rows with a null value are never counted as duplicates. Both null checks
                        ' must pass before the values are compared.
                        If (Not IsDBNull(MData.oDataDoc.dt.DefaultView.Item(iRow).Item(colName)) And Not IsDBNull(valIndex)) AndAlso valIndex = MData.oDataDoc.dt.DefaultView.Item(iRow).Item(colName) Then
                            ' bFirst makes the first row of a run of equal values be added once,
                            ' when its first match is found, before the matching row itself.
                            If bFirst Then
                                If oSB.Length > 0 Then
                                    oSB.Append(",")
                                End If
                                oSB.Append(idDoc)
                                bFirst = False
                            End If
                            idDoc = CInt(MData.oDataDoc.dt.DefaultView.Item(iRow).Item("id"))
                            If oSB.Length > 0 Then
                                oSB.Append(",")
                            End If
                            oSB.Append(idDoc)
                        Else
                            ' A different value starts a new run, and that row becomes the one
                            ' later rows are compared with.
                            bFirst = True
                            valIndex = MData.oDataDoc.dt.DefaultView.Item(iRow).Item(colName)
                            idDoc = CInt(MData.oDataDoc.dt.DefaultView.Item(iRow).Item("id"))
                        End If
                    Next
                End If

                If oSB.Length > 0 Then
                    ' Only the collected ids remain visible, and the title shows which column is
                    ' filtered.
                    MData.oDataDoc.dt.DefaultView.RowFilter = "id IN (" & oSB.ToString & ")"

                    valTitre = MData.oDocChoice.getTitle() & " - " & oDataRsx.GetDataRsx(63152634) & ": " & colTextDoublon

                    oCDgeGen.initTitleLabel(lbCdgeGen, valTitre.ToString)
                Else
                    ' No duplicates were found, so the user is told which column was checked and
                    ' no filter is applied.
                    oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(1062258451), oDataRsx.GetDataRsx(1709634139) & " " & colTextDoublon, False)
                    oDlgQuestion.ShowDialog()
                End If
            End If
            ' Leaves here so the title and filter reset below run only when the filter is being
            ' turned off.
            Exit Sub

        Else
            filtreDoublons = False
            colTextDoublon = ""
            cms1Item7.Text = oDataRsx.GetDataRsx(303915507)
            valTitre = MData.oDocChoice.getTitle()

        End If

        oCDgeGen.initTitleLabel(lbCdgeGen, valTitre.ToString)
        MData.oDataDoc.dt.DefaultView.RowFilter = ""

    End Sub

    ''' <summary>
    ''' Opens the choice list editor matching the clicked column's name and the current document
    ''' type. On OK, pending changes are committed and the grid is redrawn; otherwise they are
    ''' rejected.
    ''' </summary>
    Private Sub cms1Item3_Click(sender As Object, e As EventArgs) Handles cms1Item3.Click
        Dim frm As DlgListeChoix
        If oCDgeGen.Columns(cms1IndexColumn).Name = "ico_exp_suivant.png" Then
            frm = New DlgListeChoix(dbDocSub1ColName, MData.oDocChoice.idTDocType, oDataDocSub1, oCDgeGen.Columns(cms1IndexColumn).HeaderText)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then

                oDataDocSub1.UpdateChange()
                oCDgeGen.Refresh()
            Else
                oDataDocSub1.RejectChange()
            End If
            frm.Dispose()
        ElseIf oCDgeGen.Columns(cms1IndexColumn).Name = "picture" Then
            frm = New DlgListeChoix(dbDocSub2ColName, MData.oDocChoice.idTDocType, oDataDocSub2, oCDgeGen.Columns(cms1IndexColumn).HeaderText)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                oDataDocSub2.UpdateChange()
                oCDgeGen.Refresh()
            Else
                oDataDocSub2.RejectChange()
            End If
            frm.Dispose()
        ElseIf oCDgeGen.Columns(cms1IndexColumn).Name = "date" Then '20160823
            frm = New DlgListeChoix(dbDocSub3ColName, MData.oDocChoice.idTDocType, oDataDocSub3, oCDgeGen.Columns(cms1IndexColumn).HeaderText)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                oDataDocSub3.UpdateChange()
                oCDgeGen.Refresh()
            Else
                oDataDocSub3.RejectChange()
            End If
            frm.Dispose()
        ElseIf oCDgeGen.Columns(cms1IndexColumn).Name = "time" Then '20160823
            frm = New DlgListeChoix(dbDocSub4ColName, MData.oDocChoice.idTDocType, oDataDocSub4, oCDgeGen.Columns(cms1IndexColumn).HeaderText)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                oDataDocSub4.UpdateChange()
                oCDgeGen.Refresh()
            Else
                oDataDocSub4.RejectChange()
            End If
            frm.Dispose()
        End If
    End Sub

    Private Sub cms1Item5_Click(sender As Object, e As EventArgs) Handles cms1Item5.Click
        ' Opens help for this menu using its fixed help id.
        MHelp.showHelp(Me, 1062258452)
    End Sub


End Class
