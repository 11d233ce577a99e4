' Handles the two right-click menus of the search-result grid oCDgeGen: cms1 renames a column
' header, opens a column chooser or resets the column layout, and cms2 acts on the document in the
' current row. Renaming a header or confirming the chooser sets the grid's paramChange flag, and a
' successful reset clears it. The grid's CellMouseClick handler prepares cms2 before showing it,
' relabelling items by document type, toggling sub-items and enabling or disabling editing items.
' The cms2 item handlers run only when isOnlyOneDocSelected accepts the selected row count, and
' they read their ids from the current row's cells.
Imports Projet2Library
Imports System.Data
Imports Projet2.myDoc3DLibWeb
Imports Projet2.My.Resources
Imports QlmLicenseLib
Imports System.Drawing.Printing
Imports Projet2.QlmLicense

Partial Public Class frmDocSearchResult
    Inherits System.Windows.Forms.Form

#Region "menu contextuel cms1"


    Private Sub cms1Item1_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item1.DropDownOpening
        ' Prefills the rename box with the current header of the targeted column, so
        ' cms1IndexColumn must already hold a valid column index when the submenu opens.
        cms1Item11.TextBox.Text = oCDgeGen.Columns(cms1IndexColumn).HeaderText
    End Sub


    ' changement du nom de la colonne
    Private Sub cms1Item11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms1Item11.LostFocus
        ' The new name is committed when the box loses focus. Comparing first keeps an unchanged
        ' name from flagging the layout as modified.
        If oCDgeGen.Columns(cms1IndexColumn).HeaderText <> sender.TextBox.Text Then
            oCDgeGen.Columns(cms1IndexColumn).HeaderText = CStr(sender.TextBox.Text)
            oCDgeGen.paramChange = True
        End If
    End Sub


    ' Choix des colonnes en affichage
    Private Sub cms1Item2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item2.Click
        ' A negative index means no column is targeted, so the menu item does nothing.
        If cms1IndexColumn >= 0 Then
            Dim nom As String = oCDgeGen.Columns(cms1IndexColumn).HeaderText.Trim()

            ' The dialog gets the grid's column collection, and after OK that same collection is
            ' passed to setParamColumn to save the choices.
            Dim frmColV = New DlgColDisplay(oCDgeGen.Columns)
            Dim pos As Point = Me.PointToClient(New Point(CInt(sender.GetCurrentParent.Bounds.Right),
                CInt(sender.GetCurrentParent.Bounds.Bottom)))
            ' Places the dialog at the top-left corner of the menu strip that raised the click.
            frmColV.VLeft = CInt(sender.GetCurrentParent.Bounds.Left)
            frmColV.VTop = CInt(sender.GetCurrentParent.Bounds.Top)

            frmColV.ShowDialog()
            If frmColV.DialogResult = DialogResult.OK Then
                oCDgeGen.oDataTypeParam.setParamColumn(oCDgeGen.Columns)
                oCDgeGen.paramChange = True
            End If
            ' Forms shown with ShowDialog are not disposed on close, so the dialog is released
            ' here.
            frmColV.Dispose()
        End If
    End Sub

    Private Sub cms1Item5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item5.Click
        showHelp(Me, "colConfig")
    End Sub

    ' retour aux réglages par défaut -> toutes les colonnes
    Private Sub cms1Item6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item6.Click
        If cms1IndexColumn >= 0 Then
            ' The list is rebuilt and the settings reloaded with getDataParam(-1, 1) only when
            ' resetDataParam(0) reports success. paramChange is cleared because the layout now
            ' comes from the stored parameters.
            If oCDgeGen.resetDataParam(0) Then
                resetDocList()
                oCDgeGen.getDataParam(-1, 1)
                oCDgeGen.paramChange = False
            End If
        End If

    End Sub
#End Region

#Region "menu contextuel cms2"


    Private Sub oCDgeGen_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles oCDgeGen.CellMouseClick

        Dim i, idDoc As Integer
        Dim rect As Rectangle
        Dim idTypeDoc As Integer

        ' Only a right click opens cms2; other buttons leave the grid's normal behaviour alone.
        If (e.Button = MouseButtons.Right) Then

            ' recherche colonne concernée
            cms2IndexColumn = e.ColumnIndex

            ' The menu is anchored on the current row's cell in the clicked column, not on the
            ' clicked row's cell. With no usable row it is anchored on the whole column.
            If (oCDgeGen.Rows.Count > 0 AndAlso Not oCDgeGen.CurrentRow.IsNewRow) Then
                rect = CType(sender.GetCellDisplayRectangle(e.ColumnIndex, oCDgeGen.CurrentRow.Index, True), Rectangle)
            Else
                rect = CType(sender.GetColumnDisplayRectangle(e.ColumnIndex, True), Rectangle)
            End If

            ' With no current row, idDoc becomes -1. The menu is then shown without relabelling or
            ' re-enabling, so items keep the state from the previous opening.
            idDoc = If(IsNothing(oCDgeGen.CurrentRow), -1, CInt(oCDgeGen.CurrentRow.Cells(DataGridFieldName.IDTAB).Value))

            If idDoc >= 0 Then

                ' recherche id du type de document concerné
                idTypeDoc = getTypeDoc(idDoc)

                ' These two type ids switch items 6, 8, 9 and 10 to their model wording; every
                ' other type gets the document wording.
                If idTypeDoc = 13 Or idTypeDoc = 31 Then
                    cms2Item6.Text = oDataRsx.GetDataRsx(DataRsx.R_VIEWPDFMODEL)
                    cms2Item8.Text = oDataRsx.GetDataRsx(DataRsx.R_VIEWFILEMODEL)
                    cms2Item9.Text = oDataRsx.GetDataRsx(DataRsx.R_VIEWEXCELMODEL)
                    cms2Item10.Text = oDataRsx.GetDataRsx(DataRsx.R_MOVEMODEL)

                    ' si tableau personnalisé -> liste des champs modifiables
                    If oCDgeGen.CurrentRow.Cells(DataGridFieldName.PERSO).Value = 1 Then
                        ' For the model types, the four sub-items appear only when the row's PERSO
                        ' cell equals 1.
                        cms2Item61.Visible = True
                        cms2Item81.Visible = True
                        cms2Item91.Visible = True
                        cms2Item101.Visible = True
                    Else
                        cms2Item61.Visible = False      ' visualisation du pdf
                        cms2Item81.Visible = False      ' visualisation doc dans Word/Excel
                        cms2Item91.Visible = False      ' visualisation fichier excel
                        cms2Item101.Visible = False
                    End If
                Else
                    cms2Item6.Text = oDataRsx.GetDataRsx(DataRsx.R_VIEWPDF)
                    cms2Item8.Text = oDataRsx.GetDataRsx(DataRsx.R_VIEWFILE)
                    cms2Item9.Text = oDataRsx.GetDataRsx(DataRsx.R_VIEWEXCEL)
                    cms2Item10.Text = oDataRsx.GetDataRsx(DataRsx.R_MOVEDOC)
                    cms2Item61.Visible = False      ' visualisation du pdf
                    cms2Item81.Visible = False      ' visualisation doc dans Word/Excel
                    cms2Item91.Visible = False      ' visualisation fichier excel
                    cms2Item101.Visible = False
                End If

                ' accés au menu
                cms2Item4.Enabled = True
                ' These four items are re-enabled on every opening so that a disable from an
                ' earlier opening does not persist.
                cms2Item11.Enabled = True
                cms2Item7.Enabled = True
                cms2Item5.Enabled = True

                ' recherche des fichiers documents
                For i = 0 To oCDgeGen.SelectedRows.Count - 1
                    ' Any selected row with a positive GtsEmgpId value disables the four items,
                    ' and the loop stops at the first match. A null or zero value leaves them
                    ' enabled; for example, rows holding Nothing, 0 and 5 disable them at the
                    ' third row.
                    If Not IsNothing(oCDgeGen.SelectedRows(i).Cells(GtsEmgpId).Value) Then
                        If oCDgeGen.SelectedRows(i).Cells(GtsEmgpId).Value > 0 Then
                            cms2Item4.Enabled = False
                            cms2Item11.Enabled = False
                            cms2Item7.Enabled = False
                            cms2Item5.Enabled = False
                            Exit For
                        End If
                    End If
                Next
            End If

            cms2.Show(Me, New Point(rect.X + e.X, rect.Y + e.Y))

        End If
    End Sub


    ''' <summary>
    ''' Opens the document-choice dialog for the current row's IDDOC value. The other handlers here
    ''' use IDTAB instead.
    ''' </summary>
    Private Sub cms2Item1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item1.Click
        Dim frmExp As frmDocChoice
        Dim idDoc As Integer
        Dim oDocExp As DocChoice
        Dim rsxName As String

        If isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            idDoc = CInt(oCDgeGen.CurrentRow.Cells(DataGridFieldName.IDDOC).Value)

            rsxName = My.Resources.ResourceManager.BaseName
            ' The resource reader is built from the application's resource base name and current
            ' UI culture, so labels follow the user's language.
            oDocExp = New DocChoice(New DataRsx(rsxName.Trim(), DataRsx.R_IMPEXPDOC,
                        GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name)))
            oDocExp.init(True)

            frmExp = New frmDocChoice(False, True, False, False, True, False, False, False, True, oDocExp, True, _lvmd3d, idDoc, Nothing)

            frmExp.Text = oDataRsx.GetDataRsx(DataRsx.R_LISTDOC)
            frmExp.ShowDialog()
            frmExp.Dispose()

            oDocExp = Nothing
        End If
    End Sub

    ' visualiser le fichier du document
    Private Sub cms2Item2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item2.Click
        Dim idDoc As Integer

        If isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            ' A negative id stops the viewer; otherwise the file name from the same row and the
            ' m_bufFilterMc filter are passed along.
            idDoc = CInt(oCDgeGen.CurrentRow.Cells(DataGridFieldName.IDTAB).Value)
            If idDoc >= 0 Then
                viewFileDoc(Me, idDoc, m_bufFilterMc, CStr(oCDgeGen.CurrentRow.Cells(DataGridFieldName.FILENAME).Value), _lvmd3d)
            End If
        End If
    End Sub


    Private Sub cms2Item3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item3.Click

    End Sub

    ''' <summary>
    ''' Reloads the document behind the selected row and builds its type parameters and four
    ''' sub-type lookups keyed on idTDocType. It then runs updateDoc and, on success, refreshes the
    ''' search-result row. Finally it restores the view sort and disposes the helpers.
    ''' </summary>
    Private Sub cms2Item4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item4.Click
        Dim filterDocId As Integer
        Dim iRowDocId As Integer
        Dim iSearchDocId As Integer
        Dim iRowIndex As Integer
        Dim oDocExp As DocChoice
        Dim WebDataDocSRV, MyDataDocSRV, MyDataDocSRVMfields, MyDataDocMfields As DataDocSub
        Dim oDataTypeParam As DataTypeParam
        Dim dr As DataRow
        Dim bufDvSort As String
        Dim iFind As Integer
        Dim rsxName As String

        If isOnlyOneDocSelected(oCDgeGen.SelectedRows.Count) Then
            iSearchDocId = CInt(oCDgeGen.CurrentRow.Cells(DataGridFieldName.IDTAB).Value)
            If iSearchDocId >= 0 Then
                rsxName = My.Resources.ResourceManager.BaseName
                oDocExp = New DocChoice(New DataRsx(rsxName.Trim(), DataRsx.R_IMPEXPDOC,
                            GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name)))
                oDocExp.init(True)

                ' If the document cannot be loaded, nothing is built or updated. Of the ids copied
                ' below, only idTDocType drives the lookups in this method.
                If MData.oDataDoc.getDocumentFromDocFile(iSearchDocId) Then
                    oDocExp.idTentityDocType = MData.oDataDoc.getCurrentidTentityDocType
                    oDocExp.idTentityDoc = MData.oDataDoc.getCurrentidTentityDoc
                    oDocExp.idTContactDoc = MData.oDataDoc.getCurrentidTContactDoc

                    oDocExp.idTDocType = MData.oDataDoc.getCurrentidTDocType
                    oDocExp.idTDocClass1 = MData.oDataDoc.getCurrentidTDocClass1
                    oDocExp.idTDocClass2 = MData.oDataDoc.getCurrentidTDocClass2

                    oDataTypeParam = New DataTypeParam(CStr(MData.oDataSettings.getSettingsVal(DataVueUtilisateur.S_DATABASE, DataVueUtilisateur.S_CONNECTION, DataVueUtilisateur.S_PARAM)),
                                    DataTypeParam.T_TYPEPARAM, DataTypeParam.F_DTYID, DataTypeParam.F_PARAM)

                    oDataTypeParam.getDataTypeParam(1, oDocExp.idTDocType)
                    WebDataDocSRV = New DataDocSub(CStr(MData.oDataSettings.getSettingsVal(DataVueUtilisateur.S_GENERAL, DataVueUtilisateur.S_PATHS, DataVueUtilisateur.S_IMPORTDOC)),
                                    DataDocSub.T_WEBDOCSRV, DataDoc.F_DTYID, DataDocSub.F_WEBDOCSRV)

                    WebDataDocSRV.getDocSubType(oDocExp.idTDocType)
                    MyDataDocSRV = New DataDocSub(CStr(MData.oDataSettings.getSettingsVal(DataVueUtilisateur.S_SERVER, DataVueUtilisateur.S_CONNECTION, DataVueUtilisateur.S_DOCSRV)),
                                    DataDocSub.T_DOCSRV, DataDocSub.F_DTYSRVID, DataDocSub.F_DOCSRV)

                    MyDataDocSRV.getDocSubType(oDocExp.idTDocType)
                    MyDataDocSRVMfields = New DataDocSub(CStr(MData.oDataSettings.getSettingsVal(DataVueUtilisateur.S_WEB, DataVueUtilisateur.S_MFIELDS, DataVueUtilisateur.S_DOCSRVMFIELDS)),
                                    DataDocSub.T_DOCSRVMFIELDS, DataDocSub.F_MFDTYID, DataDocSub.F_DOCSRVMFIELDS)

                    MyDataDocSRVMfields.getDocSubType(oDocExp.idTDocType)
                    MyDataDocMfields = New DataDocSub(CStr(MData.oDataSettings.getSettingsVal(DataVueUtilisateur.S_SERVER, DataVueUtilisateur.S_CONNECTION, DataVueUtilisateur.S_DOCSRV)),
                                    DataDocSub.T_DOCMFIELDS, DataDoc.F_DTYID, DataDocSub.F_DOCMFIELDS)

                    MyDataDocMfields.getDocSubType(oDocExp.idTDocType)
                    ' The update targets the document of the searched file.
                    filterDocId = MData.oDataDoc.getCurrentidTDoc
                    iRowDocId = iSearchDocId

                    ' iRowIndex is the row's position in the table's Rows collection, not in its
                    ' sorted view. It is passed to updateDoc as both index arguments.
                    dr = MData.oDataDoc.dt.Select("ID = " & filterDocId)(0)

                    iRowIndex = MData.oDataDoc.dt.Rows.IndexOf(dr)
                    ' DataView.Find needs the view sorted on the searched key, so the sort is
                    ' saved, forced to ID, and put back afterwards.
                    bufDvSort = MData.oDataDoc.dt.DefaultView.Sort
                    MData.oDataDoc.dt.DefaultView.Sort = "ID"

                    iFind = MData.oDataDoc.dt.DefaultView.Find(filterDocId)
                    ' A result above zero marks notes as changed. It also refreshes the result row
                    ' from the document; for example, file row 57 that belongs to document 12
                    ' gives updateDocRes(12, 57).
                    If updateDoc(Me, iRowIndex, iRowIndex, filterDocId, oDataTypeParam, MData.oDataDoc,
                           WebDataDocSRV, MyDataDocSRV, MyDataDocSRVMfields, MyDataDocMfields,
                           CStr(MData.oDataSettings.getSettingsVal(DataVueUtilisateur.S_GENERAL, DataVueUtilisateur.S_PATHS, DataVueUtilisateur.S_IMPORTDOC)),
                           CStr(MData.oDataSettings.getSettingsVal(DataVueUtilisateur.S_GENERAL, DataVueUtilisateur.S_PATHS, DataVueUtilisateur.S_PATHFILEMETHOD)),
                           GdLicense, GdLicenseTessera, liZipFile,
                           CStr(MData.oDataSettings.getSettingsVal(DataVueUtilisateur.S_GENERAL, DataVueUtilisateur.S_GRAPHICS, DataVueUtilisateur.S_DIRGRAPH)),
                           TempDirPdf, pwdZipFile) > 0 Then
                        NotesChanged = True
                        oDataDocSearchRes.updateDocRes(filterDocId, iRowDocId)
                    End If

                    ' The saved sort is restored whether or not the update succeeded, so other
                    ' readers of the default view keep their order.
                    MData.oDataDoc.dt.DefaultView.Sort = bufDvSort
                    ' All five helpers built above are disposed here, on both the success and the
                    ' no-change path.
                    oDataTypeParam.dispose()
                    oDataTypeParam = Nothing

                    WebDataDocSRV.dispose()
                    WebDataDocSRV = Nothing
                    MyDataDocSRV.dispose()
                    MyDataDocSRV = Nothing

                    MyDataDocSRVMfields.dispose()
                    MyDataDocSRVMfields = Nothing
                    MyDataDocMfields.dispose()
                    MyDataDocMfields = Nothing
                End If

                oDocExp = Nothing
            End If
        End If
    End Sub

#End Region

End Class
