' Shows a mail account's folders in a tree and the messages of the selected folder in a grid
' backed by the local DataMail table. The constructor builds the folder header label and wires the
' lifecycle handlers. Load opens the local store, builds and connects a WebMail, and only on
' success creates the grid and menus and sets bIsReadyForFilter. Shown then fills the folder tree
' and deletes leftover drag files. Folder selection and the update button fill iMails.dt from
' iMail, and bIsReadyForFilter lets only one fetch run at a time. Dragging rows watches a file
' whose creation saves the selected messages, and closing saves placement and releases the
' connection, table and cached font.
Imports System.IO
Imports Projet2LibMAil
Imports Projet2Library
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports ColumnVisibility

Namespace brabeNex

    Public Class frmWebMail

        ''' <summary>
        ''' Mail connection created in Load; both close handlers release it, and FormClosed also
        ''' sets it to Nothing.
        ''' </summary>
        Private iMail As WebMail
        ''' <summary>
        ''' Created only when the connection succeeds, so handlers that can run earlier or after a
        ''' failed connect test it with IsNothing first.
        ''' </summary>
        Friend WithEvents oCDgeGen As MailGridView

        ''' <summary>
        ''' Column-header menu. iColIndex holds the column last right-clicked in the header;
        ''' ConstructContextMenu resets it to -1, and the menu handlers do nothing while it is
        ''' negative.
        ''' </summary>
        Dim cm As ContextMenuStrip
        Dim iColIndex As Integer
        ''' <summary>
        ''' cms1Item1 opens a submenu holding the cms1Item11 text box used to rename a header;
        ''' cms1Item2 opens the column visibility dialog.
        ''' </summary>
        Friend WithEvents cms1Item1 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents cms1Item11 As System.Windows.Forms.ToolStripTextBox
        Friend WithEvents cms1Item2 As System.Windows.Forms.ToolStripMenuItem

        ''' <summary>
        ''' Row menu with a single item that opens the current message.
        ''' </summary>
        Dim cm2 As ContextMenuStrip
        Friend WithEvents cms2Item1 As System.Windows.Forms.ToolStripMenuItem

        ''' <summary>
        ''' Local message store; its dt table is what getListMessages fills and what the grid
        ''' displays through DefaultView.
        ''' </summary>
        Dim iMails As DataMail

        ''' <summary>
        ''' These three are passed unchanged to the MailGridView constructor in Load.
        ''' </summary>
        Dim mailUserName As String
        Dim mailPassword As String
        Dim mailServer As String

        ''' <summary>
        ''' Folder header placed above the grid in Panel2; its height sets the grid's top and is
        ''' subtracted from the grid's height.
        ''' </summary>
        Dim szLabelFolder As Label
        Dim iRsx As DataRsx

        ''' <summary>
        ''' Fixed 8-pixel margin taken off Panel2's height when sizing the grid.
        ''' </summary>
        Dim lblHeightCalc As Integer

        ''' <summary>
        ''' Last header text in the form folder name, resource text, message count, resource text;
        ''' starts empty so StyleHeaderLabel gets a string.
        ''' </summary>
        Dim tvFolderMail As String
        ''' <summary>
        ''' True only after a successful Load and while no fetch is running; the fetch handlers
        ''' clear it on entry and set it again at the end.
        ''' </summary>
        Dim bIsReadyForFilter As Boolean
        Dim bIsMail As Boolean

        ''' <summary>
        ''' Exists only during a drag started in oCDgeGen_MouseMove, which creates and disposes it.
        ''' </summary>
        Dim fsWatcher As FileSystemWatcher
        ''' <summary>
        ''' Set by fsWatcher_Created or by the timed wait after DoDragDrop.
        ''' </summary>
        Dim bFileCreated As Boolean

        ''' <summary>
        ''' Sort expression applied the first time a folder is fetched from the server; later
        ''' fetches leave DefaultView.Sort as it is.
        ''' </summary>
        Dim sortString As String

        ''' <summary>
        ''' Bold font for unread rows, built once per base font and released when the form closes.
        ''' </summary>
        Dim boldFont As Font

#Region "Load_main"

        ''' <summary>
        ''' Order matters: the store must exist before WebMail gets its column names, and the grid,
        ''' menus and layout are built only on a successful connect. On failure a dialog is shown
        ''' and the form closes, which leaves bIsReadyForFilter False so the Shown handler and both
        ''' fetch handlers do nothing.
        ''' </summary>
        Private Sub frmWebMail_Load(ByVal sender As Object, ByVal e As System.EventArgs)

            Dim szServer As String
            Dim szAccount As String
            Dim szUser As String
            Dim dlg As QuestionDialog

            'loaddb
            iMails = New DataMail(CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903784), My.Resources.Resources.LookupString(567903783))))

            'loadlib
            MessageDialog.RemoveAllMails(iMails, 916, 1021)
            ' The return value of this query is not used here.
            My.MyComputer.QueryMails(iMails, My.Resources.Resources.LookupString(567903809), 943, 1023)

            ' ConnectMail below reads two of these same setting keys again directly instead of
            ' using these locals.
            szServer = CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903887), My.Resources.Resources.LookupString(567903882)))
            szAccount = CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903887), My.Resources.Resources.LookupString(567903883)))
            szUser = CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903887), My.Resources.Resources.LookupString(567903884)))

            'open webmail
            iMail = New WebMail(My.MyApplication.GetMailColumnName(iMails, 652, 702), _
                                My.MyApplication.GetMailColumnName(iMails, 268, 319), _
                                My.MyApplication.GetMailColumnName(iMails, 980, 992), _
                                My.MyApplication.GetMailColumnName(iMails, 302, 283), _
                                My.MyApplication.GetMailColumnName(iMails, 647, 689), _
                                My.MyApplication.GetMailColumnName(iMails, 144, 167), _
                                My.MyApplication.GetMailColumnName(iMails, 650, 690), _
                                My.MyApplication.GetMailColumnName(iMails, 870, 863), _
                                CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903868), My.Resources.Resources.LookupString(567903859))), _
                                CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903868), My.Resources.Resources.LookupString(567903808))), _
                                iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903839)))

            ' Connects with server and user from settings, the value from
            ' AppBootstrap.DecryptSetting, and an integer setting converted with CInt; a True
            ' result takes the setup path.
            If QuestionDialog.ConnectMail(iMail, _
                                          CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903887), My.Resources.Resources.LookupString(567903882))), _
                                          143, _
                                          CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903887), My.Resources.Resources.LookupString(567903884))), _
                                          CStr(AppBootstrap.DecryptSetting(AppBootstrap.ExchangeUrl)), _
                                          CInt(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903872), My.Resources.Resources.LookupString(567903903))), _
                                          781, 865) Then

                'loadgui
                oCDgeGen = New MailGridView(Me.Name, iMails.dbTableName, iMails.dt, mailUserName, mailPassword, mailServer)

                ' The grid joins Panel2 after the header label that the constructor added there.
                SplitContainer1.Panel2.Controls.Add(oCDgeGen)
                oCDgeGen.ConfigureGrid()

                oCDgeGen.Left = 0
                oCDgeGen.Top = 5 + szLabelFolder.Height
                oCDgeGen.Width = SplitContainer1.Panel2.Width
                ' Example: Panel2 400 high and label 23 high gives top 28 and height 400 - 8 - 23
                ' = 369.
                oCDgeGen.Height = SplitContainer1.Panel2.Height - lblHeightCalc - szLabelFolder.Height

                oCDgeGen.Anchor = (AnchorStyles.Top Or AnchorStyles.Left)
                oCDgeGen.StyleHeaderLabel(szLabelFolder, If(tvFolderMail, String.Empty))
                oCDgeGen.PopulateRows(-1, 1)

                oCDgeGen.AllowDrop = True

                ' Both menus are built after the grid exists; the returned menus are ignored
                ' because the builders also store them in cm and cm2.
                ConstructContextMenu(ApplicationHelpers.AppSettings)
                ConstructContextMenu2(ApplicationHelpers.AppSettings)

                szLabelFolder.Width = SplitContainer1.Panel2.Width

                szLabelFolder.Font = New Font(My.Resources.Resources.LookupString(567903779), 10)

                ' With Panel1 fixed, resizing the form keeps the tree width and gives the change
                ' to Panel2 and the grid.
                SplitContainer1.FixedPanel = FixedPanel.Panel1

                ' Restores the splitter position that FormClosing saves under the same section and
                ' keys.
                SplitContainer1.SplitterDistance = CInt(AppBootstrap.Settings.getSettingsVal("frmWebMail", My.Resources.Resources.LookupString(567903832), My.Resources.Resources.LookupString(567903831)))

                ' Recomputed because the restored splitter changes Panel2's width; the literal 8
                ' equals lblHeightCalc.
                oCDgeGen.Width = SplitContainer1.Panel2.Width
                oCDgeGen.Height = SplitContainer1.Panel2.Height - 8 - szLabelFolder.Height

                szLabelFolder.Width = SplitContainer1.Panel2.Width
                ' From here folder selection, update and the Shown handler may run.
                bIsReadyForFilter = True
                Me.Cursor = Cursors.Default

            Else

                ' Connection failed: a message box, then Close, which still raises FormClosing and
                ' FormClosed.
                dlg = New QuestionDialog(iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903830)), iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903829)), False)
                dlg.ShowDialog()
                Close()

            End If

        End Sub

        ''' <summary>
        ''' Ensures the drag marker file exists, releases the connection, then stores location, size
        ''' and splitter distance under the frmWebMail section for the next Load.
        ''' </summary>
        Private Sub frmWebMail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

            WriteDragFile()
            My.Resources.Resources.ReleaseMail(iMail, 48, 80)
            AppBootstrap.Settings.setDataSettings("frmWebMail", My.Resources.Resources.LookupString(567903812), My.Resources.Resources.LookupString(567903811), Me.Location)
            AppBootstrap.Settings.setDataSettings("frmWebMail", My.Resources.Resources.LookupString(567903812), My.Resources.Resources.LookupString(567903810), ApplicationHelpers.GetFormSize(Me, 635, 534))
            AppBootstrap.Settings.setDataSettings("frmWebMail", My.Resources.Resources.LookupString(567903832), My.Resources.Resources.LookupString(567903831), SplitContainer1.SplitterDistance)

        End Sub

        ''' <summary>
        ''' Runs after FormClosing, so the settings are already saved. The grid helper runs only if
        ''' the grid was created; the connection is released again and the store and the cached bold
        ''' font are disposed.
        ''' </summary>
        Private Sub frmWebMail_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)

            My.MyApplication.ApplyControlVisibility(Me, False, 663, 714)
            If Not IsNothing(oCDgeGen) Then
                oCDgeGen.ArrayHelper()
            End If
            My.Resources.Resources.ReleaseMail(iMail, 322, 291)
            iMail = Nothing
            iMails.dispose()
            iMails = Nothing
            ' Disposed here because no more cells will be painted with it.
            If Not IsNothing(boldFont) Then
                boldFont.Dispose()
                boldFont = Nothing
            End If

        End Sub

        ''' <summary>
        ''' Help opens only when AppBootstrap.UserName is set and Dir on it returns text comparing
        ''' greater than the resource string; it shows the table of contents, then a topic built
        ''' from AppBootstrap.Password between two resource strings.
        ''' </summary>
        Private Sub frmWebMail_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

            If Not IsNothing(AppBootstrap.UserName) Then

                If Dir(AppBootstrap.UserName, FileAttribute.Normal) > My.Resources.Resources.LookupString(567903780) Then
                    Help.ShowHelp(Me, AppBootstrap.UserName, HelpNavigator.TableOfContents)
                    Help.ShowHelp(Me, AppBootstrap.UserName, My.Resources.Resources.LookupString(567903919) & AppBootstrap.Password & My.Resources.Resources.LookupString(567903918))
                End If

            End If

        End Sub

        Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

            Me.Close()

        End Sub

        ''' <summary>
        ''' Resize, ResizeEnd, SizeChanged and SplitterMoved all apply the same layout: grid and
        ''' label as wide as Panel2, grid height equal to Panel2's height minus the margin and the
        ''' label height. The guard covers events raised before Load builds the grid.
        ''' </summary>
        Private Sub frmWebMail_Resize(ByVal sender As Object, ByVal e As System.EventArgs)

            If Not IsNothing(oCDgeGen) Then
                oCDgeGen.Width = SplitContainer1.Panel2.Width
                oCDgeGen.Height = SplitContainer1.Panel2.Height - lblHeightCalc - szLabelFolder.Height
                szLabelFolder.Width = SplitContainer1.Panel2.Width
            End If

        End Sub

        Private Sub frmWebMail_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)

            If Not IsNothing(oCDgeGen) Then
                oCDgeGen.Width = SplitContainer1.Panel2.Width
                oCDgeGen.Height = SplitContainer1.Panel2.Height - lblHeightCalc - szLabelFolder.Height
                szLabelFolder.Width = SplitContainer1.Panel2.Width
            End If

        End Sub

        Private Sub frmWebMail_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)

            If Not IsNothing(oCDgeGen) Then
                oCDgeGen.Width = SplitContainer1.Panel2.Width
                oCDgeGen.Height = SplitContainer1.Panel2.Height - lblHeightCalc - szLabelFolder.Height
                szLabelFolder.Width = SplitContainer1.Panel2.Width
            End If

        End Sub

#End Region

        ''' <summary>
        ''' Moving the splitter changes Panel2's width, so the same layout as the resize handlers is
        ''' applied.
        ''' </summary>
        Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved

            If Not IsNothing(oCDgeGen) Then
                oCDgeGen.Width = SplitContainer1.Panel2.Width
                oCDgeGen.Height = SplitContainer1.Panel2.Height - lblHeightCalc - szLabelFolder.Height
                szLabelFolder.Width = SplitContainer1.Panel2.Width
            End If

        End Sub

#Region "Load_user_Mails"

        ''' <summary>
        ''' Loads the clicked folder. The node whose text matches the resource label also passed to
        ''' WebMail in Load is ignored. The folder is selected on the server by node key; if the
        ''' second local query finds rows, they are only shown with their count. Otherwise messages
        ''' are fetched into iMails.dt, the date sort is set once, and the view is filtered to the
        ''' folder.
        ''' </summary>
        Private Sub tv1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv1.AfterSelect

            Dim stat As Integer
            Dim dlg As QuestionDialog

            If bIsReadyForFilter And Not (e.Node.Text = iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903839))) Then

                ' Cleared first so that a selection raised during DoEvents below does not start a
                ' second fetch.
                bIsReadyForFilter = False

                If My.MyComputer.QueryMails(iMails, e.Node.Text, 955, 1002) = 0 Then
                    ' The label gets the resource status suffix when the first local query returns
                    ' 0, and DoEvents lets it repaint before the server call.
                    szLabelFolder.Text = e.Node.Text & iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903917))
                    Application.DoEvents()
                End If

                MailGridView.SelectMailFolder(iMail, LoadingDialog.GetNodeName(e.Node, 389, 477), 839, 868)

                If My.MyComputer.QueryMails(iMails, e.Node.Text, 70, 23) > 0 Then

                    ' Example: node text Inbox and 12 rows in the filtered view give Inbox,
                    ' resource text, 12, resource text.
                    tvFolderMail = e.Node.Text & My.Resources.Resources.LookupString(567903916) & CStr(iMails.dt.DefaultView.Count) & My.Resources.Resources.LookupString(567903915)
                    szLabelFolder.Text = tvFolderMail

                Else

                    Me.Cursor = Cursors.WaitCursor
                    ' Here the count comes from the server through GetMessageCount, as the local
                    ' rows are not loaded yet.
                    tvFolderMail = e.Node.Text & My.Resources.Resources.LookupString(567903916) & CStr(TemplatedColumn.GetMessageCount(iMail, 754, 677)) & My.Resources.Resources.LookupString(567903915)

                    szLabelFolder.Text = tvFolderMail & iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903917))
                    iMails.filterMails(My.Resources.Resources.LookupString(567903757))

                    Application.DoEvents()

                    ' BeginLoadData suspends notifications and constraint checks while
                    ' getListMessages adds rows; EndLoadData restores them.
                    iMails.dt.BeginLoadData()

                    stat = iMail.getListMessages(e.Node.Text, iMails.dt, Nothing)

                    iMails.dt.EndLoadData()

                    ' A result of -1 shows an error dialog; the filter, sort and label steps still
                    ' run.
                    If stat = -1 Then
                        dlg = New QuestionDialog(iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903756)), iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903755)), False)
                        dlg.ShowDialog()
                    End If

                    If IsNothing(sortString) Then

                        sortString = iMails.getColMsgDate & My.Resources.Resources.LookupString(567903914)
                        iMails.dt.DefaultView.Sort = sortString

                    End If

                    iMails.filterMails(e.Node.Text)

                    Me.Cursor = Cursors.Default

                    szLabelFolder.Text = tvFolderMail

                End If

                ' Set again on every path through the fetch, including a failed one.
                bIsReadyForFilter = True

            End If

        End Sub

        ''' <summary>
        ''' Shown handler: fills tv1 from the connection, selects the grid's first displayed cell,
        ''' sets the title from the user and server settings and expands the first folder. It then
        ''' deletes the watched drag file, the marker file WriteDragFile creates and a third
        ''' fixed-name file in the drag folder; each delete has an empty Catch so a missing or
        ''' locked file does not stop the form.
        ''' </summary>
        Private Sub tvFolder_load(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs)

            Dim szFile As String

            ' Mono raises Shown even when Load closed the window after a failed login.
            If Not bIsReadyForFilter Then Exit Sub

            Application.DoEvents()

            TaggedTextCell.LoadFolders(iMail, tv1, 941, 930)

            ' The first-cell lookup runs only when the grid has rows.
            If oCDgeGen.Rows.Count > 0 Then
                oCDgeGen.CurrentCell = TemplateColumn.GetFirstDisplayedCell(oCDgeGen, 740, 734)
            End If

            Me.Text = CStr(My.Resources.Resources.LookupString(567903902) & _
                           AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903887), My.Resources.Resources.LookupString(567903884)) & _
                           My.Resources.Resources.LookupString(567903901) & _
                           AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903887), My.Resources.Resources.LookupString(567903882)) & _
                           My.Resources.Resources.LookupString(567903915))

            If Not IsNothing(tv1.Nodes) Then
                If tv1.Nodes.Count > 0 Then
                    tv1.Nodes(0).Expand()
                End If
            End If

            ' Drag folder from settings, a separator resource, and the file name that
            ' oCDgeGen_MouseMove watches for.
            szFile = CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903868), My.Resources.Resources.LookupString(567903859)) & _
                          My.Resources.Resources.LookupString(567903858) & _
                          AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903827), My.Resources.Resources.LookupString(567903826)))

            If Dir(szFile, FileAttribute.Normal) > My.Resources.Resources.LookupString(567903780) Then
                Try
                    Kill(szFile)
                Catch ex As Exception
                End Try
            End If

            ' Same folder with the marker name used by WriteDragFile, so each session starts
            ' without the marker.
            szFile = CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903868), My.Resources.Resources.LookupString(567903859)) & _
                          My.Resources.Resources.LookupString(567903858) & _
                          AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903827), My.Resources.Resources.LookupString(567903825)))

            If Dir(szFile, FileAttribute.Normal) > My.Resources.Resources.LookupString(567903780) Then
                Try
                    Kill(szFile)
                Catch ex As Exception
                End Try
            End If

            ' Kill raises an error when the file is absent; the empty Catch makes that a no-op.
            Try
                Kill(CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903868), My.Resources.Resources.LookupString(567903859)) & _
                          My.Resources.Resources.LookupString(567903858) & _
                          My.Resources.Resources.LookupString(567903824)))
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Refreshes the selected folder. The newest local date is found by selecting the folder's
        ''' rows sorted on the date column and taking the first; that date is passed to
        ''' getListMessages, or Nothing when the folder has no local rows, as in a first load.
        ''' Without a selected node only a message dialog appears.
        ''' </summary>
        Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

            Dim stat As Integer
            Dim colName As String
            Dim rows As DataRow()
            Dim bHasDate As Boolean
            Dim lastDate As Date
            Dim folderKey As String
            Dim folderName As String
            Dim dlg As QuestionDialog

            If Not IsNothing(tv1.SelectedNode) Then

                folderName = tv1.SelectedNode.Text
                folderKey = LoadingDialog.GetNodeName(tv1.SelectedNode, 280, 320)

                ' The same root-label exclusion and re-entry guard as tv1_AfterSelect.
                If bIsReadyForFilter And Not (folderName = iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903839))) Then

                    bIsReadyForFilter = False

                    colName = My.MyApplication.GetMailColumnName(iMails, 768, 821)
                    ' The filter is resource text, the folder name, resource text; the sort is the
                    ' date column name plus a resource suffix, so rows(0) is the first in that
                    ' order.
                    rows = iMails.dt.Select(My.Resources.Resources.LookupString(567903913) & folderName & My.Resources.Resources.LookupString(567903912), colName & My.Resources.Resources.LookupString(567903911))

                    If Not IsNothing(rows) Then
                        If rows.Length > 0 Then
                            lastDate = CDate(rows(0)(colName))
                            bHasDate = True
                        Else
                            bHasDate = False
                        End If
                    Else
                        bHasDate = False
                    End If

                    MailGridView.SelectMailFolder(iMail, folderKey, 999, 964)
                    Me.Cursor = Cursors.WaitCursor

                    szLabelFolder.Text = szLabelFolder.Text & iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903910))

                    ' Queries with the same resource string that tv1_AfterSelect passes to
                    ' filterMails before loading; the result is not used.
                    My.MyComputer.QueryMails(iMails, My.Resources.Resources.LookupString(567903757), 372, 293)
                    Application.DoEvents()
                    iMails.dt.BeginLoadData()

                    If bHasDate Then
                        stat = iMail.getListMessages(folderName, iMails.dt, lastDate)
                    Else
                        stat = iMail.getListMessages(folderName, iMails.dt, Nothing)
                    End If

                    iMails.dt.EndLoadData()

                    If stat = -1 Then
                        dlg = New QuestionDialog(iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903756)), iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903755)), False)
                        dlg.ShowDialog()
                    End If

                    ' After loading, the view is filtered to the folder, and the header count
                    ' below is that view's row count.
                    iMails.filterMails(folderName)
                    Me.Cursor = Cursors.Default
                    szLabelFolder.Text = folderName & My.Resources.Resources.LookupString(567903916) & CStr(iMails.dt.DefaultView.Count) & My.Resources.Resources.LookupString(567903915)

                    bIsReadyForFilter = True

                End If

            Else

                dlg = New QuestionDialog(iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903756)), iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903909)), False)
                dlg.ShowDialog()

            End If

        End Sub

#End Region

        ''' <summary>
        ''' Builds the header menu: a rename item with a text-box submenu and a column-visibility
        ''' item, all three given the same Name. The sender argument is not read. The items stay
        ''' enabled only when AppBootstrap.ExchangeMode is True, since each Enabled is ANDed with
        ''' that flag.
        ''' </summary>
        Private Function ConstructContextMenu(ByVal sender As Object) As ContextMenuStrip

            cm = New ContextMenuStrip
            cms1Item1 = New ToolStripMenuItem
            cms1Item11 = New ToolStripTextBox
            cms1Item2 = New ToolStripMenuItem

            cm.Items.AddRange(New ToolStripItem() {cms1Item1, cms1Item2})

            iColIndex = -1

            With cms1Item1

                .Name = My.Resources.Resources.LookupString(567903908)
                .AccessibleDescription = Nothing
                .AccessibleName = Nothing
                .BackgroundImage = Nothing
                .ShortcutKeyDisplayString = Nothing
                .Text = iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903907))
                .DropDownItems.AddRange(New ToolStripItem() {cms1Item11})

            End With

            With cms1Item11

                .Name = My.Resources.Resources.LookupString(567903908)
                .AccessibleDescription = Nothing
                .AccessibleName = Nothing
                .BackgroundImage = Nothing
                frmMain.SetItemText(cms1Item11, iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903906)), 435, 428)
                ' The initial text is replaced by the column's header text each time
                ' cms1Item1_DropDownOpening runs.
                My.MyComputer.SetTextBoxText(.TextBox, My.Resources.Resources.LookupString(567903780), 618, 541)

            End With

            With cms1Item2

                .Name = My.Resources.Resources.LookupString(567903908)
                .AccessibleDescription = Nothing
                .AccessibleName = Nothing
                .BackgroundImage = Nothing
                .ShortcutKeyDisplayString = Nothing
                .Text = iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903905))

            End With

            cms1Item1.Enabled = cms1Item1.Enabled And AppBootstrap.ExchangeMode
            cms1Item11.Enabled = cms1Item11.Enabled And AppBootstrap.ExchangeMode
            cms1Item2.Enabled = cms1Item2.Enabled And AppBootstrap.ExchangeMode

            Return cm

        End Function

        ''' <summary>
        ''' Puts the right-clicked column's current header into the text box so editing starts from
        ''' it.
        ''' </summary>
        Private Sub cms1Item1_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item1.DropDownOpening

            If iColIndex >= 0 Then
                cms1Item11.TextBox.Text = oCDgeGen.Columns(iColIndex).HeaderText
            End If

        End Sub

        ''' <summary>
        ''' Runs when the text box loses focus. The typed text is read from sender through two
        ''' late-bound CallByName property reads named by resources. When CompareObjects returns
        ''' True for the column text and that text, the header takes the typed text and IsReady is
        ''' set, as after width, order and visibility changes.
        ''' </summary>
        Private Sub cms1Item11_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item11.LostFocus

            If iColIndex >= 0 Then
                If QuestionDialog.CompareObjects(My.MyComputer.GetColumnText(oCDgeGen.Columns(iColIndex), 248, 172), _
                                                 CallByName(CallByName(sender, My.Resources.Resources.LookupString(567903904), CallType.Get), My.Resources.Resources.LookupString(567903935), CallType.Get), _
                                                 False, 605, 519) Then

                    oCDgeGen.Columns(iColIndex).HeaderText = CStr(CallByName(CallByName(sender, My.Resources.Resources.LookupString(567903904), CallType.Get), My.Resources.Resources.LookupString(567903935), CallType.Get))

                    oCDgeGen.IsReady = True

                End If
            End If

        End Sub

        ''' <summary>
        ''' Opens the visibility dialog over the grid's columns. Its SavedHeight and SavedWidth come
        ''' from nested late-bound property reads on sender. Only on OK are the columns written to
        ''' the grid's parameters and IsReady set; the dialog is disposed either way.
        ''' </summary>
        Private Sub cms1Item2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms1Item2.Click

            Dim frmCols As ColumnVisibilityForm
            Dim pt As Point

            If iColIndex >= 0 Then

                frmCols = New ColumnVisibilityForm(oCDgeGen.Columns)

                pt = Me.PointToScreen(New Point(CInt(CallByName(CallByName(CallByName(sender, My.Resources.Resources.LookupString(567903934), CallType.Get), My.Resources.Resources.LookupString(567903865), CallType.Get), My.Resources.Resources.LookupString(567903864), CallType.Get)), _
                                                CInt(CallByName(CallByName(CallByName(sender, My.Resources.Resources.LookupString(567903934), CallType.Get), My.Resources.Resources.LookupString(567903865), CallType.Get), My.Resources.Resources.LookupString(567903863), CallType.Get))))

                frmCols.SavedHeight = CInt(CallByName(CallByName(CallByName(sender, My.Resources.Resources.LookupString(567903934), CallType.Get), My.Resources.Resources.LookupString(567903865), CallType.Get), My.Resources.Resources.LookupString(567903864), CallType.Get))
                frmCols.SavedWidth = CInt(CallByName(CallByName(CallByName(sender, My.Resources.Resources.LookupString(567903934), CallType.Get), My.Resources.Resources.LookupString(567903865), CallType.Get), My.Resources.Resources.LookupString(567903863), CallType.Get))

                frmCols.ShowDialog()

                If frmCols.DialogResult = System.Windows.Forms.DialogResult.OK Then
                    oCDgeGen.Parameters.setParamColumn(oCDgeGen.Columns)
                    oCDgeGen.IsReady = True
                End If

                frmCols.Dispose()

            End If

        End Sub

        ''' <summary>
        ''' Builds the one-item row menu; the sender argument is not read.
        ''' </summary>
        Private Function ConstructContextMenu2(ByVal sender As Object) As ContextMenuStrip

            cm2 = New ContextMenuStrip
            cms2Item1 = New ToolStripMenuItem

            cm2.Items.AddRange(New ToolStripItem() {cms2Item1})

            With cms2Item1

                .Name = My.Resources.Resources.LookupString(567903933)
                .AccessibleDescription = Nothing
                .AccessibleName = Nothing
                .BackgroundImage = Nothing
                .ShortcutKeyDisplayString = Nothing
                .Text = iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903932))

            End With

            Return cm2

        End Function

        ''' <summary>
        ''' Opens the current row's message in DlgMail using two cells of that row, one as text and
        ''' one as a date; the wait cursor stays until the modal dialog closes.
        ''' </summary>
        Private Sub cms2Item1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms2Item1.Click

            Dim dlg As DlgMail

            Me.Cursor = Cursors.WaitCursor
            dlg = New DlgMail(iMail, CStr(oCDgeGen.CurrentRow.Cells(My.Resources.Resources.LookupString(567903931)).Value), CDate(oCDgeGen.CurrentRow.Cells(My.Resources.Resources.LookupString(567903930)).Value))
            dlg.ShowDialog()
            Me.Cursor = Cursors.Default
            dlg.Dispose()

        End Sub

        ''' <summary>
        ''' Saves each selected row's message through iMail.saveMessage2 with a progress dialog and
        ''' returns True, or False when the grid is empty. The bar's limit becomes the selected
        ''' count plus 1 and starts at 1, so three selected rows give limit 4 and three steps reach
        ''' it. The loop visits rows in index order and stops early once dlg.OkClicked is set.
        ''' </summary>
        Public Function SendSelectedMessages() As Boolean

            Dim i As Integer
            Dim dlg As LoadingDialog

            If oCDgeGen.Rows.Count > 0 Then

                Me.Cursor = Cursors.WaitCursor
                dlg = New LoadingDialog
                ' Centres the dialog on the form: left 100, width 800 and dialog width 300 give
                ' 100 + 250 = 350.
                dlg.Left = CInt(Me.Left + (Me.Width - dlg.Width) / 2)
                dlg.Top = CInt(Me.Top + (Me.Height - dlg.Height) / 2)

                dlg.Text = iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903929))
                dlg.BarSourceLabel.Text = iRsx.GetDataRsx(My.Resources.Resources.LookupString(567903928))

                TaggedTextCell.SetProgressLimit(dlg.ProgressBar, 1, 332, 321)
                TaggedTextCell.SetProgressLimit(dlg.ProgressBar, oCDgeGen.SelectedRows.Count + 1, 546, 556)
                dlg.ProgressBar.Value = 1
                dlg.ProgressBar.Step = 1
                dlg.Show()
                Application.DoEvents()

                i = 0
                While i < oCDgeGen.Rows.Count And Not dlg.OkClicked

                    If oCDgeGen.Rows(i).Selected Then
                        iMail.saveMessage2(CStr(oCDgeGen.Rows(i).Cells(My.Resources.Resources.LookupString(567903931)).Value))
                        dlg.ProgressBar.PerformStep()
                        ' DoEvents repaints the bar and lets a click on the dialog set OkClicked
                        ' between saves.
                        Application.DoEvents()
                    End If

                    i += 1

                End While

                dlg.Close()
                dlg.Dispose()

                Me.Cursor = Cursors.Default
                Return True

            End If

            Return False

        End Function

        ''' <summary>
        ''' Flags the layout change and sizes the header to the total width of displayed columns;
        ''' the resize handlers set it back to Panel2's width.
        ''' </summary>
        Private Sub oCDgeGen_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles oCDgeGen.ColumnWidthChanged

            oCDgeGen.IsReady = True

            szLabelFolder.Width = oCDgeGen.Columns.GetColumnsWidth(DataGridViewElementStates.Displayed)

        End Sub

        Private Sub oCDgeGen_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles oCDgeGen.ColumnDisplayIndexChanged

            oCDgeGen.IsReady = True

        End Sub

        ''' <summary>
        ''' Rows whose flag cell, named by a resource, equals False are drawn bold. One bold font is
        ''' cached and rebuilt only when the cell's base font name or size changes, disposing the
        ''' old one, so painting does not create a font per cell.
        ''' </summary>
        Private Sub oCDgeGen_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles oCDgeGen.CellPainting

            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then

                Dim s As String = My.MyComputer.GetColumnText(oCDgeGen.Columns(e.ColumnIndex), 431, 508)

                If oCDgeGen.Rows(e.RowIndex).Cells(My.Resources.Resources.LookupString(567903925)).Value = False Then

                    Dim fnt As Font = e.CellStyle.Font
                    If IsNothing(boldFont) OrElse Not (boldFont.Name = fnt.Name And boldFont.Size = fnt.Size) Then
                        If Not IsNothing(boldFont) Then boldFont.Dispose()
                        boldFont = New Font(fnt, FontStyle.Bold)
                    End If
                    e.CellStyle.Font = boldFont

                End If

            End If

        End Sub

        ''' <summary>
        ''' Handles header right-clicks only (RowIndex below 0) and only with rows present. The
        ''' column is stored in iColIndex and cm is shown at form coordinates: splitter distance +
        ''' grid left + cell rectangle X + mouse X, so splitter 200, left 0, rect.X 150 and e.X 10
        ''' give 360.
        ''' </summary>
        Private Sub oCDgeGen_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles oCDgeGen.CellMouseClick

            Dim rect As Rectangle

            If oCDgeGen.Rows.Count > 0 Then
                If e.Button = System.Windows.Forms.MouseButtons.Right And e.RowIndex < 0 Then

                    iColIndex = e.ColumnIndex

                    ' A grid member named by a resource is called late-bound with column, row and
                    ' True, and its result is used as the cell's Rectangle.
                    rect = CType(CallByName(sender, My.Resources.Resources.LookupString(567903924), CallType.Get, e.ColumnIndex, e.RowIndex, True), Rectangle)

                    cm.Show(Me, New Point(SplitContainer1.SplitterDistance + oCDgeGen.Left + rect.X + e.X, oCDgeGen.Top + rect.Y + e.Y))

                End If
            End If

        End Sub

        ''' <summary>
        ''' Opens the current message as cms2Item1_Click does, but only when a current cell exists
        ''' and holds a value.
        ''' </summary>
        Private Sub oCDgeGen_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oCDgeGen.MouseDoubleClick

            Dim dlg As DlgMail

            If oCDgeGen.Rows.Count > 0 Then

                If Not IsNothing(oCDgeGen.CurrentCell) Then

                    If Not IsNothing(oCDgeGen.CurrentCell.Value) Then

                        Me.Cursor = Cursors.WaitCursor
                        dlg = New DlgMail(iMail, CStr(oCDgeGen.CurrentRow.Cells(My.Resources.Resources.LookupString(567903931)).Value), CDate(oCDgeGen.CurrentRow.Cells(My.Resources.Resources.LookupString(567903930)).Value))
                        dlg.ShowDialog()
                        Me.Cursor = Cursors.Default
                        dlg.Dispose()

                    End If

                End If

            End If

        End Sub

        ''' <summary>
        ''' Both CellMouseClick handlers run on every click; this one acts only on right-clicks in
        ''' data rows and shows cm2 at the same coordinates as the header menu.
        ''' </summary>
        Private Sub oCDgeGen_CellMouseClickRows(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles oCDgeGen.CellMouseClick

            Dim rect As Rectangle

            If e.Button = System.Windows.Forms.MouseButtons.Right And e.RowIndex >= 0 Then

                If oCDgeGen.Rows.Count > 0 And Not IsNothing(oCDgeGen.CurrentRow) Then

                    rect = CType(CallByName(sender, My.Resources.Resources.LookupString(567903924), CallType.Get, e.ColumnIndex, e.RowIndex, True), Rectangle)

                    cm2.Show(Me, New Point(SplitContainer1.SplitterDistance + oCDgeGen.Left + rect.X + e.X, oCDgeGen.Top + rect.Y + e.Y))

                End If

            End If

        End Sub

        ''' <summary>
        ''' Drags the selected rows out as a list of cell value plus resource suffix.
        ''' AppBootstrap.IsOwaEnabled is set during the drag so MouseMove events pumped by
        ''' DoDragDrop do not start another. The target file is deleted first, then watched with
        ''' SynchronizingObject set to the form so fsWatcher_Created runs on the UI thread.
        ''' DoDragDrop blocks until the drop ends.
        ''' </summary>
        Private Sub oCDgeGen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oCDgeGen.MouseMove

            Dim list As ArrayList
            Dim fileName As String
            Dim dataObj As DataObject
            Dim effect As DragDropEffects
            Dim result As WaitForChangedResult

            If oCDgeGen.IsRowSelected Then

                If e.Button = System.Windows.Forms.MouseButtons.Left And Not AppBootstrap.IsOwaEnabled Then

                    AppBootstrap.IsOwaEnabled = True

                    If oCDgeGen.Rows.Count > 0 And Not IsNothing(oCDgeGen.CurrentRow) Then

                        list = New ArrayList

                        For Each row As DataGridViewRow In oCDgeGen.SelectedRows
                            list.Add(row.Cells(My.Resources.Resources.LookupString(567903900)).Value & My.Resources.Resources.LookupString(567903899))
                        Next

                        bFileCreated = False
                        fileName = CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903827), My.Resources.Resources.LookupString(567903826)))

                        Try
                            QuestionDialog.DeleteFile(CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903868), My.Resources.Resources.LookupString(567903859)) & _
                                                           My.Resources.Resources.LookupString(567903858) & _
                                                           fileName), 293, 368)
                        Catch ex As Exception
                        End Try

                        fsWatcher = New FileSystemWatcher
                        fsWatcher.Path = CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903868), My.Resources.Resources.LookupString(567903859)))
                        fsWatcher.Filter = fileName
                        fsWatcher.SynchronizingObject = Me
                        AddHandler fsWatcher.Created, AddressOf fsWatcher_Created
                        fsWatcher.EnableRaisingEvents = True

                        dataObj = New DataObject(DataFormats.Serializable, list)
                        effect = oCDgeGen.DoDragDrop(dataObj, DragDropEffects.Copy)
                        Application.DoEvents()

                        ' If Created has not fired yet, waits up to 1000 ms for any change to the
                        ' watched name; that wait only sets bFileCreated and sends nothing.
                        If Not bFileCreated Then
                            result = fsWatcher.WaitForChanged(WatcherChangeTypes.All, 1000)
                            If result.TimedOut Then
                                bFileCreated = False
                            Else
                                bFileCreated = True
                            End If
                        End If

                        ' The handler is removed and the watcher disposed so a later drag starts
                        ' with a fresh one.
                        If Not IsNothing(fsWatcher) Then
                            RemoveHandler fsWatcher.Created, AddressOf fsWatcher_Created
                            fsWatcher.Dispose()
                            fsWatcher = Nothing
                        End If

                    End If

                    AppBootstrap.IsOwaEnabled = False

                End If

            End If

        End Sub

        ''' <summary>
        ''' Runs when the drop creates the watched file: saves the selected messages and writes the
        ''' marker file.
        ''' </summary>
        Private Sub fsWatcher_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)

            bFileCreated = True
            SendSelectedMessages()
            WriteDragFile()
            Application.DoEvents()

        End Sub

        ''' <summary>
        ''' Creates the marker file with resource text only when Dir does not report it, so an
        ''' existing marker is kept unchanged.
        ''' </summary>
        Private Sub WriteDragFile()

            Dim szFile As String
            Dim fs As StreamWriter

            szFile = CStr(AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903868), My.Resources.Resources.LookupString(567903859)) & _
                          My.Resources.Resources.LookupString(567903858) & _
                          AppBootstrap.Settings.getSettingsVal(My.Resources.Resources.LookupString(567903785), My.Resources.Resources.LookupString(567903827), My.Resources.Resources.LookupString(567903825)))

            If Not (Dir(szFile, FileAttribute.Normal) > My.Resources.Resources.LookupString(567903780)) Then

                fs = New StreamWriter(szFile)
                fs.Write(My.Resources.Resources.LookupString(567903922))
                fs.Close()
                fs = Nothing

            End If

        End Sub

        ''' <summary>
        ''' InitializeComponent must run first because SplitContainer1 is used right after. iRsx is
        ''' built here because Load and the menus read strings from it, and the label is added
        ''' before Load adds the grid. Lifecycle handlers are attached here rather than through
        ''' Handles clauses.
        ''' </summary>
        Public Sub New()

            InitializeComponent()

            iRsx = New DataRsx(IO.Path.GetFileNameWithoutExtension(My.Resources.ResourceManager.BaseName), Me.Name, GetType(frmWebMail).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
            ' The folder header sits above the grid that Load places in Panel2.
            szLabelFolder = New Label
            SplitContainer1.Panel2.Controls.Add(szLabelFolder)
            lblHeightCalc = 8
            tvFolderMail = String.Empty

            AddHandler Load, AddressOf frmWebMail_Load
            AddHandler Shown, AddressOf tvFolder_load
            AddHandler FormClosing, AddressOf frmWebMail_FormClosing
            AddHandler FormClosed, AddressOf frmWebMail_FormClosed
            MailGridView.AddHelpButtonHandler(Me, AddressOf frmWebMail_HelpButtonClicked, 0, 0)
            AddHandler Resize, AddressOf frmWebMail_Resize
            AddHandler ResizeEnd, AddressOf frmWebMail_ResizeEnd
            AddHandler SizeChanged, AddressOf frmWebMail_SizeChanged

        End Sub

        ''' <summary>
        ''' Sets the table as the binding source's data; the two integers have no effect on it.
        ''' </summary>
        Friend Shared Sub SetBindingSource(ByVal source As BindingSource, ByVal table As DataTable, ByVal key1 As Integer, ByVal key2 As Integer)
            source.DataSource = table
        End Sub

        ''' <summary>
        ''' Returns the X coordinate when key1 Xor key2 is 90, otherwise Y; for example 80 Xor 10 =
        ''' 90 gives X.
        ''' </summary>
        Friend Shared Function GetMouseCoordinate(ByVal e As MouseEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            If (key1 Xor key2) = 90 Then
                Return e.X
            Else
                Return e.Y
            End If
        End Function

    End Class

End Namespace
