Imports System.ComponentModel
Imports System.Data
Imports Projet2Library
Imports System.Windows.Forms

Namespace brabeNex
Public Class CDgrGen
    Inherits System.Windows.Forms.DataGridView
    Public paramChange As Boolean
    Public oDataTypeParam As DataTypeParam
    Private frmMain_Id As String
    Private dtTEntity As DataTable
    Private bsTEntity As BindingSource
    Private dbTable As String
    Private dbTEntity As String
    Private dbTEntityDoc As String
    Private nameTEntityDoc As String
    Private rsx As DataRsx

    '#region Private Fields
    Private _AllowMultiRowDrag As Boolean
    Private startingDragRect As Rectangle
    Private startingDragRowIndex As Integer
    Private lastMouseDownEventArgs As MouseEventArgs
    '#End Region
    Public moveDragDrop As Boolean

    Public Sub getDataParam(ByVal idTentityDocType As Int32, ByVal code As Int32)

        Dim boAttenclose As Boolean = False
        Dim display As Integer
        Dim i As Integer
        Dim dtMail As String
        Dim dataType As String
        Dim labelName As String


        oDataTypeParam = New DataTypeParam(My.MyComputer.A(dlgProgress.u(w.v.eu, DataGridViewColumnTag.v(567903785), DataGridViewColumnTag.v(567903784), DataGridViewColumnTag.v(567903783), 562, 551), 584, 563), dbTEntity, dbTEntityDoc, nameTEntityDoc)
        My.Resources.Resources.i(oDataTypeParam, 1, idTentityDocType, 941, 941)     'pour pouvoir lire et ecrire ultérieurement
        Dim intidTEntityDocType As Int32
        'Recupere les paramètres de l'utilisateur
        If DlgInfo.i(frmWebMail.m(oDataTypeParam.dt, 168, 159), 1016, 967) = 0 Then
            'idTentityDocType =-1 cad le staut document_deleted
            If idTentityDocType = -1 Then
                ' Rows are stored under 0 when the id is -1, while endAddRow below still receives
                ' the raw -1, so the two calls deliberately get different values.
                intidTEntityDocType = 0
            Else
                intidTEntityDocType = idTentityDocType
            End If
            For i = 0 To DlgColDisplay.C(My.MyApplication.A(Me, 829, 871), 94, 15) - 1
                dtMail = frmExchOwa.Z(My.MyComputer.T(w.A.W(My.MyApplication.A(Me, 575, 613), i, 1014, 910), 496, 401), 595, 634)
                ' The field dbTable is passed here; getInfoParam's parameter of the same name
                ' hides the field inside that function.
                If getInfoParam(dbTable, dtMail, display, dataType, labelName) Then
                    ' Width is read from the grid's current columns, so the saved layout keeps the
                    ' widths the user has set.
                    oDataTypeParam.addRow(dbTEntityDoc, DlgQuestion.g(intidTEntityDocType, 740, 743), dtMail, labelName, w.A.u(w.A.W(My.MyApplication.A(Me, 918, 972), i, 158, 230), 720, 737), My.MyApplication.A(Me, 141, 215).Item(i).Width, display, dataType)
                End If
            Next
            oDataTypeParam.endAddRow(code, idTentityDocType)     'code=600 affichage du tiers s'il n'existe pas il est créé
        Else
            ' No rows are added on this path, and paramChange ends up False, so CDgrClose skips
            ' setDataParam.
            boAttenclose = True
        End If
        'Recupere les paramètres généraux : alternance couleur..
        'Les affecte au datagridview
        Me.oDataTypeParam.getParamColumn(1, Me.Columns)
        Me.Refresh()
        Me.AutoResizeColumnHeadersHeight()
        If boAttenclose Then
            'Il n'y a aucun paramètre dans Db
            paramChange = False
        Else
            'il y a des paramètres et il seront réactualisés 
            paramChange = True
        End If
        ' Set after the columns are configured, so later DataSource changes in actualize do not
        ' add columns the layout does not list.
        Me.AutoGenerateColumns = False
    End Sub

    Public Sub setDataParam()
        DlgColDisplay.y(oDataTypeParam, My.MyApplication.A(Me, 457, 403), 632, 593)
        oDataTypeParam.UpdateChange()
    End Sub

    Public Function getInfoParam(ByVal dbTable As String, ByVal dbColumn As String, ByRef display As Integer, ByRef dataType As String, ByRef labelName As String) As Boolean
        ' When this returns False, the ByRef outputs keep the caller's earlier values.
        ' getDataParam declares them outside its loop, so they carry over between columns.
        Dim boAttencolse As Boolean = False
        Dim strParam As String = DataGridViewColumnTag.W(rsx, My.Resources.Resources.j(dbTable, DataGridViewColumnTag.v(567903782), dbColumn, 490, 455), 9, 102)
        If Not My.Resources.Resources.C(strParam, 951, 959) Then
            Dim tabParam() As String = frmExchOwa.AT(strParam, DataGridViewColumnTag.v(567903781), -1, Microsoft.VisualBasic.CompareMethod.Binary, 695, 737)
            If tabParam.Length > 0 Then
                boAttencolse = True
                ' Once tabParam has at least one field, all three outputs are set. display always
                ' comes from the first field.
                display = CInt(DataGridViewColumnType.A(My.Resources.Resources.y(tabParam(0), 336, 301), 671, 760))
                If tabParam.Length > 1 Then
                    dataType = tabParam(1)
                    If tabParam.Length > 2 Then
                        labelName = tabParam(2)
                    Else
                        ' With exactly two fields, the label copies the data type.
                        labelName = dataType
                    End If
                Else
                    dataType = DataGridViewColumnTag.v(567903780)
                    labelName = DataGridViewColumnTag.v(567903780)
                End If
            End If
        End If
        Return boAttencolse
    End Function

    Public Sub initTitleLabel(ByVal lbTitle As Label, ByVal name As String)
        DlgColDisplay.R(lbTitle, AnchorStyles.Top Or AnchorStyles.Left, 398, 401)
        ' Placed at the left edge and anchored top-left, so the label stays in the corner when the
        ' parent resizes.
        lbTitle.Left = 0
        My.MyComputer.u(lbTitle, DlgColDisplay.E(887, 843), 89, 70)
        lbTitle.BackColor = DataGridViewCellType.A(My.MyApplication.W(Me, 983, 957), 731, 744)
        lbTitle.Text = name
        lbTitle.TextAlign = ContentAlignment.MiddleCenter
        lbTitle.Font = New Font(DataGridViewColumnTag.v(567903779), 12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
    End Sub


    'Paramètre les colonnes de la dataTView
    Public Sub initGrid1()
        DlgMail.K(bsTEntity, dtTEntity, 29, 73)
        'Bindingsource relié à la datatable qui elle meme est reliée au schéma xml
        dlgProgress.g(Me, True, 469, 390)
        DataGridViewColumnType.T(Me, DlgColDisplay.E(843, 886), 280, 295)
        dlgProgress.g(Me, True, 1016, 941)
        dlgProgress.g(Me, True, 96, 52)
        dlgProgress.g(Me, False, 330, 284)
        dlgProgress.g(Me, True, 716, 667)
        dlgProgress.g(Me, False, 162, 251)

        frmMain.u(My.MyApplication.W(Me, 493, 390), DataGridViewContentAlignment.MiddleCenter, 310, 290)
        Me.ColumnHeadersDefaultCellStyle.Font = New Font(DataGridViewColumnTag.v(567903779), 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.DefaultCellStyle.Font = New Font(DataGridViewColumnTag.v(567903779), 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DataSource = bsTEntity
        Me.AllowUserToAddRows = False
        ' Anchored to the bottom only, so the grid keeps its size when the parent resizes.
        Me.Anchor = AnchorStyles.Bottom

    End Sub

    Public Sub actualize(ByVal dtTEntity As DataTable)
        ' The field is replaced before rebinding, so later temporary sorts work on the new table.
        Me.dtTEntity = dtTEntity
        DlgMail.K(bsTEntity, Me.dtTEntity, 267, 351)
        Me.DataSource = bsTEntity
    End Sub

    ''' <summary>
    ''' Returns False instead of throwing when the sort expression is rejected, so callers must
    ''' check the result.
    ''' </summary>
    Public Function setOrder(ByVal columnName As String, ByVal order As String) As Boolean
        Dim boReturn As Boolean
        Try
            frmWebMail.Av(bsTEntity, My.Resources.Resources.j(columnName, DataGridViewColumnTag.v(567903778), order, 380, 337), 555, 621)
            boReturn = True
        Catch ex As Exception
            'Si la colonne n'est plus affichée ou encore que le schéma a été modifié
            'Il n'y a aucun moyen dans ce cas de savoir si le tri avait une valeur precedement
            DlgMail.S(ex, 677, 661)
            ' The exception is handed to DlgMail.S and not rethrown.
            boReturn = False
        End Try
        Return boReturn
    End Function


    'Trie temporaire
    'Différent selon qu'il s'agit de la date des commentaires, des prises de vue, de la classification ou encore des tiers

    Public Sub setTempSort(ByVal columnName As String, ByVal subDataEntity As DataTable, ByVal localDataTEntityDoc As DataTable, ByVal direction As System.ComponentModel.ListSortDirection)

        DlgMail.Q(bsTEntity, 492, 428)
        dlgProgress.j(Me.dtTEntity, 788, 839)

        Dim i As Integer
        Dim columnNameDoc As String
        Dim oRows() As DataRow
        Dim id As Integer
        For i = 0 To DlgInfo.i(frmWebMail.m(Me.dtTEntity, 545, 534), 368, 335) - 1
            'Teste si on est bien en train de remplir la colonne tempSorter de l'entity document correspondant à notre tri
            'Si la ligne de l'entity document n'a pas une valeur = à celle du tri alors inutile de faire des calculs
            If Not My.Resources.Resources.C(frmExchOwa.m(DlgInfo.C(frmWebMail.m(Me.dtTEntity, 988, 1003), i, 691, 763).Item(columnName), 509, 477), 934, 943) Then
                ' Only the classification column looks its id up through localDataTEntityDoc.
                ' Every other column uses its own value as the id.
                If DlgColDisplay.F(columnName, DataGridViewColumnTag.v(567903777), False, 317, 257) = 0 Then    'Colonne classification
                    columnNameDoc = DataGridViewColumnTag.v(567903776)
                    'On a besoin de récupérer idEntityDoc
                    'Verifie que ce n'est pas un nouveau commentaire
                    If Not My.Resources.Resources.C(frmExchOwa.m(DlgInfo.C(frmWebMail.m(Me.dtTEntity, 443, 396), i, 90, 18).Item(DataGridViewColumnTag.v(567903807)), 806, 774), 1005, 996) Then
                        If DataGridViewColumnType.B(DlgInfo.C(frmWebMail.m(Me.dtTEntity, 33, 22), i, 528, 600).Item(DataGridViewColumnTag.v(567903807)), -1, False, 306, 380) Then
                            'Il ne s'agit pas d'un nouveau commentaire
                            'on retrouve dans la table le tiers
                            oRows = DlgQuestion.C(localDataTEntityDoc, My.MyComputer.A(DataGridViewColumnTag.v(567903806) & DlgInfo.C(frmWebMail.m(Me.dtTEntity, 468, 483), i, 602, 530).Item(DataGridViewColumnTag.v(567903807)), 656, 747), 680, 668)
                            If oRows.Length > 0 Then
                                ' The first matching row is used; any further matches are ignored.
                                id = DataGridViewCellType.W(oRows(0).Item(DataGridViewColumnTag.v(567903787)), 29, 24)
                            Else
                                ' -1 marks "no sort value". Such rows all get the same default
                                ' value below and sort together.
                                id = -1
                            End If
                        Else
                            id = -1
                        End If
                    Else
                        'Si c'est un nouveau commentaire, le tri est à -1
                        id = -1
                    End If
                Else
                    columnNameDoc = columnName
                    If Not My.Resources.Resources.C(frmExchOwa.m(DlgInfo.C(frmWebMail.m(Me.dtTEntity, 123, 76), i, 45, 101).Item(columnName), 1007, 975), 230, 239) Then
                        'Cas autre que classification : date prises ou date commentaires, tiers
                        'on fait le lien avec la colonne correspondante de la table.
                        If Me.dtTEntity.Rows(i).Item(columnName) > -1 Then
                            id = CInt(Me.dtTEntity.Rows(i).Item(columnName))
                        Else
                            id = -1
                        End If
                    Else
                        id = -1
                    End If
                End If

                'Dans ce cas le tri correspondra à id selectionné
                If id > -1 Then
                    ' An id with no row in subDataEntity gets the same default value as -1;
                    ' otherwise the first match is used.
                    oRows = subDataEntity.Select(columnNameDoc + DataGridViewColumnTag.v(567903804) + CStr(id))
                    If oRows.Length > 0 Then
                        Me.dtTEntity.Rows(i).Item(DataGridViewColumnTag.v(567903805)) = oRows(0).Item(DataGridViewColumnTag.v(567903803))
                    Else
                        Me.dtTEntity.Rows(i).Item(DataGridViewColumnTag.v(567903805)) = DataGridViewColumnTag.v(567903780)
                    End If
                Else
                    Me.dtTEntity.Rows(i).Item(DataGridViewColumnTag.v(567903805)) = DataGridViewColumnTag.v(567903780)
                End If
            Else
                'le tri sera l ancienne valeur de tri (pas de tri)
                Me.dtTEntity.Rows(i).Item(DataGridViewColumnTag.v(567903805)) = DataGridViewColumnTag.v(567903780)
            End If

        Next
        Me.dtTEntity.EndLoadData()
        ' The grid is sorted by the computed column, not by the column the user clicked.
        Me.Sort(Me.Columns.Item(DataGridViewColumnTag.v(567903805)), direction)
        ' Binding resumes only after every row has its sort value and the sort has run.
        Me.bsTEntity.ResumeBinding()
        ' Runs last, so the computed sort values are not left as pending row changes.
        Me.dtTEntity.AcceptChanges()

    End Sub

    Public Sub CDgrClose()

        'Sauvegarde le tri de la colonne : Si tri=None il faut memoriser pour ne plus proposer la colonne
        If paramChange Then
            setDataParam()
        End If
        ' With no sort, both the order and the sorted-column settings are cleared, so an earlier
        ' temporary sort is not restored next time.
        If DataGridViewColumnTag.B(Me, 795, 797) = SortOrder.None Then
            frmMain.B(w.v.eu, frmMain_Id, DataGridViewColumnTag.v(567903802), DataGridViewColumnTag.v(567903801), DataGridViewColumnTag.v(567903780), 143, 141)
            'Il ne faut pas garder l'ancien trie (qui concerne tempSorter)
            frmMain.B(w.v.eu, frmMain_Id, DataGridViewColumnTag.v(567903802), DataGridViewColumnTag.v(567903800), DataGridViewColumnTag.v(567903780), 59, 57)
        Else
            If DataGridViewColumnTag.B(Me, 47, 41) = SortOrder.Ascending Then
                frmMain.B(w.v.eu, frmMain_Id, DataGridViewColumnTag.v(567903802), DataGridViewColumnTag.v(567903801), DataGridViewColumnTag.v(567903799), 907, 905)
            ElseIf DataGridViewColumnTag.B(Me, 270, 264) = SortOrder.Descending Then
                frmMain.B(w.v.eu, frmMain_Id, DataGridViewColumnTag.v(567903802), DataGridViewColumnTag.v(567903801), DataGridViewColumnTag.v(567903798), 223, 221)
            End If
            If Not My.Resources.Resources.C(DataGridViewColumnType.g(Me, 300, 361), 582, 590) Then
                ' The computed sort column is never saved because its values are rebuilt on each
                ' temporary sort. In that case only the direction is written, and the
                ' sorted-column setting keeps its earlier value.
                If My.MyComputer.T(DataGridViewColumnType.g(Me, 718, 651), 277, 372) <> DataGridViewColumnTag.v(567903805) Then
                    'Si c'est une colonne DB enregistre dans DB id de colonne à trier sinon
                    w.v.eu.setDataSettings(frmMain_Id, DataGridViewColumnTag.v(567903802), DataGridViewColumnTag.v(567903800), SortedColumn.DataPropertyName)
                End If
            Else
                w.v.eu.setDataSettings(frmMain_Id, DataGridViewColumnTag.v(567903802), DataGridViewColumnTag.v(567903800), DataGridViewColumnTag.v(567903780))
            End If
        End If
    End Sub


    Private Sub CDgrGeneric_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        frmWebMail.AA(oDataTypeParam, 136, 222)
    End Sub

    Private Sub GridKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Marking Delete as handled stops the grid's own row deletion from this key.
        If DataGridViewColumnTag.g(e, 482, 390) = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    Public Property AllowMultiRowDrag() As Boolean
        Get
            Return _AllowMultiRowDrag
        End Get
        Set(ByVal Value As Boolean)
            _AllowMultiRowDrag = Value
        End Set
    End Property
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)

        If Not lastMouseDownEventArgs Is Nothing AndAlso (frmWebMail.AT(e, 265, 279) And MouseButtons.Left) = MouseButtons.Left AndAlso AllowMultiRowDrag Then
            ' The saved mouse-down reaches the base grid only at release, so the selection change
            ' happens on mouse-up instead of mouse-down.
            MyBase.OnMouseDown(lastMouseDownEventArgs)
        End If
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)

        ' Reset on every move, so moveDragDrop is True only while a move meets all the drag
        ' conditions.
        moveDragDrop = False
        ' A drag counts only with the left button held, a non-empty start rectangle, and the
        ' pointer outside that rectangle.
        If Not lastMouseDownEventArgs Is Nothing AndAlso (frmWebMail.AT(e, 734, 704) And MouseButtons.Left) = MouseButtons.Left AndAlso frmMain.j(startingDragRect, Rectangle.Empty, 971, 1000) AndAlso Not frmWebMail.AW(startingDragRect, DataGridViewCellType.B(e, 558, 620), DataGridViewCellType.B(e, 970, 905), 971, 935) Then
            ' startingDragRowIndex must be a valid row index here, or Rows(...) throws.
            Dim rowToMove As DataGridViewRow = Me.Rows(startingDragRowIndex)
            rowToMove.Selected = True
            moveDragDrop = True
        End If
        MyBase.OnMouseMove(e)
    End Sub
End Class
End Namespace
