' Shows the rows of MData.oDataDocFileTemp.dt in the grid dgr1 through bs1, using seven columns
' defined here, and reworks two of them each time a cell is painted. initDgr1 must run first,
' because the CellFormatting handler finds columns by the names it gives them (CgColTitle,
' CgIdPdfOcr, CgColNumPage). The handler rewrites the title through a DocFile built from settings.
' It also turns the numeric import state into a blank cell whose meaning is shown only as a
' tooltip taken from oDataRsx.
Imports Projet2Library

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form


    Public Sub initDgr1()
        Dim col As DataGridViewColumn
        With dgr1
            ' The grid reads through bs1, and AutoGenerateColumns is off, so only the columns
            ' added below appear, whatever else the table holds.
            bs1.DataSource = MData.oDataDocFileTemp.dt
            dgr1.AutoGenerateColumns = False
            dgr1.DataSource = bs1
            dgr1.BorderStyle = BorderStyle.Fixed3D
            ' Users cannot start editing by typing or clicking, so ReadOnly False on the name
            ' column only allows edits made from code.
            dgr1.EditMode = DataGridViewEditMode.EditProgrammatically
            dgr1.BackgroundColor = Color.Gray

            dgr1.VirtualMode = True
            dgr1.EnableHeadersVisualStyles = False
            ' The headers share the gray grid background; this colour only shows because header
            ' visual styles are turned off just above.
            dgr1.ColumnHeadersDefaultCellStyle.BackColor = dgr1.BackgroundColor
            dgr1.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            dgr1.ColumnHeadersDefaultCellStyle.Font = New Font("Montserrat Medium", 9.0F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            dgr1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgr1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            dgr1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

            dgr1.DefaultCellStyle.BackColor = Color.White
            dgr1.DefaultCellStyle.ForeColor = Color.Black
            dgr1.DefaultCellStyle.Font = New Font("Montserrat Medium", 8.0F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            dgr1.CellBorderStyle = DataGridViewCellBorderStyle.Single

            ' Each column is added before it is set up, so the Add order gives the indexes 0 to 6
            ' that the SortMode lines below rely on.
            col = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(col)
            col.DataPropertyName = MData.CgCnIdFileTemp
            col.Name = MData.CgIdFileName
            col.HeaderText = "User_Id"
            col.Width = 0
            col.Visible = False

            col = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(col)
            col.DataPropertyName = MData.CgCnId3DName
            col.Name = MData.CgColFileName
            col.HeaderText = oDataRsx.GetDataRsx("col_login")
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            col.ReadOnly = False

            col = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(col)
            col.DataPropertyName = MData.CgCnId3DNotes
            col.Name = MData.CgColTitle
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            col.Width = 110

            col = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(col)
            col.DataPropertyName = MData.CgCnId3DCreation
            col.Name = MData.CgColBatch
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.Width = 100

            col = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(col)
            ' The header stays empty because the handler blanks this cell's text, so the state is
            ' shown only through its tooltip.
            col.DataPropertyName = MData.CgCnImportState
            col.Name = MData.CgIdPdfOcr
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.HeaderText = ""
            col.Width = 30

            col = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(col)
            ' The page count is hidden but still bound, because the handler reads it by name to
            ' choose between the read and unread tooltips.
            col.DataPropertyName = MData.CgCnNumPage
            col.Name = MData.CgColNumPage
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.HeaderText = "julian"
            col.Width = 0
            col.Visible = False

            col = New DataGridViewTextBoxColumn
            dgr1.Columns.Add(col)
            col.DataPropertyName = MData.CgCnIdDocFileMain
            col.Name = MData.CgColIdDocFile
            col.Visible = False

            ' Index 0 is the id column and index 4 the state column, so the hidden page and id
            ' columns 5 and 6 keep their default sort mode.
            dgr1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
            dgr1.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
            ' Needed for the tooltips that the CellFormatting handler sets to appear at all.
            dgr1.ShowCellToolTips = True
        End With
        col = Nothing
    End Sub

#Region "Handles"

    Private Sub dgr1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgr1.CellFormatting
        With dgr1
            If .Columns(e.ColumnIndex).Name = MData.CgColTitle Then
                If Not IsDBNull(e.Value) Then
                    Try
                        ' A new DocFile is built for every title cell painted, from the Jobid and
                        ' Service settings (each "" when missing) plus GdLn1 and GdLn2. It is
                        ' disposed once the title is formatted, and any exception shows an empty
                        ' title.
                        Dim docf As New DocFile(CStr(MData.oDataSettings.getSettingsVal("Settings", "Jobid", "")), GdLn1, GdLn2, My.Application.Info.DirectoryPath, CStr(MData.oDataSettings.getSettingsVal("Settings", "Service", "")))
                        e.Value = docf.TitreFormate(CStr(e.Value))
                        docf.Dispose()
                        docf = Nothing
                    Catch ex As Exception
                        e.Value = ""
                    End Try
                Else
                    e.Value = ""
                End If
            ElseIf .Columns(e.ColumnIndex).Name = MData.CgIdPdfOcr Then
                If Not IsDBNull(e.Value) Then
                    ' A state of -2, 0 or 2 picks the error, waiting or finished tooltip. Any
                    ' other value, such as 1, leaves the cell's earlier tooltip as it was.
                    If e.Value = -2 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = oDataRsx.GetDataRsx("tip_statut_erreur")
                    ElseIf e.Value = 0 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = oDataRsx.GetDataRsx("tip_statut_attente")
                    ElseIf e.Value = 2 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = oDataRsx.GetDataRsx("tip_statut_termine")
                    End If

                    ' When the row has pages, this overrides the tooltip above. For example, 3
                    ' pages with state 2 gives "tip_statut_lu" instead of finished, while state -2
                    ' or 0 gives "tip_statut_nonlu".
                    If sender.Rows(e.RowIndex).Cells(MData.CgColNumPage).Value > 0 Then
                        If e.Value > 0 Then
                            .Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = oDataRsx.GetDataRsx("tip_statut_lu")
                        Else
                            .Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = oDataRsx.GetDataRsx("tip_statut_nonlu")
                        End If
                    End If
                    ' Only the shown text is cleared, not the stored state. A DBNull state skips
                    ' this block and keeps its default display.
                    e.Value = ""
                End If
            End If
        End With
    End Sub

#End Region ' Handles

End Class
