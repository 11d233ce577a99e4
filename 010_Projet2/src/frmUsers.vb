' Lists user logins in the grid dgr1 and lets the user add, modify or delete them, or open the
' profile form. The constructor prepares the settings and the resource reader. Load then reads the
' login table and the profile-user table, binds the login table to dgr1 through bs1 and builds the
' context menu. Add and modify open DlgUser over the shared odataLogin and odataPU, then either
' write the changes and reload, or reject them. Delete removes grid rows and then writes the
' deletions with UpdateDelete. Closing saves the grid layout and disposes the data objects.
Imports System.IO

Public Class frmUsers
    'Table des user
    Private oDataFrmSettings As Projet2Library.DataSettings
    'Data
    'binding source pour dgr1
    Private bs1 As New BindingSource
    'les logins
    Private odataLogin As Projet2Library.DataLogin
    'les PU
    Private odataPU As Projet2Library.DataPU
    Private idTPU As Integer = 1


    'variable pour verrouiller ShowDoc
    Private lockShowDoc As Boolean
    'gestion du langage
    Private oDataRsx As Projet2Library.DataRsx
    ''' <summary>
    ''' Reset to -1 each time initCMS1 builds the menu.
    ''' </summary>
    Private cms1IndexColumn As Integer
    Protected _lvmd3d As LicenseValidator
    Private oDlgQuestion As DlgQuestion

    ''' <summary>
    ''' In this class the license validator is only stored and handed on to frmProfils.
    ''' </summary>
    Public Sub New(ByVal lvmd3d As LicenseValidator)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        setForm(Me, True)
        Me.Icon = My.Resources.myDoc3D_icon
        setButton(btnClose)
        setButton(BtnProfils)
        setButton(btnAdd)
        lockShowDoc = True
        _lvmd3d = lvmd3d
        ' setting
        oDataFrmSettings = New Projet2Library.DataSettings(ofrmSettings)
        ' gestion du langage
        Dim resourceValue As String = My.Resources.ResourceManager.BaseName
        ' Keeps the resource base name without its last dotted part, since
        ' GetFileNameWithoutExtension cuts at the last dot; for example
        ' "Projet2.My.Resources.Resources" becomes "Projet2.My.Resources".
        Dim rsxName As String = Path.GetFileNameWithoutExtension(resourceValue)
        ' Strings are looked up under this form's Name, in frmLogin's assembly, for the
        ' application's current culture.
        oDataRsx = New Projet2Library.DataRsx(rsxName, _
                                              Me.Name, _
                                              GetType(frmLogin).Assembly, _
                                              New System.Globalization.CultureInfo(My.Application.Culture.Name))
    End Sub

    Private Sub frmUsers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' gestion du PW
        odataLogin = New Projet2Library.DataLogin(oDataSettings.getSettingsVal(sTService, sPwSansPw, "Connection"))
        odataLogin.getLogin()
        odataPU = New Projet2Library.DataPU(oDataSettings.getSettingsVal(sTService, sProfileUsers, "Connection"))
        odataPU.getPU()
        initDgr1()
        ' The lock is lifted only once the grid is bound.
        lockShowDoc = False
        initCMS1()
    End Sub

    Private Sub frmUsers_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        dgr1.PerformLayout()
    End Sub

    Private Sub frmUsers_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The grid layout is saved while the grid still exists, before the data objects are
        ' released.
        saveDgrSetting(dgr1)
        odataLogin.dispose()
        odataLogin = Nothing
        If Not IsNothing(odataPU) Then
            odataPU.dispose()
            odataPU = Nothing
        End If
    End Sub

    Private Sub frmLogin_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' The help shown is the one keyed by sPWTitle.
        showHelp(Me, sPWTitle)
    End Sub
    'La liste des users
    Public Sub initDgr1()
        Dim dgc As DataGridViewColumn
        bs1.DataSource = odataLogin.dt
        ' Columns are built by hand and bound by DataPropertyName, so a table column without a
        ' matching grid column is not shown.
        dgr1.AutoGenerateColumns = False
        dgr1.RowHeadersVisible = False
        dgr1.DataSource = bs1
        dgr1.BorderStyle = BorderStyle.Fixed3D
        ' Cells cannot be edited in place; changes go through DlgUser.
        dgr1.EditMode = DataGridViewEditMode.EditProgrammatically
        dgr1.GridColor = Color.Black
        dgr1.AllowUserToResizeColumns = True
        dgr1.AllowUserToOrderColumns = False
        dgr1.ColumnHeadersDefaultCellStyle.Font = New Font(dFont, 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        dgr1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgr1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        dgr1.GridColor = SystemColors.ControlDark
        dgr1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgr1.DefaultCellStyle.BackColor = Color.White
        dgr1.DefaultCellStyle.ForeColor = Color.Black
        dgr1.DefaultCellStyle.Font = New Font(dFont, 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        dgr1.CellBorderStyle = DataGridViewCellBorderStyle.Single
        ' col 0
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = sDocCheck
        dgc.Name = sDocCheck
        dgc.Width = dgc.MinimumWidth
        dgc.Visible = False
        'col 1
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = sIdTDoc
        dgc.Name = sIdTDoc
        dgc.HeaderText = oDataRsx.GetDataRsx("sIdTDoc")
        dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Widths are twelfths of the grid width at bind time. Six columns take 1/12 and two take
        ' 3/12, so 6 + 6 = 12 twelfths fill the grid. A 600-pixel grid gives 50 and 150 pixels,
        ' and with 605 pixels CInt rounds 50.42 to 50.
        dgc.Width = CInt(dgr1.Width / 12)
        dgc.Frozen = False
        'col 2
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = sDocType
        dgc.Name = sDocType
        dgc.HeaderText = oDataRsx.GetDataRsx("sDocType")
        dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgc.Width = CInt(dgr1.Width / 12)
        'col 3
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = sEDateCrea
        dgc.Name = sEDateCrea
        dgc.HeaderText = oDataRsx.GetDataRsx("sEDateCrea")
        dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgc.Width = CInt(dgr1.Width * 3 / 12)
        'col 4
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = sEDescriptif
        dgc.Name = sEDescriptif
        dgc.HeaderText = oDataRsx.GetDataRsx("sEDescriptif")
        dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgc.Width = CInt(dgr1.Width / 12)
        'col 5
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = sDocFileTrouv
        dgc.Name = sDocFileTrouv
        dgc.HeaderText = oDataRsx.GetDataRsx("sDocFileTrouv")
        dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgc.Width = CInt(dgr1.Width / 12)
        'col 6
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = sDocFileRep
        dgc.Name = sDocFileRep
        dgc.HeaderText = oDataRsx.GetDataRsx("sDocFileRep")
        dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgc.Width = CInt(dgr1.Width * 3 / 12)
        'col 7
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = "DateCrea"
        dgc.Name = "DateCrea"
        dgc.HeaderText = oDataRsx.GetDataRsx("sDateCrea")
        dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' fDate changes only how the date is displayed, not the bound value.
        dgc.DefaultCellStyle.Format = fDate
        dgc.Width = CInt(dgr1.Width / 12)
        'col 8
        dgc = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc)
        dgc.DataPropertyName = "DateModif"
        dgc.Name = "DateModif"
        dgc.HeaderText = oDataRsx.GetDataRsx("sDateModif")
        dgc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgc.DefaultCellStyle.Format = fDate
        dgc.Width = CInt(dgr1.Width / 12)
        ' Only columns 0 to 6 are made non-sortable; the date columns 7 and 8 keep their default
        ' sort mode.
        dgr1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.ShowCellToolTips = True
    End Sub
    'Filtre les DList d'un user sur ses PU
    Private Sub dgr1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgr1.CellFormatting
        ' Replaces a non-zero sDocCheck value with the label and tag of the profile-user row that
        ' has the same sDocCheck, joined by a space. For example, value 3 shows the first odataPU
        ' row where sDocCheck = 3. Zero is shown as is. The (0) index needs a matching row, so
        ' each non-zero value must exist in odataPU.dt.
        If Not IsNothing(e.Value) Then
            If dgr1.Columns.Item(e.ColumnIndex).Name = sDocCheck Then
                If e.Value <> 0 Then
                    e.Value = odataPU.dt.Select(sDocCheck & "=" & e.Value)(0)(sLibelleTProfileUser) & " " & odataPU.dt.Select(sDocCheck & "=" & e.Value)(0)(sTag)
                End If
            End If
        End If
    End Sub

    Private Sub dgr1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgr1.MouseClick
        Dim cursorPosY As Integer
        ' Handles right-clicks only. With rows and a current row, the menu opens at the top of
        ' that row's column 1 cell so it lines up with the row it acts on, and Modify and Delete
        ' are offered. Otherwise only Add is offered, at the mouse position.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If dgr1.Rows.Count > 0 And Not IsNothing(dgr1.CurrentRow) Then
                Dim rec As Rectangle = dgr1.GetCellDisplayRectangle(1, dgr1.CurrentRow.Index, True)
                cursorPosY = rec.Y
                cms1Item2.Visible = True
                cms1Item3.Visible = True
                cms1.Show(dgr1, e.X, cursorPosY)
            Else
                cms1Item2.Visible = False
                cms1Item3.Visible = False
                cms1.Show(dgr1, e.X, e.Y)
            End If

        End If
    End Sub
    Private Sub dgr1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgr1.MouseDoubleClick
        modifUser()
    End Sub
#Region "cms"
    ''' <summary>
    ''' Creates a new menu and new items on each call. Because Handles is bound to these fields,
    ''' assigning new items connects the click handlers to them. Items are added as Add, Modify,
    ''' Delete, which is the order shown.
    ''' </summary>
    Private Function initCMS1() As ContextMenuStrip
        cms1 = New ContextMenuStrip
        cms1Item1 = New ToolStripMenuItem
        cms1Item2 = New ToolStripMenuItem
        cms1Item3 = New ToolStripMenuItem

        cms1.Items.AddRange(New ToolStripItem() {cms1Item1, cms1Item3, cms1Item2})

        cms1IndexColumn = -1
        cms1Item1.Name = "cms1Item1"
        cms1Item1.AccessibleDescription = Nothing
        cms1Item1.AccessibleName = Nothing
        cms1Item1.BackgroundImage = Nothing
        cms1Item1.Image = Nothing
        cms1Item1.Text = oDataRsx.GetDataRsx("sAdd")
        cms1Item2.Name = "cms1Item2"
        cms1Item2.AccessibleDescription = Nothing
        cms1Item2.AccessibleName = Nothing
        cms1Item2.BackgroundImage = Nothing
        cms1Item2.Text = oDataRsx.GetDataRsx(sDeleteSearch)
        cms1Item3.Name = "cms1Item3"
        cms1Item3.AccessibleDescription = Nothing
        cms1Item3.AccessibleName = Nothing
        cms1Item3.BackgroundImage = Nothing
        cms1Item3.Text = oDataRsx.GetDataRsx("sModif")
        Return cms1

    End Function
    Private Sub cms1Item1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms1Item1.Click
        addUser()
    End Sub
    Private Sub cms1Item2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms1Item2.Click
        Dim rowIndex As Integer
        Dim oDgrR As DataGridViewRow
        ' With one selected row, the question names it by its sDocType cell. With several, it
        ' gives their count. With none, nothing happens.
        If dgr1.SelectedRows.Count = 1 Then
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(sQuestionConfirm), _
                                           oDataRsx.GetDataRsx(sQDelUsers) & " " & _
                                           dgr1.SelectedRows(0).Cells(sDocType).Value & " ?", _
                                           True)
            oDlgQuestion.ShowDialog()
            If oDlgQuestion.DialogResult = DialogResult.OK Then
                lockShowDoc = True
                oDgrR = dgr1.SelectedRows(0)
                ' Removing the bound row deletes it in odataLogin.dt through bs1; UpdateDelete
                ' then writes that deletion to the database under a wait cursor.
                dgr1.Rows.Remove(oDgrR)
                'maj de la base
                lockShowDoc = False
                Cursor = Cursors.WaitCursor
                odataLogin.UpdateDelete()
                Cursor = Cursors.Default
            End If
        ElseIf dgr1.SelectedRows.Count > 1 Then
            'mise à jour
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(sQuestionConfirm), _
                                           oDataRsx.GetDataRsx(sDelete) & _
                                           Str(dgr1.SelectedRows.Count) & " " & _
                                           oDataRsx.GetDataRsx(sQUsersS) & " ?", _
                                           True)
            oDlgQuestion.ShowDialog()
            If oDlgQuestion.DialogResult = DialogResult.OK Then
                lockShowDoc = True
                ' Walks from the last row upward so that removing a row does not shift the indices
                ' of rows not yet visited. With rows 1 and 2 selected out of 0 to 3, row 2 is
                ' removed first and row 1 keeps its index.
                rowIndex = dgr1.Rows.Count - 1
                While rowIndex >= 0
                    If dgr1.Rows(rowIndex).Selected Then
                        oDgrR = dgr1.Rows(rowIndex)
                        dgr1.Rows.Remove(oDgrR)
                    End If
                    rowIndex = rowIndex - 1
                End While

                'maj de la base
                lockShowDoc = False
                Cursor = Cursors.WaitCursor
                odataLogin.UpdateDelete()
                Cursor = Cursors.Default
            End If
        End If

    End Sub
    Private Sub cms1Item3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms1Item3.Click
        modifUser()
    End Sub
#End Region 'Gestion des cms
#Region "procedure" 'boutons, modif, add
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        addUser()

    End Sub
    Private Sub BtnProfils_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnProfils.Click
        ' The profile form works on the same odataPU object that dgr1_CellFormatting reads.
        Dim oTrProf As New frmProfils(_lvmd3d, odataPU)
        ' Dialogs open 20 pixels to the right of this form's right edge and 20 pixels below its
        ' top.
        oTrProf.Left = Me.Right + 20
        oTrProf.Top = Me.Top + 20
        oTrProf.ShowDialog()

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    'les procédures
    Private Sub addUser()
        ' addUser passes mode 1 and index -1, while modifUser passes mode 2 and a grid row index.
        Dim idUser As Integer = -1
        Dim ouser As New DlgUser(1, _
                                 idUser, _
                                 odataLogin, _
                                 odataPU)
        ouser.Left = Me.Right + 20
        ouser.Top = Me.Top + 20
        ouser.ShowDialog()
        ' The dialog received the same odataLogin. On OK the changes are written with
        ' UpdateChangePwd and the table is reloaded with getLogin. On any other result,
        ' RejectChange is called on that shared object.
        If ouser.DialogResult = DialogResult.OK Then
            'opérations dans DB
            odataLogin.UpdateChangePwd()
            odataLogin.getLogin()
        Else
            'normalement DB est dans état initial
            odataLogin.RejectChange()
        End If
    End Sub
    Private Sub modifUser()
        Dim idUser As Integer
        Dim ouser As DlgUser
        ' The row index comes from the current row, or else from the first selected row. The value
        ' -1 means no row, and then no dialog opens.
        If Not IsNothing(dgr1.CurrentRow) Then
            idUser = dgr1.CurrentRow.Index
        ElseIf dgr1.SelectedRows.Count > 0 Then
            idUser = dgr1.SelectedRows(0).Index
        Else
            idUser = -1
        End If
        If idUser >= 0 Then
            ouser = New DlgUser(2, _
                                idUser, _
                                odataLogin, _
                                odataPU)
            ouser.Left = Me.Right + 20
            ouser.Top = Me.Top + 20
            ouser.ShowDialog()
            ' Writes and reloads on OK, or rejects the changes otherwise, the same way addUser
            ' does.
            If ouser.DialogResult = DialogResult.OK Then
                odataLogin.UpdateChangePwd()
                odataLogin.getLogin()
            Else
                'il faut remettre à l'état initial odataLogin
                odataLogin.RejectChange()
            End If
        End If

    End Sub
#End Region 'procedures

End Class
