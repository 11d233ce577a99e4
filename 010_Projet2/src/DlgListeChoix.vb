' Provides a modal dialog for editing an ordered list of labels that lives in a DataTable
' belonging to a late-bound data object. The constructors store that table, the key values to
' stamp on new rows and a localized message source. The Load handler then builds a three-column
' grid and binds it to the table through a BindingSource. The buttons append rows, move rows by
' swapping their "ordre" values and re-sorting, or remove rows, and every label edit is validated
' by leaving error text on the cell. OK closes with DialogResult.OK only when no cell carries
' error text.
Imports Projet2Library

''' <summary>
''' Edits one pick-list held in the DataTable supplied by the data object. Added rows and label
''' edits stay in that table. A Remove on a saved row is checked by the data object's
''' CtrlRemoveRow at click time and then leaves the table too; the caller saves or rejects it.
''' </summary>
Public Class DlgListeChoix
    Public lastAddedRow As Integer


    ''' <summary>
    ''' Table name used three ways: to build the key column name "id" &amp; name, to choose the
    ''' refusal messages in BtnRem_Click, and as an argument to the external duplicate check in
    ''' exists.
    ''' </summary>
    Private m_dbTableName As String

    ''' <summary>
    ''' Primary key column and value; BtnAdd_Click writes the value into each new row only when the
    ''' column name is non-empty, and exists passes both to the external duplicate check.
    ''' </summary>
    Private m_IdTypeField As String
    Private m_IdTypeValue As Integer

    ''' <summary>
    ''' Secondary key column and value; an empty column name means no secondary key, which is what
    ''' the first constructor sets.
    ''' </summary>
    Private m_IdTypeFieldSec As String
    Private m_IdTypeValueSec As Integer

    ''' <summary>
    ''' The data object's own table, not a copy made here, so added, edited and deleted rows are
    ''' visible to the caller through that object.
    ''' </summary>
    Private m_dtLChoix As DataTable
    Private m_oDataChoix As Object

    ''' <summary>
    ''' Sits between m_dtLChoix and Dgr1; grid sorts and the EndEdit call in BtnAdd_Click go through
    ''' it.
    ''' </summary>
    Private bs As New BindingSource()

    ''' <summary>
    ''' Looks up localized strings by number; these supply every cell error text and every refusal
    ''' message.
    ''' </summary>
    Private oDataRsx As DataRsx
    Private oDlgQuestion As DlgQuestion
    ''' <summary>
    ''' Both this and the next constructor call oDataChoix late-bound, so it must expose
    ''' dbTableName, dt and CtrlRemoveRow. IdTypeValue must convert with CInt or
    ''' construction throws. No secondary key field is set, so BtnAdd leaves that column untouched.
    ''' </summary>
    Public Sub New(ByVal IdTypeField As String, ByVal IdTypeValue As String, ByVal oDataChoix As Object, ByVal lblTitre As String)
        MyBase.New()

        Me.InitializeComponent()

        Me.TopMost = True
        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)
        MForm.setButton5(BtnAdd)
        MForm.setButton5(BtnDown)
        MForm.setButton5(BtnRem)
        MForm.setButton5(BtnUp)
        Label1.Text = lblTitre

        m_dbTableName = CStr(oDataChoix.dbTableName)

        m_IdTypeField = IdTypeField
        m_IdTypeValue = CInt(IdTypeValue)

        m_IdTypeFieldSec = ""
        m_IdTypeValueSec = 0

        m_dtLChoix = CType(oDataChoix.dt, DataTable)
        m_oDataChoix = oDataChoix

        Dim rm As System.Resources.ResourceManager
        rm = My.Resources.ResourceManager
        ' GetFileNameWithoutExtension drops only the last dot-separated segment, so a base name
        ' such as "A.Resources" becomes "A", and that becomes the resource set name passed to
        ' DataRsx.
        Dim strBaseNameResource As String = rm.BaseName

        oDataRsx = New DataRsx(System.IO.Path.GetFileNameWithoutExtension(strBaseNameResource), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        lastAddedRow = -1
    End Sub
    ''' <summary>
    ''' Same setup as the first constructor, and it also stores the secondary key, which CInt must
    ''' convert or construction throws. It does not apply the TopMost, icon, button styling or
    ''' lastAddedRow setting that the first constructor does.
    ''' </summary>
    Public Sub New(ByVal IdTypeField As String, ByVal IdTypeValue As String, ByVal IdTypeFieldSec As String, ByVal IdTypeValueSec As String, ByVal oDataChoix As Object, ByVal lblTitre As String)
        MyBase.New()

        Me.InitializeComponent()

        Label1.Text = lblTitre

        m_dbTableName = CStr(oDataChoix.dbTableName)

        m_IdTypeField = IdTypeField
        m_IdTypeValue = CInt(IdTypeValue)

        m_IdTypeFieldSec = IdTypeFieldSec
        m_IdTypeValueSec = CInt(IdTypeValueSec)

        m_dtLChoix = CType(oDataChoix.dt, DataTable)
        m_oDataChoix = oDataChoix

        Dim rm As System.Resources.ResourceManager
        rm = My.Resources.ResourceManager
        Dim strBaseNameResource As String = rm.BaseName

        oDataRsx = New DataRsx(System.IO.Path.GetFileNameWithoutExtension(strBaseNameResource), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
    End Sub

    Private Sub DlgListeChoix_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' The grid is built here rather than in the constructors, so the table and key fields are
    ''' already set when columns are bound.
    ''' </summary>
    Private Sub DlgListeChoix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.initDgr1()

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' When verif fails the dialog stays open with no extra message; the cells' error icons are
        ' what the user sees.
        If Me.verif() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns False if any cell of any grid row has non-empty ErrorText, as left by
    ''' Dgr1_CellEndEdit. A cell that was never edited has no error text and passes, whatever its
    ''' value.
    ''' </summary>
    Public Function verif() As Boolean
        Dim result As Boolean
        Dim r As Integer
        Dim c As Integer


        result = True

        For r = 0 To Dgr1.Rows.Count - 1

            For c = 0 To Dgr1.Columns.Count - 1

                If Dgr1(c, r).ErrorText <> "" Then
                    result = False
                End If

            Next

        Next


        Return result

    End Function
    ''' <summary>
    ''' Moves the single selected row up by swapping its "ordre" value with the row above and
    ''' re-sorting. For example, with "ordre" 3 above and 5 selected, the row above gets 5 and the
    ''' selected row gets 3, so the sort puts the selected row first. The values are swapped, not
    ''' renumbered, so gaps in the sequence stay. The top row (r = 0) is left alone.
    ''' </summary>
    Private Sub BtnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUp.Click

        Dim r As Integer
        Dim r2 As Integer
        Dim newIndex As Integer

        If Dgr1.SelectedRows.Count = 1 Then

            r = Dgr1.SelectedRows(0).Index

            If r > 0 Then

                r2 = CInt(Dgr1.Rows(r - 1).Cells("ordre").Value)
                newIndex = CInt(Dgr1.Rows(r).Cells("ordre").Value)

                Dgr1.CurrentCell = Dgr1.Rows(r - 1).Cells("libelle")

                ' Both rows are taken first: on a sorted grid, the first write moves its row.
                Dim rowAbove As DataRowView = CType(Dgr1.Rows(r - 1).DataBoundItem, DataRowView)
                Dim rowSel As DataRowView = CType(Dgr1.Rows(r).DataBoundItem, DataRowView)
                rowAbove("ordre") = newIndex
                rowSel("ordre") = r2

                Dgr1.CurrentCell = Dgr1.Rows(r - 1).Cells("libelle")


                ' Sorting the bound grid by "ordre" makes the displayed order follow the values
                ' just written.
                Dgr1.Sort(Me.Dgr1.Columns("ordre"), System.ComponentModel.ListSortDirection.Ascending)

                Dgr1.Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Mirror of BtnUp_Click: swaps "ordre" with the row below and re-sorts, so the selected row
    ''' moves down one place. The last row is left alone.
    ''' </summary>
    Private Sub BtnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDown.Click
        Dim r As Integer
        Dim r2 As Integer
        Dim newIndex As Integer

        If Dgr1.SelectedRows.Count = 1 Then

            r = Dgr1.SelectedRows(0).Index

            If r < Dgr1.Rows.Count - 1 Then

                r2 = CInt(Dgr1.Rows(r).Cells("ordre").Value)
                newIndex = CInt(Dgr1.Rows(r + 1).Cells("ordre").Value)

                Dgr1.CurrentCell = Dgr1.Rows(r + 1).Cells("libelle")

                ' Both bound rows are taken before either write, for the same reason given in
                ' BtnUp_Click.
                Dim rowBelow As DataRowView = CType(Dgr1.Rows(r + 1).DataBoundItem, DataRowView)
                Dim rowSel As DataRowView = CType(Dgr1.Rows(r).DataBoundItem, DataRowView)
                rowBelow("ordre") = r2
                rowSel("ordre") = newIndex

                Dgr1.CurrentCell = Dgr1.Rows(r + 1).Cells("libelle")

                Dgr1.Sort(Me.Dgr1.Columns("ordre"), System.ComponentModel.ListSortDirection.Ascending)
                Dgr1.Refresh()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends a row whose "ordre" is one more than the largest live value, starting from 0. An
    ''' empty table gives 1, and values 1, 2 and 5 give 6. Because that value is the largest, the
    ''' row sorts last, which is why the last grid row is then put into edit mode on column 1
    ''' (libelle). Any exception in these steps is caught and ignored, and the steps already done
    ''' stay in place.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click

        Try

            Dim newRow As DataRow
            Dim c As Integer = 0
            Dim c2 As Integer
            Dim i As Integer


            For i = 0 To m_dtLChoix.Rows.Count - 1

                ' Deleted rows are skipped because reading a field of a deleted DataRow throws.
                If m_dtLChoix.Rows(i).RowState <> DataRowState.Deleted Then
                    c2 = CInt(m_dtLChoix.Rows(i).Item("ordre"))

                    If c2 > c Then c = c2
                End If

            Next


            newRow = m_dtLChoix.NewRow()

            ' The String comparison > "" is True only for a non-empty name, so unused key columns
            ' are not written.
            If m_IdTypeField > "" Then newRow.Item(m_IdTypeField) = m_IdTypeValue
            If m_IdTypeFieldSec > "" Then newRow.Item(m_IdTypeFieldSec) = m_IdTypeValueSec
            ' An empty string rather than DBNull is stored, so ending an edit without typing
            ' reaches the zero-length check in Dgr1_CellEndEdit.
            newRow.Item("libelle") = ""
            newRow.Item("ordre") = c + 1
            ' Inserting at Rows.Count places the row at the end of the table.
            m_dtLChoix.Rows.InsertAt(newRow, m_dtLChoix.Rows.Count)

            Me.bs.EndEdit()

            Me.Dgr1.CurrentCell = Me.Dgr1.Rows(Me.Dgr1.Rows.Count - 1).Cells(1)

            Me.Dgr1.BeginEdit(True)

        Catch ex As Exception

        End Try

    End Sub
    Private Function getId() As Integer
        Dim res As Integer

        Dim r As Integer
        Dim min As Integer
        Dim max As Integer
        Dim j As Integer

        If m_dtLChoix.Rows.Count > 0 Then

            min = -1
            max = min

            For r = 0 To m_dtLChoix.Rows.Count - 1
                If m_dtLChoix.Rows(r).RowState <> DataRowState.Deleted Then
                    j = CInt(m_dtLChoix.Rows(r).Item("id" & m_dbTableName))
                    If j < min Then min = j
                    If j > max Then max = j
                End If
            Next

            If min > 1 Then
                res = min - 1
            Else
                res = max + 1
            End If

        Else
            res = 1
        End If

        Return res

    End Function
    ''' <summary>
    ''' Removal works on CurrentRow. With full-row selection and MultiSelect off, this is the
    ''' selected row.
    ''' </summary>
    Private Sub BtnRem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRem.Click
        Dim res As Integer

        If Dgr1.SelectedRows.Count > 0 Then

            ' A DBNull id means the row was never stored, so it is only removed from the table and
            ' the data object is not called. The row is deleted through its DataRowView, which is
            ' what removing a bound grid row does on .NET; Mono's grid only drops its own row.
            If IsDBNull(Dgr1.CurrentRow.Cells("id").Value) Then

                CType(Dgr1.CurrentRow.DataBoundItem, DataRowView).Delete()
                Dgr1.Refresh()

            Else

                ' The data object decides on saved rows. A positive result allows the delete, and
                ' zero or a negative code refuses it.
                res = CInt(m_oDataChoix.CtrlRemoveRow(Dgr1.CurrentRow.Cells("id").Value))

                If res > 0 Then

                    CType(Dgr1.CurrentRow.DataBoundItem, DataRowView).Delete()
                    Dgr1.Refresh()

                Else

                    ' Which refusals show a message depends on the table. For tiUser, any
                    ' non-positive result shows the same message. For the other listed tables,
                    ' only the codes tested show a message. An unlisted table or code shows
                    ' nothing, and the row stays.
                    Select Case m_dbTableName

                        Case "tiUser"
                            oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(162), Me.oDataRsx.GetDataRsx(146), False)
                            oDlgQuestion.ShowDialog()

                        Case "tiProfil"
                            'L'utilisateur "anonyme" ne peut pas être supprimé de la table tiProfil. 
                            If res = -1 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(119), Me.oDataRsx.GetDataRsx(142), False)
                                oDlgQuestion.ShowDialog()
                            ElseIf res = -2 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(129), Me.oDataRsx.GetDataRsx(130), False)
                                oDlgQuestion.ShowDialog()
                            End If

                        Case "tiOrigine"
                            If res = -2 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(116), Me.oDataRsx.GetDataRsx(165), False)
                                oDlgQuestion.ShowDialog()
                            End If

                        Case "tiProfilUser"
                            If res = -1 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(107), Me.oDataRsx.GetDataRsx(147), False)
                                oDlgQuestion.ShowDialog()
                            ElseIf res = -2 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(141), Me.oDataRsx.GetDataRsx(180), False)
                                oDlgQuestion.ShowDialog()
                            End If

                        Case "tiSousOrigine"
                            If res = -1 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(127), Me.oDataRsx.GetDataRsx(133), False)
                                oDlgQuestion.ShowDialog()
                            ElseIf res = -2 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(166), Me.oDataRsx.GetDataRsx(167), False)
                                oDlgQuestion.ShowDialog()
                            End If

                        Case "tiStatut"
                            If res = -1 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(136), Me.oDataRsx.GetDataRsx(143), False)
                                oDlgQuestion.ShowDialog()
                            End If

                        Case "tiRubrique", "tiDocType", "tiEntite", "tiLibre1"
                            If res = -1 Then
                                oDlgQuestion = New DlgQuestion(Me.oDataRsx.GetDataRsx(123), Me.oDataRsx.GetDataRsx(140), False)
                                oDlgQuestion.ShowDialog()
                            End If

                    End Select

                End If

            End If

        End If

    End Sub
    Private Function getDtIndex(ByVal DgrIndex As Integer) As Integer

        Dim res As Integer

        Dim i As Integer
        Dim j As Integer

        res = Me.Dgr1.Rows(DgrIndex).Index

        j = 0

        For i = 0 To m_dtLChoix.Rows.Count - 1

            If m_dtLChoix.Rows(i).RowState <> DataRowState.Deleted Then
                If j < DgrIndex Then
                    j = j + 1
                ElseIf j = DgrIndex Then
                    j = j + 1
                    res = i
                End If
            End If

        Next

        Return res

    End Function
    ''' <summary>
    ''' Runs when editing of the current cell ends and checks its value in this order: DBNull,
    ''' longer than 30 characters, empty, then duplicate. Each failure stores a message number's
    ''' text as the cell's ErrorText, which verif later reads. For example, a 31-character label
    ''' gets message 213, and a passing value clears the text. Only libelle is editable, because the
    ''' other columns are read-only.
    ''' </summary>
    Private Sub Dgr1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgr1.CellEndEdit
        Dim res As Integer

        If IsDBNull(sender.CurrentCell.Value) Then
            sender.CurrentCell.ErrorText = Me.oDataRsx.GetDataRsx(25)

        ElseIf sender.CurrentCell.Value.Length > 30 Then
            sender.CurrentCell.ErrorText = Me.oDataRsx.GetDataRsx(213)

        ElseIf sender.CurrentCell.Value.Length = 0 Then
            sender.CurrentCell.ErrorText = Me.oDataRsx.GetDataRsx(118)

        Else
            ' The grid row index is passed so exists can skip the row being edited.
            res = Me.exists(CStr(sender.CurrentCell.Value), CInt(sender.CurrentCell.RowIndex))

            If res = 1 Then
                sender.CurrentCell.ErrorText = Me.oDataRsx.GetDataRsx(132)
            ElseIf res = 2 Then
                sender.CurrentCell.ErrorText = Me.oDataRsx.GetDataRsx(178)
            Else
                sender.CurrentCell.ErrorText = ""
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns 1 when another grid row already has the label, compared without regard to case, so
    ''' "Abc" matches "aBC". It returns 2 when no row matches but the profile check reports the
    ''' label as already present elsewhere, and -1 otherwise. Rows whose label is DBNull are
    ''' skipped.
    ''' </summary>
    Private Function exists(ByVal newItem As String, ByVal currentIdRow As Integer) As Integer
        Dim r As Integer
        Dim resultIndex As Integer


        resultIndex = -1
        For r = 0 To Me.Dgr1.Rows.Count - 1
            If r <> currentIdRow And Not IsDBNull(Me.Dgr1.Rows(r).Cells("libelle").Value) Then
                If String.Compare(newItem, CStr(Me.Dgr1.Rows(r).Cells("libelle").Value), True) = 0 Then
                    resultIndex = 1
                    Exit For
                End If
            End If
        Next


        ' The external check runs only when no grid row matched and getIdTPU returns something
        ' other than -1.
        If MData.oCtrPrf.getIdTPU() <> -1 And resultIndex = -1 Then
            If MData.oCtrPrf.existItemDocChoiceAdmin(newItem, m_dbTableName, m_IdTypeField, m_IdTypeValue, m_IdTypeFieldSec, m_IdTypeValueSec) Then
                resultIndex = 2
            End If
        End If

        Return resultIndex

    End Function

    ''' <summary>
    ''' Binds the table through bs and defines the only three grid columns, since
    ''' AutoGenerateColumns is off. Other methods find these columns by the names "id", "libelle"
    ''' and "ordre", whatever the table's key column is called. Users cannot add or delete rows
    ''' directly, so rows change only through the buttons.
    ''' </summary>
    Public Sub initDgr1()
        Dim Tb1Col1 As DataGridViewColumn
        Me.bs.DataSource = m_dtLChoix

        Dgr1.MultiSelect = False
        Dgr1.BackgroundColor = Color.DimGray
        Dgr1.AllowUserToAddRows = False
        Dgr1.AllowUserToDeleteRows = False
        Dgr1.AllowUserToOrderColumns = False
        Dgr1.AllowUserToResizeColumns = False
        Dgr1.AllowUserToResizeRows = False
        Dgr1.RowHeadersVisible = False
        Dgr1.AutoGenerateColumns = False
        Dgr1.ReadOnly = False
        Dgr1.ShowEditingIcon = False
        Dgr1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Dgr1.EditMode = DataGridViewEditMode.EditOnKeystroke
        Dgr1.EnableHeadersVisualStyles = False
        Dgr1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Dgr1.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Dgr1.RowTemplate.DividerHeight = 2
        Dgr1.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Dgr1.StandardTab = True
        Dgr1.ShowCellErrors = True

        ' The hidden key column; BtnRem_Click reads its value to tell rows never stored (DBNull)
        ' from saved ones.
        Tb1Col1 = New DataGridViewCheckBoxColumn
        Dgr1.Columns.Add(Tb1Col1)
        Tb1Col1.DataPropertyName = "id" & m_dbTableName
        Tb1Col1.Name = "id"
        Tb1Col1.Visible = False
        Tb1Col1.ReadOnly = True

        Tb1Col1 = New DataGridViewTextBoxColumn
        Dgr1.Columns.Add(Tb1Col1)
        Tb1Col1.DataPropertyName = "libelle"
        Tb1Col1.Name = "libelle"
        Tb1Col1.Width = 150
        Tb1Col1.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Tb1Col1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Tb1Col1.Visible = True
        Tb1Col1.ReadOnly = False

        Tb1Col1 = New DataGridViewTextBoxColumn
        Dgr1.Columns.Add(Tb1Col1)
        Tb1Col1.DataPropertyName = "ordre"
        Tb1Col1.Name = "ordre"
        Tb1Col1.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Tb1Col1.Visible = False
        Tb1Col1.ReadOnly = True
        Tb1Col1.DefaultCellStyle.BackColor = Color.DarkGray

        ' The DataSource is set after the columns are defined, so the grid binds into those
        ' columns instead of generating its own.
        Me.Dgr1.DataSource = Me.bs

        Me.MinimumSize = New Size(200, 400)

        ' Size the grid to the libelle column plus the grid's horizontal margins, then size the
        ' form around it. For example, a 150-wide column with margins of 3 on each side gives a
        ' 156-wide grid, buttons at x = 171, and a form width of 156 plus the button width plus
        ' 30.
        Me.Dgr1.Width = (Dgr1.Columns(1).Width + (Me.Dgr1.Margin.Size.Width))

        Me.Width = Dgr1.Width + (BtnUp.Width) + 30
        Me.BtnUp.Left = Dgr1.Width + 15
        Me.BtnDown.Left = Dgr1.Width + 15

        Me.BtnAdd.Left = Dgr1.Width + 15
        Me.BtnRem.Left = Dgr1.Width + 15
    End Sub


    ' Proxy (key1 Xor key2 = 127): the row at an index.
    Friend Shared Function GetRowAt(ByVal rows As DataGridViewRowCollection, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewRow
        Return rows(index)
    End Function

    ''' <summary>
    ''' A dialog position kept inside the working area of the form's screen.
    ''' </summary>
    Public Shared Function setDlgPos(ByVal frm As Form, ByVal pos As Point) As Point
        Dim area As Rectangle = Screen.FromControl(frm).WorkingArea
        ' Each coordinate is clamped to the working area, using Right - 1 and Bottom - 1 because
        ' those edges are exclusive. With an area from (0,0) to (1920,1040), the point (2000,-5)
        ' becomes (1919,0).
        Return New Point(Math.Max(area.Left, Math.Min(pos.X, area.Right - 1)), Math.Max(area.Top, Math.Min(pos.Y, area.Bottom - 1)))
    End Function
End Class
