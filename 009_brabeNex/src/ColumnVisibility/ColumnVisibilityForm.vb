' Lets the user choose which columns of another grid are shown by editing that grid's own column
' collection in place through a bound editor grid. The constructor stores the collection and a
' resource reader. Load builds the editor grid with BuildColumns and snapshots each column's
' Visible and HeaderText, which Cancel writes back. The select buttons set Visible directly on the
' model columns, skipping columns whose Tag starts with "*" or whose header is "No". OK closes
' with an OK result only when some column is visible, and the shared helpers at the end each
' forward a single call.
Namespace ColumnVisibility
Public Class ColumnVisibilityForm
    Public SavedWidth As Integer
    Public SavedHeight As Integer
    Dim rsx As Projet2Library.DataRsx
    Dim modelColumns As DataGridViewColumnCollection
    Dim columnSource As BindingSource

    ''' <summary>
    ''' Parallel snapshot arrays indexed like modelColumns; Cancel assumes the collection still has
    ''' the Count it had at Load.
    ''' </summary>
    Dim savedVisible() As Boolean
    Dim savedHeaders() As String

    Private Sub ColumnVisibilityForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dgr1.Dispose()
    End Sub

    Private Sub ColumnVisibilityForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim columnTag As Object
        ' Indexing position 3 requires the model to have at least four columns, otherwise the
        ' collection indexer throws.
        columnTag = modelColumns(3).Tag
        ' initialisation de la datagrid
        BuildColumns()
        ' ReDim takes an upper bound, so Count - 1 gives exactly one slot per model column.
        ReDim savedVisible(modelColumns.Count - 1)
        ReDim savedHeaders(modelColumns.Count - 1)
        ' sauvegarde visibiliter et header du model
        For i = 0 To modelColumns.Count - 1
            savedVisible(i) = modelColumns(i).Visible
            savedHeaders(i) = modelColumns(i).HeaderText
        Next i
    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        Dim i As Integer
        ' mise en visibiliter des colonnes
        For i = 0 To modelColumns.Count - 1
            ' CStr turns a Nothing Tag into an empty string, on which InStr returns 0, so untagged
            ' columns are included; only a Tag starting with "*" gives 1 and excludes the column.
            If InStr(CStr(modelColumns(i).Tag), "*") <> 1 And modelColumns(i).HeaderText <> "No" Then
                modelColumns(i).Visible = True
            End If
        Next i
        ' Repaints the editor grid so the checkbox cells are drawn again from the changed Visible
        ' values.
        Dgr1.Refresh()
    End Sub

    Private Sub btnSelectNothing_Click(sender As Object, e As EventArgs) Handles btnSelectNothing.Click
        Dim i As Integer
        Dim shownCount As Integer
        shownCount = 0
        ' Leaves exactly the first eligible column visible: with eligible columns at indices 1, 2
        ' and 5 and column 0 tagged "*", column 1 is shown, 2 and 5 are hidden, and 0 keeps its
        ' state.
        For i = 0 To modelColumns.Count - 1
            If InStr(CStr(modelColumns(i).Tag), "*") <> 1 And modelColumns(i).HeaderText <> "No" Then
                If shownCount = 0 Then
                    modelColumns(i).Visible = True
                Else
                    modelColumns(i).Visible = False
                End If
                shownCount = shownCount + 1
            End If
        Next i
        Dgr1.Refresh()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim i As Integer
        Dim anyVisible As Boolean
        Dim message As MessageDialog
        ' recherche s il y a des checkbox qui sont coches
        anyVisible = False
        ' Checks every model column, including the "*" and "No" ones, and stops at the first
        ' visible one.
        For i = 0 To modelColumns.Count - 1
            If modelColumns(i).Visible Then
                anyVisible = True
                Exit For
            End If
        Next i
        If anyVisible = True Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Else
            ' The modal dialog is built from the "Non" and "Oui" resource strings; the form stays
            ' open so the user can tick a column.
            message = New MessageDialog(rsx.GetDataRsx("Non"), rsx.GetDataRsx("Oui"))
            message.StartPosition = FormStartPosition.CenterScreen
            message.ShowDialog()
            message.Dispose()
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Dim i As Integer
        ' Both properties are restored because the editor lets the user change Visible through the
        ' checkboxes and HeaderText through the editable text column.
        For i = 0 To modelColumns.Count - 1
            ' initialisation a la valeur de depart
            modelColumns(i).Visible = savedVisible(i)
            modelColumns(i).HeaderText = savedHeaders(i)
        Next i
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Public Sub BuildColumns()
        Dim column As DataGridViewColumn
        Dim columnTag As Object
        Dim rowIndex As Integer

        ' initialisation des differents element de la datagridview
        columnSource.DataSource = modelColumns
        columnTag = modelColumns(3).Tag
        Dgr1.AllowUserToAddRows = False
        Dgr1.GridColor = Drawing.Color.Silver
        Dgr1.AllowUserToOrderColumns = False
        Dgr1.AllowUserToResizeColumns = False
        Dgr1.AllowUserToDeleteRows = False
        Dgr1.RowHeadersVisible = False
        Dgr1.RowTemplate.MinimumHeight = 2
        Dgr1.EditMode = DataGridViewEditMode.EditOnEnter
        Dgr1.SelectionMode = DataGridViewSelectionMode.CellSelect
        ' With autogeneration off, only the five columns added below appear rather than one for
        ' every public property of a column.
        Dgr1.AutoGenerateColumns = False
        Dgr1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Dgr1.ColumnHeadersDefaultCellStyle.Font = New Drawing.Font("Microsoft Sans Serif", 9.0!, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point, CType(0, Byte))
        Dgr1.DefaultCellStyle.Font = New Drawing.Font("Microsoft Sans Serif", 8.0!, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))

        ' Initialisation des colonnes
        column = New DataGridViewCheckBoxColumn
        ' DataPropertyName keeps the real property name, while Name comes from the localized
        ' resources.
        Dgr1.Columns.Add(column)
        column.DataPropertyName = "Visible"
        column.Name = rsx.GetDataRsx("Visible")
        column.Width = 70
        column.Visible = True
        column = New DataGridViewTextBoxColumn
        Dgr1.Columns.Add(column)
        column.DataPropertyName = "HeaderText"
        column.Name = rsx.GetDataRsx("HeaderText")
        column.Width = 170
        column.Visible = True
        ' The DisplayIndex, Name and ID columns are read-only and shaded grey, so only Visible and
        ' HeaderText can be edited.
        column = New TemplateColumn
        Dgr1.Columns.Add(column)
        column.DataPropertyName = "DisplayIndex"
        column.Name = rsx.GetDataRsx("DisplayIndex")
        column.Width = 170
        column.Visible = True
        column.ReadOnly = True
        column.DefaultCellStyle.BackColor = Drawing.Color.LightGray
        column = New TemplatedColumn
        Dgr1.Columns.Add(column)
        column.DataPropertyName = "Name"
        column.Name = rsx.GetDataRsx("Name")
        column.Width = column.MinimumWidth
        column.Visible = True
        column.ReadOnly = True
        column.DefaultCellStyle.BackColor = Drawing.Color.DarkGray
        column = New DataGridViewTextBoxColumn
        Dgr1.Columns.Add(column)
        column.DataPropertyName = "ID"
        column.Name = rsx.GetDataRsx("Id")
        column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        column.Visible = True
        column.ReadOnly = True
        column.DefaultCellStyle.BackColor = Drawing.Color.DarkGray
        ' Rows exist only once the data source is assigned, which is why lastRow is read after
        ' this line.
        Dgr1.DataSource = columnSource
        Dim lastRow As Integer = Dgr1.RowCount - 1
        ' masquage des lignes non affichables
        Dgr1.CurrentCell = Nothing
        For rowIndex = 0 To lastRow
            ' Cells(1) is the HeaderText column; rows whose header is "No" are hidden, matching
            ' the columns the select buttons skip.
            If Dgr1.Rows(rowIndex).Cells(1).Value = "No" Then
                Dgr1.Rows(rowIndex).Visible = False
            End If
        Next rowIndex

        columnTag = modelColumns(0).Tag
        Dim listPermission = Dgr1.DataSource
        columnTag = listPermission(0).Tag
    End Sub

    Private Sub Dgr1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dgr1.CellClick
        Dim value As DataGridViewTextBoxCell
        ' A click on the header row gives RowIndex -1, which has no cells to read.
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        ' Cells(4) is the ID text column added last in BuildColumns.
        value = CType(Dgr1.Rows(e.RowIndex).Cells(4), DataGridViewTextBoxCell)
        If e.ColumnIndex <> 1 Then
            Exit Sub
        End If
        ' CompareMethod.Text makes the match case-insensitive, and a result of 1 means the ID
        ' value starts with the phrase.
        If InStr(CStr(value.Value), "Cocher Cases", CompareMethod.Text) = 1 Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Columns is the grid's own collection: the dialog shows and hides its columns in place, and
    ''' Cancel puts back what Load saved.
    ''' </summary>
    Public Sub New(ByRef Columns As DataGridViewColumnCollection)
        InitializeComponent()
        ' Only a reference is kept, so every change made in the dialog acts on the caller's grid
        ' at once.
        modelColumns = Columns
        columnSource = New BindingSource
        ' Captions are looked up by the file part of the resource base name, the form name, this
        ' assembly and the current UI culture.
        rsx = New Projet2Library.DataRsx(IO.Path.GetFileNameWithoutExtension(My.Resources.ResourceManager.BaseName), Me.Name, GetType(ColumnVisibilityForm).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
    End Sub

    ''' <summary>
    ''' Returns the grid's default cell style when key1 Xor key2 equals 67, otherwise its column
    ''' header default style.
    ''' </summary>
    Friend Shared Function GetCellStyle(ByVal grid As DataGridView, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewCellStyle
        If (key1 Xor key2) = 67 Then
            Return grid.DefaultCellStyle
        Else
            Return grid.ColumnHeadersDefaultCellStyle
        End If
    End Function

    Friend Shared Function GetColumns(ByVal grid As DataGridView, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewColumnCollection
        Return grid.Columns
    End Function

    ''' <summary>
    ''' Returns the invalid file-name characters when key1 Xor key2 equals 80, otherwise the invalid
    ''' path characters.
    ''' </summary>
    Friend Shared Function GetInvalidNameChars(ByVal key1 As Integer, ByVal key2 As Integer) As Char()
        If (key1 Xor key2) = 80 Then
            Return IO.Path.GetInvalidFileNameChars()
        Else
            Return IO.Path.GetInvalidPathChars()
        End If
    End Function

    ''' <summary>
    ''' Passes the folder name and the date object unchanged to the mail object's selectFolder.
    ''' </summary>
    Friend Shared Sub SelectMailFolder(ByVal mail As Projet2LibMAil.ExchangeOwa, ByVal folderName As String, ByVal fromDate As Object, ByVal key1 As Integer, ByVal key2 As Integer)
        mail.selectFolder(folderName, fromDate)
    End Sub

    ''' <summary>
    ''' Looks up a resource string by name through the given reader.
    ''' </summary>
    Friend Shared Function GetDataRsxValue(ByVal resources As Projet2Library.DataRsx, ByVal name As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return resources.GetDataRsx(name)
    End Function

    ''' <summary>
    ''' Returns the key code of the key event whatever the key arguments are.
    ''' </summary>
    Friend Shared Function GetKeyCode(ByVal e As KeyEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Keys
        Return e.KeyCode
    End Function

    ''' <summary>
    ''' Returns the count reported by the mail object's getNbMessages.
    ''' </summary>
    Friend Shared Function GetMessageCount(ByVal mail As Projet2LibMAil.ExchangeOwa, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return mail.getNbMessages()
    End Function

End Class
End Namespace
