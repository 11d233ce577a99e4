' Lets the user list, add, edit and delete the profiles in the DataPU table passed to the
' constructor, shown in a grid bound through a BindingSource. Adding and editing both open
' DlgProfFunc: mode 1 with id -1 to add, mode 0 with a grid row index to edit. These are reached
' from the Add button, a double click or the right-click menu. Deletion asks for confirmation and
' refuses any profile that DataLogin still counts logins for. It then deletes the bound rows and
' writes them with UpdateDelete. Column headers and menu texts are looked up through DataRsx,
' keyed by this form's name.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports Projet2Library


Public Class frmProfils
    Inherits Form

    Private oDataFrmSettings As Projet2Library.DataSettings
    ''' <summary>
    ''' Sits between m_odataPU.dt and the grid, so deleting through a row's DataRowView removes the
    ''' row from the table itself.
    ''' </summary>
    Private bs1 As New BindingSource
    Private m_odataPU As Projet2Library.DataPU
    ''' <summary>
    ''' Held True while the form is constructed and loaded, and around each deletion. It is set back
    ''' to False once the grid is built or the rows are removed.
    ''' </summary>
    Private lockShowDoc As Boolean
    Private oDataRsx As Projet2Library.DataRsx
    ''' <summary>
    ''' Created in initCMS1, so it is Nothing until Load has run.
    ''' </summary>
    Friend WithEvents cms1 As ContextMenuStrip
    ''' <summary>
    ''' Reset to -1 whenever the menu is built.
    ''' </summary>
    Private cms1IndexColumn As Integer
    Friend WithEvents cms1Item1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1Item3 As System.Windows.Forms.ToolStripMenuItem
    Protected _lvmd3d As LicenseValidator
    ''' <summary>
    ''' A single field reused for every confirmation and refusal dialog. Each new dialog replaces
    ''' the previous one.
    ''' </summary>
    Private oDlgQuestion As DlgQuestion

    Public Sub New(ByVal lvmd3d As LicenseValidator, ByVal odataPU As DataPU)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        MForm.centerToParent(Me, True)
        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(btnAdd)
        MForm.setButton(btnClose)

        lockShowDoc = True
        _lvmd3d = lvmd3d
        m_odataPU = odataPU
        ' Wraps the application-wide settings object MGen.ofrmSettings.
        oDataFrmSettings = New DataSettings(MGen.ofrmSettings)
        'Pour préciser de quel formulaire il est accédé aux messages
        Dim strResourceBase As String = My.Resources.ResourceManager.BaseName
        ' The resource base name loses its last dot segment (for example "A.B.Resources" gives
        ' "A.B"). Together with Me.Name, the frmLogin assembly and the current culture, this
        ' locates the localized texts.
        oDataRsx = New DataRsx(Path.GetFileNameWithoutExtension(strResourceBase), Me.Name, GetType(frmLogin).Assembly, New CultureInfo(My.Application.Culture.Name))
    End Sub

    Private Sub frmUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The grid must be built before the menu. The delete handler also reads cells by the
        ' column names set in initDgr1.
        initDgr1()
        lockShowDoc = False
        initCMS1()
    End Sub



    Private Sub frmUsers_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Binding selects the first row by default; clearing it means no profile starts selected.
        dgr1.ClearSelection()
    End Sub

    Private Sub frmProfils_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dgr1.Dispose()
    End Sub


    Private Sub frmProfils_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        MHelp.showHelp(Me, My.Resources.msgHelpProfil)

    End Sub
    Public Sub initDgr1()
        ' The grid shows m_odataPU.dt directly, so rows added or deleted there appear without
        ' rebinding.
        bs1.DataSource = m_odataPU.dt
        dgr1.AllowUserToAddRows = False
        dgr1.ReadOnly = False
        dgr1.DataSource = bs1
        dgr1.BorderStyle = BorderStyle.Fixed3D
        ' With programmatic edit mode, users cannot type into cells even though ReadOnly is False.
        ' Changes go through DlgProfFunc.
        dgr1.EditMode = DataGridViewEditMode.EditProgrammatically
        dgr1.GridColor = Color.Black
        dgr1.AllowUserToResizeColumns = True
        dgr1.RowHeadersVisible = False
        dgr1.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        dgr1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgr1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        dgr1.BackgroundColor = Color.White
        dgr1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgr1.DefaultCellStyle.BackColor = Color.White
        dgr1.DefaultCellStyle.ForeColor = Color.Black
        dgr1.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        dgr1.CellBorderStyle = DataGridViewCellBorderStyle.Single

        Dim dgc1 As DataGridViewColumn

        ' Hidden key column bound to "idUser". Its Name comes from a resource, and the delete code
        ' reads the profile id through that same resource string, so the two must stay equal.
        dgc1 = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc1)
        dgc1.DataPropertyName = "idUser"
        dgc1.Name = My.Resources.frmListProfiles_colProfilId
        dgc1.Width = dgc1.MinimumWidth
        dgc1.Visible = False
        dgc1 = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc1)
        dgc1.DataPropertyName = "uuidProfil"
        dgc1.Name = "colUuidProfil"
        dgc1.HeaderText = oDataRsx.GetDataRsx(My.Resources.msgListProfiles_colNumText)
        dgc1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' The uuid column is fixed at 150 pixels. The name column below takes the rest, so a
        ' 450-pixel grid gives a 300-pixel name column.
        dgc1.Width = 150
        dgc1.ReadOnly = False
        dgc1 = New DataGridViewTextBoxColumn
        dgr1.Columns.Add(dgc1)
        dgc1.DataPropertyName = "nameProfil"
        ' The name column is looked up by this resource name when building the delete messages.
        dgc1.Name = My.Resources.msgConfirmDelete_colProfilName
        dgc1.HeaderText = oDataRsx.GetDataRsx(My.Resources.msgProfilesName_colText)
        dgc1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgc1.Width = dgr1.Width - 150

        ' With sorting off, grid row order follows the bound view. This matters because
        ' modifProfil passes a grid row index rather than an id.
        dgr1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        dgr1.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable


        dgr1.ShowCellToolTips = True
    End Sub
    Private Sub dgr1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgr1.MouseClick
        Dim i As Integer
        ' Only right clicks open the menu. Edit and delete are offered only when a real current
        ' row exists; otherwise only the add item shows.
        If e.Button = MouseButtons.Right Then
            If dgr1.Rows.Count > 0 AndAlso Not (dgr1.CurrentRow.IsNewRow) Then
                Dim mrect As System.Drawing.Rectangle
                ' The menu opens at the click's X but at the top of the current row's second cell.
                ' For example, if that cell starts at Y=44, the menu appears at (e.X, 44) wherever
                ' the click landed vertically.
                mrect = dgr1.GetCellDisplayRectangle(1, dgr1.CurrentRow.Index, True)
                i = mrect.Y
                cms1Item2.Visible = True
                cms1Item3.Visible = True
                cms1.Show(dgr1, e.X, i)
            Else
                cms1Item2.Visible = False
                cms1Item3.Visible = False
                cms1.Show(dgr1, e.X, e.Y)
            End If
        End If
    End Sub
    Private Sub dgr1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgr1.MouseDoubleClick
        modifProfil()
    End Sub
    Private Function initCMS1() As ContextMenuStrip
        cms1 = New ContextMenuStrip
        cms1Item1 = New ToolStripMenuItem
        cms1Item2 = New ToolStripMenuItem
        cms1Item3 = New ToolStripMenuItem
        With cms1
            ' The display order is add, modify, delete, because item3 (modify) is inserted before
            ' item2 (delete).
            .Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cms1Item1, Me.cms1Item3, Me.cms1Item2})
            cms1IndexColumn = -1
        End With
        With cms1Item1
            .Name = "cms1Item1"
            .Image = Nothing
            .AccessibleName = Nothing
            .AccessibleDescription = Nothing
            .BackgroundImage = Nothing
            .Text = oDataRsx.GetDataRsx(My.Resources.msgListProfiles_cms1Item1Text)
        End With

        With cms1Item2
            .Name = "cms1Item2"
            .Image = Nothing
            .AccessibleName = Nothing
            .AccessibleDescription = Nothing
            .Text = oDataRsx.GetDataRsx(My.Resources.msgListProfiles_cms1Item2Text)
        End With

        With cms1Item3
            ' Unlike the other two items, this item's name comes from a resource string.
            .Name = My.Resources.frmListUsers_cms1Item3Name
            .AccessibleDescription = Nothing
            .AccessibleName = Nothing
            .BackgroundImage = Nothing
            .Text = oDataRsx.GetDataRsx(My.Resources.contextMenuItem3)
        End With

        Return cms1
    End Function

    Private Sub cms1Item1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item1.Click
        addProfil()
    End Sub


    Private Sub cms1Item2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item2.Click
        Dim i As Integer
        Dim idProfil As Integer
        ' The connection string is read from the "Database"/"Connection" setting. It is opened
        ' even when nothing is selected and is disposed at the end of the handler.
        Dim odataLogin As New DataLogin(CStr(MData.oDataSettings.getSettingsVal(My.Resources.frmListUsers_colIdUsers, "Database", "Connection")))
        Dim drow As DataGridViewRow


        If dgr1.SelectedRows.Count = 1 Then

            '---    infos passées dans le constructeur       --
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.Resources.msgConfirmDelete_dialogMsgTitle), CStr(oDataRsx.GetDataRsx(My.Resources.msgConfirmDelete_1Line) & " " & dgr1.SelectedRows(0).Cells(My.Resources.msgConfirmDelete_colProfilName).Value & " ?"), True)
            '-------------------------------------------------------------------------------'

            oDlgQuestion.ShowDialog()

            If oDlgQuestion.DialogResult = DialogResult.OK Then
                ' The id comes from the hidden idUser column, found by its resource name.
                idProfil = CInt(dgr1.SelectedRows(0).Cells(My.Resources.frmListProfiles_colProfilId).Value)
                ' A profile still linked to at least one login is kept, and the user is told why.
                If odataLogin.getNbLoginPU(idProfil) > 0 Then
                    'impossible de supprimer des profils qui sont associés à des utilisateurs existants.
                    oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("msgProfileUsed_dialogMsgTitle"), CStr(oDataRsx.GetDataRsx(My.Resources.msgProfileSuppPermiss) & " " & dgr1.SelectedRows(0).Cells(My.Resources.msgConfirmDelete_colProfilName).Value), False)
                    oDlgQuestion.ShowDialog()
                Else
                    lockShowDoc = True
                    drow = dgr1.SelectedRows(0)
                    ' The bound row is deleted through its DataRowView (removing the grid row does
                    ' that on .NET; Mono's grid only drops its own row). UpdateDelete then writes
                    ' the deletion.
                    CType(drow.DataBoundItem, DataRowView).Delete()
                    lockShowDoc = False
                    Cursor = Cursors.WaitCursor
                    ' Writes the pending deletion to the data source, with a wait cursor shown
                    ' meanwhile.
                    m_odataPU.UpdateDelete()
                    Cursor = Cursors.Default
                End If
            End If

        ElseIf dgr1.SelectedRows.Count > 1 Then

            ' Str puts a leading space before a positive number, so three selected rows give the
            ' text " 3" after the first message part.
            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(My.Resources.msgConfirmDelete_dialogMsgTitle), oDataRsx.GetDataRsx("msgConfirmDeleteMulti_1Line") & Str(dgr1.SelectedRows.Count) & " " & oDataRsx.GetDataRsx("msgConfirmDeleteMulti_2Line") & " ?", True)

            oDlgQuestion.ShowDialog()

            If oDlgQuestion.DialogResult = DialogResult.OK Then

                lockShowDoc = True
                'suppression des lignes à partir de la fin
                For i = dgr1.Rows.Count - 1 To 0 Step -1
                    If dgr1.Rows(i).Selected = True Then
                        drow = dgr1.Rows(i)
                        idProfil = CInt(drow.Cells(My.Resources.frmListProfiles_colProfilId).Value)
                        ' Each selected profile is checked on its own. Every profile in use shows
                        ' its own refusal dialog and is skipped, while the others are still
                        ' deleted.
                        If odataLogin.getNbLoginPU(idProfil) > 0 Then
                            'impossible de supprimer des profils qui sont associés à des utilisateurs existants.
                            oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx("msgProfileUsed_dialogMsgTitle"), CStr(oDataRsx.GetDataRsx(My.Resources.msgProfileSuppPermiss) & " " & drow.Cells(My.Resources.msgConfirmDelete_colProfilName).Value), False)
                            oDlgQuestion.ShowDialog()
                        Else
                            CType(drow.DataBoundItem, DataRowView).Delete()
                        End If

                    End If
                Next
                lockShowDoc = False
                Cursor = Cursors.WaitCursor
                ' A single UpdateDelete writes all the deletions of the loop together.
                m_odataPU.UpdateDelete()
                Cursor = Cursors.Default
            End If

        End If
        odataLogin.dispose()
        odataLogin = Nothing
    End Sub


    Private Sub cms1Item3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item3.Click
        modifProfil()
    End Sub



    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        addProfil()
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub addProfil()
        ' -1 and mode 1 tell DlgProfFunc that a new profile is being created.
        Dim iProfId As Integer = -1
        Dim dlgProf As New DlgProfFunc(1, iProfId, m_odataPU, Me._lvmd3d)
        ' The dialog opens 20 pixels below and to the right of this form.
        dlgProf.Left = Me.Left + 20
        dlgProf.Top = Me.Top + 20
        If dlgProf.ShowDialog = DialogResult.OK Then
            ''fermer et ouvrir nouveau : l'ajout est fait dans la classe DlgProfFunc
            m_odataPU.UpdateChange()
            dgr1.Rows(dgr1.Rows.Count - 1).Selected = True
        Else
            ' On cancel, any change the dialog left in the table is rolled back.
            m_odataPU.RejectChange()
        End If
        dlgProf.Dispose()

    End Sub
    Private Sub modifProfil()

        Dim idProfil As Integer


        ' Picks the row to edit in this order: no current row gives -1; the new-row placeholder
        ' falls back to the first selected row, or -1; otherwise the current row's index is used.
        If dgr1.CurrentRow Is Nothing Then
            idProfil = -1
        ElseIf dgr1.CurrentRow.IsNewRow = True Then
            If dgr1.SelectedRows.Count > 0 Then
                idProfil = dgr1.SelectedRows(0).Index
            Else
                idProfil = -1
            End If
        Else
            idProfil = dgr1.CurrentRow.Index
        End If
        ' Only a real row index opens the editor, in mode 0. Unlike addProfil, no UpdateChange or
        ' RejectChange follows the dialog here.
        If idProfil >= 0 Then
            Dim dlgProf As New DlgProfFunc(0, idProfil, m_odataPU, Me._lvmd3d)
            dlgProf.Left = Me.Left + 20
            dlgProf.Top = Me.Top + 20
            dlgProf.ShowDialog()
            dlgProf.Dispose()
        End If
    End Sub

    ' The login's user id (DataLogin.tryConnectDbUser), or -1 when the login or password is refused.
    Public Shared Function moduleControl(ByVal oDbAdmin As DbAdmin, ByVal cs As String, ByVal login As String, ByVal pwd As String) As Integer
        Dim oDataLogin As New DataLogin(cs)
        ' The result is captured before the DataLogin is disposed on the next line.
        moduleControl = oDataLogin.tryConnectDbUser(login, pwd)
        oDataLogin.dispose()
    End Function

    ' Proxy (key1 Xor key2 = 113): fills the keyword table.
    Friend Shared Sub getMcDt(ByVal oDataMc As DataMc, ByVal key1 As Integer, ByVal key2 As Integer)
        oDataMc.getMcDt()
    End Sub
End Class
