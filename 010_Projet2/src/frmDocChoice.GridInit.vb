' Sets up five read-only, single-visible-column grids (dgr2, dgr21, dgr3, dgr4, dgr5) on the form,
' each fed through its own BindingSource from one of the DataTables held by MData. Every initGridN
' method follows the same pattern: it binds the grid, fixes its look and behaviour, adds hidden
' key columns plus one DataGridViewColumnColor bound to "CDate", and ends by calling
' dgrx_paint_more. dgrx_paint_more then replaces the row and selection colors with those of a
' CPanelRnd, which is Panel1 for dgr2 and dgr21 and Panel2 for the others. The Paint handlers call
' the same routine with the grid's parent, so dgr1, dgr2 and dgr3 take their colors from whatever
' panel contains them each time they repaint.
Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Binds dgr2 to the entity table and builds its two columns by hand; the grid shows only the
    ''' CDate column, drawn by DataGridViewColumnColor.
    ''' </summary>
    Public Sub initGrid2()

        Dim tDataColumn As DataGridViewColumn
        ' The grid reads the table through bindingSource2, so the position and current row come
        ' from the binding source rather than from the table directly.
        Me.bindingSource2.DataSource = MData.oDataEntity.dt
        ' Must be False before DataSource is assigned, otherwise the grid would generate a column
        ' for every column of the DataTable alongside the ones added below.
        Me.dgr2.AutoGenerateColumns = False
        Me.dgr2.DataSource = Me.bindingSource2
        Me.dgr2.BorderStyle = BorderStyle.Fixed3D
        ' Cells cannot be edited by the user; only code calling BeginEdit can put a cell into edit
        ' mode.
        Me.dgr2.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.dgr2.AllowUserToAddRows = False
        Me.dgr2.AllowUserToDeleteRows = False
        Me.dgr2.BackgroundColor = Color.White
        Me.dgr2.RowHeadersVisible = False
        Me.dgr2.ColumnHeadersVisible = False
        ' This SteelBlue is replaced at the end of the method, because dgrx_paint_more sets the
        ' row background from the panel's BackColor2.
        Me.dgr2.RowsDefaultCellStyle.BackColor = Color.SteelBlue
        Me.dgr2.RowsDefaultCellStyle.ForeColor = Color.White
        Me.dgr2.RowsDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.dgr2.RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.dgr2.CellBorderStyle = DataGridViewCellBorderStyle.None

        dgr2.RowTemplate.Height = 30
        ' The default row style carries a DatagridViewTag built from (2, 0); dgr3 uses (5, 1)
        ' instead, together with taller rows and a larger centered font.
        dgr2.RowsDefaultCellStyle.Tag = New MForm.DatagridViewTag(2, 0)
        tDataColumn = New DataGridViewTextBoxColumn
        dgr2.Columns.Add(tDataColumn)
        ' Hidden column holding each row's CEntityID, reachable through the column name CENTITYID2
        ' although it is never displayed.
        tDataColumn.DataPropertyName = "CEntityID"
        tDataColumn.Name = "CENTITYID2"
        tDataColumn.Width = tDataColumn.MinimumWidth
        tDataColumn.Visible = False
        ' The only visible column. It is bound to CDate, and its Fill mode makes it take all the
        ' width the hidden columns leave.
        tDataColumn = New DataGridViewColumnColor
        dgr2.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDate"
        tDataColumn.Name = "CDATE5"

        tDataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        tDataColumn.Dispose()
        tDataColumn = Nothing
        ' Applies Panel1's colors straight away, so the grid is colored correctly before its first
        ' Paint event.
        dgrx_paint_more(Me.dgr2, Me.Panel1)
    End Sub

    ''' <summary>
    ''' Shared by dgr1 and dgr2. sender.Parent is late-bound and converted to CPanelRnd, so the grid
    ''' must sit directly inside a CPanelRnd, or the conversion throws on every repaint.
    ''' </summary>
    Private Sub dgr2_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles dgr1.Paint, dgr2.Paint
        Dim dgri As DataGridView = sender
        dgrx_paint_more(dgri, sender.Parent)
    End Sub


    ''' <summary>
    ''' Same pattern as initGrid2, fed from the contact table, with two hidden key columns instead
    ''' of one and Panel1 as the color source.
    ''' </summary>
    Public Sub initGrid21()

        Me.bindingSource21.DataSource = MData.oDataContact.dt
        Me.dgr21.AutoGenerateColumns = False
        Me.dgr21.DataSource = Me.bindingSource21
        Me.dgr21.BorderStyle = BorderStyle.Fixed3D
        Me.dgr21.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.dgr21.AllowUserToAddRows = False
        Me.dgr21.AllowUserToDeleteRows = False
        Me.dgr21.BackgroundColor = Color.White
        Me.dgr21.RowHeadersVisible = False
        Me.dgr21.ColumnHeadersVisible = False
        Me.dgr21.RowsDefaultCellStyle.BackColor = Color.SteelBlue
        Me.dgr21.RowsDefaultCellStyle.ForeColor = Color.White
        Me.dgr21.RowsDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.dgr21.RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.dgr21.CellBorderStyle = DataGridViewCellBorderStyle.None

        Dim tDataColumn As DataGridViewColumn
        dgr21.RowTemplate.Height = 30
        dgr21.RowsDefaultCellStyle.Tag = New MForm.DatagridViewTag(2, 0)
        tDataColumn = New DataGridViewTextBoxColumn
        dgr21.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDocumentID"
        tDataColumn.Name = "CDOCUMENTID2"
        tDataColumn.Width = tDataColumn.MinimumWidth
        tDataColumn.Visible = False
        ' Second hidden key, ContSID, so a selected row exposes both the document ID and this
        ' value by column name.
        tDataColumn = New DataGridViewTextBoxColumn
        dgr21.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "ContSID"
        tDataColumn.Name = "CONTSID"
        tDataColumn.Width = tDataColumn.MinimumWidth
        tDataColumn.Visible = False


        tDataColumn = New DataGridViewColumnColor
        dgr21.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDate"
        tDataColumn.Name = "CDATE2"

        tDataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        tDataColumn.Dispose()
        tDataColumn = Nothing
        dgrx_paint_more(Me.dgr21, Me.Panel1)
    End Sub

    ''' <summary>
    ''' Document-type grid. It differs from the others in its rows of height 40, its 10-point
    ''' centered text, its CornflowerBlue default and its tag values. It takes its colors from
    ''' Panel2.
    ''' </summary>
    Public Sub initGrid3()

        Me.bindingSource3.DataSource = MData.oDataDocType.dt
        Me.dgr3.AutoGenerateColumns = False
        Me.dgr3.DataSource = Me.bindingSource3
        Me.dgr3.BorderStyle = BorderStyle.Fixed3D
        Me.dgr3.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.dgr3.AllowUserToAddRows = False
        Me.dgr3.AllowUserToDeleteRows = False
        Me.dgr3.BackgroundColor = Color.White
        Me.dgr3.RowHeadersVisible = False
        Me.dgr3.ColumnHeadersVisible = False
        Me.dgr3.RowsDefaultCellStyle.BackColor = Color.CornflowerBlue
        Me.dgr3.RowsDefaultCellStyle.ForeColor = Color.White
        Me.dgr3.RowsDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.dgr3.RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgr3.CellBorderStyle = DataGridViewCellBorderStyle.None

        Dim tDataColumn As DataGridViewColumn
        dgr3.RowTemplate.Height = 40
        dgr3.RowsDefaultCellStyle.Tag = New MForm.DatagridViewTag(5, 1)
        tDataColumn = New DataGridViewTextBoxColumn
        dgr3.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDocumentID"
        tDataColumn.Name = "CDOCUMENTID3"
        tDataColumn.Width = tDataColumn.MinimumWidth
        tDataColumn.Visible = False
        tDataColumn = New DataGridViewColumnColor
        dgr3.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDate"
        tDataColumn.Name = "CDATE3"

        tDataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        tDataColumn.Dispose()
        tDataColumn = Nothing
        dgrx_paint_more(Me.dgr3, Me.Panel2)
    End Sub

    ''' <summary>
    ''' sender is passed as Object and converted on the call, so both sender and sender.Parent must
    ''' convert to DataGridView and CPanelRnd respectively.
    ''' </summary>
    Private Sub dgr3_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles dgr3.Paint
        dgrx_paint_more(sender, sender.Parent)
    End Sub

    ''' <summary>
    ''' Same pattern, fed from the first document-class table, with hidden CDocumentID and CCLASS1ID
    ''' columns and Panel2 as the color source.
    ''' </summary>
    Public Sub initGrid4()

        Me.bindingSource4.DataSource = MData.oDataDocClass1.dt
        Me.dgr4.AutoGenerateColumns = False
        Me.dgr4.DataSource = Me.bindingSource4
        Me.dgr4.BorderStyle = BorderStyle.Fixed3D
        Me.dgr4.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.dgr4.AllowUserToAddRows = False
        Me.dgr4.AllowUserToDeleteRows = False
        Me.dgr4.BackgroundColor = Color.White
        Me.dgr4.RowHeadersVisible = False
        Me.dgr4.ColumnHeadersVisible = False
        Me.dgr4.RowsDefaultCellStyle.BackColor = Color.SteelBlue
        Me.dgr4.RowsDefaultCellStyle.ForeColor = Color.White
        Me.dgr4.RowsDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.dgr4.RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.dgr4.CellBorderStyle = DataGridViewCellBorderStyle.None

        Dim tDataColumn As DataGridViewColumn
        dgr4.RowTemplate.Height = 30
        dgr4.RowsDefaultCellStyle.Tag = New MForm.DatagridViewTag(2, 0)
        tDataColumn = New DataGridViewTextBoxColumn
        dgr4.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDocumentID"
        tDataColumn.Name = "CDOCUMENTID4"
        tDataColumn.Width = tDataColumn.MinimumWidth
        tDataColumn.Visible = False
        tDataColumn = New DataGridViewTextBoxColumn
        dgr4.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CCLASS1ID"
        tDataColumn.Name = "CCLASS1ID4"
        tDataColumn.Width = tDataColumn.MinimumWidth
        tDataColumn.Visible = False

        tDataColumn = New DataGridViewColumnColor
        dgr4.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDate"
        tDataColumn.Name = "CDATE4"

        tDataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        tDataColumn.Dispose()
        tDataColumn = Nothing
        dgrx_paint_more(Me.dgr4, Me.Panel2)
    End Sub

    ''' <summary>
    ''' Same pattern, fed from the second document-class table, with one hidden CDocumentID column
    ''' and Panel2 as the color source.
    ''' </summary>
    Public Sub initGrid5()

        Me.bindingSource5.DataSource = MData.oDataDocClass2.dt
        Me.dgr5.AutoGenerateColumns = False
        Me.dgr5.DataSource = Me.bindingSource5
        Me.dgr5.BorderStyle = BorderStyle.Fixed3D
        Me.dgr5.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.dgr5.AllowUserToAddRows = False
        Me.dgr5.AllowUserToDeleteRows = False
        Me.dgr5.BackgroundColor = Color.White
        Me.dgr5.RowHeadersVisible = False
        Me.dgr5.ColumnHeadersVisible = False
        Me.dgr5.RowsDefaultCellStyle.BackColor = Color.SteelBlue
        Me.dgr5.RowsDefaultCellStyle.ForeColor = Color.White
        Me.dgr5.RowsDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.dgr5.RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.dgr5.CellBorderStyle = DataGridViewCellBorderStyle.None

        Dim tDataColumn As DataGridViewColumn
        dgr5.RowTemplate.Height = 30
        dgr5.RowsDefaultCellStyle.Tag = New MForm.DatagridViewTag(2, 0)
        tDataColumn = New DataGridViewTextBoxColumn
        dgr5.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDocumentID"
        tDataColumn.Name = "CDOCUMENTID5"
        tDataColumn.Width = tDataColumn.MinimumWidth
        tDataColumn.Visible = False
        tDataColumn = New DataGridViewColumnColor
        dgr5.Columns.Add(tDataColumn)
        tDataColumn.DataPropertyName = "CDate"
        tDataColumn.Name = "CDATE5"

        tDataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        tDataColumn.Dispose()
        tDataColumn = Nothing
        dgrx_paint_more(Me.dgr5, Me.Panel2)
    End Sub

    ''' <summary>
    ''' Makes a grid match a rounded panel. Unselected rows use the panel's BackColor2, while
    ''' selected rows and column headers use the panel's BackColor, so a selection appears in the
    ''' panel's own color.
    ''' </summary>
    Sub dgrx_paint_more(ByVal dgri As DataGridView, ByVal paneli As CPanelRnd)
        dgri.RowsDefaultCellStyle.BackColor = paneli.BackColor2
        ' Every grid here sets ColumnHeadersVisible to False, so this header color only shows if
        ' headers are turned on later.
        dgri.ColumnHeadersDefaultCellStyle.BackColor = paneli.BackColor
        dgri.RowsDefaultCellStyle.SelectionBackColor = paneli.BackColor
    End Sub

End Class
