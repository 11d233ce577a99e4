' Lets the user choose which columns of another grid are shown and rename their headers. The
' constructor takes the caller's column collection. Load binds Dgr1, through bs, to one ColumnRow
' wrapper per column, so each checkbox or header edit goes straight into the caller's columns.
' Load also saves each column's Visible and HeaderText first, so Cancel can put them back. OK
' closes only when at least one column is visible. The shared functions return a value read from a
' DataSettings object.
Imports System
Imports System.Windows
Imports System.Data.OleDb
Imports System.Windows.Forms


Imports Projet2Library

Public Class DlgColDisplay

    Public VTop As Integer
    Public VLeft As Integer


    ''' <summary>
    ''' Localized string reader built in the constructor; it supplies the grid column names and the
    ''' message shown by OK_Button_Click.
    ''' </summary>
    Dim oDataRsx As Projet2Library.DataRsx

    ''' <summary>
    ''' The caller's own collection, not a copy, so every change made through this dialog alters the
    ''' caller's grid at once.
    ''' </summary>
    Dim m_Columns As DataGridViewColumnCollection
    Dim bs As New BindingSource

    ''' <summary>
    ''' Snapshot arrays indexed like m_Columns, filled in Load and read back by Cancel_Button_Click.
    ''' </summary>
    Dim tColumnsVisible() As Boolean
    Dim tColumnsHeaderText() As String

    ''' <summary>
    ''' Must run before Load, since Load and initDgr1 read m_Columns.
    ''' </summary>
    Public Sub New(ByRef Columns As DataGridViewColumnCollection)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        MForm.showToolbar(Me, True)
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(btnSelectAll)
        MForm.setButton(btnSelectNothing)
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)

        m_Columns = Columns

        Dim sRoot As String = My.Resources.ResourceManager.BaseName

        ' The resource file name comes from the base name without its extension, and the culture
        ' follows the application's current culture.
        oDataRsx = New Projet2Library.DataRsx(System.IO.Path.GetFileNameWithoutExtension(sRoot) _
                    , Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
    End Sub

    Private Sub DlgColDisplay_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed

        Dgr1 = Nothing

    End Sub

    Private Sub DlgColDisplay_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Indexing column 3 requires the caller's collection to hold at least four columns, or
        ' this line throws.
        Dim oTag As Object = m_Columns(3).Tag

        ' The grid is bound before the snapshot is taken; binding only reads the columns, so the
        ' snapshot still holds their state as it was when the dialog opened.
        initDgr1()

        ' ReDim takes the upper bound, so Count - 1 gives Count slots, for example indices 0 to 5
        ' for six columns.
        ReDim tColumnsVisible(m_Columns.Count() - 1)
        ReDim tColumnsHeaderText(m_Columns.Count() - 1)
        Dim i As Integer
        For i = 0 To m_Columns.Count() - 1
            tColumnsVisible(i) = m_Columns(i).Visible
            tColumnsHeaderText(i) = m_Columns(i).HeaderText
        Next
    End Sub

    ''' <summary>
    ''' Sets Visible on the qualifying caller columns directly. ColumnRow raises no change events,
    ''' so the Refresh is what makes the bound checkboxes repaint.
    ''' </summary>
    Private Sub btnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAll.Click
        Dim iCol As Integer

        For iCol = 0 To m_Columns.Count() - 1

            If InStr(CStr(m_Columns(iCol).Tag), "") <> 1 And m_Columns(iCol).DataPropertyName <> "" And m_Columns(iCol).DataPropertyName <> "" Then
                m_Columns(iCol).Visible = True
            End If

        Next
        Dgr1.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps only the first qualifying column visible and hides the other qualifying ones, so at
    ''' least one stays shown. For example, if columns 2, 4 and 5 qualify, 2 stays visible and 4 and
    ''' 5 are hidden. Columns that do not qualify are left as they are.
    ''' </summary>
    Private Sub btnSelectNothing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNothing.Click
        Dim iCol As Integer
        Dim iColVisible As Integer

        iColVisible = 0
        For iCol = 0 To m_Columns.Count() - 1

            If InStr(CStr(m_Columns(iCol).Tag), "") <> 1 And m_Columns(iCol).DataPropertyName <> "" And m_Columns(iCol).DataPropertyName <> "" Then
                If iColVisible = 0 Then
                    m_Columns(iCol).Visible = True
                Else
                    m_Columns(iCol).Visible = False
                End If

                iColVisible = iColVisible + 1
            End If
        Next
        Dgr1.Refresh()
    End Sub


    ''' <summary>
    ''' Stops scanning at the first visible column. If no column is visible, the dialog stays open
    ''' and shows a localized notice instead.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim iCol As Integer
        Dim bFonts As Boolean
        bFonts = False
        For iCol = 0 To m_Columns.Count() - 1

            If m_Columns(iCol).Visible Then
                bFonts = True
                Exit For
            End If

        Next

        If bFonts Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Dim oDlgInfo As New DlgInfo(oDataRsx.GetDataRsx("DlgFontInfoMsg"), oDataRsx.GetDataRsx("D_BDD_Info_Title"))
            oDlgInfo.StartPosition = FormStartPosition.CenterScreen
            oDlgInfo.ShowDialog()
            oDlgInfo.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Restores both properties by index from the Load snapshot. This relies on the caller's
    ''' collection keeping the same count and order while the dialog is open.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Dim iCol As Integer

        For iCol = 0 To m_Columns.Count() - 1

            m_Columns(iCol).Visible = tColumnsVisible(iCol)
            m_Columns(iCol).HeaderText = tColumnsHeaderText(iCol)
        Next

        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds five grid columns in a fixed order: checkbox (0), header (1), tag (2), type (3) and a
    ''' fill column (4). The row loop below reads Cells(1), and Dgr1_CellClick reads Cells(4), so
    ''' these positions must not change.
    ''' </summary>
    Public Sub initDgr1()
        Dim dsBs As Object
        CreateDataTable(bs, m_Columns)
        dsBs = m_Columns(3).Tag
        With Dgr1
            ' With column generation off, only the columns added below appear, even though
            ' ColumnRow also exposes Tag and EDMS_Order.
            .AutoGenerateColumns = False
            .BackgroundColor = SystemColors.ControlLight
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .AllowUserToDeleteRows = False
            .RowHeadersVisible = False
            .AdvancedCellBorderStyle.All = DataGridViewAdvancedCellBorderStyle.Single
            ' With EditOnEnter, a checkbox toggles on the first click and writes Visible through
            ' to the caller's column right away.
            .EditMode = DataGridViewEditMode.EditOnEnter
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = False
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.Font = New Font("", 9.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            .DefaultCellStyle.Font = New Font("", 8.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

            Dim column As DataGridViewColumn
            column = New DataGridViewCheckBoxColumn()
            .Columns.Add(column)
            With column
                .DataPropertyName = "Visible"
                .Name = oDataRsx.GetDataRsx("Visible")
                .Width = 70
                .Visible = True
            End With

            column = New DataGridViewTextBoxColumn()
            .Columns.Add(column)
            With column
                .DataPropertyName = "Header"
                .Name = oDataRsx.GetDataRsx("Header")
                .Width = 170
                .Visible = True
            End With

            column = New DataGridViewColumnTag()
            .Columns.Add(column)
            With column
                .DataPropertyName = ""
                .Name = oDataRsx.GetDataRsx("")
                .Width = 170
                .Visible = True
                .ReadOnly = True
                .DefaultCellStyle.BackColor = Color.DarkGray
            End With

            column = New DataGridViewColumnType()
            .Columns.Add(column)
            With column
                .DataPropertyName = ""
                .Name = oDataRsx.GetDataRsx("")
                ' The narrowest width a grid column takes (a width of 0 throws).
                .Width = .MinimumWidth
                .Visible = True
                .ReadOnly = True
                .DefaultCellStyle.BackColor = Color.DarkGray
            End With

            column = New DataGridViewTextBoxColumn()
            .Columns.Add(column)
            With column
                .DataPropertyName = ""
                .Name = oDataRsx.GetDataRsx("")
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Visible = True
                .ReadOnly = True
            End With

            column.DefaultCellStyle.BackColor = Color.DarkGray

            ' The DataSource is set after the columns exist, so each grid column binds through its
            ' DataPropertyName.
            .DataSource = bs
            Dim iiRow As Integer
            ' DataGridView refuses to hide the row holding the current cell, so the current cell
            ' is cleared before rows are hidden.
            .CurrentCell = Nothing
            For iiRow = 0 To .RowCount - 1
                ' Cells(1) is bound to Header, so a row is hidden when its column's header text
                ' equals one of these two values.
                If .Rows(iiRow).Cells(1).Value = "Folder" Or .Rows(iiRow).Cells(1).Value = "EDMS_Ident_Oper" Then
                    .Rows(iiRow).Visible = False
                End If
            Next
            Dim ColVar = m_Columns(0).Tag
            Dim VarVal = .DataSource(0).EDMS_Order
        End With

    End Sub

    ''' <summary>
    ''' A RowIndex of -1 is a header click and is skipped. The cast of Cells(4) holds because column
    ''' 4 is a text box column.
    ''' </summary>
    Private Sub Dgr1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgr1.CellClick
        Dim cel As DataGridViewTextBoxCell
        If e.RowIndex >= 0 Then
            cel = Dgr1.Rows(e.RowIndex).Cells(4)
            If e.ColumnIndex = 1 Then
                If InStr(cel.Value, "", CompareMethod.Text) = 1 Then
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds bs to one row per column of the caller's collection. Each row reads and writes its
    ''' column, so a change in this grid shows at once in the document list.
    ''' </summary>
    Private Sub CreateDataTable(ByVal bs As BindingSource, ByVal columns As DataGridViewColumnCollection)
        ' A list of live wrappers rather than a copied table. The rows follow the collection's
        ' index order, not its DisplayIndex order.
        Dim rows As New List(Of ColumnRow)
        For Each col As DataGridViewColumn In columns
            rows.Add(New ColumnRow(col))
        Next
        bs.DataSource = rows
    End Sub

    ''' <summary>
    ''' One row of the dialog's grid: a column of the document list.
    ''' </summary>
    Public Class ColumnRow
        ''' <summary>
        ''' ReadOnly keeps each row tied to one column for its whole life; the properties below read
        ''' and write that column directly.
        ''' </summary>
        Private ReadOnly m_column As DataGridViewColumn
        Public Sub New(ByVal column As DataGridViewColumn)
            m_column = column
        End Sub
        Public Property Visible As Boolean
            Get
                Return m_column.Visible
            End Get
            Set(ByVal value As Boolean)
                m_column.Visible = value
            End Set
        End Property
        Public Property Header As String
            Get
                Return m_column.HeaderText
            End Get
            Set(ByVal value As String)
                m_column.HeaderText = value
            End Set
        End Property
        Public ReadOnly Property Tag As Object
            Get
                Return m_column.Tag
            End Get
        End Property
        ''' <summary>
        ''' DisplayIndex is the column's on-screen position, which can differ from its index in the
        ''' collection.
        ''' </summary>
        Public ReadOnly Property EDMS_Order As Integer
            Get
                Return m_column.DisplayIndex
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The setting (form, control, property) that says whether the default columns are shown.
    ''' </summary>
    Public Shared Function GetVisDefaultInBase(ByVal oDataSettings As DataSettings, ByVal formName As String, ByVal controlName As String, ByVal propertyName As String) As Object
        ' Passes the form, control and property names straight to getSettingsVal and returns its
        ' result unchanged.
        Return oDataSettings.getSettingsVal(formName, controlName, propertyName)
    End Function

    ' Proxy (key1 Xor key2 = 79): a setting's value.
    Friend Shared Function GetSettingsValue(ByVal oDataSettings As DataSettings, ByVal formName As String, ByVal controlName As String, ByVal propertyName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        ' Returns the same value GetVisDefaultInBase returns for the same form, control and
        ' property.
        Return oDataSettings.getSettingsVal(formName, controlName, propertyName)
    End Function

    ' Proxy (key1 Xor key2 = 79): GetSettingsValue under its other name.
    Friend Shared Function ReadSettingsValue(ByVal oDataSettings As DataSettings, ByVal formName As String, ByVal controlName As String, ByVal propertyName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Return oDataSettings.getSettingsVal(formName, controlName, propertyName)
    End Function
End Class
