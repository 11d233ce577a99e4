' Wraps a DataGridView that shows a DataTable through one BindingSource and keeps a
' per-document-type column layout in a DataTypeParam object. Call the constructor first, then
' initGrid1 to bind and record the default column width, then getDataParam to load, copy or build
' the layout and apply it to the columns. CDgrClose writes the layout back when paramChange is set
' and stores the sort state under the form name. prepareToDispose runs CDgrClose before disposing
' the grid. A 10 ms timer scrolls the grid sideways while the left button is held near either
' edge.
Imports Projet2Library



Public Class CDgrGen
    Inherits DataGridView
    ''' <summary>
    ''' Set only when getDataParam loaded an existing layout; CDgrClose saves the columns back only
    ''' when it is True.
    ''' </summary>
    Public paramChange As Boolean
#Region "members"
    Public oDataTypeParam As DataTypeParam
    Private m_frmName As String
    Private m_dtTEntity As DataTable
    Private bs1 As New BindingSource
    ''' <summary>
    ''' The constructor overwrites these defaults, so they apply only until New has run.
    ''' </summary>
    Private m_dbTableName As String = My.Settings.dbTable
    Private m_dbParamTableName As String = "docFileParam"
    Private m_dbParamTypeColName As String = My.Settings.dbDocParamType
    Private m_dsParamTableName As String = "docParam"
    Private oDataRsx As DataRsx
    ''' <summary>
    ''' Default width for columns built from resources, taken from the first column in initGrid1; it
    ''' stays 0 if getDataParam runs before initGrid1.
    ''' </summary>
    Private colWidthDef As Integer
    Private oTimer As System.Windows.Forms.Timer

#End Region

#Region "methods"
    Public Sub New(ByVal frmName As String, ByVal dbTableName As String, ByVal dtTEntity As DataTable, ByVal dbParamTableName As String, ByVal dbParamTypeColName As String, ByVal dsParamTableName As String)
        paramChange = False
        m_frmName = frmName
        m_dbTableName = dbTableName
        m_dtTEntity = dtTEntity
        m_dbParamTableName = dbParamTableName
        m_dbParamTypeColName = dbParamTypeColName
        m_dsParamTableName = dsParamTableName
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Dim rsx As String = My.Resources.ResourceManager.BaseName
        ' Resource lookups come from the file name part of the project's resource base name,
        ' scoped to this form's name and the current UI culture.
        oDataRsx = New DataRsx(IO.Path.GetFileNameWithoutExtension(rsx), m_frmName, GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
        oTimer = New System.Windows.Forms.Timer
        ' Each tick moves the scroll by 10 pixels, so the edge scroll covers about 1000 pixels a
        ' second.
        oTimer.Interval = 10
        oTimer.Enabled = False
        AddHandler oTimer.Tick, AddressOf TimerEventProcessor
    End Sub
    ''' <summary>
    ''' Picks one of three layout sources in order: a stored layout for idTentityDocType, a copy of
    ''' the layout stored for type 0, or a new one built from the grid's current columns. In each
    ''' case the result is then applied to Columns.
    ''' </summary>
    Public Sub getDataParam(ByVal idTentityDocType As Integer, ByVal code As Integer)
        Dim redo As Boolean = False
        Dim i As Integer
        Dim selectTypeValue As String = Nothing
        Dim labelName As String = Nothing
        Dim display As Integer
        Dim valueParam As String
        oDataTypeParam = New DataTypeParam(CStr(MData.oDataSettings.getSettingsVal(My.Settings.dbTable, "docFileParam", My.Settings.dbDocParamType)), m_dbParamTableName, m_dbParamTypeColName, m_dsParamTableName)
        If oDataTypeParam.getDataTypeParam(1, idTentityDocType) AndAlso oDataTypeParam.dt.Rows.Count > 0 Then
            redo = True
        ElseIf oDataTypeParam.existDocType(0) Then
            ' The copied layout leaves paramChange False, so closing does not write the grid's
            ' columns back for this type.
            oDataTypeParam.copyDataTypeParam(m_dbParamTypeColName, 0, idTentityDocType)
        Else
            For i = 0 To Me.Columns.Count - 1
                valueParam = Me.Columns(i).DataPropertyName.ToLower()
                ' A column is added only when the resource file defines it; columns without a
                ' resource entry are left out of the new layout.
                If getInfoParam(m_dbTableName, valueParam, display, selectTypeValue, labelName) Then
                    oDataTypeParam.addRow(m_dbParamTypeColName, CStr(idTentityDocType), valueParam, labelName, i, colWidthDef, display, selectTypeValue)
                End If
            Next
            oDataTypeParam.endAddRow(code, idTentityDocType)
        End If

        ' Applies the layout to the existing columns; AutoGenerateColumns is switched off
        ' afterwards so later rebinding does not add columns back.
        oDataTypeParam.getParamColumn(2, Me.Columns)
        Me.Refresh()
        AutoResizeColumnHeadersHeight()
        If redo = True Then
            paramChange = True
        Else
            paramChange = False
        End If
        Me.AutoGenerateColumns = False
    End Sub
    Public Sub setDataParam()
        Me.oDataTypeParam.setParamColumn(Me.Columns)
        oDataTypeParam.UpdateChange()
    End Sub
    ''' <summary>
    ''' True only when the delete call reports at least one removed row.
    ''' </summary>
    Public Function resetDataParam(ByVal idTentityDocType As Integer) As Boolean
        If oDataTypeParam.deleteDataTypeParam(idTentityDocType) > 0 Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Reads the resource entry named table &amp; "docFileParam" &amp; column and splits it on the
    ''' SplitComma setting. For example, the parts "1", "comboBox", "Name" give display 1, dataType
    ''' "comboBox" and labelName "Name". With two parts the label repeats the type, and with one
    ''' part the type is "stringBox" and the label is the noComment setting. The result is False,
    ''' with the ByRef values left untouched, when no entry exists.
    ''' </summary>
    Public Function getInfoParam(ByVal dbTable As String, ByVal dbColumn As String, ByRef display As Integer, ByRef dataType As String, ByRef labelName As String) As Boolean
        Dim res As String
        Dim r As Boolean = False

        res = oDataRsx.GetDataRsx(dbTable & "docFileParam" & dbColumn)

        If IsNothing(res) Then
            GoTo nodefined
        End If
        Dim row() As String = Split(res, My.Settings.SplitComma)
        If row.Length <= 0 Then
            GoTo nodefined
        End If
        r = True
        ' Val makes a non-numeric first part read as 0 instead of raising an error.
        display = CInt(Val(row(0)))
        If row.Length > 1 Then
            dataType = row(1)
            If row.Length > 2 Then
                labelName = row(2)
            Else
                labelName = dataType
            End If
        Else
            dataType = "stringBox"
            labelName = My.Settings.noComment
        End If

nodefined:
        Return r
    End Function

    Public Sub initTitleLabel(ByVal lbTitle As Label, ByVal name As String)
        lbTitle.Anchor = (AnchorStyles.Top Or AnchorStyles.Left)
        lbTitle.TabIndex = 0
        lbTitle.ForeColor = Color.White
        ' The title uses the grid's selection color, so the header matches the highlighted rows.
        lbTitle.BackColor = Me.DefaultCellStyle.SelectionBackColor
        lbTitle.Text = name
        lbTitle.TextAlign = ContentAlignment.MiddleCenter
        lbTitle.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
    End Sub
    Public Sub initGrid1()
        ' All binding goes through bs1, so actualize, setOrder and setTempSort affect the same
        ' view.
        bs1.DataSource = m_dtTEntity
        Me.ReadOnly = True
        BackgroundColor = SystemColors.Window
        AllowUserToOrderColumns = True
        AllowUserToOrderColumns = True
        AllowUserToDeleteRows = False
        MultiSelect = True
        RowHeadersVisible = False
        Me.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataSource = bs1
        AllowUserToAddRows = False
        Anchor = AnchorStyles.Bottom
        Me.DoubleBuffered = False

        ' Needs the bound table to have produced at least one column.
        colWidthDef = Columns(0).Width
    End Sub
    Public Sub actualize(ByVal dtTEntity As DataTable)
        m_dtTEntity = dtTEntity
        bs1.DataSource = m_dtTEntity
        DataSource = bs1
    End Sub

    ''' <summary>
    ''' The sort expression is "column direction", for example setOrder("name", "DESC") gives "name
    ''' DESC". An expression the BindingSource rejects returns False instead of raising an error.
    ''' </summary>
    Public Function setOrder(ByVal columnName As String, ByVal order As String) As Boolean
        Try
            bs1.Sort = (columnName & " " & order)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills tSort_caption for each row from subDataEntity and then sorts the grid on the idTSort
    ''' column. Rows whose columnName value is DBNull get the stdComment setting in tSort_color and
    ''' keep their caption.
    ''' </summary>
    Public Sub setTempSort(ByVal columnName As String, ByVal subDataEntity As DataTable, ByVal localDataTEntityDoc As DataTable, ByVal direction As System.ComponentModel.ListSortDirection)
        Dim sens As String = Nothing
        Dim fields() As DataRow = Nothing
        Dim idTSort As Integer

        bs1.EndEdit()
        m_dtTEntity.BeginLoadData()
        For i As Integer = 0 To m_dtTEntity.Rows.Count - 1

            If IsDBNull(m_dtTEntity.Rows(i)(columnName)) Then
                m_dtTEntity.Rows(i)("tSort_color") = My.Settings.stdComment
            Else
                ' For tSort_order the key comes through the document. For example, if idDoc 5
                ' matches a row in localDataTEntityDoc whose type column holds 3, the caption
                ' comes from subDataEntity where idTSort = 3.
                If columnName = "tSort_order" Then
                    sens = "idTSort"
                    If IsDBNull(m_dtTEntity.Rows(i)("idDoc")) Then
                        idTSort = -1
                    ElseIf m_dtTEntity.Rows(i)("idDoc") > -1 Then
                        fields = localDataTEntityDoc.Select(CStr("idDoc = " & m_dtTEntity.Rows(i)("idDoc")))
                        If fields.Length > 0 Then
                            idTSort = CInt(fields(0)(My.Settings.dbDocParamType))
                        Else
                            idTSort = -1
                        End If
                    Else
                        idTSort = -1
                    End If
                Else
                    sens = columnName
                    If IsDBNull(m_dtTEntity.Rows(i)(columnName)) Then
                        idTSort = -1
                    ElseIf m_dtTEntity.Rows(i)(columnName) > -1 Then
                        idTSort = CInt(m_dtTEntity.Rows(i)(columnName))
                    Else
                        idTSort = -1
                    End If
                End If

                If idTSort > -1 Then
                    ' Takes the first match, so subDataEntity must contain a row for every
                    ' non-negative key.
                    m_dtTEntity.Rows(i)("tSort_caption") = subDataEntity.Select(sens & " = " & CStr(idTSort))(0)("tSort_caption")
                Else
                    m_dtTEntity.Rows(i)("tSort_caption") = My.Settings.noComment
                End If
            End If

        Next

        ' Loading is suspended around the loop so that the many caption writes do not raise
        ' per-row notifications and constraint checks.
        m_dtTEntity.EndLoadData()
        Sort(Columns("idTSort"), direction)

        bs1.ResumeBinding()
        ' AcceptChanges keeps the computed captions from showing as pending edits in the table.
        m_dtTEntity.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Stops edge scrolling, saves the column layout when paramChange is set, then records the sort
    ''' order and sorted column for m_frmName.
    ''' </summary>
    Public Sub CDgrClose()
        If Not IsNothing(oTimer) Then
            oTimer.Enabled = False
        End If
        If paramChange Then
            setDataParam()
        End If
        ' With no sort, the sort column is stored as "firstname".
        If Me.SortOrder = System.Windows.Forms.SortOrder.None Then
            MData.oDataSettings.setDataSettings(m_frmName, "gridcolumn", "sortOrder", "none")
            MData.oDataSettings.setDataSettings(m_frmName, "gridcolumn", "sortcolumn", "firstname")
        Else
            If Me.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                MData.oDataSettings.setDataSettings(m_frmName, "gridcolumn", "sortOrder", "ascending")
            ElseIf Me.SortOrder = System.Windows.Forms.SortOrder.Descending Then
                MData.oDataSettings.setDataSettings(m_frmName, "gridcolumn", "sortOrder", "descending")
            End If
            If IsNothing(Me.SortedColumn) Then
                MData.oDataSettings.setDataSettings(m_frmName, "gridcolumn", "sortcolumn", "firstname")
            ElseIf Me.SortedColumn.DataPropertyName <> "tSort_caption" Then
                MData.oDataSettings.setDataSettings(m_frmName, "gridcolumn", "sortcolumn", Me.SortedColumn.DataPropertyName)
            End If
        End If
    End Sub
#End Region

#Region "events"
    Private Sub CDgrGen_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' oDataTypeParam is released here, so setDataParam cannot be used after disposal.
        oDataTypeParam.Dispose()
    End Sub
    Private Sub CDgrGen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' Marking Delete as handled keeps the grid from acting on the key.
            e.Handled = True
            Exit Sub
        End If


    End Sub
#End Region

#Region "proprieties"

#End Region

#Region "drag drop rows"
    Public Property AllowMultiRowDrag() As Boolean = True
    Public moveDragDrop As Boolean = False
    Dim lastLeftMouseDownArgs As MouseEventArgs
    Private dragBoxFromMouseDown As Rectangle
    Dim rowIndexFromMouseDown As Integer

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        ' A stored left mouse-down is replayed to the base grid on release, so a press that never
        ' turned into a drag still selects as a click.
        If Not Me.lastLeftMouseDownArgs Is Nothing AndAlso (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left AndAlso Me.AllowMultiRowDrag Then
            ' It was a single click - So create another MouseDown event
            MyBase.OnMouseDown(Me.lastLeftMouseDownArgs)
        End If
        Me.oTimer.Enabled = False
        MyBase.OnMouseUp(e)
    End Sub
    Dim lastMouseMoveEvt As MouseEventArgs

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Reset on every move; it is True only for a move that left the drag box with the left
        ' button down.
        moveDragDrop = False
        Me.lastMouseMoveEvt = e
        If Not Me.lastLeftMouseDownArgs Is Nothing AndAlso (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            If Me.dragBoxFromMouseDown <> Rectangle.Empty AndAlso Not Me.dragBoxFromMouseDown.Contains(e.X, e.Y) Then
                Dim dragRow As DataGridViewRow = Me.Rows(Me.rowIndexFromMouseDown)
                Me.moveDragDrop = True
            End If
            MyBase.OnMouseMove(e)
            Exit Sub
        End If
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' Holding the left button within 30 pixels of either edge starts the timer, and Tag
            ' records the direction: 1 for left, 2 for right. While the timer runs, further edge
            ' moves are ignored.
            If e.X <= 30 Then
                Me.oTimer.Tag = 1
                If Me.oTimer.Enabled Then
                    Exit Sub
                End If
                Me.oTimer.Enabled = True
                MyBase.OnMouseMove(e)
                Exit Sub
            End If
            If e.X >= Me.Width - 30 Then
                Me.oTimer.Tag = 2
                If Me.oTimer.Enabled Then
                    Exit Sub
                End If
                Me.oTimer.Enabled = True
                MyBase.OnMouseMove(e)
                Exit Sub
            End If
            ' Moving back into the middle with the button down stops the scrolling.
            If Me.oTimer.Enabled Then
                Me.oTimer.Enabled = False
            End If
            MyBase.OnMouseMove(e)
            Exit Sub
        End If
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>
    ''' Each tick scrolls 10 pixels toward the edge that Tag names. It then sends the base grid a
    ''' mouse move at that edge, at x 0 or Width, so selection keeps extending while the pointer
    ''' stays still.
    ''' </summary>
    Private Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        If oTimer.Tag = 1 Then
            If Me.HorizontalScrollingOffset > 0 Then
                ' Near the start the offset is clamped and the timer stops. For example, 25 goes
                ' to 15, then 5, then 0, and the timer stops.
                If Me.HorizontalScrollingOffset > 10 Then
                    HorizontalScrollingOffset = HorizontalScrollingOffset - 10
                    Dim largs As System.Windows.Forms.MouseEventArgs = New MouseEventArgs(Me.lastMouseMoveEvt.Button, Me.lastMouseMoveEvt.Clicks, 0, Me.lastMouseMoveEvt.Y, 0)

                    MyBase.OnMouseMove(largs)
                Else
                    HorizontalScrollingOffset = 0
                    oTimer.Enabled = False
                End If
            End If
        ElseIf oTimer.Tag = 2 Then
            ' The right-hand limit is the scroll bar's Maximum minus the grid width; reaching it
            ' clamps the offset and stops the timer.
            If HorizontalScrollingOffset < HorizontalScrollBar.Maximum - Me.Width Then
                If (HorizontalScrollingOffset + 10 < HorizontalScrollBar.Maximum - Me.Width) Then
                    HorizontalScrollingOffset = HorizontalScrollingOffset + 10
                    Dim vargs As System.Windows.Forms.MouseEventArgs = New MouseEventArgs(Me.lastMouseMoveEvt.Button, Me.lastMouseMoveEvt.Clicks, Me.Width, Me.lastMouseMoveEvt.Y, 0)

                    MyBase.OnMouseMove(vargs)
                Else
                    HorizontalScrollingOffset = HorizontalScrollBar.Maximum - Me.Width
                    oTimer.Enabled = False

                End If
            Else
                oTimer.Enabled = False
            End If

        End If
    End Sub

#End Region


    ' Proxy (key1 Xor key2 = 36): the name of a file without its folder.
    Friend Shared Function GetFileNameOfPath(ByVal path As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return System.IO.Path.GetFileName(path)
    End Function

    ' Proxy (key1 Xor key2 = 40): repaints a form.
    Friend Shared Sub RefreshForm(ByVal form As Form, ByVal key1 As Integer, ByVal key2 As Integer)
        form.Refresh()
    End Sub

    ''' <summary>The document id (idTDoc) of the current row, or -1 when no row is current.</summary>
    Public ReadOnly Property docSelected() As Integer
        Get
            ' Returns -1 both when no row is current and when the grid has no idTDoc column.
            If Me.CurrentRow Is Nothing OrElse Not Me.Columns.Contains("idTDoc") Then Return -1
            Return CInt(Me.CurrentRow.Cells("idTDoc").Value)
        End Get
    End Property

    ''' <summary>Saves the grid's layout and sort (CDgrClose), then releases it.</summary>
    Public Sub prepareToDispose()
        ' CDgrClose must run before Dispose, since disposal releases the oDataTypeParam that
        ' saving the layout uses.
        CDgrClose()
        Me.Dispose()
    End Sub
End Class
