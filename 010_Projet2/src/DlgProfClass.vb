' A dialog that builds a list of document classification rows for one idTPU. The frmDocChoice form
' fdc is embedded on the left, and each press of btnAdd copies its current selection into
' m_odatapudoc.dt; that selection is read from the DocChoice object shared with fdc, and dgr1
' shows the table through bs1. Before a row is added, verif compares it with every row already in
' dgr1, with -1 matching any value at its level, and refuses exact duplicates and overlapping
' rows. The constructor must create fdc before initDgr1 runs, and the Shown handler lays controls
' out around fdc's final size before btnAdd's arrow is painted. CellFormatting shows names instead
' of ids, right-clicking the current row offers removal, and Cancel calls RejectChange before
' closing.
Imports Projet2Library

Public Class DlgProfClass

    ''' <summary>
    ''' Localized strings keyed on this form's Name; verif takes both of its message texts and the
    ''' dialog title from here.
    ''' </summary>
    Private oDataRsx As DataRsx
    ''' <summary>
    ''' The same instance is handed to fdc in the constructor and read back in btnAdd_Click, so the
    ''' six ids chosen in the embedded form reach this dialog through it.
    ''' </summary>
    Private m_oDocChoice As DocChoice
    Private fdc As frmDocChoice

    ''' <summary>
    ''' Stays False until the end of frmProf_Shown, so btnAdd_Paint draws no arrow before the button
    ''' has been placed beside fdc.
    ''' </summary>
    Dim enablePaint As Boolean
    Dim oDataFrmSettings As DataSettings
    Dim bs1 As New BindingSource
    ''' <summary>
    ''' Table that dgr1 shows through bs1. btnAdd_Click appends to it, and every appended row gets
    ''' m_idTPU in its idPU column.
    ''' </summary>
    Dim m_odatapudoc As DataPUDoc
    Dim m_idTPU As Integer
    Protected _lvmd3d As LicenseValidator

    Public Sub New(ByVal lvmd3d As LicenseValidator, ByVal idTPU As Integer, ByVal odatapudoc As DataPUDoc)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.KeyPreview = True
        Me.Icon = My.Resources.pelvaVex_icon
        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)
        MForm.setButton3(btnAdd)

        Dim rsxBaseName As String = My.Resources.ResourceManager.BaseName
        ' The resource set is named by the file part of the resource base name, this form's Name
        ' and the current UI culture.
        oDataRsx = New DataRsx(IO.Path.GetFileNameWithoutExtension(rsxBaseName), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))

        _lvmd3d = lvmd3d
        m_idTPU = idTPU
        m_odatapudoc = odatapudoc

        Dim ratioFont As Single
        ratioFont = 0.9
        enablePaint = False
        oDataFrmSettings = New DataSettings(MGen.ofrmSettings)
        Dim idTForm As Integer = MData.readDataQQQ(False)

        ' Starting from 100 makes updateZoom(True) scale against the design size and keeps its
        ' divisor nonzero. For example, zoomScreen 80 gives a factor of 80 / 100 = 0.8.
        currentZoom = 100
        updateZoom(True)

        ' DocChoice gets its own DataRsx keyed on a fixed name rather than on this form's Name.
        m_oDocChoice = New DocChoice(New DataRsx(IO.Path.GetFileNameWithoutExtension(rsxBaseName), "Otitle_ParamDoc", GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name)))
        Me.m_oDocChoice.NxNChoice = True
        Me.fdc = New frmDocChoice(True, False, False, False, True, False, True, False, True, Me.m_oDocChoice, True, _lvmd3d, -1, Me.lbNbDoc)
        ' A form can only be placed in another control's Controls collection when it is not
        ' top-level; adding a top-level form throws ArgumentException.
        Me.fdc.TopLevel = False
        Me.fdc.Top = 0
        Me.fdc.Left = 0

        Me.fdc.Title = My.Resources.frmSearch_lblInfo
        Me.fdc.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.fdc.NoTab = False

        Dim fontResize As New System.Drawing.SizeF(0.75, 1)

        ' Shrinks the embedded form to 75 % of its width and leaves its height unchanged, making
        ' room for btnAdd and dgr1 to its right.
        Me.fdc.Scale(fontResize)


        Dim i, j As Integer
        Dim font As Drawing.Font
        Dim size As Single
        ' Only controls sitting directly in a TableLayoutPanel that is itself a direct child of
        ' fdc are touched; the type is matched by exact name. Each font becomes 90 % of its size
        ' with a floor of 8.25 pt and is made Regular. For example, 12 pt becomes 10.8 pt, while 9
        ' pt would give 8.1 pt and is raised to 8.25 pt.
        For i = 0 To Me.fdc.Controls.Count - 1
            If Me.fdc.Controls(i).GetType.Name = "TableLayoutPanel" Then
                For j = 0 To Me.fdc.Controls(i).Controls.Count - 1
                    font = Me.fdc.Controls(i).Controls(j).Font
                    size = font.Size * ratioFont
                    If size <= 8.25 Then
                        size = 8.25
                    End If
                    Me.fdc.Controls(i).Controls(j).Font = New Drawing.Font(font.FontFamily, size, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)
                Next
            End If
        Next

        Me.Controls.Add(Me.fdc)

        ' Must come after fdc is created, because initDgr1 copies fdc.Panel1's back colour and
        ' fdc.Label1's fore colour into dgr1's headers.
        initDgr1()

    End Sub
    Private Sub DlgProfClass_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' fdc was added to Me.Controls by hand and is disposed here with the grid once the dialog
        ' closes.
        Me.dgr1.Dispose()
        m_oDocChoice = Nothing
        fdc.Dispose()
    End Sub

    Private Sub frmProf_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
    Private Sub frmProf_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim fontSize As Single
        Dim font As Font

        fontSize = 0.8
        ' A non-top-level form stays hidden until shown. The positions below depend on fdc's size
        ' and on Panel1, so they are computed only now.
        Me.fdc.Show()

        ' At zoom below 100 the gaps between fdc, btnAdd and dgr1 are 10 pixels instead of 20.
        If currentZoom < 100 Then
            Me.btnAdd.Left = Me.fdc.Left + Me.fdc.Width + 10
        Else
            Me.btnAdd.Left = Me.fdc.Left + Me.fdc.Width + 20
        End If
        ' Centres btnAdd vertically on fdc. For example, fdc at Top 0 with Height 400 and a button
        ' 40 high gives Top = 200 - 20 = 180.
        Me.btnAdd.Top = CInt(Me.fdc.Top + Me.fdc.Height / 2 - Me.btnAdd.Height / 2)

        Me.lbArchivage.Top = Me.fdc.Panel1.Top
        Me.lbArchivage.BackColor = Me.fdc.Panel1.BackColor

        ' lbNbDoc is centred horizontally under btnAdd, 20 pixels below it.
        Me.lbNbDoc.Left = CInt(Me.btnAdd.Left + Me.btnAdd.Width / 2 - Me.lbNbDoc.Width / 2)
        Me.lbNbDoc.Top = Me.btnAdd.Top + Me.btnAdd.Height + 20

        ' dgr1 starts just under lbArchivage, and its height makes its bottom line up with the
        ' bottom of fdc.Panel1.
        Me.dgr1.Top = Me.lbArchivage.Top + Me.lbArchivage.Height
        Me.dgr1.Height = Me.fdc.Panel1.Height - Me.lbArchivage.Height

        If currentZoom < 100 Then
            Me.dgr1.Left = Me.btnAdd.Left + Me.btnAdd.Width + 10
        Else
            Me.dgr1.Left = Me.btnAdd.Left + Me.btnAdd.Width + 20
        End If
        Me.lbArchivage.Left = Me.dgr1.Left

        ' dgr1's rows take the grid's cell font unless frmDocChoice's zoom has given them their own.
        font = If(Me.fdc.dgr1.RowsDefaultCellStyle.Font, Me.fdc.dgr1.DefaultCellStyle.Font)
        Me.fdc.dgr1.RowsDefaultCellStyle.Font = New Drawing.Font(font.FontFamily, font.Size * fontSize, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)

        ' The remaining grids of fdc get their row fonts cut to 80 % in the same way, starting
        ' from their own row font.
        font = Me.fdc.dgr2.RowsDefaultCellStyle.Font
        Me.fdc.dgr2.RowsDefaultCellStyle.Font = New Drawing.Font(font.FontFamily, font.Size * fontSize, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)

        font = Me.fdc.dgr21.RowsDefaultCellStyle.Font
        Me.fdc.dgr21.RowsDefaultCellStyle.Font = New Drawing.Font(font.FontFamily, font.Size * fontSize, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)

        font = Me.fdc.dgr3.RowsDefaultCellStyle.Font
        Me.fdc.dgr3.RowsDefaultCellStyle.Font = New Drawing.Font(font.FontFamily, font.Size * fontSize, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)

        font = Me.fdc.dgr4.RowsDefaultCellStyle.Font
        Me.fdc.dgr4.RowsDefaultCellStyle.Font = New Drawing.Font(font.FontFamily, font.Size * fontSize, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)

        font = Me.fdc.dgr5.RowsDefaultCellStyle.Font
        Me.fdc.dgr5.RowsDefaultCellStyle.Font = New Drawing.Font(font.FontFamily, font.Size * fontSize, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)

        ' fdc is trimmed to Panel1 plus a 20-pixel margin once its inner fonts have shrunk.
        Me.fdc.Height = Me.fdc.Panel1.Height + 20

        ' Set last, so the arrow is first drawn on a button that is already in its final position.
        enablePaint = True

    End Sub

    Private Sub btnAdd_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnAdd.Paint

        If enablePaint Then
            ' The arrow is drawn into an off-screen bitmap the size of the button and then copied
            ' onto it. Its colour follows OK_Button's ForeColor. The bitmap and its Graphics are
            ' released on every paint.
            Dim imageTraceFleche As New Bitmap(Me.btnAdd.Size.Width, Me.btnAdd.Size.Height, e.Graphics)

            Dim g As Graphics = Graphics.FromImage(imageTraceFleche)
            MForm.TraceFlecheHD(g, Me.btnAdd.Width, Me.btnAdd.Height, 10, 0, 20, Me.OK_Button.ForeColor, True)
            e.Graphics.DrawImage(imageTraceFleche, 0, 0)
            g.Dispose()
            imageTraceFleche.Dispose()

        End If

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' verif returns 0 only when the candidate conflicts with no row in dgr1. Otherwise it has
        ' already shown its message and selected the clashing row, so nothing is added.
        If verif(Me.m_oDocChoice.idTentityDocType, Me.m_oDocChoice.idTentityDoc, Me.m_oDocChoice.idTContactDoc, _
                 Me.m_oDocChoice.idTDocType, Me.m_oDocChoice.idTDocClass1, Me.m_oDocChoice.idTDocClass2) = 0 Then
            Dim oRowInsert As DataRow = Me.m_odatapudoc.dt.NewRow()
            oRowInsert("idPU") = Me.m_idTPU
            oRowInsert("idTEntity") = Me.m_oDocChoice.idTentityDocType
            oRowInsert("idEntity") = Me.m_oDocChoice.idTentityDoc
            oRowInsert("idContact") = Me.m_oDocChoice.idTContactDoc
            oRowInsert("idDocType") = Me.m_oDocChoice.idTDocType
            oRowInsert("idDocClass1") = Me.m_oDocChoice.idTDocClass1
            oRowInsert("idDocClass2") = Me.m_oDocChoice.idTDocClass2
            ' Inserting at index Count appends the row, and because dgr1 is bound to this table
            ' through bs1 the grid shows it at once.
            Me.m_odatapudoc.dt.Rows.InsertAt(oRowInsert, Me.m_odatapudoc.dt.Rows.Count)

            If dgr1.SelectedRows.Count > 0 Then
                dgr1.SelectedRows.Item(0).Selected = False
            End If

            ' The last grid row is the new one because no column is sortable and the grid has no
            ' new-row placeholder. Cell 1 is selected since column 0 (ID) is hidden.
            dgr1.Rows.Item(dgr1.Rows.Count - 1).Cells(1).Selected = True

        End If


    End Sub
    Private Sub RetirerDeLarchivageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RetirerDeLarchivageToolStripMenuItem.Click

        If dgr1.Rows.Count > 0 Then
            ' Removes the current row. dgr1_CellMouseClick opens this menu only when the right
            ' click falls on that row, so the removed row is the one clicked. Since the grid is
            ' data-bound, the removal goes through to the bound table.
            Me.dgr1.Rows.Remove(dgr1.CurrentRow)
            dgr1.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when the candidate ids can be added, 1 when a row with the same six ids already
    ''' exists, and 2 when it overlaps a row through -1, which matches any value at its level. The
    ''' checks run as four passes, each only while no conflict has been found yet. Afterwards the
    ''' grid is moved to row j and a message is shown for codes 1 and 2.
    ''' </summary>
    Public Function verif(ByVal cat As Integer, ByVal gr As Integer, ByVal sg As Integer, ByVal td As Integer, ByVal cl1 As Integer, ByVal cl2 As Integer) As Integer

        Dim res As Integer = 0

        Dim i, j As Integer

        ' Pass 1 looks for an exact duplicate of all six values.
        If res = 0 Then
            For i = 0 To Me.dgr1.Rows.Count - 1
                If cat = Me.dgr1.Rows(i).Cells("tEntityDocType").Value And _
                    gr = Me.dgr1.Rows(i).Cells("tEntityDoc").Value And _
                    sg = Me.dgr1.Rows(i).Cells("tContactDoc").Value And _
                    td = Me.dgr1.Rows(i).Cells("tDocType").Value And _
                    cl1 = Me.dgr1.Rows(i).Cells("tDocClass1").Value And _
                    cl2 = Me.dgr1.Rows(i).Cells("tDocClass2").Value Then
                    res = 1
                    j = i
                End If
            Next
        End If

        ' Pass 2 handles overlap at entity or contact level within the same entity type. Example:
        ' an existing row (3, -1, -1, 5, 7, 8) against the candidate (3, 12, 4, 5, 7, 8) sets res
        ' to 2 because the row's entity is -1. Doc type and both classes are then equal, so the
        ' loop exits with 2. Had the candidate's doc type been 6, res would go back to 0.
        If res = 0 Then
            For i = 0 To Me.dgr1.Rows.Count - 1
                If cat = Me.dgr1.Rows(i).Cells("tEntityDocType").Value Then
                    If gr = -1 Or Me.dgr1.Rows(i).Cells("tEntityDoc").Value = -1 Then
                        res = 2
                        j = i
                    End If
                    If res = 0 And gr = Me.dgr1.Rows(i).Cells("tEntityDoc").Value Then
                        If sg = -1 Or Me.dgr1.Rows(i).Cells("tContactDoc").Value = -1 Then
                            res = 2
                            j = i
                        End If
                    End If
                End If
                ' A wildcard overlap counts only when doc type and both classes are identical. If
                ' any of them differs, res is reset and the scan moves on to later rows.
                If res = 2 Then
                    If td <> Me.dgr1.Rows(i).Cells("tDocType").Value Or _
                        cl1 <> Me.dgr1.Rows(i).Cells("tDocClass1").Value Or _
                        cl2 <> Me.dgr1.Rows(i).Cells("tDocClass2").Value Then
                        res = 0
                    Else
                        Exit For
                    End If
                End If
            Next
        End If

        ' Pass 3 handles overlap at class level for rows with the same type, entity, contact and
        ' doc type: a -1 class 1 on either side clashes, and with equal class 1 values, so does a
        ' -1 class 2 on either side.
        If res = 0 Then
            For i = 0 To Me.dgr1.Rows.Count - 1
                If cat = Me.dgr1.Rows(i).Cells("tEntityDocType").Value And _
                    gr = Me.dgr1.Rows(i).Cells("tEntityDoc").Value And _
                    sg = Me.dgr1.Rows(i).Cells("tContactDoc").Value Then
                    If td = Me.dgr1.Rows(i).Cells("tDocType").Value Then
                        If cl1 = -1 Or Me.dgr1.Rows(i).Cells("tDocClass1").Value = -1 Then
                            res = 2
                            j = i
                        End If
                        If res = 0 And cl1 = Me.dgr1.Rows(i).Cells("tDocClass1").Value Then
                            If cl2 = -1 Or Me.dgr1.Rows(i).Cells("tDocClass2").Value = -1 Then
                                res = 2
                                j = i
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' Pass 4: a candidate of all -1 clashes with any existing row, and any existing all -1 row
        ' clashes with every candidate.
        If res = 0 Then
            If Me.dgr1.Rows.Count > 0 Then
                If cat = -1 And gr = -1 And sg = -1 And td = -1 And cl1 = -1 And cl2 = -1 Then
                    res = 2
                    j = 0
                Else
                    For i = 0 To Me.dgr1.Rows.Count - 1
                        If Me.dgr1.Rows(i).Cells("tEntityDocType").Value = -1 And Me.dgr1.Rows(i).Cells("tEntityDoc").Value = -1 And _
                            Me.dgr1.Rows(i).Cells("tContactDoc").Value = -1 And Me.dgr1.Rows(i).Cells("tDocType").Value = -1 And _
                            Me.dgr1.Rows(i).Cells("tDocClass1").Value = -1 And Me.dgr1.Rows(i).Cells("tDocClass2").Value = -1 Then
                            res = 2
                            j = i
                        End If
                    Next
                End If
            End If
        End If

        ' Moves the selection to cell 1 of row j. j keeps the index last recorded by the passes,
        ' or 0 if none recorded one. When the result is 0, btnAdd_Click then moves the selection
        ' to the appended row.
        If Me.dgr1.Rows.Count > 0 Then
            If Me.dgr1.SelectedRows.Count > 0 Then
                Me.dgr1.SelectedRows.Item(0).Selected = False
            End If
            Me.dgr1.Rows.Item(j).Cells(1).Selected = True
        End If

        ' Code 1 (duplicate) and code 2 (overlap) each show their own localized message under the
        ' same title; code 0 shows nothing.
        Select Case res

            Case 1
                Dim oDlgQuestion1 As New DlgQuestion(oDataRsx.GetDataRsx("CDocSearchResult_notif47"), oDataRsx.GetDataRsx("ClasseDoc_Title"), False)
                oDlgQuestion1.ShowDialog()

            Case 2
                Dim oDlgQuestion2 As New DlgQuestion(oDataRsx.GetDataRsx("CDocSearchResult_notif46"), oDataRsx.GetDataRsx("ClasseDoc_Title"), False)
                oDlgQuestion2.ShowDialog()

        End Select

        Return res

    End Function

    Sub initDgr1()

        ' The grid edits m_odatapudoc.dt through bs1, so rows added or removed in dgr1 and in the
        ' table stay in step.
        Me.bs1.DataSource = Me.m_odatapudoc.dt
        ' Without the placeholder row, Rows.Count - 1 in btnAdd_Click is the last real row, and
        ' verif never compares against an empty row.
        Me.dgr1.AllowUserToAddRows = False
        Me.dgr1.RowHeadersVisible = False
        Me.dgr1.DataSource = bs1
        Me.dgr1.BorderStyle = BorderStyle.Fixed3D
        ' Cells cannot be edited by the user; rows change only through btnAdd and the context
        ' menu.
        Me.dgr1.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.dgr1.GridColor = Color.Black
        Me.dgr1.AllowUserToResizeColumns = True
        Me.dgr1.EnableHeadersVisualStyles = False
        Me.dgr1.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgr1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgr1.ColumnHeadersDefaultCellStyle.BackColor = Me.fdc.Panel1.BackColor
        Me.dgr1.ColumnHeadersDefaultCellStyle.ForeColor = Me.fdc.Label1.ForeColor
        Me.dgr1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        Me.dgr1.GridColor = Color.DarkGray
        Me.dgr1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgr1.RowsDefaultCellStyle.BackColor = Color.White
        Me.dgr1.RowsDefaultCellStyle.ForeColor = Color.Black
        Me.dgr1.RowsDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgr1.CellBorderStyle = DataGridViewCellBorderStyle.Single

        ' The grid column names differ from the bound data names (tEntityDocType shows idTEntity,
        ' and so on). verif and dgr1_CellFormatting look columns up by these grid names.
        Dim col As DataGridViewColumn = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(col)
        col.DataPropertyName = "ID"
        col.Name = "ID"
        ' The narrowest width a grid column takes (a width of 0 throws).
        col.Width = col.MinimumWidth
        col.Visible = False

        col = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(col)
        col.DataPropertyName = "idTEntity"
        col.Name = "tEntityDocType"
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Each of the six visible columns takes a sixth of the grid's width at the moment the
        ' column is created.
        col.Width = CInt(dgr1.Width / 6)
        col.ReadOnly = False

        col = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(col)
        col.DataPropertyName = "idEntity"
        col.Name = "tEntityDoc"
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Width = CInt(dgr1.Width / 6)

        col = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(col)
        col.DataPropertyName = "idContact"
        col.Name = "tContactDoc"
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Width = CInt(dgr1.Width / 6)

        col = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(col)
        col.DataPropertyName = "idDocType"
        col.Name = "tDocType"
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Width = CInt(dgr1.Width / 6)

        col = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(col)
        col.DataPropertyName = "idDocClass1"
        col.Name = "tDocClass1"
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Width = CInt(dgr1.Width / 6)

        col = New DataGridViewTextBoxColumn
        Me.dgr1.Columns.Add(col)
        col.DataPropertyName = "idDocClass2"
        col.Name = "tDocClass2"
        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Width = CInt(dgr1.Width / 6)

        ' Keeping all columns unsortable keeps grid order equal to table order, which btnAdd_Click
        ' relies on when it selects the last row.
        Me.dgr1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgr1.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgr1.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgr1.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgr1.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgr1.Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgr1.Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable

        Me.dgr1.ShowCellToolTips = True

    End Sub

    Private Sub dgr1_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgr1.CellFormatting

        ' Turns stored ids into display text. Nothing shows the fins resource text, and any -1
        ' shows the frmImpSc_Str11 text whatever the column, since that check comes first.
        If IsNothing(e.Value) Then
            e.Value = My.Resources.Resources.fins
        Else
            If e.Value = -1 Then
                e.Value = My.Resources.frmImpSc_Str11

            ElseIf Me.dgr1.Columns(e.ColumnIndex).Name = "tEntityDocType" Then
                ' Each id is replaced by the NAME of the first row in the matching MData table
                ' whose ID equals it. Values in the hidden ID column fall through unchanged.
                e.Value = MData.oDataEntityType.dt.Select("ID=" & e.Value)(0).Item("NAME")

            ElseIf Me.dgr1.Columns(e.ColumnIndex).Name = "tEntityDoc" Then
                e.Value = MData.oDataEntity.dt.Select("ID=" & e.Value)(0).Item("NAME")

            ElseIf Me.dgr1.Columns(e.ColumnIndex).Name = "tContactDoc" Then
                e.Value = MData.oDataContact.dt.Select("ID=" & e.Value)(0).Item("NAME")

            ElseIf Me.dgr1.Columns(e.ColumnIndex).Name = "tDocType" Then
                e.Value = MData.oDataDocType.dt.Select("ID=" & e.Value)(0).Item("NAME")

            ElseIf Me.dgr1.Columns(e.ColumnIndex).Name = "tDocClass1" Then
                e.Value = MData.oDataDocClass1.dt.Select("ID=" & e.Value)(0).Item("NAME")

            ElseIf Me.dgr1.Columns(e.ColumnIndex).Name = "tDocClass2" Then
                e.Value = MData.oDataDocClass2.dt.Select("ID=" & e.Value)(0).Item("NAME")
            End If
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' OK closes the dialog with OK and keeps the rows added in m_odatapudoc.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' Cancel calls RejectChange on the data object before closing, whereas OK only sets
        ' DialogResult.
        Me.m_odatapudoc.RejectChange()
        Me.Close()

    End Sub

    Private Sub dgr1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgr1.CellMouseClick

        ' A context menu opens only for a right click on the current row, so the menu's Remove
        ' acts on the row that was clicked.
        If Not Me.dgr1.RowCount <= 0 Then

            If e.Button = Windows.Forms.MouseButtons.Right Then

                If Me.dgr1.Rows.Count > 0 And Not IsNothing(Me.dgr1.CurrentRow) Then

                    If e.RowIndex = Me.dgr1.CurrentRow.Index Then

                        Dim val As Rectangle = sender.GetCellDisplayRectangle(e.ColumnIndex, Me.dgr1.CurrentRow.Index, True)

                        ' e.X and e.Y are relative to the cell, so the grid's position and the
                        ' cell rectangle are added to place the menu in form coordinates at the
                        ' pointer.
                        CMS1.Show(Me, New Point(Me.dgr1.Left + val.X + e.X, Me.dgr1.Top + val.Y + e.Y))
                    End If
                End If
            End If
        End If

    End Sub

    Private currentZoom As Integer

    ''' <summary>
    ''' Rescales the form only when MData.zoomScreen differs from the zoom it was last scaled to, or
    ''' when init forces it.
    ''' </summary>
    Public Sub updateZoom(ByVal init As Boolean)

        If currentZoom <> MData.zoomScreen Or init Then
            Dim sf As SizeF
            Dim f As Single
            ' The factor is relative to the last applied zoom, so successive calls do not
            ' compound. For example, going from 80 to 120 scales by 120 / 80 = 1.5.
            f = MData.zoomScreen / currentZoom

            sf = New SizeF(f, f)

            Me.Scale(sf)

            currentZoom = MData.zoomScreen
            ' Below 100 % the OK and Cancel buttons get a 6 pt bold font; at 100 % and above they
            ' get 8 pt bold.
            If currentZoom < 100 Then

                Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Bold)

                Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Bold)

            Else

                Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)

                Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)

            End If

        End If

    End Sub

    ' Proxy (key1 Xor key2 = 112): the order of two dates, below 0 when the first is earlier.
    Friend Shared Function CompareDates(ByVal date1 As Date, ByVal date2 As Date, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return Date.Compare(date1, date2)
    End Function

    ' Proxy (key1 Xor key2 = 82): a control enabled or disabled.
    Friend Shared Sub SetControlEnabled(ByVal ctl As Control, ByVal enabled As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ctl.Enabled = enabled
    End Sub
End Class
