' A DataGridView subclass that restores a per-form column layout, fills a display column from
' lookup tables before sorting, and turns a left-button press on a row into a possible row drag.
' The constructor stores the table and parameter names and builds the resource reader.
' PopulateRows loads the stored column parameters into Parameters, or seeds them from resource
' specs through TryParseSpec, and applies them to Columns; CommitChanges and ArrayHelper later
' write the layout and sort state back. ConfigureGrid or SetDataTable must bind gridTable through
' gridSource before LoadSortedData runs. The three mouse overrides share mouseDownArgs, dragBox
' and dragRowIndex across one press, move and release.
Imports System.ComponentModel
Imports System.Configuration
Imports System.IO
Imports Microsoft.VisualBasic.ApplicationServices
Imports brabeNex
Imports Projet2Library
Imports Projet2LibMAil

Namespace ColumnVisibility
    Public Class MailGridView
        Inherits DataGridView

        ''' <summary>
        ''' Set by PopulateRows: False when stored layout rows were found, True otherwise, including
        ''' when the parameter read fails. ArrayHelper commits the layout only while this is True.
        ''' </summary>
        Public IsReady As Boolean
        ''' <summary>
        ''' Nothing until PopulateRows builds it; CommitChanges writes through it and GridDisposed
        ''' releases it.
        ''' </summary>
        Public Parameters As Projet2Library.DataTypeParam
        ''' <summary>
        ''' The form name; ArrayHelper uses it as the key for every sort-state setting it writes.
        ''' </summary>
        Private settingsKey As String
        Private gridTable As DataTable
        Private gridSource As BindingSource
        ''' <summary>
        ''' Joined with a separator and a column name in TryParseSpec to form the resource key of
        ''' that column's default spec.
        ''' </summary>
        Private resourcePrefix As String
        ''' <summary>
        ''' This field and the next two are passed unchanged to the DataTypeParam built in
        ''' PopulateRows; paramOwner is also the first value of each seeded parameter row.
        ''' </summary>
        Private paramSection As String
        Private paramOwner As String
        Private paramScope As String
        Private resourceData As Projet2Library.DataRsx
        ''' <summary>
        ''' The pending-press state below is reset on every mouse down. A non-Nothing mouseDownArgs
        ''' marks a left press on a row that has not yet been replayed or dragged.
        ''' </summary>
        Private mAllowRowDrag As Boolean
        Private dragBox As Rectangle
        Private dragRowIndex As Integer
        Private mouseDownArgs As MouseEventArgs
        ''' <summary>
        ''' Cleared at the start of every mouse move, and set only when that move drags the pressed
        ''' row out of dragBox.
        ''' </summary>
        Public IsRowSelected As Boolean

        ''' <summary>
        ''' dbTableName prefixes the resource specs of the default columns; the three names after
        ''' the table are the parameter table, its type column and the data set table that
        ''' DataTypeParam reads the stored layout from.
        ''' </summary>
        Public Sub New(ByVal frmName As String, ByVal dbTableName As String, ByVal table As DataTable, ByVal dbParamTableName As String, ByVal dbParamTypeColName As String, ByVal dsParamTableName As String)
            settingsKey = frmName
            resourcePrefix = dbTableName
            gridTable = table
            paramSection = dbParamTableName
            paramOwner = dbParamTypeColName
            paramScope = dsParamTableName
            ' Created unbound here; it is bound to gridTable only in ConfigureGrid or
            ' SetDataTable.
            gridSource = New BindingSource
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            ' The resource reader uses the file part of this assembly's resource base name, the
            ' form name and the current UI culture, so TryParseSpec reads specs in the user's
            ' language.
            resourceData = New Projet2Library.DataRsx(Path.GetFileNameWithoutExtension(My.Resources.ResourceManager.BaseName), frmName, GetType(MailGridView).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
            ' The Disposed handler releases Parameters together with the grid.
            AddHandler Disposed, AddressOf GridDisposed
            AddHandler KeyDown, AddressOf GridKeyDown
        End Sub

        Public Sub PopulateRows(ByVal paramType As Integer, ByVal paramGroup As Integer)
            Dim loaded As Boolean = False
            Dim headerText As String = Nothing
            Dim displayIndex As Integer
            Dim columnIndex As Integer
            Dim formatText As String = Nothing
            Dim columnName As String

            ' Builds a fresh Parameters object on every call from a settings value converted to
            ' text plus the three names kept by the constructor, so any earlier layout object is
            ' replaced.
            Parameters = New Projet2Library.DataTypeParam(TemplatedColumn.ToText(My.MyComputer.ReadSettingsValue(AppBootstrap.Settings, My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903784), My.Resources.Resources.LookupString(567903783), 707, 730), 561, 610), paramSection, paramOwner, paramScope)
            ' When the parameter read for paramType fails, Columns stay as they are, nothing is
            ' seeded and IsReady ends up True.
            If ApplicationHelpers.ReadDataTypeParam(Parameters, 1, paramType, 287, 277) Then
                ' Any stored row means the layout comes from storage, so nothing is seeded.
                If TemplatedColumn.GetRowCount(TemplateColumn.GetTableRows(Parameters.dt, 494, 387), 781, 776) <> 0 Then
                    loaded = True
                Else
                    ' With nothing stored, each current column that has a resource spec becomes a
                    ' parameter row. Columns without a spec are left out of the seeded layout.
                    For columnIndex = 0 To frmExchOwa.GetCollectionCount(ColumnVisibilityForm.GetColumns(Me, 655, 688), 442, 432) - 1
                        columnName = My.MyApplication.ToLowerOrUnchanged(My.MyComputer.GetColumnText(TemplatedColumn.GetColumnAt(ColumnVisibilityForm.GetColumns(Me, 866, 861), columnIndex, 872, 889), 947, 993), 829, 819)
                        If TryParseSpec(resourcePrefix, columnName, displayIndex, headerText, formatText) Then
                            ' The row keeps the column's current display index and width next to
                            ' the spec's index, header and format, so both the live and the
                            ' default positions are recorded.
                            Parameters.addRow(paramOwner, frmExchOwa.IntToText(paramType, 289, 337), columnName, formatText, frmExchOwa.GetColumnDisplayIndex(TemplatedColumn.GetColumnAt(ColumnVisibilityForm.GetColumns(Me, 958, 897), columnIndex, 914, 899), 374, 300), ColumnVisibilityForm.GetColumns(Me, 347, 356)(columnIndex).Width, displayIndex, headerText)
                        End If
                    Next columnIndex
                    ' Closes the batch of added rows under paramGroup and paramType.
                    Parameters.endAddRow(paramGroup, paramType)
                End If

                ' Runs for both stored and freshly seeded parameters, then repaints so the applied
                ' layout shows at once.
                Parameters.getParamColumn(1, Columns)
                Me.Refresh()
            End If

            AutoResizeColumnHeadersHeight()
            If loaded Then
                IsReady = False
            Else
                IsReady = True
            End If
            ' Cleared after the layout is applied, so later rebinding does not add columns for the
            ' table fields.
            AutoGenerateColumns = False
        End Sub

        ''' <summary>
        ''' Copies the current columns' state into Parameters and then saves the change. Parameters
        ''' must already exist, so PopulateRows has to run first.
        ''' </summary>
        Public Sub CommitChanges()
            ApplicationHelpers.ApplyParamColumns(Parameters, ColumnVisibilityForm.GetColumns(Me, 755, 716), 650, 673)
            Parameters.UpdateChange()
        End Sub

        ''' <summary>
        ''' Reads the resource spec for one column and splits it into display index, header and
        ''' format. Example: a spec in the three pieces "2", "Date" and "d" gives index 2, header
        ''' "Date" and format "d"; with only "2" and "Date" the format copies the header.
        ''' </summary>
        Public Function TryParseSpec(ByVal prefix As String, ByVal columnName As String, ByRef displayIndex As Integer, ByRef headerText As String, ByRef formatText As String) As Boolean
            Dim parts() As String = Nothing
            Dim found As Boolean = False
            Dim spec As String

            spec = ColumnVisibilityForm.GetDataRsxValue(resourceData, LoadingDialog.JoinThreeStrings(prefix, My.Resources.Resources.LookupString(567903782), columnName, 758, 689), 719, 723)
            ' With no spec, the result is False and all three ByRef values keep whatever the
            ' caller passed in.
            If frmExchOwa.IsNullOrDbNull(spec, 439, 463) Then
                Return found
            End If

            parts = TaggedTextCell.SplitText(spec, My.Resources.Resources.LookupString(567903781), -1, CompareMethod.Binary, 571, 544)
            If parts.Length > 0 Then
                found = True
                ' The first piece must be numeric; CInt rounds any fractional value.
                displayIndex = CInt(MessageDialog.ToNumber(parts(0), 57, 66))
                If parts.Length > 1 Then
                    headerText = parts(1)
                    If parts.Length > 2 Then
                        formatText = parts(2)
                        Return found
                    End If
                    formatText = headerText
                    Return found
                End If
                ' A spec with a single piece sets header and format to the same resource text that
                ' LoadSortedData writes for rows it cannot map.
                headerText = My.Resources.Resources.LookupString(567903780)
                formatText = My.Resources.Resources.LookupString(567903780)
                Return found
            End If

            Return found
        End Function

        ''' <summary>
        ''' Prepares a caption label to sit at the grid's top-left. Its back color comes from the
        ''' selection color of this grid's cell style, and its font is a bold 12-point face named by
        ''' resource text.
        ''' </summary>
        Public Sub StyleHeaderLabel(ByVal headerLabel As Label, ByVal caption As String)
            My.MyApplication.SetAnchor(headerLabel, AnchorStyles.Top Or AnchorStyles.Left, 67, 115)
            frmExchOwa.SetControlLeft(headerLabel, 0, 155, 145)
            My.Resources.Resources.SetColors(headerLabel, TaggedTextCell.PickCellColor(73, 115), 901, 927)
            headerLabel.BackColor = DlgMail.GetSelectionBackColor(ColumnVisibilityForm.GetCellStyle(Me, 241, 178), 347, 347)
            headerLabel.Text = caption
            headerLabel.TextAlign = ContentAlignment.MiddleCenter
            headerLabel.Font = New System.Drawing.Font(My.Resources.Resources.LookupString(567903779), 12.0F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        End Sub

        ''' <summary>
        ''' One-time setup: binds gridTable to gridSource, applies the grid options and colors, and
        ''' sets fonts, full-row selection and the data source. AllowUserToAddRows is False, so no
        ''' new-row placeholder takes part in the row loops.
        ''' </summary>
        Public Sub ConfigureGrid()
            frmWebMail.SetBindingSource(gridSource, gridTable, 755, 747)
            TemplatedColumn.ApplyGridOptions(Me, True, 745, 659)
            LoadingDialog.SetGridBackgroundColor(Me, TaggedTextCell.PickCellColor(830, 773), 162, 203)
            TemplatedColumn.ApplyGridOptions(Me, True, 62, 69)
            TemplatedColumn.ApplyGridOptions(Me, True, 810, 854)
            TemplatedColumn.ApplyGridOptions(Me, False, 350, 291)
            TemplatedColumn.ApplyGridOptions(Me, True, 146, 236)
            TemplatedColumn.ApplyGridOptions(Me, False, 629, 522)
            ' Centers the text of the cell style this helper returns for the grid.
            ColumnVisibilityForm.GetCellStyle(Me, 84, 16).Alignment = DataGridViewContentAlignment.MiddleCenter

            Me.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(My.Resources.Resources.LookupString(567903779), 9.0F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            Me.DefaultCellStyle.Font = New System.Drawing.Font(My.Resources.Resources.LookupString(567903779), 8.0F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

            Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Me.DataSource = gridSource
            Me.AllowUserToAddRows = False
            ' Only the bottom edge is anchored, so the grid keeps its distance to the parent's
            ' bottom edge but does not stretch when the parent resizes.
            Me.Anchor = AnchorStyles.Bottom
        End Sub

        ''' <summary>
        ''' Swaps in a new table without repeating the styling. Later calls to LoadSortedData and
        ''' the sort helpers act on this table.
        ''' </summary>
        Public Sub SetDataTable(ByVal table As DataTable)
            Me.gridTable = table
            frmWebMail.SetBindingSource(gridSource, Me.gridTable, 816, 808)
            Me.DataSource = gridSource
        End Sub

        ''' <summary>
        ''' Applies a sort expression to gridSource, built from the column name, a resource
        ''' separator and the direction text. Any exception, such as one for a column the source
        ''' lacks, returns False instead of propagating.
        ''' </summary>
        Public Function TrySetFilter(ByVal columnName As String, ByVal direction As String) As Boolean
            Dim result As Boolean
            Try
                My.MyApplication.SetBindingSort(gridSource, LoadingDialog.JoinThreeStrings(columnName, My.Resources.Resources.LookupString(567903778), direction, 511, 440), 742, 659)
                result = True
            Catch ex As Exception
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Fills the display column of every row with text from lookupTable, then sorts the grid by
        ''' that column. Binding is suspended and the table is put in load mode first, so the
        ''' per-row writes do not refresh the grid one by one.
        ''' </summary>
        Public Sub LoadSortedData(ByVal keyColumn As String, ByVal lookupTable As DataTable, ByVal mapTable As DataTable, ByVal direction As ListSortDirection)
            Dim keyField As String = Nothing
            Dim mappedRows As DataRow() = Nothing
            Dim sortValue As Integer
            Dim rowIndex As Integer

            SuspendBinding(gridSource, 401, 396)
            My.MyComputer.BeginDataTableLoad(gridTable, 209, 150)

            For rowIndex = 0 To TemplatedColumn.GetRowCount(TemplateColumn.GetTableRows(gridTable, 630, 539), 59, 62) - 1
                ' A row whose key is null or DBNull gets the empty-state text and skips all
                ' lookups.
                If frmExchOwa.IsNullOrDbNull(AppBootstrap.UnboxValue(QuestionDialog.GetRowValue(MessageDialog.GetDataRow(TemplateColumn.GetTableRows(gridTable, 332, 289), rowIndex, 162, 236), keyColumn, 8, 63), 604, 609), 482, 411) Then
                    gridTable.Rows(rowIndex)(My.Resources.Resources.LookupString(567903805)) = My.Resources.Resources.LookupString(567903780)
                    Continue For
                End If

                ' For this one key column, the lookup key does not come from the row directly; it
                ' goes through mapTable and a fixed resource field name.
                If frmExchOwa.CompareStrings(keyColumn, My.Resources.Resources.LookupString(567903777), False, 379, 321) = 0 Then
                    keyField = My.Resources.Resources.LookupString(567903776)
                    ' A null value in the row's mapping field gives -1, which means no lookup.
                    If frmExchOwa.IsNullOrDbNull(AppBootstrap.UnboxValue(QuestionDialog.GetRowValue(MessageDialog.GetDataRow(TemplateColumn.GetTableRows(gridTable, 702, 723), rowIndex, 13, 67), My.Resources.Resources.LookupString(567903807), 235, 220), 611, 606), 799, 870) Then
                        sortValue = -1
                    ElseIf Not QuestionDialog.CompareObjects(QuestionDialog.GetRowValue(MessageDialog.GetDataRow(TemplateColumn.GetTableRows(gridTable, 250, 151), rowIndex, 481, 431), My.Resources.Resources.LookupString(567903807), 569, 526), -1, False, 972, 923) Then
                        sortValue = -1
                    Else
                        ' mapTable is filtered with resource text joined to the row's mapping
                        ' field. The first match's resource-named column becomes the key, and no
                        ' match gives -1.
                        mappedRows = frmExchOwa.SelectRows(mapTable, TemplatedColumn.ToText(QuestionDialog.ConcatenateObjects(My.Resources.Resources.LookupString(567903806), QuestionDialog.GetRowValue(MessageDialog.GetDataRow(TemplateColumn.GetTableRows(gridTable, 182, 219), rowIndex, 82, 28), My.Resources.Resources.LookupString(567903807), 650, 701), 253, 254), 533, 582), 925, 972)
                        If mappedRows.Length > 0 Then
                            sortValue = My.Resources.Resources.ToInt(QuestionDialog.GetRowValue(mappedRows(0), My.Resources.Resources.LookupString(567903787), 340, 355), 953, 936)
                        Else
                            sortValue = -1
                        End If
                    End If
                Else
                    keyField = keyColumn
                    ' For other key columns, a non-negative value is used as the key directly,
                    ' while null or negative values give -1.
                    If frmExchOwa.IsNullOrDbNull(AppBootstrap.UnboxValue(QuestionDialog.GetRowValue(MessageDialog.GetDataRow(TemplateColumn.GetTableRows(gridTable, 893, 784), rowIndex, 196, 138), keyColumn, 534, 545), 954, 903), 367, 278) Then
                        sortValue = -1
                    ElseIf gridTable.Rows(rowIndex)(keyColumn) > -1 Then
                        sortValue = CInt(gridTable.Rows(rowIndex)(keyColumn))
                    Else
                        sortValue = -1
                    End If
                End If

                ' Only keys of 0 or more are looked up. Example: with sortValue 5, lookupTable is
                ' filtered on keyField, resource text and "5".
                If sortValue > -1 Then
                    ' A key with no row in lookupTable gets the same empty-state text as -1;
                    ' otherwise the first match is used.
                    mappedRows = lookupTable.Select(keyField & My.Resources.Resources.LookupString(567903804) & CStr(sortValue))
                    If mappedRows.Length > 0 Then
                        gridTable.Rows(rowIndex)(My.Resources.Resources.LookupString(567903805)) = mappedRows(0)(My.Resources.Resources.LookupString(567903803))
                    Else
                        gridTable.Rows(rowIndex)(My.Resources.Resources.LookupString(567903805)) = My.Resources.Resources.LookupString(567903780)
                    End If
                Else
                    gridTable.Rows(rowIndex)(My.Resources.Resources.LookupString(567903805)) = My.Resources.Resources.LookupString(567903780)
                End If
            Next rowIndex

            ' Load mode ends before sorting, so the sort sees the final display values.
            gridTable.EndLoadData()
            ' The grid is sorted by the filled display column, not by keyColumn, so rows are
            ' ordered by the looked-up text in the given direction.
            Sort(Columns(My.Resources.Resources.LookupString(567903805)), direction)
            gridSource.ResumeBinding()
            ' Marks the written display values as unchanged, so they do not appear as pending
            ' edits to the table's row state.
            gridTable.AcceptChanges()
        End Sub

        ''' <summary>
        ''' Saves the layout when PopulateRows left IsReady True, then stores the sort direction and
        ''' sorted column under settingsKey.
        ''' </summary>
        Public Sub ArrayHelper()
            If IsReady Then
                CommitChanges()
            End If

            ' With no sort, both the direction entry and the column entry are written as empty
            ' text and nothing else is saved.
            If Me.SortOrder = System.Windows.Forms.SortOrder.None Then
                My.MyComputer.SaveDataSettings(AppBootstrap.Settings, settingsKey, My.Resources.Resources.LookupString(567903802), My.Resources.Resources.LookupString(567903801), My.Resources.Resources.LookupString(567903780), 932, 997)
                My.MyComputer.SaveDataSettings(AppBootstrap.Settings, settingsKey, My.Resources.Resources.LookupString(567903802), My.Resources.Resources.LookupString(567903800), My.Resources.Resources.LookupString(567903780), 345, 280)
                Return
            End If

            If Me.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                My.MyComputer.SaveDataSettings(AppBootstrap.Settings, settingsKey, My.Resources.Resources.LookupString(567903802), My.Resources.Resources.LookupString(567903801), My.Resources.Resources.LookupString(567903799), 933, 996)
            ElseIf Me.SortOrder = System.Windows.Forms.SortOrder.Descending Then
                My.MyComputer.SaveDataSettings(AppBootstrap.Settings, settingsKey, My.Resources.Resources.LookupString(567903802), My.Resources.Resources.LookupString(567903801), My.Resources.Resources.LookupString(567903798), 259, 322)
            End If

            ' No sorted column clears the column entry. If the sorted column is the display column
            ' filled by LoadSortedData, the column entry is not written at all and keeps its
            ' previous value.
            If frmExchOwa.IsNullOrDbNull(ApplicationHelpers.GetSortedColumn(Me, 839, 851), 936, 976) Then
                AppBootstrap.Settings.setDataSettings(settingsKey, My.Resources.Resources.LookupString(567903802), My.Resources.Resources.LookupString(567903800), My.Resources.Resources.LookupString(567903780))
            ElseIf My.MyComputer.GetColumnText(ApplicationHelpers.GetSortedColumn(Me, 472, 460), 961, 915) <> My.Resources.Resources.LookupString(567903805) Then
                ' The column's DataPropertyName is stored, which is the name of the bound table
                ' field.
                AppBootstrap.Settings.setDataSettings(settingsKey, My.Resources.Resources.LookupString(567903802), My.Resources.Resources.LookupString(567903800), SortedColumn.DataPropertyName)
            End If
        End Sub

        Private Sub GridDisposed(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Releases the Parameters built by PopulateRows when the grid is disposed.
            ApplicationHelpers.DisposeParam(Parameters, 334, 353)
        End Sub

        Private Sub GridKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            ' Marking Delete as handled tells the grid that this key press is already processed.
            If ColumnVisibilityForm.GetKeyCode(e, 342, 381) = Keys.Delete Then
                e.Handled = True
            End If
        End Sub

        ''' <summary>
        ''' When True, a left press on a row is held back until release, so a press on an already
        ''' selected group does not reselect a single row before a drag.
        ''' </summary>
        Public Property AllowRowDrag() As Boolean
            Get
                Return mAllowRowDrag
            End Get
            Set(ByVal value As Boolean)
                mAllowRowDrag = value
            End Set
        End Property

        ''' <summary>
        ''' A left-button press on a row starts a possible drag: it keeps the press and a box of the
        ''' system drag size around it. With AllowRowDrag the grid gets the press only at release,
        ''' so a press on a selected row keeps the selection that is dragged.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim dragSize As Size
            mouseDownArgs = Nothing
            dragBox = Rectangle.Empty
            ' A press with another button, or off any row, goes straight to the base class, and
            ' mouseDownArgs stays Nothing.
            If (TemplateColumn.GetMouseButton(e, 0, 0) And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
                dragRowIndex = HitTest(e.X, e.Y).RowIndex
                If dragRowIndex >= 0 Then
                    dragSize = GetDragSize(0, 0)
                    ' The box is centered on the press point. Example: with a drag size of 4 by 4
                    ' and a press at (100,50), the box spans from (98,48) with width and height 4.
                    dragBox = New Rectangle(New Point(e.X - dragSize.Width \ 2, e.Y - dragSize.Height \ 2), dragSize)
                    mouseDownArgs = e
                    If AllowRowDrag Then
                        ' Returning here withholds the press from the base class; OnMouseUp
                        ' replays it.
                        Return
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' mouseDownArgs is not cleared here; the next press resets it, and later moves with no
            ' button held fail the button test.
            If mouseDownArgs IsNot Nothing Then
                If (TemplateColumn.GetMouseButton(e, 409, 421) And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
                    If AllowRowDrag Then
                        ' The held press is handed to the base class just before the release, so
                        ' an undragged click still selects as usual.
                        MyBase.OnMouseDown(mouseDownArgs)
                    End If
                End If
            End If
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim dragRow As DataGridViewRow
            IsRowSelected = False

            ' Needs a pending row press, the left button still held and a non-empty dragBox.
            If mouseDownArgs IsNot Nothing Then
                If (TemplateColumn.GetMouseButton(e, 171, 151) And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
                    If frmMain.RectanglesDiffer(dragBox, Rectangle.Empty, 760, 757) Then
                        ' Once the pointer leaves the box the pressed row is selected. Example:
                        ' with the box from (98,48) of size 4, a move to (110,50) lies outside, so
                        ' the row is selected and IsRowSelected becomes True for that move.
                        If Not My.MyApplication.RectangleContains(dragBox, frmWebMail.GetMouseCoordinate(e, 178, 232), frmWebMail.GetMouseCoordinate(e, 292, 383), 714, 661) Then
                            dragRow = Rows(dragRowIndex)
                            dragRow.Selected = True
                            IsRowSelected = True
                        End If
                    End If
                End If
            End If

            MyBase.OnMouseMove(e)
        End Sub

        Shared Sub New()
            ' The shared constructor runs before the first instance or shared member of this class
            ' is used, so the resource resolver is ready before any LookupString call here.
            My.Resources.Resources.InitializeResolver()
        End Sub

        ''' <summary>
        ''' Sets whether My.Settings is saved automatically when the application shuts down.
        ''' </summary>
        Friend Shared Sub SetSaveSettingsOnExit(ByVal application As WindowsFormsApplicationBase, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
            application.SaveMySettingsOnExit = value
        End Sub

        ''' <summary>
        ''' Used by LoadSortedData; the binding resumes there through gridSource.ResumeBinding once
        ''' the sort is done.
        ''' </summary>
        Friend Shared Sub SuspendBinding(ByVal source As BindingSource, ByVal key1 As Integer, ByVal key2 As Integer)
            source.SuspendBinding()
        End Sub

        ''' <summary>
        ''' Returns the system drag rectangle size that OnMouseDown centers dragBox on.
        ''' </summary>
        Friend Shared Function GetDragSize(ByVal key1 As Integer, ByVal key2 As Integer) As Size
            Return SystemInformation.DragSize
        End Function

        ''' <summary>
        ''' Sets the given bar's style, such as Marquee for progress of unknown length.
        ''' </summary>
        Friend Shared Sub SetProgressBarStyle(ByVal bar As ProgressBar, ByVal style As ProgressBarStyle, ByVal key1 As Integer, ByVal key2 As Integer)
            bar.Style = style
        End Sub

        ''' <summary>
        ''' The handler receives CancelEventArgs, so it can set Cancel when the form's title-bar
        ''' help button is clicked.
        ''' </summary>
        Friend Shared Sub AddHelpButtonHandler(ByVal target As Form, ByVal handler As CancelEventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
            AddHandler target.HelpButtonClicked, handler
        End Sub

        ''' <summary>
        ''' Counts only the nodes directly in this collection, not their descendants.
        ''' </summary>
        Friend Shared Function GetNodeCount(ByVal nodes As TreeNodeCollection, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            Return nodes.Count
        End Function

        Friend Shared Function ReadStream(ByVal source As Stream, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            ' Stream.Read may return fewer bytes than count, and returns 0 at the end of the
            ' stream, so callers must loop on the result.
            Return source.Read(buffer, offset, count)
        End Function

        Friend Shared Function GetSetting(ByVal settings As ApplicationSettingsBase, ByVal propertyName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Object
            ' Returns the setting as Object; the caller has to convert it to the expected type.
            Return settings(propertyName)
        End Function

        Friend Shared Sub SelectMailFolder(ByVal mail As Projet2LibMAil.WebMail, ByVal folderName As String, ByVal key1 As Integer, ByVal key2 As Integer)
            ' Selects the named folder on the given WebMail object.
            mail.selectFolder(folderName)
        End Sub

    End Class
End Namespace
