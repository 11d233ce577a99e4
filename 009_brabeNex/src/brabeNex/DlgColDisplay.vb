' Lets the user choose which columns of a grid column collection, colCollect, are visible, using
' the grid Dgr1 bound to colBinding. Load builds Dgr1 through initDgr1 and snapshots each column's
' Visible flag and header text. The select-all and select-nothing buttons change visibility
' directly on colCollect. OK closes only while at least one column is visible, and Cancel writes
' the snapshot back. colCollect and rsx must be set before the form loads, since Load reads
' colCollect(3), which needs at least four columns, and initDgr1 reads resource strings.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Projet2Library
Namespace brabeNex
Public Class DlgColDisplay
    Public VTop As Integer
    Public VLeft As Integer
    Dim rsx As DataRsx
#Region "FicD"
    Dim colCollect As DataGridViewColumnCollection
    Dim colBinding As BindingSource
    ''' <summary>
    ''' Snapshots parallel to colCollect by index. Load fills them and Cancel reads them back.
    ''' </summary>
    Dim fChecked() As Boolean
    Dim fHeadtext() As String
#End Region

#Region "Load"
    Private Sub DlgColDisplay_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dgr1.ClearSelection()
    End Sub
    Private Sub DlgColDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objTag As Object = colCollect(3).Tag
        initDgr1()

        ' Sized to the current column count. Cancel restores by the same positions, so the
        ' collection must keep its columns and their order while the dialog is open.
        ReDim Me.fChecked(colCollect.Count - 1)
        ReDim Me.fHeadtext(colCollect.Count - 1)
        For varI As Integer = 0 To colCollect.Count - 1
            Me.fChecked(varI) = colCollect.Item(varI).Visible
            Me.fHeadtext(varI) = colCollect.Item(varI).HeaderText
        Next
    End Sub
#End Region
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        For varI As Integer = 0 To colCollect.Count() - 1
            ' InStr returns 1 only when the cell type name starts with the text. Button columns
            ' and columns with an empty header are therefore skipped and keep their current
            ' visibility.
            If Not InStr(colCollect(varI).CellType.Name, "DataGridViewButtonCell") = 1 And _
            Not colCollect(varI).HeaderText = vbNullString Then
                Me.colCollect(varI).Visible = True
            End If
        Next
        Dgr1.Refresh()
    End Sub

    Private Sub btnSelectNothing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNothing.Click
        Dim varCnt As Integer = 0
        For varI As Integer = 0 To colCollect.Count() - 1
            If Not InStr(colCollect(varI).CellType.Name, "DataGridViewButtonCell") = 1 And _
            Not colCollect(varI).HeaderText = vbNullString Then
                ' The first eligible column stays visible and every later one is hidden. For
                ' example, with eligible columns at indexes 1, 2 and 4, column 1 stays shown while
                ' 2 and 4 are hidden. Skipped columns are left unchanged.
                If varCnt = 0 Then
                    colCollect(varI).Visible = True
                Else
                    colCollect(varI).Visible = False
                End If
                varCnt += 1
            End If
        Next
        Dgr1.Refresh()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Despite its name, the flag becomes True as soon as any visible column is found, and the
        ' loop stops there.
        Dim boolNoneVisible As Boolean = False
        For varI As Integer = 0 To colCollect.Count - 1
            If colCollect(varI).Visible Then
                boolNoneVisible = True
                Exit For
            End If
        Next

        If boolNoneVisible Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' The dialog is not closed here, so the user must make at least one column visible or
            ' cancel.
            Dim dlgnocolinfo As New DlgInfo(rsx.GetDataRsx("Nocol1"), rsx.GetDataRsx("Nocol2"))
            dlgnocolinfo.StartPosition = FormStartPosition.CenterScreen
            dlgnocolinfo.ShowDialog()
            dlgnocolinfo.Dispose()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Puts every column's visibility and header back to the values captured in Load, undoing
        ' the buttons' direct changes.
        For varI As Integer = 0 To colCollect.Count - 1
            colCollect(varI).Visible = Me.fChecked(varI)
            colCollect(varI).HeaderText = Me.fHeadtext(varI)
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#Region "InitDgr Welcome"
    Public Sub initDgr1()
        initCollectionGrid(colBinding, colCollect)

        Dim col As DataGridViewColumn
        Dim varI As Integer
        Dim objTag As Object = colCollect(3).Tag

        Dgr1.AllowUserToResizeColumns = False
        Dgr1.BackgroundColor = SystemColors.ControlDarkDark
        Dgr1.AutoSize = False
        Dgr1.AllowUserToAddRows = False
        Dgr1.AllowUserToDeleteRows = False
        Dgr1.AllowUserToResizeRows = False
        Dgr1.RowTemplate.DividerHeight = 2
        Dgr1.EditMode = DataGridViewEditMode.EditOnEnter
        Dgr1.SelectionMode = DataGridViewSelectionMode.CellSelect
        Dgr1.RowHeadersVisible = False
        Dgr1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Dgr1.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Dgr1.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

        ' Five columns are added in this order. Other code depends on their indexes: index 1
        ' ("objet") is tested to hide rows, and index 4 ("iceletid") is read in Dgr1_CellClick.
        col = New DataGridViewCheckBoxColumn()
        Dgr1.Columns.Add(col)
        col.DataPropertyName = "Select"
        col.Name = rsx.GetDataRsx("NoSelect")
        col.Width = 70
        col.Visible = True

        col = New DataGridViewTextBoxColumn()
        Dgr1.Columns.Add(col)
        col.DataPropertyName = "objet"
        col.Name = rsx.GetDataRsx("NoObjet")
        col.Width = 170
        col.Visible = True

        col = New ColumnName()
        Dgr1.Columns.Add(col)
        col.DataPropertyName = "Name"
        col.Name = rsx.GetDataRsx("NoName")
        col.Width = 170
        col.Visible = True
        col.ReadOnly = True
        col.DefaultCellStyle.BackColor() = Color.DarkGray

        col = New ColumnIcelet()
        Dgr1.Columns.Add(col)
        col.DataPropertyName = "objetid"
        col.Name = rsx.GetDataRsx("NoObjid")
        ' Uses the column type's own minimum width instead of a fixed value.
        col.Width = col.MinimumWidth
        col.Visible = True
        col.ReadOnly = True
        col.DefaultCellStyle.BackColor() = Color.DarkGray
        col = New DataGridViewTextBoxColumn()
        Dgr1.Columns.Add(col)
        col.DataPropertyName = "iceletid"
        col.Name = rsx.GetDataRsx("NoIcelid")
        ' Fill gives this last column whatever width remains, because users cannot resize columns.
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        col.Visible = True
        col.ReadOnly = True
        col.DefaultCellStyle.BackColor() = Color.DarkGray
        Dgr1.DataSource = colBinding
        Dgr1.CurrentCell = Nothing
        For varI = 0 To Dgr1.RowCount - 1
            ' In Visual Basic comparison Nothing equals vbNullString, so rows whose "objet" cell
            ' is empty or Nothing are hidden.
            If Dgr1.Rows(varI).Cells(1).Value = vbNullString Then
                Dgr1.Rows(varI).Visible = False
            End If
        Next
        objTag = colCollect(0).Tag
        Dim dt As Object = Dgr1.DataSource
        objTag = dt(0).Row
    End Sub

#End Region

    Private Sub Dgr1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgr1.CellClick
        Dim txtbox As DataGridViewTextBoxCell

        ' Header clicks give a RowIndex of -1 and are ignored before Rows is indexed.
        If e.RowIndex < 0 Then Return

        txtbox = CType(Dgr1.Rows(e.RowIndex).Cells(4), DataGridViewTextBoxCell)

        If e.ColumnIndex = 1 Then
            If InStr(CStr(txtbox.Value), "2", CompareMethod.Text) = 1 Then
            End If
        End If
    End Sub

End Class
End Namespace
