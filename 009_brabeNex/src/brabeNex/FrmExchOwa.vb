' Hosts an Exchange mail browser window, with a folder tree on the left of MainSplitter and a
' MailGridView of messages on the right, backed by the DataTable of a DataMail object. Load builds
' the grid and connects ExchangeOwa. Shown fills the folder tree only when that connect set
' chdone, and chdone also keeps folder loads and updates from overlapping while
' Application.DoEvents runs. Selecting a folder or pressing UpdateButton fills the shared table
' through getListMessages and then filters it to that folder. Dragging selected rows hands out
' subject strings, and when a marker file appears in the mail temp folder, the selected messages
' are saved and an end marker file is written.
Imports System.IO
Imports ColumnVisibility

Namespace brabeNex
Public Class frmExchOwa

    ''' <summary>
    ''' The server session, created in Load and released in FormClosed; every fetch, save and
    ''' message dialog goes through it.
    ''' </summary>
    Private exchOwa As Projet2LibMAil.ExchangeOwa
    Friend WithEvents MessageGrid As MailGridView
    Private cms1 As ContextMenuStrip
    ''' <summary>
    ''' Index of the grid column whose header was last right-clicked; -1 until showContextMenu sets
    ''' it, and both column menu items act on that column.
    ''' </summary>
    Private icms1 As Integer
    Friend WithEvents ColumnMenuItem As ToolStripMenuItem
    Friend WithEvents ColumnNameBox As ToolStripTextBox
    Friend WithEvents ColumnHideItem As ToolStripMenuItem
    Private cms2 As ContextMenuStrip
    Friend WithEvents FolderRenameItem As ToolStripMenuItem
    ''' <summary>
    ''' Owns the DataTable that MessageGrid shows; folder loads append rows to dt and then filter
    ''' its DefaultView.
    ''' </summary>
    Private disMail As Projet2Library.DataMail
    Dim head1 As String
    Dim head2 As String
    ''' <summary>
    ''' Label text shown above the grid, in the form "Folder (count)"; it is rebuilt on each folder
    ''' load so the label can drop a loading suffix afterwards.
    ''' </summary>
    Dim currMailDir As String
    Dim lblFolder As New System.Windows.Forms.Label
    Dim dgr As Projet2Library.DataRsx
    Dim borderSize As Integer
    Dim frpss As String
    ''' <summary>
    ''' Set True only after a successful connect and after each folder load or update finishes;
    ''' while False, tree selections and updates are ignored, which stops re-entry during
    ''' Application.DoEvents.
    ''' </summary>
    Dim chdone As Boolean
    Dim iceberg As Integer
    ''' <summary>
    ''' Save format, read in the constructor: "eml" saves through saveMessageEml2, and any other
    ''' value saves a .msg named after the subject.
    ''' </summary>
    Dim lastsort As String
    Dim inodrag As Boolean
    Dim fswSync As FileSystemWatcher
    ''' <summary>
    ''' Set by fswCreated when the drop target creates the marker file, so the drag code can skip
    ''' its one-second wait for that file.
    ''' </summary>
    Dim forcesync As Boolean
    ''' <summary>
    ''' Default sort applied once, on the first folder fetch; later loads leave any sort the user
    ''' picked in place.
    ''' </summary>
    Dim lastcolsort As String
    ''' <summary>
    ''' Cached bold copy of the cell font for unread rows, so painting does not allocate a font per
    ''' cell; disposed in FormClosed.
    ''' </summary>
    Dim boldFont As Font

    Private Sub frmExchOwa_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dlg As QuestionDialog

        ' The DataMail must exist first, because the grid and the ExchangeOwa constructor both
        ' read from it.
        disMail = New Projet2Library.DataMail(CStr(AppBootstrap.Settings.getSettingsVal("App", "DataBase", "Connection")))
        MessageDialog.RemoveAllMails(disMail, 530, 635)
        My.MyComputer.QueryMails(disMail, "init", 93, 13)
        ' dgr is already set by the constructor, which runs before Load, so the root folder text
        ' can be passed here.
        exchOwa = New Projet2LibMAil.ExchangeOwa(My.MyApplication.GetMailColumnName(disMail, 101, 87), My.MyApplication.GetMailColumnName(disMail, 861, 878), My.MyApplication.GetMailColumnName(disMail, 609, 597), My.MyApplication.GetMailColumnName(disMail, 901, 944), My.MyApplication.GetMailColumnName(disMail, 337, 359), My.MyApplication.GetMailColumnName(disMail, 467, 484), My.MyApplication.GetMailColumnName(disMail, 159, 167), My.MyApplication.GetMailColumnName(disMail, 857, 864), CStr(AppBootstrap.Settings.getSettingsVal("App", "Doc", "TempDirMail")), CStr(AppBootstrap.Settings.getSettingsVal("App", "Doc", "TempDirFile")), dgr.GetDataRsx("TXT_ROOTFOLDER"), iceberg)
        Me.MessageGrid = New MailGridView(Me.Name, disMail.dbTableName, disMail.dt, head1, head2, currMailDir)
        Me.MainSplitter.Panel2.Controls.Add(Me.MessageGrid)
        Me.MessageGrid.ConfigureGrid()
        Me.MessageGrid.Left = 0
        ' The grid sits below lblFolder. Its height leaves room for the label and the border; for
        ' example, with Panel2 at 400, borderSize 8 and label 23, the height is 369.
        Me.MessageGrid.Top = 5 + Me.lblFolder.Height
        Me.MessageGrid.Width = Me.MainSplitter.Panel2.Width
        Me.MessageGrid.Height = Me.MainSplitter.Panel2.Height - borderSize - Me.lblFolder.Height
        Me.MessageGrid.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Me.MessageGrid.StyleHeaderLabel(Me.lblFolder, My.MyApplication.ToLowerOrUnchanged(frpss, 257, 275))
        Me.MessageGrid.PopulateRows(-1, 1)
        Me.MessageGrid.Visible = True
        createContextMenuStrip(ApplicationHelpers.AppSettings)
        createContextMenuStrip2(ApplicationHelpers.AppSettings)

        ' Only a successful connect restores the saved splitter distance and sets chdone; the
        ' password comes from a decrypted setting, not from plain settings.
        If exchOwa.connect(CStr(AppBootstrap.Settings.getSettingsVal("App", "Exch", "ServerName")), CStr(AppBootstrap.Settings.getSettingsVal("App", "Exch", "Username")), CStr(AppBootstrap.DecryptSetting(AppBootstrap.ExchangeUrl)), CStr(AppBootstrap.Settings.getSettingsVal("App", "Exch", "Domain")), CStr(AppBootstrap.Settings.getSettingsVal("App", "Exch", "MailboxUri")), CInt(AppBootstrap.Settings.getSettingsVal("ExchOwa", "Exchange", "port"))) Then
            Me.lblFolder.Width = Me.MainSplitter.Panel2.Width
            Me.lblFolder.Font = New System.Drawing.Font("Arial", 10.0F)
            Me.MainSplitter.FixedPanel = FixedPanel.Panel1
            Me.MainSplitter.SplitterDistance = CInt(AppBootstrap.Settings.getSettingsVal(Me.Name, "Splitter", "SplitterDistance"))
            Me.MessageGrid.Width = Me.MainSplitter.Panel2.Width
            ' A literal 8 is used here, equal to the borderSize set in the constructor.
            Me.MessageGrid.Height = Me.MainSplitter.Panel2.Height - 8 - Me.lblFolder.Height
            Me.lblFolder.Width = Me.MainSplitter.Panel2.Width
            chdone = True
        Else
            dlg = New QuestionDialog(dgr.GetDataRsx("TXT_ERROR"), dgr.GetDataRsx("TXT_CONNECTFAILED"), False)
            dlg.ShowDialog()
            ' Closing from Load leaves chdone False, and Shown checks that before it touches the
            ' tree.
            Close()
        End If

    End Sub

    Private Sub frmExchOwa_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim ls As String

        ' Mono raises Shown even when Load closed the window after a failed connection.
        If Not chdone Then Exit Sub

        ' Lets the form paint before the folder tree is filled.
        Application.DoEvents()
        ApplicationHelpers.LoadFolders(exchOwa, Me.FolderTree, 996, 992)

        If Me.MessageGrid.Rows.Count > 0 Then
            Me.MessageGrid.CurrentCell = TemplateColumn.GetFirstDisplayedCell(Me.MessageGrid, 681, 659)
        End If

        Me.Text = CStr("Exchange OWA - " & AppBootstrap.Settings.getSettingsVal("App", "Exch", "ServerName"))

        If Not IsNothing(Me.FolderTree.Nodes) Then
            If Me.FolderTree.Nodes.Count > 0 Then
                Me.FolderTree.Nodes(0).Expand()
            End If
        End If

        ls = CStr(AppBootstrap.Settings.getSettingsVal("App", "Doc", "TempDirMail") & "\" & AppBootstrap.Settings.getSettingsVal("App", "DragDrop", "FileEvtOk"))
        ' Dir returns an empty string when the file is missing, so a leftover drag marker from an
        ' earlier run is deleted only when present; a stale marker would otherwise trigger the
        ' drag save at once.
        If Dir(ls, FileAttribute.Normal) > "" Then
            Try
                Kill(ls)
            Catch ex As Exception

            End Try
        End If

        ls = CStr(AppBootstrap.Settings.getSettingsVal("App", "Doc", "TempDirMail") & "\" & AppBootstrap.Settings.getSettingsVal("App", "DragDrop", "FileEvtEnd"))
        If Dir(ls, FileAttribute.Normal) > "" Then
            Try
                Kill(ls)
            Catch ex As Exception

            End Try
        End If

        Try
            ' Kill with a wildcard throws when nothing matches; that case is swallowed, like any
            ' failure to delete a locked file.
            Kill(CStr(AppBootstrap.Settings.getSettingsVal("App", "Doc", "TempDirMail") & "\" & "*.tmp"))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmHotMail_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs after FormClosing has already saved the window settings.
        Me.MessageGrid.ArrayHelper()
        My.MyComputer.DisposeExchange(exchOwa, 662, 705)
        exchOwa = Nothing
        TaggedTextCell.DisposeMail(disMail, 392, 510)
        disMail = Nothing
        If Not IsNothing(boldFont) Then boldFont.Dispose()

    End Sub

    Private Sub frmHotMail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Writes the drag end marker so a drop target still waiting for it can finish when the
        ' window closes.
        createSYB()
        AppBootstrap.Settings.setDataSettings(Me.Name, "Screen", "Location", Me.Location)
        AppBootstrap.Settings.setDataSettings(Me.Name, "Screen", "Size", Me.Size)
        AppBootstrap.Settings.setDataSettings(Me.Name, "Splitter", "SplitterDistance", Me.MainSplitter.SplitterDistance)

    End Sub

    Private Sub frmHotMail_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

        ' Help is shown only when the file named by AppBootstrap.UserName exists: first the table
        ' of contents, then a topic page built from AppBootstrap.Password.
        If Not IsNothing(AppBootstrap.UserName) Then
            If Dir(AppBootstrap.UserName, FileAttribute.Normal) > "" Then
                Help.ShowHelp(Me, AppBootstrap.UserName, HelpNavigator.TableOfContents)
                Help.ShowHelp(Me, AppBootstrap.UserName, "topic_" & AppBootstrap.Password & ".htm")
            End If
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub

    Private Sub frmHotMail_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The grid is created only in Load, so size events raised earlier find it Nothing; this
        ' recalculation is the same in the four size and splitter handlers.
        If Not IsNothing(Me.MessageGrid) Then
            Me.MessageGrid.Width = Me.MainSplitter.Panel2.Width
            Me.MessageGrid.Height = Me.MainSplitter.Panel2.Height - borderSize - Me.lblFolder.Height
            Me.lblFolder.Width = Me.MainSplitter.Panel2.Width
        End If
    End Sub

    Private Sub frmHotMail_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If Not IsNothing(Me.MessageGrid) Then
            Me.MessageGrid.Width = Me.MainSplitter.Panel2.Width
            Me.MessageGrid.Height = Me.MainSplitter.Panel2.Height - borderSize - Me.lblFolder.Height
            Me.lblFolder.Width = Me.MainSplitter.Panel2.Width
        End If
    End Sub

    Private Sub frmHotMail_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Not IsNothing(Me.MessageGrid) Then
            Me.MessageGrid.Width = Me.MainSplitter.Panel2.Width
            Me.MessageGrid.Height = Me.MainSplitter.Panel2.Height - borderSize - Me.lblFolder.Height
            Me.lblFolder.Width = Me.MainSplitter.Panel2.Width
        End If
    End Sub

    Private Sub frmHotMail_SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles MainSplitter.SplitterMoved
        If Not IsNothing(Me.MessageGrid) Then
            Me.MessageGrid.Width = Me.MainSplitter.Panel2.Width
            Me.MessageGrid.Height = Me.MainSplitter.Panel2.Height - borderSize - Me.lblFolder.Height
            Me.lblFolder.Width = Me.MainSplitter.Panel2.Width
        End If

    End Sub

    Private Sub tv1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FolderTree.AfterSelect
        Dim ret As Integer
        Dim dlg As QuestionDialog

        ' The root node holds no messages, and chdone blocks a second load while DoEvents below
        ' lets the tree raise more selections.
        If chdone And e.Node.Text <> dgr.GetDataRsx("TXT_ROOTFOLDER") Then
            chdone = False

            ' A zero result only shows a loading hint here; the same call is repeated below to
            ' choose between the table rows and a server fetch.
            If My.MyComputer.QueryMails(disMail, e.Node.Text, 21, 68) = 0 Then
                Me.lblFolder.Text = e.Node.Text & dgr.GetDataRsx("TXT_LOADING")
                Application.DoEvents()
            End If

            ColumnVisibilityForm.SelectMailFolder(exchOwa, e.Node.Name, Nothing, 908, 1021)

            ' When the call returns more than zero, the label counts the rows already in the table
            ' and nothing is fetched. Otherwise the server count is shown, for example "Inbox
            ' (12)" followed by the loading text.
            If My.MyComputer.QueryMails(disMail, e.Node.Text, 533, 580) > 0 Then
                frpss = e.Node.Text & " (" & CStr(disMail.dt.DefaultView.Count) & ")"
                Me.lblFolder.Text = frpss
            Else
                Me.Cursor = Cursors.WaitCursor
                frpss = e.Node.Text & " (" & CStr(ColumnVisibilityForm.GetMessageCount(exchOwa, 496, 456)) & ")"
                Me.lblFolder.Text = frpss & dgr.GetDataRsx("TXT_LOADING")
                ' Filters the view by the id "-1" before the bulk load begins.
                disMail.filterMailsById("-1")
                Application.DoEvents()
                ' BeginLoadData suspends notifications, index upkeep and constraints while
                ' getListMessages adds rows; EndLoadData restores them.
                disMail.dt.BeginLoadData()
                ret = exchOwa.getListMessages(e.Node.Name, e.Node.Text, disMail.dt, Nothing)
                disMail.dt.EndLoadData()

                ' A result of -1 only shows a warning; filtering and the counter still run on
                ' whatever rows arrived.
                If ret = -1 Then
                    dlg = New QuestionDialog(dgr.GetDataRsx("TXT_WARNING"), dgr.GetDataRsx("TXT_LISTFAILED"), False)
                    dlg.ShowDialog()
                End If

                If IsNothing(lastcolsort) Then
                    lastcolsort = disMail.getColMsgDate() & " DESC"
                    disMail.dt.DefaultView.Sort = lastcolsort
                End If

                disMail.filterMails(e.Node.Text)
                Me.Cursor = Cursors.Default
                Me.lblFolder.Text = frpss
            End If

            chdone = True
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the selected folder, using the newest stored message date when the table already
    ''' holds rows for it, so that date goes to getListMessages.
    ''' </summary>
    Private Sub HelpButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateButton.Click
        Dim ret As Integer
        Dim colId As String
        Dim dr As DataRow()
        Dim hasDate As Boolean
        Dim msgDate As DateTime
        Dim nodeName As String
        Dim nodeText As String
        Dim dlg As QuestionDialog

        If Not IsNothing(Me.FolderTree.SelectedNode) Then
            nodeText = Me.FolderTree.SelectedNode.Text
            nodeName = Me.FolderTree.SelectedNode.Name

            If chdone And nodeText <> dgr.GetDataRsx("TXT_ROOTFOLDER") Then
                chdone = False
                colId = My.MyApplication.GetMailColumnName(disMail, 420, 401)
                ' Single quotes are doubled for the DataTable filter syntax, so a folder named
                ' O'Brien becomes 'O''Brien'; the sort puts the newest date in row 0.
                dr = disMail.dt.Select("MsgFolder = '" & Replace(nodeText, "'", "''") & "'", colId & " DESC")

                If Not IsNothing(dr) AndAlso dr.Length > 0 Then
                    ' CDate throws if the newest row holds a value that is not a date.
                    msgDate = CDate(dr(0)(colId))
                    hasDate = True
                Else
                    hasDate = False
                End If

                If hasDate Then
                    ColumnVisibilityForm.SelectMailFolder(exchOwa, nodeName, msgDate, 202, 187)
                Else
                    ColumnVisibilityForm.SelectMailFolder(exchOwa, nodeName, Nothing, 1005, 924)
                End If

                Me.Cursor = Cursors.WaitCursor
                ' Appends the updating text to the current label; the final count replaces it once
                ' the load ends.
                Me.lblFolder.Text = Me.lblFolder.Text & dgr.GetDataRsx("TXT_UPDATING")
                My.MyComputer.QueryMails(disMail, "-1", 660, 710)
                Application.DoEvents()
                disMail.dt.BeginLoadData()

                If hasDate Then
                    ret = exchOwa.getListMessages(nodeName, nodeText, disMail.dt, msgDate)
                Else
                    ret = exchOwa.getListMessages(nodeName, nodeText, disMail.dt, Nothing)
                End If

                disMail.dt.EndLoadData()

                If ret = -1 Then
                    dlg = New QuestionDialog(dgr.GetDataRsx("TXT_WARNING"), dgr.GetDataRsx("TXT_LISTFAILED"), False)
                    dlg.ShowDialog()
                End If

                disMail.filterMails(nodeText)
                Me.Cursor = Cursors.Default
                ' The counter is recomputed from the filtered view, not taken from frpss.
                Me.lblFolder.Text = nodeText & " (" & CStr(disMail.dt.DefaultView.Count) & ")"
                chdone = True
            End If
        Else
            dlg = New QuestionDialog(dgr.GetDataRsx("TXT_WARNING"), dgr.GetDataRsx("TXT_NOFOLDER"), False)
            dlg.ShowDialog()
        End If

    End Sub

    Private Function createContextMenuStrip(ByVal sender As Object) As ContextMenuStrip
        Me.cms1 = New ContextMenuStrip()
        Me.ColumnMenuItem = New ToolStripMenuItem()
        Me.ColumnNameBox = New ToolStripTextBox()
        Me.ColumnHideItem = New ToolStripMenuItem()

        ' Both column items work on icms1, so the menu is shown only from showContextMenu, which
        ' sets that index first.
        Me.cms1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ColumnMenuItem, Me.ColumnHideItem})
        Me.icms1 = -1

        Me.ColumnMenuItem.Name = "cms1Item"
        Me.ColumnMenuItem.AccessibleDescription = Nothing
        Me.ColumnMenuItem.AccessibleName = Nothing
        Me.ColumnMenuItem.BackgroundImage = Nothing
        Me.ColumnMenuItem.ShortcutKeyDisplayString = Nothing
        Me.ColumnMenuItem.Text = dgr.GetDataRsx("TXT_CMS1ITEM1")
        Me.ColumnMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ColumnNameBox})

        Me.ColumnNameBox.Name = "cms1Item"
        Me.ColumnNameBox.AccessibleDescription = Nothing
        Me.ColumnNameBox.AccessibleName = Nothing
        Me.ColumnNameBox.BackgroundImage = Nothing
        Me.ColumnNameBox.Text = dgr.GetDataRsx("TXT_CMS1ITEM11")
        Me.ColumnNameBox.TextBox.Text = ""

        Me.ColumnHideItem.Name = "cms1Item"
        Me.ColumnHideItem.AccessibleDescription = Nothing
        Me.ColumnHideItem.AccessibleName = Nothing
        Me.ColumnHideItem.BackgroundImage = Nothing
        Me.ColumnHideItem.ShortcutKeyDisplayString = Nothing
        Me.ColumnHideItem.Text = dgr.GetDataRsx("TXT_CMS1ITEM2")

        ' The items stay usable only when ExchangeMode is set; otherwise they are shown greyed
        ' out.
        Me.ColumnMenuItem.Enabled = Me.ColumnMenuItem.Enabled And AppBootstrap.ExchangeMode
        Me.ColumnNameBox.Enabled = Me.ColumnNameBox.Enabled And AppBootstrap.ExchangeMode
        Me.ColumnHideItem.Enabled = Me.ColumnHideItem.Enabled And AppBootstrap.ExchangeMode
        Return Me.cms1

    End Function

    Private Sub changeCms1Text(ByVal sender As Object, ByVal eArgs As System.EventArgs) Handles ColumnMenuItem.DropDownOpening
        ' Fills the edit box with the current header when the submenu opens, so the user edits the
        ' existing name.
        Me.ColumnNameBox.TextBox.Text = Me.MessageGrid.Columns(Me.icms1).HeaderText
    End Sub

    Private Sub cms1Text_LostFocus(ByVal sender As Object, ByVal eArgs As System.EventArgs) Handles ColumnNameBox.LostFocus
        ' The header changes only when the text differs, so opening and leaving the box without an
        ' edit does not set IsReady.
        If Not (Me.MessageGrid.Columns(Me.icms1).HeaderText = sender.TextBox.Text) Then
            Me.MessageGrid.Columns(Me.icms1).HeaderText = CStr(sender.TextBox.Text)
            Me.MessageGrid.IsReady = True
        End If

    End Sub

    Private Sub cms1Item2_Click(ByVal sender As Object, ByVal eArgs As System.EventArgs) Handles ColumnHideItem.Click
        Dim dlg As ColumnVisibilityForm
        Dim pt As Point
        Dim cols As DataGridViewColumnCollection

        ' Guards against use before any header was right-clicked.
        If Me.icms1 >= 0 Then
            cols = Me.MessageGrid.Columns
            dlg = New ColumnVisibilityForm(cols)
            pt = Me.PointToScreen(New Point(CInt(sender.Owner.Location.X), CInt(sender.Owner.Location.Y)))
            dlg.SavedHeight = CInt(sender.Owner.Location.X)
            dlg.SavedWidth = CInt(sender.Owner.Location.Y)
            dlg.ShowDialog()
            If dlg.DialogResult = System.Windows.Forms.DialogResult.OK Then
                ' On OK, the current column set is written back through Parameters.setParamColumn.
                Me.MessageGrid.Parameters.setParamColumn(Me.MessageGrid.Columns)
                Me.MessageGrid.IsReady = True
            End If
            dlg.Dispose()
        End If

    End Sub

    Private Function createContextMenuStrip2(ByVal sender As Object) As ContextMenuStrip
        Me.cms2 = New ContextMenuStrip()
        Me.FolderRenameItem = New ToolStripMenuItem()

        Me.cms2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FolderRenameItem})

        Me.FolderRenameItem.Name = "cms2Item1"
        Me.FolderRenameItem.AccessibleDescription = Nothing
        Me.FolderRenameItem.AccessibleName = Nothing
        Me.FolderRenameItem.BackgroundImage = Nothing
        Me.FolderRenameItem.ShortcutKeyDisplayString = Nothing
        ' This menu's only item opens the message dialog for the current row.
        Me.FolderRenameItem.Text = Me.dgr.GetDataRsx("TXT_CMS2ITEM1")
        Return Me.cms2

    End Function

    Private Sub cms2Item1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolderRenameItem.Click
        Me.Cursor = Cursors.WaitCursor
        ' Reads CurrentRow, which showRowContextMenu checks is not Nothing before it shows this
        ' menu.
        Dim a As New DlgMail(Me.exchOwa, CStr(Me.MessageGrid.CurrentRow.Cells("MsgUniqueId").Value), CDate(Me.MessageGrid.CurrentRow.Cells("MsgDate").Value))
        a.ShowDialog()
        a.Dispose()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Saves each selected row in the format given by lastsort. Returns False only for an empty
    ''' grid and True otherwise, even when no row was selected or the user stopped early.
    ''' </summary>
    Public Function SaveSelectedMessages() As Boolean

        Dim ndx As Integer
        Dim msgName As String
        Dim disVm As LoadingDialog

        If Me.MessageGrid.Rows.Count > 0 Then
            disVm = New LoadingDialog()
            disVm.Left = CInt(Me.Left + (Me.Width - disVm.Width) / 2)
            disVm.Top = CInt(Me.Top + (Me.Height - disVm.Height) / 2)
            disVm.Text = dgr.GetDataRsx("TXT_SAVING")
            disVm.BarSourceLabel.Text = dgr.GetDataRsx("TXT_SAVINGMESSAGES")
            disVm.ProgressBar.Minimum = 1
            ' The bar runs from 1 to the number of selected rows plus 1 and steps once per saved
            ' row; with 3 rows selected it goes from 1 to 4.
            disVm.ProgressBar.Maximum = Me.MessageGrid.SelectedRows.Count + 1
            disVm.ProgressBar.Value = 1
            disVm.ProgressBar.Step = 1
            disVm.Show()
            Application.DoEvents()

            ndx = 0
            ' Walks all rows, not SelectedRows, so saves follow grid order; OkClicked on the
            ' loading dialog stops the loop after the current message.
            Do While ndx < Me.MessageGrid.Rows.Count And Not disVm.OkClicked

                If Me.MessageGrid.Rows(ndx).Selected Then
                    If lastsort = "eml" Then
                        Me.exchOwa.saveMessageEml2(CStr(Me.MessageGrid.Rows(ndx).Cells("MsgUniqueId").Value))
                    Else
                        ' ReplaceTokens is applied to the subject before it is used as the saved
                        ' message name.
                        msgName = AppBootstrap.ReplaceTokens(CStr(Me.MessageGrid.Rows(ndx).Cells("MsgSubject").Value))
                        Me.exchOwa.saveMessageMsg2(CStr(Me.MessageGrid.Rows(ndx).Cells("MsgUniqueId").Value), msgName)
                    End If

                    disVm.ProgressBar.PerformStep()
                    ' Keeps the dialog and its button responsive, so a click can set OkClicked
                    ' between saves.
                    Application.DoEvents()
                End If

                ndx += 1
            Loop
            disVm.Close()
            disVm.Dispose()
            Return True
        End If

        Return False

    End Function

    Private Sub cColIndex(ByVal sender As Object, ByVal eArgs As System.Windows.Forms.DataGridViewColumnEventArgs) Handles MessageGrid.ColumnDisplayIndexChanged
        ' Column moves and width changes both set IsReady, as the header rename and column dialog
        ' do.
        Me.MessageGrid.IsReady = True
    End Sub

    Private Sub cColWidth(ByVal sender As Object, ByVal eArgs As System.Windows.Forms.DataGridViewColumnEventArgs) Handles MessageGrid.ColumnWidthChanged

        Me.MessageGrid.IsReady = True
        ' Keeps the folder label as wide as the visible columns.
        Me.lblFolder.Width = Me.MessageGrid.Columns.GetColumnsWidth(DataGridViewElementStates.Displayed)

    End Sub

    Private Sub oCDgeGen_CellPainting(ByVal sender As Object, ByVal eArgs As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles MessageGrid.CellPainting

        Dim i As String
        Dim cstyle As System.Drawing.Font

        If eArgs.RowIndex >= 0 AndAlso eArgs.ColumnIndex >= 0 Then
            i = My.MyComputer.GetColumnText(Me.MessageGrid.Columns(eArgs.ColumnIndex), 886, 805)

            ' Unread rows are drawn bold by swapping the cell style font before the default
            ' painting runs.
            If Me.MessageGrid.Rows(eArgs.RowIndex).Cells("MsgIsRead").Value = False Then
                cstyle = eArgs.CellStyle.Font
                ' The cached font is rebuilt, and the old one disposed, only when the base font
                ' name or size changes.
                If IsNothing(boldFont) OrElse Not (boldFont.Name = cstyle.Name And boldFont.Size = cstyle.Size) Then
                    If Not IsNothing(boldFont) Then boldFont.Dispose()
                    boldFont = New System.Drawing.Font(cstyle, FontStyle.Bold)
                End If
                eArgs.CellStyle.Font = boldFont
            End If
        End If

    End Sub

    Private Sub showContextMenu(ByVal sender As Object, ByVal eArgs As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles MessageGrid.ColumnHeaderMouseClick

        Dim r2 As Rectangle
        If Me.MessageGrid.Rows.Count > 0 Then
            If eArgs.Button = Windows.Forms.MouseButtons.Right Then
                ' Stored so the column menu items know which column to act on.
                Me.icms1 = eArgs.ColumnIndex
                r2 = sender.GetCellDisplayRectangle(eArgs.ColumnIndex, eArgs.RowIndex, True)
                ' The point is relative to the form, so the splitter offset, the grid offset and
                ' the cell rectangle are added to the mouse position inside the cell; for example
                ' 200 + 0 + 150 + 10 gives x = 360.
                Me.cms1.Show(Me, New Point(Me.MainSplitter.SplitterDistance + Me.MessageGrid.Left + r2.X + eArgs.X, Me.MessageGrid.Top + r2.Y + eArgs.Y))

            End If
        End If
    End Sub

    Private Sub showRowContextMenu(ByVal sender As Object, ByVal eArgs As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles MessageGrid.CellMouseClick

        Dim r2 As Rectangle
        If eArgs.Button = Windows.Forms.MouseButtons.Right Then
            ' The row menu opens only when a current row exists, because its item reads MsgUniqueId and
            ' MsgDate from CurrentRow.
            If Me.MessageGrid.Rows.Count > 0 And Not IsNothing(Me.MessageGrid.CurrentRow) Then

                r2 = sender.GetCellDisplayRectangle(eArgs.ColumnIndex, eArgs.RowIndex, True)

                Me.cms2.Show(Me, New Point(Me.MainSplitter.SplitterDistance + Me.MessageGrid.Left + r2.X + eArgs.X, Me.MessageGrid.Top + r2.Y + eArgs.Y))

            End If
        End If
    End Sub

    Private Sub dg2_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MessageGrid.MouseDoubleClick
        Dim a As DlgMail

        If Me.MessageGrid.Rows.Count > 0 Then
            If Not IsNothing(Me.MessageGrid.CurrentCell) Then
                If Not IsNothing(Me.MessageGrid.CurrentCell.Value) Then
                    Me.Cursor = Cursors.WaitCursor
                    a = New DlgMail( _
                        exchOwa, _
                        CStr(MessageGrid.CurrentRow.Cells("MsgUniqueId").Value), _
                        CDate(MessageGrid.CurrentRow.Cells("MsgDate").Value) _
                    )

                    a.ShowDialog()
                    Me.Cursor = Cursors.Default
                    a.Dispose()
                End If
            End If
        End If

    End Sub

    Private Sub DatagridCMIM1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MessageGrid.MouseMove

        Dim msgName As String
        Dim ob1 As DataObject
        Dim msginfosL As ArrayList
        Dim tmpFilter As String
        Dim currmsg As DataGridViewRow
        Dim dropEffect As DragDropEffects
        Dim changed As WaitForChangedResult

        ' Any mouse move over a selected row starts a drag, and DoDragDrop below blocks until the
        ' drop ends.
        If Me.MessageGrid.IsRowSelected Then
            If Me.MessageGrid.Rows.Count > 0 And Not IsNothing(Me.MessageGrid.CurrentRow) Then
                msginfosL = New System.Collections.ArrayList()

                For Each currmsg In Me.MessageGrid.SelectedRows
                    msgName = AppBootstrap.ReplaceTokens(CStr(currmsg.Cells("MsgSubject").Value))
                    ' Each entry is "subject|format", for example "Report|eml", telling the drop
                    ' target the file names and the format.
                    msginfosL.Add(msgName & "|" & lastsort)
                Next

                forcesync = False
                tmpFilter = CStr(AppBootstrap.Settings.getSettingsVal("App", "DragDrop", "FileEvtOk"))

                Try
                    ' Old markers are deleted before watching starts, so only a file created
                    ' during this drag is seen.
                    Kill(CStr(AppBootstrap.Settings.getSettingsVal("App", "Doc", "TempDirMail") & "\" & tmpFilter))
                Catch mye As Exception

                End Try

                fswSync = New FileSystemWatcher()
                fswSync.Path = CStr(AppBootstrap.Settings.getSettingsVal("App", "Doc", "TempDirMail"))
                fswSync.Filter = tmpFilter
                ' SynchronizingObject raises Created on the form's UI thread, so fswCreated can
                ' touch the grid and dialogs.
                fswSync.SynchronizingObject = Me
                AddHandler fswSync.Created, AddressOf fswCreated
                fswSync.EnableRaisingEvents = True

                ' Create a data object to drag.
                ob1 = New DataObject(DataFormats.Serializable, msginfosL)

                dropEffect = Me.MessageGrid.DoDragDrop(ob1, DragDropEffects.Copy)
                Application.DoEvents()

                If Not forcesync Then
                    ' If the marker did not arrive during the drag, it waits at most 1000 ms more;
                    ' a timeout or a change only updates forcesync, and nothing is saved here.
                    changed = fswSync.WaitForChanged(WatcherChangeTypes.All, 1000)
                    If changed.TimedOut Then
                        forcesync = False
                    Else
                        forcesync = True
                    End If
                End If

                ' The watcher is detached and disposed on every path, so each drag starts with a
                ' fresh one.
                If Not IsNothing(fswSync) Then
                    RemoveHandler fswSync.Created, AddressOf fswCreated
                    fswSync.Dispose()
                    fswSync = Nothing
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs when the drop target creates the marker file: it saves the selected messages into the
    ''' temp folder and then writes the end marker.
    ''' </summary>
    Private Sub fswCreated(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        forcesync = True
        SaveSelectedMessages()
        createSYB()


        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Writes the end marker file into the mail temp folder unless it already exists. A missing
    ''' file makes Dir return an empty string, which VB treats as equal to Nothing.
    ''' </summary>
    Private Sub createSYB()
        Dim f As String
        Dim fsy As StreamWriter

        f = CStr(AppBootstrap.Settings.getSettingsVal("App", "Doc", "TempDirMail") & "\" & AppBootstrap.Settings.getSettingsVal("App", "DragDrop", "FileEvtEnd"))
        If Dir(f, FileAttribute.Normal) = Nothing Then
            fsy = New StreamWriter(f)
            fsy.Write("T_syb_headl")
            fsy.Close()
            fsy = Nothing
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Created before Load, which needs dgr for texts and the root folder name.
        dgr = New Projet2Library.DataRsx(IO.Path.GetFileNameWithoutExtension(My.Resources.ResourceManager.BaseName), Me.Name, GetType(frmExchOwa).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
        ' The folder header sits above the grid that Load places in Panel2.
        Me.MainSplitter.Panel2.Controls.Add(Me.lblFolder)
        ' Gap kept under the grid when it is sized to Panel2.
        borderSize = 8
        frpss = String.Empty
        ' The format mails are saved in: "eml", else Outlook .msg.
        lastsort = CStr(AppBootstrap.Settings.getSettingsVal("App", "Exch", "ExtractFormat"))
    End Sub

    ''' <summary>
    ''' When key1 Xor key2 equals 120, the check is for Nothing; otherwise it is for DBNull. For
    ''' example, keys 0 and 120 test Nothing, while keys 0 and 0 test DBNull.
    ''' </summary>
    Friend Shared Function IsNullOrDbNull(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        If (key1 Xor key2) = 120 Then
            Return IsNothing(value)
        Else
            Return IsDBNull(value)
        End If
    End Function

    ''' <summary>
    ''' Uses VB string comparison: a True textCompare ignores case, and the result is negative, zero
    ''' or positive.
    ''' </summary>
    Friend Shared Function CompareStrings(ByVal first As String, ByVal second As String, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return CompilerServices.Operators.CompareString(first, second, textCompare)
    End Function

    ''' <summary>
    ''' Throws IndexOutOfRangeException when index is outside the string.
    ''' </summary>
    Friend Shared Function GetCharAt(ByVal text As String, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Char
        Return text.Chars(index)
    End Function

    Friend Shared Function GetCollectionCount(ByVal columns As DataGridViewColumnCollection, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return columns.Count
    End Function

    ''' <summary>
    ''' Returns the on-screen position of the column, which changes when columns are dragged, not
    ''' its index in the collection.
    ''' </summary>
    Friend Shared Function GetColumnDisplayIndex(ByVal column As DataGridViewColumn, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return column.DisplayIndex
    End Function

    Friend Shared Function IntToText(ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return CStr(value)
    End Function

    ''' <summary>
    ''' The filter uses DataTable expression syntax, so quotes inside values must be doubled by the
    ''' caller.
    ''' </summary>
    Friend Shared Function SelectRows(ByVal table As DataTable, ByVal filter As String, ByVal key1 As Integer, ByVal key2 As Integer) As DataRow()
        Return table.Select(filter)
    End Function

    Friend Shared Sub SetControlLeft(ByVal control As Control, ByVal left As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        control.Left = left
    End Sub

End Class
End Namespace
