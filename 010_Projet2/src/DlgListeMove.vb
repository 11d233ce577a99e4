''' <summary>
''' A modal dialog for moving a document classification: it shows the current entity type, entity
''' and contact as a read-only path and lets the user pick a new target in two linked grids, entity
''' types (Dgr1) and the entities of the selected type (Dgr2). A greyed third grid (Dgr21) only
''' displays the contacts of the highlighted entity. The click handlers re-filter the lower grids,
''' MouseUp turns the selection into new_oDocChoice, sets oldNiv and newNiv, and writes the target
''' text to lbTo. OK_Button_Click checks the pair of levels with verif and asks for confirmation. It
''' then calls dlgImportOption.changeAddDocChoice and, on success, updates the profile and writes
''' the IDs that were created back into new_oDocChoice.
''' </summary>
Public Class DlgListeMove


    ''' <summary>
    ''' Binding source over the copied entity type table, feeding Dgr1 without a filter.
    ''' </summary>
    Private bs1 As New BindingSource()
    ''' <summary>
    ''' Binding source over the copied entity table; its Filter on EntityDocTypeID is what limits
    ''' Dgr2 to the entities of one type.
    ''' </summary>
    Private bs2 As New BindingSource()

    ''' <summary>
    ''' Binding source over the copied contact table; its Filter on EntityDocID limits Dgr21 to the
    ''' contacts of one entity, and "1=0" empties it.
    ''' </summary>
    Private bs21 As New BindingSource()

    Private oDataRsx As Projet2Library.DataRsx
    Private oDlgQuestion As DlgQuestion

    ''' <summary>
    ''' Choice being moved, as passed in; -1 in an ID means that level is not set, and only its text
    ''' fields are used for display.
    ''' </summary>
    Private old_oDocChoice As Projet2Library.DocChoice
    ''' <summary>
    ''' Target choice built from the grid selection; after OK it holds the IDs returned by the move,
    ''' with -1 where no row came back.
    ''' </summary>
    Public new_oDocChoice As Projet2Library.DocChoice

    ''' <summary>
    ''' Private copies of the shared MData tables, so the filters set here and the clearing on close
    ''' leave the shared tables untouched.
    ''' </summary>
    Private local_oDataEntityType_dt As System.Data.DataTable
    Private local_oDataEntity_dt As System.Data.DataTable
    Private local_oDataContact_dt As System.Data.DataTable

    ''' <summary>
    ''' Guards MouseUp: stays False while the constructor and Load set the grids in code, and is
    ''' reset to False on Cancel and before every close.
    ''' </summary>
    Private updateLbTo As Boolean

    ''' <summary>
    ''' Depth of the old choice: 3 with a contact, 2 with an entity but no contact, 1 with only a
    ''' type.
    ''' </summary>
    Private oldNiv As Integer
    ''' <summary>
    ''' Depth of the target: 3 when an entity row is selected, 2 when only a type is; verif and
    ''' changeAddDocChoice compare it with oldNiv.
    ''' </summary>
    Private newNiv As Integer

    '----------------------------------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal lb1 As String, ByVal lb2 As String, ByVal lb3 As String, ByVal oDocChoice As Projet2Library.DocChoice)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.updateLbTo = False

        DlgWait.Start(Me)

        Me.Icon = My.Resources.myDoc3D_icon

        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)

        Dim path_dataRsx As String = My.Resources.ResourceManager.BaseName

        ' Resource reader for this form's strings, keyed by the resource base name without
        ' extension, the form name, the assembly that holds frmLogin and the current UI culture.
        Me.oDataRsx = New Projet2Library.DataRsx( _
                                      IO.Path.GetFileNameWithoutExtension(path_dataRsx), _
                                      Me.Name, _
                                      GetType(frmLogin).Assembly, _
                                      New Globalization.CultureInfo(My.Application.Culture.Name) _
                                      )


        'param
        Me.Label1.Text = lb1
        Me.Label2.Text = lb2
        Me.Label5.Text = lb3

        ' Kept as a reference; this dialog only reads it and never changes it.
        Me.old_oDocChoice = oDocChoice

        Me.local_oDataEntityType_dt = New DataTable
        Me.local_oDataEntity_dt = New DataTable
        Me.local_oDataContact_dt = New DataTable

        ' DataTable.Copy copies both the schema and the rows, so the assignments of empty tables
        ' just above are replaced at once.
        Me.local_oDataEntityType_dt = MData.oDataEntityType.dt.Copy
        Me.local_oDataEntity_dt = MData.oDataEntity.dt.Copy
        Me.local_oDataContact_dt = MData.oDataContact.dt.Copy

        ' The source label goes only as deep as the old choice: type, then "type CR entity", then
        ' "type CR entity -> contact".
        If old_oDocChoice.idTContactDoc <> -1 Then
            Me.lbFrom.Text = old_oDocChoice.txtTentityDocType _
                    & vbCr _
                    & old_oDocChoice.txtTentityDoc _
                    & " -> " _
                    & old_oDocChoice.txtTContactDoc

        ElseIf old_oDocChoice.idTentityDoc <> -1 Then
            Me.lbFrom.Text = old_oDocChoice.txtTentityDocType _
                    & vbCr _
                    & old_oDocChoice.txtTentityDoc
        Else
            Me.lbFrom.Text = old_oDocChoice.txtTentityDocType
        End If

        Me.lbTo.Text = ""

        ' The target starts empty (init(True)) with only the old type copied in, so the type level
        ' is filled even before the user clicks.
        Me.new_oDocChoice = New Projet2Library.DocChoice(Me.oDataRsx)
        Me.new_oDocChoice.init(True)

        'Initialisation du nouveau choix sur niv 1
        Me.new_oDocChoice.idTentityDocType = Me.old_oDocChoice.idTentityDocType
        Me.new_oDocChoice.txtTentityDocType = Me.old_oDocChoice.txtTentityDocType

        ' The window title carries a {0} placeholder that is replaced with the source path shown
        ' in lbFrom.
        Me.Text = Replace(Me.Text, "{0}", Me.lbFrom.Text)

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------
    Private Sub DlgListeMove_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Rows are cleared and references dropped only on these private copies; the MData tables
        ' they came from keep their rows.
        Me.local_oDataEntityType_dt.Clear()
        Me.local_oDataEntity_dt.Clear()
        Me.local_oDataContact_dt.Clear()

        Me.local_oDataEntityType_dt = Nothing
        Me.local_oDataEntity_dt = Nothing
        Me.local_oDataContact_dt = Nothing
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------
    Private Sub DlgListeMove_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'init Grid
        initDgr1()
        initDgr2()
        initDgr21()

        'init Bs
        Me.bs2.Filter = "EntityDocTypeID = " & Me.old_oDocChoice.idTentityDocType

        ' Open the grids on the old type's entities and the old entity's contacts; with no old
        ' entity the filter "EntityDocID = -1" matches only rows whose EntityDocID is -1.
        Me.bs21.Filter = "EntityDocID = " & Me.old_oDocChoice.idTentityDoc


        'Select La grille 1
        Dim idx1 As Integer = MForm.getDgrIndex(Dgr1, "ID", Me.old_oDocChoice.idTentityDocType)
        ' getDgrIndex returns -1 when no row of the grid has that ID in its "ID" column, so a
        ' missing row just leaves the default current cell.
        If idx1 <> -1 Then
            Dgr1.CurrentCell = Dgr1.Rows(idx1).Cells("Value")
        End If

        'Select La grille 2
        Dim idx2 As Integer = MForm.getDgrIndex(Dgr2, "ID", Me.old_oDocChoice.idTentityDoc)
        If idx2 <> -1 Then
            Dgr2.CurrentCell = Dgr2.Rows(idx2).Cells("Value")
        End If

        'Select La grille 21
        Dim idx21 As Integer = MForm.getDgrIndex(Dgr21, "ID", Me.old_oDocChoice.idTContactDoc)
        If idx21 <> -1 Then
            Dgr21.CurrentCell = Dgr21.Rows(idx21).Cells("Value")
        End If

        ' From here on, user mouse releases may rebuild new_oDocChoice and lbTo.
        Me.updateLbTo = True


        ' code pas beau
        If Me.Dgr21.Rows.Count > 0 Then
            ' Entity and contact selections are wiped so that only the type row stays selected;
            ' MouseUp then reads Dgr2 as "no entity" until the user picks one.
            Me.Dgr21.ClearSelection()
            Me.Dgr21.CurrentCell = Nothing
        End If

        If Me.Dgr2.Rows.Count > 0 Then
            Me.Dgr2.ClearSelection()
            Me.Dgr2.CurrentCell = Nothing
        End If
        'fin code pas beau

    End Sub


    '----------------------------------------------------------------------------------------------------------------------------------
    Private Sub Dgr1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Dgr1.Click
        ' Select Case True runs the first case whose condition is True; with no selected type row
        ' nothing changes.
        Select Case True
            Case Me.Dgr1.SelectedRows.Count > 0
                ' Changing the type re-filters the entities, so any entity chosen earlier
                ' disappears from Dgr2.
                Me.bs2.Filter = "EntityDocTypeID = " & Me.Dgr1.SelectedRows(0).Cells("ID").Value

                Select Case True
                    Case Me.Dgr2.Rows.Count > 0

                        Me.Dgr2.CurrentCell = Me.Dgr2.Rows(0).Cells("Value")

                        ' The contacts shown follow the first entity of the new type, although
                        ' that row is left unselected below.
                        Me.bs21.Filter = "EntityDocID = " & Me.Dgr2.Rows(0).Cells("ID").Value

                    Case Else

                        ' "1=0" is never true, so when the type has no entities the contact grid
                        ' shows no rows.
                        Me.bs21.Filter = "1=0"

                End Select

                ' Clearing the Dgr2 selection makes the following MouseUp take the type alone as
                ' the target, so newNiv becomes 2.
                Me.Dgr2.ClearSelection()
                Me.Dgr2.CurrentCell = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' Shows the contacts of the entity the user selected; the choice itself is recorded in
    ''' MouseUp.
    ''' </summary>
    Private Sub Dgr2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Dgr2.Click
        Select Case True
            Case Me.Dgr2.SelectedRows.Count > 0
                Me.bs21.Filter = "EntityDocID = " & Me.Dgr2.SelectedRows(0).Cells("ID").Value
        End Select
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------

    Private Sub Dgr1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Dgr1.MouseUp, Dgr2.MouseUp

        ' Also handles Dgr2. In Windows Forms, Click is raised before MouseUp, so the filters and
        ' the cleared Dgr2 selection from the Click handlers are already in place here.
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left

                'Init
                Dim sb As New System.Text.StringBuilder


                '****
                If Me.updateLbTo And Me.Dgr1.SelectedRows.Count > 0 Then

                    ' The selected type always overwrites the target's type, even when it equals
                    ' the old one.
                    Me.new_oDocChoice.idTentityDocType = CInt(Me.Dgr1.SelectedRows(0).Cells("ID").Value)
                    Me.new_oDocChoice.txtTentityDocType = CStr(Me.Dgr1.SelectedRows(0).Cells("Value").Value)

                    'si Selection
                    Select Case True

                        Case Me.Dgr2.SelectedRows.Count > 0

                            Me.new_oDocChoice.idTentityDoc = CInt(Me.Dgr2.SelectedRows(0).Cells("ID").Value)
                            Me.new_oDocChoice.txtTentityDoc = CStr(Me.Dgr2.SelectedRows(0).Cells("Value").Value)

                        ' With no entity row selected, the entity ID is reset to -1 and its text
                        ' to a prompt string from the resources.
                        Case Else
                            Me.new_oDocChoice.idTentityDoc = -1
                            Me.new_oDocChoice.txtTentityDoc = My.Resources.strSelectEntityDocType

                    End Select

                    '****


                    'init
                    If Me.old_oDocChoice.idTContactDoc <> -1 Then
                        ' Depth of the old choice, taken from its deepest ID that is not -1.
                        Me.oldNiv = 3
                    Else
                        If Me.old_oDocChoice.idTentityDoc <> -1 Then
                            Me.oldNiv = 2
                        Else
                            Me.oldNiv = 1
                        End If
                    End If

                    'init
                    If Me.new_oDocChoice.idTentityDoc <> -1 Then
                        ' A selected entity makes the target one level deeper than a type alone,
                        ' because the moved items would then sit under that entity.
                        Me.newNiv = 3
                    Else
                        If Me.new_oDocChoice.idTentityDocType <> -1 Then
                            Me.newNiv = 2
                        End If
                    End If

                    'Les types sont diffèrents
                    'ou
                    'Les types sont identiques et les doc sont diffèrents

                    Dim err As Boolean = False

                    ' err marks a real change of place. From depth 3 the entity must differ; from
                    ' depth 2 the type must differ; from depth 1 the type must differ and no
                    ' entity may be chosen. Anything else counts as the same place.
                    Select Case oldNiv

                        Case 3

                            Select Case True

                                Case Me.new_oDocChoice.idTentityDoc <> Me.old_oDocChoice.idTentityDoc

                                    err = True

                            End Select


                        Case 2

                            Select Case True

                                Case Me.new_oDocChoice.idTentityDocType <> _
                                        Me.old_oDocChoice.idTentityDocType

                                    err = True

                            End Select

                        Case 1

                            Select Case True

                                Case Me.new_oDocChoice.idTentityDocType <> _
                                                    Me.old_oDocChoice.idTentityDocType And _
                                                    Me.new_oDocChoice.idTentityDoc = -1

                                    err = True

                            End Select

                    End Select

                    ' On a change, the target path starts with the new type, followed by " ->
                    ' entity" when an entity was chosen.
                    If err Then

                        sb.Append(Me.new_oDocChoice.txtTentityDocType)

                        If Me.new_oDocChoice.idTentityDoc <> -1 Then
                            sb.Append(" -> " & Me.new_oDocChoice.txtTentityDoc)
                        End If

                    End If

                    ' When the path is not empty, the last old level is appended: " -> contact"
                    ' for depth 3, or " / entity" or " / type" otherwise.
                    Select Case True

                        Case sb.Length > 0

                            Select Case True

                                Case Me.old_oDocChoice.idTContactDoc <> -1

                                    sb.Append(" -> " & Me.old_oDocChoice.txtTContactDoc)

                                Case Me.old_oDocChoice.idTentityDoc <> -1

                                    sb.Append(" / " & Me.old_oDocChoice.txtTentityDoc)

                                Case Else

                                    sb.Append(" / " & Me.old_oDocChoice.txtTentityDocType)

                            End Select

                            ' Example: old type TA with entity E1 (depth 2), new type TB with
                            ' entity E2 selected: the types differ, so err is set and the text
                            ' reads "TB -> E2 / E1".
                            Me.lbTo.Text = sb.ToString

                        Case Else

                            ' An empty path means no valid change, so a resource message is shown
                            ' instead of a target.
                            Me.lbTo.Text = My.Resources.DlgMoveNotBdCombMessage

                    End Select

                End If

        End Select

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------
    Private Function verif() As Boolean
        ' True when the move from oldNiv to newNiv is allowed; other depth pairs, including a move
        ' from a deeper to a shallower level, are not checked here.
        Dim bRes As Boolean

        bRes = True

        Select Case True

            ' Moving a bare type under an entity is always refused.
            Case (Me.oldNiv = 1 And Me.newNiv = 3)

                bRes = False


            'ou choix trop profond
            Case (Me.oldNiv = 1 And Me.newNiv = 2)

                ' Type to type is refused when documents are already filed under the old type.
                If getDocRes(MData.oDataDoc, Me.old_oDocChoice.idTentityDocType, -1) Then
                    bRes = False
                End If

            Case (Me.oldNiv = 2 And Me.newNiv = 3)

                ' Entity to entity-under-entity is refused when documents are already filed under
                ' the old entity.
                If getDocRes(MData.oDataDoc, -1, Me.old_oDocChoice.idTentityDoc) Then
                    bRes = False
                End If

        End Select

        Return bRes
    End Function

    ''' <summary>
    ''' Closes with Cancel and leaves new_oDocChoice as built so far; the caller has to check
    ''' DialogResult.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.updateLbTo = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        'Si la structure est différente
        '(genre niv1 niv 3 ) interdit

        Dim res As Integer
        Dim lbMsg As String
        Dim oDataTbl As System.Data.DataTable = Nothing
        Dim p As DlgInfo = Nothing
        Dim pErr As DlgInfo

        ' A refused level change shows an error and returns with the dialog still open, so the
        ' user can pick another target.
        If verif() Then

            'ok on peut le faire
            lbMsg = Replace(oDataRsx.GetDataRsx("strWarningMove"), "{0}", Me.lbFrom.Text)
            ' The confirmation text fills {0} with the source path and {1} with the target path
            ' from lbTo.
            lbMsg = Replace(lbMsg, "{1}", Me.lbTo.Text)

            ' A single DlgQuestion field is reused, so the previous instance is disposed before a
            ' new one is made.
            If oDlgQuestion IsNot Nothing Then oDlgQuestion.Dispose()
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("strWarning"), lbMsg, True)
            oDlgQuestion.ShowDialog()

            Select Case True

                Case oDlgQuestion.DialogResult = System.Windows.Forms.DialogResult.OK

                ' Any answer other than OK cancels the whole dialog, not just this attempt.
                Case Else
                    Me.updateLbTo = False
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub

            End Select

        Else

            'on ne peut pas faire l'action (niv de la structure differente)
            pErr = New DlgInfo(oDataRsx.GetDataRsx("strErrMoveStruct"), oDataRsx.GetDataRsx("strError"))
            pErr.StartPosition = FormStartPosition.CenterScreen
            pErr.ShowDialog()
            pErr.Close()
            pErr.Dispose()
            pErr = Nothing

            Exit Sub

        End If


        ' The wait box is placed at the centre of this dialog: Left = Me.Left + (Me.Width -
        ' p.Width) / 2, and Top in the same way.
        p = New DlgInfo(oDataRsx.GetDataRsx("strMoveInProgress"), oDataRsx.GetDataRsx("strPleaseWait"), 1)
        p.StartPosition = FormStartPosition.Manual
        p.Left = CInt(Me.Left + (Me.Width - p.Width) / 2)
        p.Top = CInt(Me.Top + (Me.Height - p.Height) / 2)

        p.Show(Me)
        ' Lets the wait box paint before changeAddDocChoice runs on the UI thread.
        Application.DoEvents()

        ' oDataTbl starts as Nothing; the success path below reads rows from it, so the call is
        ' expected to fill it.
        res = dlgImportOption.changeAddDocChoice(MData.oDataDoc, Me.oldNiv, Me.newNiv, Me.old_oDocChoice, Me.new_oDocChoice, oDataTbl)

        Select Case True

            ' 1 is success; -1 and -2 leave the dialog open after a message, and any other value
            ' closes only the wait box.
            Case res = 1

                Select Case True

                    ' The profile is updated only when getIdTPU gives an ID other than -1; the
                    ' flag then marks the document list for an update.
                    Case MData.oCtrPrf.getIdTPU() <> -1

                        ' Update Prf
                        MData.oCtrPrf.addMovedDocChoice(oDataTbl)

                        MData.oCtrPrf.majPrf()

                        MData.updateAutofDocList = True

                End Select

                p.Close()

                Select Case True

                    ' Only the first returned row is read: its EntityDocID for a depth-2 target or
                    ' its ContactDocID for a depth-3 target.
                    Case oDataTbl.Rows.Count > 0

                        'Recup
                        If Me.newNiv = 2 Then

                            Me.new_oDocChoice.idTentityDoc = CInt(oDataTbl.Rows(0).Item("EntityDocID"))

                        ElseIf Me.newNiv = 3 Then

                            Me.new_oDocChoice.idTContactDoc = CInt(oDataTbl.Rows(0).Item("ContactDocID"))

                        End If

                    Case Else

                        ' With no rows returned, both deeper IDs are set to -1, leaving only the
                        ' type in the result.
                        Me.new_oDocChoice.idTentityDoc = -1
                        Me.new_oDocChoice.idTContactDoc = -1

                End Select

                Me.updateLbTo = False

                Me.DialogResult = System.Windows.Forms.DialogResult.OK

                Me.Close()

            Case Else

                p.Close()

                Select Case res

                    ' -1 reports a failed move; -2 shows the move warning again, with no buttons
                    ' and without its placeholders filled.
                    Case -1

                        If oDlgQuestion IsNot Nothing Then oDlgQuestion.Dispose()
                        oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("strError"), oDataRsx.GetDataRsx("strErrMove"), False)
                        oDlgQuestion.ShowDialog()

                    Case -2

                        If oDlgQuestion IsNot Nothing Then oDlgQuestion.Dispose()
                        oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("strWarning"), oDataRsx.GetDataRsx("strWarningMove"), False)
                        oDlgQuestion.ShowDialog()

                End Select

        End Select

    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------
    Public Sub initDgr1()

        ' Binding
        Me.bs1.DataSource = Me.local_oDataEntityType_dt

        ' Grid -- beg
        Dgr1.AutoGenerateColumns = False
        Dgr1.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Dgr1.AllowUserToAddRows = False
        Dgr1.RowHeadersVisible = False
        Dgr1.RowHeadersVisible = False
        Dgr1.RowHeadersVisible = False
        Dgr1.AllowUserToAddRows = False
        Dgr1.AllowUserToDeleteRows = False
        Dgr1.AllowUserToAddRows = False
        Dgr1.AutoGenerateColumns = False
        Dgr1.MultiSelect = False
        Dgr1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Among the repeated settings the last one wins: the grid ends with MultiSelect True,
        ' full-row selection and adding rows disabled.
        Dgr1.MultiSelect = True
        Dgr1.AllowUserToResizeRows = False
        Dgr1.AllowUserToAddRows = False

        ' Grid Header
        Dgr1.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        ' Grid Cell
        Dim fontCell As New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, 0)
        Dgr1.DefaultCellStyle.Font = fontCell

        ' Grid-- end

        Dgr1.AutoGenerateColumns = True
        ' These later assignments set AutoGenerateColumns and row headers back to True before the
        ' columns and DataSource are added.
        Dgr1.RowHeadersVisible = True

        '---\\
        Dim c As DataGridViewColumn

        ' The hidden "ID" column holds EntityDocTypeID; the click handlers, MouseUp and
        ' getDgrIndex all look it up by this name.
        c = New DataGridViewCheckBoxColumn
        Dgr1.Columns.Add(c)

        c.DataPropertyName = "EntityDocTypeID"
        c.Name = "ID"
        c.Visible = False
        c.ReadOnly = True

        c = New DataGridViewTextBoxColumn
        Dgr1.Columns.Add(c)

        ' "Value" is the visible label column; MouseUp reads its text and Load makes it the
        ' current cell.
        c.DataPropertyName = "Value"
        c.Name = "Value"
        c.MinimumWidth = 150
        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        c.Visible = True
        c.ReadOnly = False

        c = New DataGridViewTextBoxColumn
        Dgr1.Columns.Add(c)

        c.DataPropertyName = "OwnerID"
        c.Name = "OwnerID"
        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        c.Visible = False
        c.ReadOnly = True
        c.DefaultCellStyle.BackColor = Color.DarkGray
        '----//


        Dgr1.DataSource = Me.bs1

        ' Each of the three grid set-ups assigns the same minimum form size.
        Me.MinimumSize = New Size(200, 400)

    End Sub

    ''' <summary>
    ''' Same layout as initDgr1, with the entity table: "ID" holds EntityDocID and a hidden
    ''' EntityDocTypeID column matches the bs2 filter field.
    ''' </summary>
    Public Sub initDgr2()

        ' Binding
        Me.bs2.DataSource = Me.local_oDataEntity_dt

        '---\\ Grid -- beg
        Dgr2.AutoGenerateColumns = False
        Dgr2.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Dgr2.AllowUserToAddRows = False
        Dgr2.RowHeadersVisible = False
        Dgr2.RowHeadersVisible = False
        Dgr2.RowHeadersVisible = False
        Dgr2.AllowUserToAddRows = False
        Dgr2.AllowUserToDeleteRows = False
        Dgr2.AllowUserToAddRows = False
        Dgr2.AutoGenerateColumns = False
        Dgr2.MultiSelect = False
        Dgr2.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Dgr2.MultiSelect = True
        Dgr2.AllowUserToResizeRows = False
        Dgr2.AllowUserToAddRows = False

        ' Grid Header
        Dgr2.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False


        ' Grid Cell
        Dim fontCell As New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, 0)
        Dgr2.DefaultCellStyle.Font = fontCell


        '---\\ Grid -- end

        Dgr2.AutoGenerateColumns = True
        Dgr2.RowHeadersVisible = True

        '----
        Dim c As DataGridViewColumn

        ' The click handlers and MouseUp read the entity ID from this "ID" column.
        c = New DataGridViewCheckBoxColumn
        Dgr2.Columns.Add(c)

        c.DataPropertyName = "EntityDocID"
        c.Name = "ID"
        c.Visible = False
        c.ReadOnly = True

        c = New DataGridViewTextBoxColumn
        Dgr2.Columns.Add(c)

        c.DataPropertyName = "Value"
        c.Name = "Value"
        c.MinimumWidth = 150

        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        c.Visible = True
        c.ReadOnly = False

        c = New DataGridViewTextBoxColumn
        Dgr2.Columns.Add(c)

        ' Kept hidden; the filter on bs2 uses the underlying column, not this grid column.
        c.DataPropertyName = "EntityDocTypeID"
        c.Name = "EntityDocTypeID"
        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        c.Visible = False
        c.ReadOnly = True
        c.DefaultCellStyle.BackColor = Color.DarkGray
        '----


        Dgr2.DataSource = Me.bs2

        Me.MinimumSize = New Size(200, 400)

    End Sub
    ''' <summary>
    ''' Contact grid shown for display only: grey text, and selection colours equal to the normal
    ''' ones, so a selected row does not look different.
    ''' </summary>
    Public Sub initDgr21()

        ' Binding
        Me.bs21.DataSource = Me.local_oDataContact_dt

        ' Grid -- beg
        Dgr21.AutoGenerateColumns = False
        Dgr21.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Dgr21.AllowUserToAddRows = False
        Dgr21.RowHeadersVisible = False
        Dgr21.RowHeadersVisible = False
        Dgr21.RowHeadersVisible = False
        Dgr21.AllowUserToAddRows = False
        Dgr21.AllowUserToDeleteRows = False
        Dgr21.AllowUserToAddRows = False
        Dgr21.AutoGenerateColumns = False
        Dgr21.MultiSelect = False
        Dgr21.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Dgr21.MultiSelect = True
        Dgr21.AllowUserToResizeRows = False
        Dgr21.AllowUserToAddRows = False

        ' Grid Header
        Dgr21.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        ' Grid Cell
        Dim fontCell As New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, 0)
        Dgr21.DefaultCellStyle.Font = fontCell

        ' Grid-- end

        Dgr21.AutoGenerateColumns = True
        Dgr21.RowHeadersVisible = True

        ' The contact caption is greyed to match the grid.
        Me.Label5.ForeColor = Color.Gray

        Dgr21.AllowUserToDeleteRows = False
        Dgr21.DefaultCellStyle.ForeColor = Color.Gray
        ' Setting the selection colours to the normal colours hides any highlight in this grid.
        Dgr21.DefaultCellStyle.SelectionBackColor = Dgr21.DefaultCellStyle.BackColor

        Me.Dgr21.DefaultCellStyle.SelectionForeColor = Me.Dgr21.DefaultCellStyle.ForeColor

        '---\\
        Dim c As DataGridViewColumn

        c = New DataGridViewCheckBoxColumn
        Me.Dgr21.Columns.Add(c)

        ' "ID" holds ContactDocID, which Load searches with the old contact ID.
        c.DataPropertyName = "ContactDocID"
        c.Name = "ID"
        c.Visible = False
        c.ReadOnly = True

        c = New DataGridViewTextBoxColumn
        Me.Dgr21.Columns.Add(c)

        ' Hidden entity link; bs21 filters on this field of the contact table.
        c.DataPropertyName = "EntityDocID"
        c.Name = "EntityDocID"
        c.Visible = False
        c.ReadOnly = True

        c = New DataGridViewTextBoxColumn
        Me.Dgr21.Columns.Add(c)

        c.DataPropertyName = "Value"
        c.Name = "Value"
        c.MinimumWidth = 150

        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        c.Visible = True
        c.ReadOnly = False


        '----//
        Me.Dgr21.DataSource = Me.bs21

        Me.MinimumSize = New Size(200, 400)
    End Sub

    ''' <summary>
    ''' True when documents are filed under the entity type or the entity (-1: any).
    ''' </summary>
    Private Shared Function getDocRes(ByVal oDataDoc As Projet2Library.DataDoc, ByVal idTentityDocType As Integer, ByVal idTentityDoc As Integer) As Boolean
        Dim docs As DataTable = oDataDoc.getIdDocuments(idTentityDocType, idTentityDoc, -1, -1, -1, -1, True, 0, "")
        ' A Nothing result and an empty table both give False, meaning nothing is filed there.
        Return docs IsNot Nothing AndAlso docs.Rows.Count > 0
    End Function
End Class
