' Event handlers and one helper for a document-choice form. Six grids act as cascading selectors:
' dgr1, dgr2 and dgr21 pick entity type, entity and contact, while dgr3, dgr4 and dgr5 pick
' document type and two class levels. Each pick writes its id into m_oDocChoice and resets every
' lower level to -1; category picks are also copied into the preferedidTdoc* fields. Arrow-key
' moves also call refreshData and refreshTableaux, but most mouse clicks only update ids. OK
' checks the combination before closing, Cancel hands the saved choice back, and setMajQQQ scans a
' data object's row states and may stamp database dates.
Imports System.Windows.Forms
Imports System.Drawing
Imports system.Drawing.Drawing2D
Imports system.Drawing.drawing2D.LinearGradientBrush
Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

#Region "Choix dans les Selecteurs de Categories"
    ''' <summary>
    ''' Returns the index of the last row whose first late-bound state equals DataRowState.Unchanged
    ''' and whose second equals DataRowState.Added, or -1 if no row does. For example, with rows 0
    ''' to 3 where only row 2 passes both tests, it returns 2. If no row passes the first test, no
    ''' settings are read and no dates are written. Every member access on oDataChoix is late bound,
    ''' so the object only needs to expose those members at run time.
    ''' </summary>
    Public Function setMajQQQ(ByVal oDataChoix As Object, ByVal idname As String) As Integer
        Dim versionDate As Date
        Dim dbConnectionString As String
        Dim ftree_number As Integer
        Dim rowscount As Integer
        Dim Row As Integer
        Dim restoreNoData As Boolean
        Dim rowArgs As Object()
        Dim copyBack As Boolean()
        Dim stateRow As Object
        Dim addedRow As Object
        'verifier sur le besoin de ré initialiser un data
        ftree_number = -1
        ' Set once any row passes the Unchanged test. It later triggers the database-date update,
        ' whether or not an Added row was also found.
        restoreNoData = False

        ' The upper bound is the late-bound member chain on oDataChoix, combined with 1 through
        ' MData.SubtractOrJoin and converted to Integer. The loop below includes this bound.
        rowscount = DataGridViewColumnColor2.ObjectToInteger(MData.SubtractOrJoin(frmMain.LateGetMember(frmMain.LateGetMember(frmMain.LateGetMember(oDataChoix, Nothing, CVol.Ⴈ(1709634206), New Object() {}, Nothing, Nothing, Nothing, 267, 289), Nothing, CVol.Ⴃ(1062258519), New Object() {}, Nothing, Nothing, Nothing, 178, 152), Nothing, My.MySettingsProperty.Ⴃ(512233564), New Object() {}, Nothing, Nothing, Nothing, 829, 791), 1, 111, 65), 730, 695)
        Row = 0

        ' A match on a later row overwrites ftree_number, so the last matching row wins.
        Do While Row <= rowscount

            ' The row index is passed in an argument array with a copy-back flag. The late-bound
            ' call may therefore write a changed index back into rowArgs(0).
            rowArgs = New Object() {Row}
            copyBack = New Boolean() {True}
            stateRow = frmMain.LateGetMember(frmMain.LateGetMember(oDataChoix, Nothing, My.MySettingsProperty.Ⴓ(63152444), New Object() {}, Nothing, Nothing, Nothing, 1012, 990), Nothing, My.MySettingsProperty.Ⴜ(303915317), rowArgs, Nothing, Nothing, copyBack, 979, 1017)
            ' If the call marked the argument as written back, Row takes the returned value. That
            ' value decides which index is recorded and where the loop goes next.
            If copyBack(0) Then
                Row = CInt(frmSettings.ConvertToType(MyRenderer.GetObjectValue(rowArgs(0), 433, 398), DlgSourceWeb.TypeFromHandle(GetType(Integer).TypeHandle, 823, 798), 360, 331))
            End If

            ' ObjectsEqual compares the late-bound member with DataRowState.Unchanged. The False
            ' argument is passed in the text-comparison position.
            If DlgRotateView.ObjectsEqual(frmMain.LateGetMember(stateRow, Nothing, CVol.Ⴈ(1709634205), New Object() {}, Nothing, Nothing, Nothing, 614, 588), DataRowState.Unchanged, False, 13, 22) Then
                restoreNoData = True

                rowArgs = New Object() {Row}
                copyBack = New Boolean() {True}
                ' Same by-reference pattern as above, but through a different member chain on
                ' oDataChoix for the same row index.
                addedRow = frmMain.LateGetMember(frmMain.LateGetMember(oDataChoix, Nothing, My.MySettingsProperty.Ⴗ(1378149092), New Object() {}, Nothing, Nothing, Nothing, 102, 76), Nothing, My.MySettingsProperty.Ⴓ(63152435), rowArgs, Nothing, Nothing, copyBack, 1005, 967)
                If copyBack(0) Then
                    Row = CInt(frmSettings.ConvertToType(MyRenderer.GetObjectValue(rowArgs(0), 631, 584), DlgSourceWeb.TypeFromHandle(GetType(Integer).TypeHandle, 59, 18), 681, 650))
                End If

                ' Only rows that pass both state tests set the returned index.
                If CSearchComb.ObjectsEqual(frmMain.LateGetMember(addedRow, Nothing, My.MySettingsProperty.Ⴃ(512233567), New Object() {}, Nothing, Nothing, Nothing, 341, 383), DataRowState.Added, False, 1011, 1013) Then
                    ftree_number = Row
                End If
            End If
            Row = Row + 1
        Loop

        ' Runs at most once after the scan. It refreshes the database name from settings and
        ' builds a connection string from it before loading the general database record.
        If restoreNoData Then
            MSql.DataBaseName = MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴜ(303915106), CVol.Ⴃ(1062258283), My.MySettingsProperty.Ⴓ(63152241))

            dbConnectionString = MData.oDataSettings.getSettingsVal(CVol.Ⴃ(1062258248), My.MySettingsProperty.Ⴓ(63152198), CVol.Ⴈ(1709634528))

            ' MSql.majConnectionString gets the database name just read from settings, so the two
            ' values stay paired.
            dbConnectionString = MSql.majConnectionString(MSql.DataBaseName, dbConnectionString)

            MData.oDataDbGen.getDbGen()
            ' One timestamp is captured and reused, so all three last-date entries get exactly the
            ' same value.
            versionDate = DateTime.Now
            MData.oDataDbGen.setLastDateDatabase(My.MySettingsProperty.Ⴃ(512233566), versionDate)
            MData.oDataDbGen.setLastDateDatabase(My.MySettingsProperty.Ⴜ(303915316), versionDate)
            MData.oDataDbGen.setLastDateDatabase(CVol.Ⴃ(1062258473), versionDate)
            versionDate = Nothing
        End If
        ' Returns -1 unless a row passed both state tests.
        Return ftree_number

    End Function

    ''' <summary>
    ''' Closes with OK only when the choice passes the check. Otherwise it shows an information
    ''' dialog and leaves this form open so the user can change the selection.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim ctrlData As Boolean
        Dim infoDialog As DlgInfo

        ' contrôle pour éviter qu'un droit sur la combo class1 ou class2
        ' ne favorise pas l'ajout d'un document ou l'ajout de la vue
        If m_useAsDlg And Not m_displayWhen Then
            ' The class check applies only when the form is used as a dialog and m_displayWhen is
            ' off. In every other mode the choice is accepted without it. All six selector ids are
            ' passed together, so the check sees the whole combination.
            If MData.oCtrPrf.CtrlClass(m_oDocChoice.idTentityDocType, m_oDocChoice.idTentityDoc, m_oDocChoice.idTContactDoc, m_oDocChoice.idTDocType, m_oDocChoice.idTDocClass1, m_oDocChoice.idTDocClass2) Then
                ctrlData = True
            Else
                ctrlData = False
            End If
        Else
            ctrlData = True
        End If
        ' DialogResult is set before Close, so the caller reading the result gets OK.
        If ctrlData Then
            DialogResult = Windows.Forms.DialogResult.OK
            If updateDate Then
            End If
            Close()
        Else
            ' ne pas envoyer directement le message box, mais un dialogue plus joli pour dire qu'il y a un probleme
            infoDialog = New DlgInfo(DlgBdPwd.GetRsxText(oDataRsx, My.MySettingsProperty.Ⴃ(512233627), 556, 566), DlgBdPwd.GetRsxText(oDataRsx, CVol.Ⴃ(1062258374), 535, 525))
            'Start the Form Centered on the Screen
            infoDialog.StartPosition = FormStartPosition.CenterScreen
            ' ShowDialog blocks until the info box is dismissed. The form is then closed and
            ' disposed here, because a modal form is not disposed automatically.
            infoDialog.ShowDialog()
            infoDialog.Close()
            infoDialog.Dispose()
            infoDialog = Nothing
        End If
    End Sub 'OK_Button_Click

    ''' <summary>
    ''' Before the Cancel result is set, m_oDocChoice and oDocChoiceSave are handed to
    ''' DlgParamScan.CopyChoiceFrom. This undoes ids that the selector handlers changed while the
    ''' form was open.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Le cancel doit retourner la valeur d'entrée
        DlgParamScan.CopyChoiceFrom(m_oDocChoice, oDocChoiceSave, 97, 38)

        ' Sets the Cancel result through a helper before closing, so the caller sees Cancel and
        ' not a result left over from earlier.
        CDocFileTrouv.SetFormDialogResult(Me, Windows.Forms.DialogResult.Cancel, 48, 93)

        If updateDate Then
        End If
        Close()

    End Sub

    ''' <summary>
    ''' Reads the checkbox state into enableTDocTypeFilter first, because the calls that follow use
    ''' the new filter state.
    ''' </summary>
    Private Sub chkTDocTypeFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTDocTypeFilter.Click
        If frmLogin.IsChecked(chkTDocTypeFilter, 618, 526) Then
            enableTDocTypeFilter = True
        Else
            enableTDocTypeFilter = False
        End If
        ' Order matters here: the preferred type is chosen first, then level-1 data is reloaded,
        ' then the tables are redrawn.
        selectPreferedTypeDoc()
        refreshData(1)
        refreshTableaux()
        ' The filter state is saved to settings only when m_displayAllWhat is off. In that mode
        ' the toggle lasts only for this form.
        If Not m_displayAllWhat Then
            MData.oDataSettings.setSettingsVal(My.MySettingsProperty.Ⴜ(303915319), CVol.Ⴃ(1062258474), My.MySettingsProperty.Ⴓ(63152434), enableTDocTypeFilter)
        End If

    End Sub

#End Region

#Region "display Custom Text"
    ''' <summary>
    ''' Each grid's CellPainting handler sets ClearTypeGridFit text rendering on the object obtained
    ''' from the event arguments, before the cell is drawn. The same line is repeated for dgr2,
    ''' dgr21, dgr3, dgr4 and dgr5.
    ''' </summary>
    Private Sub dgr1_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgr1.CellPainting
        My.MySettingsProperty.ႭႣ(e, 180, 138).TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
    End Sub

    Private Sub dgr2_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgr2.CellPainting
        My.MySettingsProperty.ႭႣ(e, 186, 132).TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
    End Sub

    Private Sub dgr21_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgr21.CellPainting
        My.MySettingsProperty.ႭႣ(e, 16, 46).TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
    End Sub

    Private Sub dgr3_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgr3.CellPainting
        My.MySettingsProperty.ႭႣ(e, 526, 560).TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
    End Sub

    Private Sub dgr4_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgr4.CellPainting
        My.MySettingsProperty.ႭႣ(e, 258, 316).TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
    End Sub

    Private Sub dgr5_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgr5.CellPainting
        My.MySettingsProperty.ႭႣ(e, 505, 455).TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
    End Sub

#End Region

#Region "Choix Materiel dans le Selecteur de Materiel"
    ''' <summary>
    ''' Clicking the label over the entity-type grid clears that level and both lower levels, the
    ''' entity and the contact.
    ''' </summary>
    Private Sub LbGrd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbGrd1.Click
        'FLVALIDE BOOT TRUE = ALL
        m_oDocChoice.idTentityDocType = -1
        m_oDocChoice.idTentityDoc = -1
        m_oDocChoice.idTContactDoc = -1

    End Sub

    ''' <summary>
    ''' Takes the entity type from the clicked row and resets entity and contact to -1, because they
    ''' belong to the previous type. Data is not reloaded here.
    ''' </summary>
    Private Sub dgr1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr1.Click

        ' Returns early when the late-bound value read from the sender grid is Nothing. This
        ' avoids reading a row from a grid with no usable selection.
        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, My.MySettingsProperty.Ⴗ(1378149205), New Object() {}, Nothing, Nothing, Nothing, 951, 925), 451, 508), 65, 63) Then
            Exit Sub
        End If
        ' sender is typed Object, so CurrentCell.RowIndex is resolved by late binding. The cell
        ' value is assigned without conversion.
        m_oDocChoice.idTentityDocType = dgr1.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴃ(512233565)).Value
        m_oDocChoice.idTentityDoc = -1
        m_oDocChoice.idTContactDoc = -1
        selectPreferedTypeDoc()

    End Sub

    ''' <summary>
    ''' KeyUp runs after an arrow key has already moved the current cell, so the row read here is
    ''' the newly reached one.
    ''' </summary>
    Private Sub dgr1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgr1.KeyUp

        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, CVol.Ⴈ(1709634203), New Object() {}, Nothing, Nothing, Nothing, 556, 518), 849, 878), 685, 723) Then
            Exit Sub
        End If
        ' Only Up and Down trigger a reload, at level 1 of refreshData. Other keys leave the
        ' choice unchanged.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            m_oDocChoice.idTentityDocType = dgr1.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴃ(512233565)).Value
            selectPreferedTypeDoc()
            refreshData(1)
            refreshTableaux()
        End If
    End Sub
#End Region

#Region "Choix Personne dans le Selecteur de Personnes"
    ''' <summary>
    ''' Clears the entity and its dependent contact, but keeps the entity type.
    ''' </summary>
    Private Sub LbGrd2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbGrd2.Click
        'FLVALIDE BOOT TRUE = ALL
        m_oDocChoice.idTentityDoc = -1
        m_oDocChoice.idTContactDoc = -1
    End Sub

    ''' <summary>
    ''' Picks the entity from the clicked row and clears the contact, which depends on it.
    ''' </summary>
    Private Sub dgr2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr2.Click

        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, CVol.Ⴃ(1062258475), New Object() {}, Nothing, Nothing, Nothing, 664, 690), 86, 105), 300, 338) Then
            Exit Sub
        End If
        m_oDocChoice.idTentityDoc = dgr2.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴃ(512233684)).Value
        m_oDocChoice.idTContactDoc = -1
        selectPreferedTypeDoc()

    End Sub

    ''' <summary>
    ''' Arrow-key version of the entity pick. It reloads level-1 data and redraws the tables.
    ''' </summary>
    Private Sub dgr2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgr2.KeyUp

        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, My.MySettingsProperty.Ⴜ(303915318), New Object() {}, Nothing, Nothing, Nothing, 734, 756), 667, 676), 967, 953) Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            m_oDocChoice.idTentityDoc = dgr2.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴓ(63152447)).Value
            selectPreferedTypeDoc()
            refreshData(1)
            refreshTableaux()
        End If

    End Sub

#End Region

#Region "Choix Contact dans le Selecteur Contact"

    ''' <summary>
    ''' Clears only the contact, the lowest level of the entity chain.
    ''' </summary>
    Private Sub LbGrd21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbGrd21.Click
        'FLVALIDE BOOT TRUE = ALL
        m_oDocChoice.idTContactDoc = -1
    End Sub
    ''' <summary>
    ''' Picks the contact from the clicked row. No lower level exists, so nothing else is reset.
    ''' </summary>
    Private Sub dgr21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr21.Click
        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, My.MySettingsProperty.Ⴗ(1378149205), New Object() {}, Nothing, Nothing, Nothing, 838, 876), 643, 700), 173, 211) Then
            Exit Sub
        End If
        m_oDocChoice.idTContactDoc = dgr21.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴓ(63152446)).Value
        selectPreferedTypeDoc()

    End Sub

    ''' <summary>
    ''' Arrow-key version of the contact pick. It reloads level-1 data like the other entity
    ''' selectors.
    ''' </summary>
    Private Sub dgr21_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgr21.KeyUp

        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, CVol.Ⴈ(1709634203), New Object() {}, Nothing, Nothing, Nothing, 868, 846), 499, 460), 704, 702) Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            m_oDocChoice.idTContactDoc = dgr21.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴃ(512233888)).Value
            selectPreferedTypeDoc()
            refreshData(1)
            refreshTableaux()
        End If


    End Sub

#End Region

#Region "Choix Category dans le Selecteur de Categorie Mere"

    ''' <summary>
    ''' Clears the document type and both class levels. The preferred ids are cleared as well, so an
    ''' earlier pick is not restored on the next refresh.
    ''' </summary>
    Private Sub LbGrd3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbGrd3.Click
        'FLVALIDE BOOT TRUE = ALL
        m_oDocChoice.idTDocType = -1
        m_oDocChoice.idTDocClass1 = -1
        m_oDocChoice.idTDocClass2 = -1
        ' The preferedidTdoc* fields copy the chosen category ids, so a later reload can bring the
        ' same selection back.
        preferedidTdocType = -1
        preferedidTdocClass1 = -1
        preferedidTdocClass2 = -1

    End Sub
    ''' <summary>
    ''' Picks the document type and resets both class levels, in the choice and in the preferred
    ''' ids.
    ''' </summary>
    Private Sub dgr3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr3.Click
        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, CVol.Ⴃ(1062258475), New Object() {}, Nothing, Nothing, Nothing, 300, 262), 834, 893), 0, 126) Then
            Exit Sub
        End If
        ' The row index comes from two late-bound member reads on sender, converted to Integer.
        ' That row is fetched from dgr3's rows, and its cell value becomes the type id.
        m_oDocChoice.idTDocType = LicenseValidator.Ⴓ(DlgListeChoix.GetRowAt(DlgInput.GetGridRows(dgr3, 709, 682), DataGridViewColumnColor2.ObjectToInteger(frmMain.LateGetMember(frmMain.LateGetMember(sender, Nothing, My.MySettingsProperty.Ⴓ(63152433), New Object() {}, Nothing, Nothing, Nothing, 200, 226), Nothing, My.MySettingsProperty.Ⴜ(303915321), New Object() {}, Nothing, Nothing, Nothing, 354, 328), 268, 353), 121, 6), 155, 135)(My.MySettingsProperty.Ⴓ(63152162)).Value
        m_oDocChoice.idTDocClass1 = -1
        m_oDocChoice.idTDocClass2 = -1
        preferedidTdocType = m_oDocChoice.idTDocType
        preferedidTdocClass1 = -1
        preferedidTdocClass2 = -1
    End Sub

    ''' <summary>
    ''' Arrow-key version of the document-type pick. It reloads at level 2 because it changes the
    ''' category chain, not the entity chain.
    ''' </summary>
    Private Sub dgr3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgr3.KeyUp
        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, My.MySettingsProperty.Ⴜ(303915318), New Object() {}, Nothing, Nothing, Nothing, 978, 1016), 94, 97), 910, 1008) Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            ' Only the preferred ids are reset here. The class ids in m_oDocChoice keep their
            ' current values.
            m_oDocChoice.idTDocType = dgr3.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴃ(512233897)).Value
            preferedidTdocType = m_oDocChoice.idTDocType
            preferedidTdocClass1 = -1
            preferedidTdocClass2 = -1
            ' The category selectors pass 2 to refreshData, while the entity selectors pass 1.
            refreshData(2)
            refreshTableaux()
        End If
    End Sub

#End Region

#Region "Choix Souscategory dans le Selecteur de Categorie Fille"

    ''' <summary>
    ''' Clears the first class level and its dependent second level, keeping the document type.
    ''' </summary>
    Private Sub LbGrd4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbGrd4.Click
        'FLVALIDE BOOT TRUE = ALL
        m_oDocChoice.idTDocClass1 = -1
        m_oDocChoice.idTDocClass2 = -1
        preferedidTdocClass1 = -1
        preferedidTdocClass2 = -1

    End Sub

    ''' <summary>
    ''' Picks the first class level from the clicked row and clears the second level.
    ''' </summary>
    Private Sub dgr4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgr4.Click

        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, My.MySettingsProperty.Ⴗ(1378149205), New Object() {}, Nothing, Nothing, Nothing, 555, 513), 173, 146), 991, 929) Then
            Exit Sub
        End If
        m_oDocChoice.idTDocClass1 = dgr4.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴃ(512233809)).Value
        m_oDocChoice.idTDocClass2 = -1
        ' Copying the pick into preferedidTdocClass1 keeps it as the preferred class when the data
        ' is refreshed later.
        preferedidTdocClass1 = m_oDocChoice.idTDocClass1
        preferedidTdocClass2 = -1


    End Sub


    ''' <summary>
    ''' Arrow-key version of the first-class pick. It updates the preferred ids and reloads level-2
    ''' data.
    ''' </summary>
    Private Sub dgr4_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgr4.KeyUp
        If IsNothingValue(MyRenderer.GetObjectValue(frmMain.LateGetMember(sender, Nothing, CVol.Ⴈ(1709634203), New Object() {}, Nothing, Nothing, Nothing, 87, 125), 760, 711), 460, 434) Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            m_oDocChoice.idTDocClass1 = dgr4.Rows(sender.CurrentCell.RowIndex).Cells(My.MySettingsProperty.Ⴓ(63152171)).Value
            preferedidTdocClass1 = m_oDocChoice.idTDocClass1
            preferedidTdocClass2 = -1
            refreshData(2)
            refreshTableaux()
        End If

    End Sub


#End Region

#Region "Choix Souscategory dans le Selecteur de Categorie Petite Fille"

    ''' <summary>
    ''' Clears only the second class level, in both the choice and the preferred id.
    ''' </summary>
    Private Sub LbGrd5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbGrd5.Click
        'FLVALIDE BOOT TRUE = ALL
        m_oDocChoice.idTDocClass2 = -1
        preferedidTdocClass2 = -1

    End Sub

#End Region

End Class
