' A dialog edits one keyword search made of up to ten keyword slots; each slot pairs a text box
' with a row of m_oDataSearchMc.dt and a side label built by creaMcLongLabel. The constructor
' loads localized words, pads the row table to mcMax rows with initMc, then fills boxes and labels
' with initTbMc. Typing in a box drives setsuggestTb, which filters the shared keyword table
' MData.oDataMc.dtMc into the lbMc suggestion list, and the key, click and leave handlers copy a
' suggestion back into the box. Choosing another saved search or pressing Button1 reloads rows
' with initMc and then boxes with updateTbMc. OK and Cancel write the boxes back through
' storeValueTb and then call Save, which prunes the rows and may add a new search record.
Imports Projet2Library

''' <summary>
''' Slot i, from 0 to 9, ties together the box whose Tag is i, row i of m_oDataSearchMc.dt and
''' labelMc(i); every per-slot method indexes by that Tag.
''' </summary>
Public Class dlgSearchMc
    ''' <summary>
    ''' index de la recherche MC dont on effectue l'édition
    ''' </summary>
    Public idTSearch As Integer

    ''' <summary>
    ''' labels par défaut implicites, invalides, proximité
    ''' </summary>
    Public labelET As String
    Public labelOU As String
    Public labelPROXI As String

    ''' <summary>
    ''' Both data objects come from the caller and are only used here, never disposed; the form
    ''' reads and rewrites their dt tables in place.
    ''' </summary>
    Private m_oDataSearch As DataSearch
    Private m_oDataSearchMc As DataSearchMc
    Private oDataRsx As DataRsx

    ''' <summary>
    ''' outil de validations des MCs
    ''' </summary>
    Private oMcTool As McTool
    ''' <summary>
    ''' Created in the constructor and disposed when the form closes.
    ''' </summary>
    Private ep1 As ErrorProvider

    ''' <summary>
    ''' nombre maximal de MC
    ''' </summary>
    Private mcMax As Integer = 10

    ''' <summary>
    ''' Built by initCMS2, which also resets cms2IndexColumn to -1; only the first item has a click
    ''' handler here.
    ''' </summary>
    Private WithEvents cms2 As ContextMenuStrip
    Private cms2IndexColumn As Integer
    Friend WithEvents cms2Item1 As ToolStripMenuItem
    Friend WithEvents cms2Item2 As ToolStripMenuItem
    Friend WithEvents cms2Item3 As ToolStripMenuItem

    ''' <summary>
    ''' Order matters: the localized words and labelMc must exist before initTbMc builds the labels,
    ''' and initMc must pad the table first because setValueTb reads rows 0 to 9.
    ''' </summary>
    Public Sub New(ByVal vIdTSearch As Integer, ByVal oDataSearch As DataSearch, ByVal oDataSearchMc As DataSearchMc, ByVal ww As Integer, ByVal hh As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Call setForm(Me, True)
        setIcon(Me, My.Resources.myDoc3D_icon)

        ' Add any initialization after the InitializeComponent() call.
        setButton(OK_Button)
        setButton(Cancel_Button)
        setButton2(btnSearchChoice)
        setButton2(Button1)

        idTSearch = vIdTSearch
        ' Kept so Cancel can reload the search that was open when the dialog started, even after
        ' the user picked another one.
        saveIdTSearch = idTSearch
        m_oDataSearch = oDataSearch
        m_oDataSearchMc = oDataSearchMc

        Dim vv As String = My.Resources.ResourceManager.BaseName
        ' Strings are looked up by key in the resources of the assembly holding frmLogin, for the
        ' current UI culture.
        oDataRsx = New DataRsx(vv.Trim(), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))
        labelET = oDataRsx.GetDataRsx("dlgMcBuild.labelET")
        labelOU = oDataRsx.GetDataRsx("dlgMcBuild.labelOU")
        labelPROXI = oDataRsx.GetDataRsx("dlgMcBuild.labelPROXI")

        ' ReDim with mcMax gives eleven entries, 0 to 10; only 0 to 9 receive labels.
        ReDim labelMc(mcMax)
        ' Loads m_oDataSearch.dt, which btnSearchChoice later binds to its list.
        m_oDataSearch.getSearch()
        Call initMc()
        Call initTbMc()

        ep1 = New ErrorProvider
        ep1.BlinkRate = 200

        oMcTool = New McTool
        ' Stays -1 until a keyword box gets focus; the Enter handler sets the real slot.
        indexTb = -1
    End Sub

    Private Sub frmImport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        oMcTool = Nothing
        ep1.Dispose()
    End Sub

    Private Sub dlgSearchMc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts with the suggestion list cleared and hidden.
        Call setsuggestTb(BEGINTB)
    End Sub

    ''' <summary>
    ''' Loads the rows of idTSearch, then appends rows with mcOper and mcLabel set to 0 until there
    ''' are mcMax rows; with 3 stored rows, rows 3 to 9 are added. Rows past mcMax are left as they
    ''' are. Always returns True.
    ''' </summary>
    Public Function initMc() As Boolean
        initMc = True
        m_oDataSearch.setIdTSearch(idTSearch)
        m_oDataSearchMc.getSearchMc(idTSearch)
        For i As Integer = 0 To mcMax - 1
            If i <= m_oDataSearchMc.dt.Rows.Count - 1 Then
                'rien
            Else
                Dim row As DataRow = m_oDataSearchMc.dt.NewRow()
                row("mcOper") = 0
                row("mcLabel") = 0
                m_oDataSearchMc.dt.Rows.Add(row)
            End If
        Next
        ' Marks the padding rows as unchanged, so Save's GetChanges reports only edits made after
        ' loading.
        m_oDataSearchMc.dt.AcceptChanges()
    End Function

    ''' <summary>
    ''' Used once from the constructor, since each call adds new Label controls; later reloads go
    ''' through updateTbMc.
    ''' </summary>
    Public Sub initTbMc()
        Call initTbMci(0, tbMc1)
        Call initTbMci(1, tbMc2)
        Call initTbMci(2, tbMc3)
        Call initTbMci(3, tbMc4)

        Call initTbMci(4, tbMc5)
        Call initTbMci(5, tbMc6)
        Call initTbMci(6, tbMc7)
        Call initTbMci(7, tbMc8)

        Call initTbMci(8, tbMc9)
        Call initTbMci(9, tbMc10)
    End Sub

    Public Sub initTbMci(ByVal indTb As Integer, ByVal tb As TextBox)
        tb.Text = setValueTb(indTb)
        ' The Tag carries the slot index that the event handlers and labelMc rely on.
        tb.Tag = indTb
        Call initLbMci(tb)
    End Sub

    ''' <summary>
    ''' Places the label right of its box, 10 pixels away, and stretches it to 20 pixels short of
    ''' the form edge; a box at Left 100, Width 200 on a 600-wide form gives a label at 310, 280
    ''' wide.
    ''' </summary>
    Public Sub initLbMci(ByVal Tb As TextBox)
        labelMc(Tb.Tag) = New Label
        Me.Controls.Add(labelMc(Tb.Tag))

        labelMc(Tb.Tag).Left = Tb.Left + Tb.Width + 10
        labelMc(Tb.Tag).Top = Tb.Top
        labelMc(Tb.Tag).Width = Me.Width - (Tb.Left + Tb.Width) - 20
        labelMc(Tb.Tag).Height = Tb.Height

        labelMc(Tb.Tag).Font = Tb.Font
        labelMc(Tb.Tag).TextAlign = ContentAlignment.MiddleLeft
        labelMc(Tb.Tag).BackColor = Color.Transparent
        labelMc(Tb.Tag).ForeColor = Color.White

        labelMc(Tb.Tag).Text = m_oDataSearchMc.creaMcLongLabel(MData.oDataMc, labelET, labelOU, labelPROXI, Tb.Tag)

        ' A label that receives text is painted red; an empty one stays transparent.
        If labelMc(Tb.Tag).Text > "" Then
            labelMc(Tb.Tag).BackColor = Color.Red
        End If

        labelMc(Tb.Tag).Refresh()
    End Sub

    ''' <summary>
    ''' Builds a three-item context menu whose texts come from the resource lookup.
    ''' </summary>
    Private Function initCMS2(ByVal vSettings As Object) As ContextMenuStrip
        cms2 = New ContextMenuStrip
        cms2Item1 = New ToolStripMenuItem
        cms2Item2 = New ToolStripMenuItem
        cms2Item3 = New ToolStripMenuItem

        cms2.Items().AddRange(New ToolStripItem() {cms2Item1, cms2Item2, cms2Item3})

        cms2IndexColumn = -1

        cms2Item1.Name = "initialVersionX"
        cms2Item1.AccessibleDescription = Nothing
        cms2Item1.AccessibleName = Nothing : cms2Item1.BackgroundImage = Nothing : cms2Item1.ShortcutKeyDisplayString = Nothing
        cms2Item1.Text = oDataRsx.GetDataRsx("")

        cms2Item2.Name = "NotesVersionX"
        cms2Item2.AccessibleDescription = Nothing
        cms2Item2.AccessibleName = Nothing : cms2Item2.BackgroundImage = Nothing
        cms2Item2.Text = oDataRsx.GetDataRsx("")

        cms2Item3.Name = "ExcludeColumn"
        cms2Item3.AccessibleDescription = Nothing
        cms2Item3.AccessibleName = Nothing : cms2Item3.BackgroundImage = Nothing
        cms2Item3.Text = oDataRsx.GetDataRsx("dataBaseCube.excludeColumn")

        Return cms2
    End Function

    ''' <summary>
    ''' Opens DlgMc on the slot of the box that last had focus, then refreshes that slot's box and
    ''' label from the possibly edited row.
    ''' </summary>
    Private Sub cms2Item1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cms2Item1.Click
        Dim frmMc As New DlgMc(m_oDataSearchMc, indexTb)
        frmMc.ShowDialog()
        Select Case indexTb
            Case 0
                tbMc1.Text = setValueTb(indexTb)
            Case 1
                tbMc2.Text = setValueTb(indexTb)
            Case 2
                tbMc3.Text = setValueTb(indexTb)
            Case 3
                tbMc4.Text = setValueTb(indexTb)
            Case 4
                tbMc5.Text = setValueTb(indexTb)
            Case 5
                tbMc6.Text = setValueTb(indexTb)
            Case 6
                tbMc7.Text = setValueTb(indexTb)
            Case 7
                tbMc8.Text = setValueTb(indexTb)
            Case 8
                tbMc9.Text = setValueTb(indexTb)
            Case 9
                tbMc10.Text = setValueTb(indexTb)
        End Select

        labelMc(indexTb).Text = m_oDataSearchMc.creaMcLongLabel(MData.oDataMc, labelET, labelOU, labelPROXI, indexTb)
        frmMc.Dispose()
    End Sub

    ''' <summary>
    ''' Slot of the box that last got focus; read by cms2Item1_Click.
    ''' </summary>
    Private indexTb As Integer
    Private lastText As String

    ''' <summary>
    ''' One label per slot, sized by the constructor's ReDim.
    ''' </summary>
    Private labelMc() As System.Windows.Forms.Label

    ''' <summary>
    ''' Shared by all ten boxes: hides any open list, records the slot and moves lbMc just under the
    ''' focused box at its width.
    ''' </summary>
    Private Sub tbMc1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMc1.Enter, tbMc2.Enter, tbMc3.Enter, tbMc4.Enter, tbMc5.Enter, tbMc6.Enter, tbMc7.Enter, tbMc8.Enter, tbMc9.Enter, tbMc10.Enter
        lbMc.Visible = False
        indexTb = sender.Tag
        lbMc.Left = sender.Left
        lbMc.Top = sender.Top + sender.Height + 1
        lbMc.Width = sender.Width
    End Sub

    Private updateTb As Boolean
    ''' <summary>
    ''' Set by KeyDown and read by KeyPress, which fires afterwards, to tell navigation keys from
    ''' typed characters.
    ''' </summary>
    Private lastKeycode As Integer

    ''' <summary>
    ''' The box that last received a key; lbMc_Click writes the clicked suggestion into it.
    ''' </summary>
    Private lastTbMc As TextBox

    ''' <summary>
    ''' Copies the clicked suggestion into the last box, puts the caret at its end and empties the
    ''' list.
    ''' </summary>
    Private Sub lbMc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbMc.Click
        lbMc.Visible = False
        If IsNothing(lastTbMc) Then
            'rien
        Else
            lastTbMc.Clear()
            lastTbMc.Text = lbMc.SelectedItem
            lastTbMc.SelectionStart = lastTbMc.TextLength
        End If
        lbMc.Items.Clear()
    End Sub

    ''' <summary>
    ''' Up and Down move the suggestion selection inside its bounds and are swallowed so the caret
    ''' stays put. Enter copies the selection when there is one and is always swallowed. Tab copies
    ''' the selection but is not swallowed, so focus still moves on.
    ''' </summary>
    Private Sub tbMc1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbMc1.KeyDown, tbMc2.KeyDown, tbMc3.KeyDown, tbMc4.KeyDown, tbMc5.KeyDown, tbMc6.KeyDown, tbMc7.KeyDown, tbMc8.KeyDown, tbMc9.KeyDown, tbMc10.KeyDown
        lastTbMc = sender
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            If e.KeyCode = Keys.Up And lbMc.SelectedIndex > 0 Then
                lbMc.SelectedIndex = lbMc.SelectedIndex - 1
                e.Handled = True
            ElseIf e.KeyCode = Keys.Down And lbMc.SelectedIndex < lbMc.Items.Count - 1 Then
                lbMc.SelectedIndex = lbMc.SelectedIndex + 1
                e.Handled = True
            ElseIf e.KeyCode = Keys.Enter Then
                If lbMc.SelectedIndex >= 0 Then
                    sender.Text = lbMc.Items(lbMc.SelectedIndex)
                    lbMc.Visible = False
                    sender.SelectionStart = sender.TextLength
                End If
                e.Handled = True
            ElseIf e.KeyCode = Keys.Tab Then
                sender.Text = lbMc.Items(lbMc.SelectedIndex)
                lbMc.Visible = False
                sender.SelectionStart = sender.TextLength
            End If
        End If
        lastKeycode = e.KeyCode
    End Sub

    Private Sub tbMc1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbMc1.KeyPress, tbMc2.KeyPress, tbMc3.KeyPress, tbMc4.KeyPress, tbMc5.KeyPress, tbMc6.KeyPress, tbMc7.KeyPress, tbMc8.KeyPress, tbMc9.KeyPress, tbMc10.KeyPress
        ' Setting Handled to the validation result drops the character when the keyword tool says
        ' so.
        e.Handled = oMcTool.validationMotCle(ValidationFunction.cleanMC(e.KeyChar))
        lastTbMc = sender
        If lastKeycode = Keys.Up Or lastKeycode = Keys.Down Or lastKeycode = Keys.Enter Or lastKeycode = Keys.Tab Then
            'rien
        Else
            ' KeyPress fires before the box text changes, so the future text is built here as if
            ' the caret were at the end: "pa" plus "r" gives "par", and Backspace on "par" gives
            ' "pa".
            Dim beginText As String
            Dim indItem As Integer
            If lastKeycode = Keys.Back Then
                If Len(CStr(sender.Text)) > 0 Then
                    beginText = Strings.Left(sender.Text, Len(CStr(sender.Text)) - 1)
                Else
                    beginText = ""
                End If
            Else
                beginText = sender.Text & e.KeyChar
            End If
            Call setsuggestTb(beginText)

            ' FindString selects the first suggestion starting with the text, or -1 when none
            ' does.
            If beginText = BEGINTB Then
                indItem = -1
            Else
                indItem = lbMc.FindString(beginText)
            End If
            lbMc.SelectedIndex = indItem
        End If
    End Sub

    ''' <summary>
    ''' When the list is still open on leaving, the box takes the selected suggestion, or BEGINTB
    ''' when nothing is selected.
    ''' </summary>
    Private Sub tbMc1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMc1.Leave, tbMc2.Leave, tbMc3.Leave, tbMc4.Leave, tbMc5.Leave, tbMc6.Leave, tbMc7.Leave, tbMc8.Leave, tbMc9.Leave, tbMc10.Leave
        If lbMc.Visible Then
            If lbMc.SelectedIndex >= 0 Then
                sender.Text = lbMc.Items(lbMc.SelectedIndex)
            Else
                sender.Text = BEGINTB
            End If
        End If
    End Sub

    ''' <summary>
    ''' Filters dtMc with a LIKE on mcLabel plus the unusedMc clause, sorted by old_mcLabel, and
    ''' shows at most the first eleven matches.
    ''' </summary>
    Private Sub setsuggestTb(ByVal beginString As String)
        Dim likeString As String
        Dim foundMc As DataRow()
        If beginString = BEGINTB Then
            lbMc.Items.Clear()
            lbMc.Visible = False
        Else
            If lbMc.Visible = False Then
                lbMc.Visible = True
            End If

            likeString = Replace(beginString, "", "")
            If InStr(likeString, "") > 0 Then
                likeString = Replace(likeString, "", "")
            End If
            If InStr(likeString, "") > 0 Then
                likeString = Replace(likeString, "", "")
            End If
            If InStr(likeString, "") > 0 Then
                likeString = Replace(likeString, "", "")
            End If
            If InStr(likeString, "") > 0 Then
                likeString = Replace(likeString, "", "")
            End If
            If InStr(likeString, "") > 0 Then
                likeString = Replace(likeString, "", "")
            End If
            If InStr(likeString, "") > 0 Then
                likeString = Replace(likeString, "", "")
            End If

            ' The filter and sort stay on the shared DefaultView after this call.
            MData.oDataMc.dtMc.DefaultView.RowFilter = "mcLabel LIKE '%" & likeString & "%'" & MData.oDataMc.unusedMc & ""
            MData.oDataMc.dtMc.DefaultView.Sort = "[old_mcLabel] ASC"

            Dim liIndTo As Integer
            ' With 25 matches liIndTo is 10, so eleven items are shown; with 4 matches it is 3.
            ' With no match it is -1, the array is empty and the list is cleared.
            If MData.oDataMc.dtMc.DefaultView.Count < 11 Then
                liIndTo = MData.oDataMc.dtMc.DefaultView.Count - 1
            Else
                liIndTo = 10
            End If
            Dim mcList As String()
            ReDim mcList(liIndTo)
            For indFrom As Integer = 0 To liIndTo
                mcList(indFrom) = MData.oDataMc.dtMc.DefaultView(indFrom).Row("mcLabel")
            Next
            If mcList.Length > 0 Then
                ' One spare item height is added below the items.
                lbMc.Height = lbMc.ItemHeight * (mcList.Length + 1)
                lbMc.Items.Clear()
                lbMc.Items.AddRange(mcList)
            Else
                lbMc.Items.Clear()
            End If

            foundMc = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A row whose mcLabel is null shows NAME_DEFAULT; otherwise its mcLabel is matched, unquoted,
    ''' against old_mcLabel in dtMc and the first hit's mcKeyword is shown, or BEGINTB when nothing
    ''' matches.
    ''' </summary>
    Private Function setValueTb(ByVal indexTb As Object) As String

        Dim found As DataRow()

        If IsDBNull(m_oDataSearchMc.dt.Rows(indexTb).Item("mcLabel")) Then
            setValueTb = NAME_DEFAULT
        Else
            found = MData.oDataMc.dtMc.Select("[old_mcLabel] = " & m_oDataSearchMc.dt.Rows(indexTb).Item("mcLabel"))
            If found.Length > 0 Then
                setValueTb = found(0).Item("mcKeyword")
            Else
                setValueTb = BEGINTB
            End If
        End If

        Return setValueTb
    End Function

    ''' <summary>
    ''' Lets the user pick a saved search; on OK the search table's changes are pushed, the chosen
    ''' id becomes current and rows and boxes are reloaded.
    ''' </summary>
    Private Sub btnSearchChoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchChoice.Click
        Dim oDlgSearch As New DlgListeBind(m_oDataSearch.dt, "mcKeyword", "title")
        Call setCaption(oDlgSearch, oDataRsx.GetDataRsx("title"))

        oDlgSearch.Left = Me.Left + 20
        oDlgSearch.Top = Me.Top + 20

        oDlgSearch.ShowDialog()
        If oDlgSearch.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            m_oDataSearch.UpdateChange()
            idTSearch = oDlgSearch.lbChoix.SelectedValue
            Call initMc()
            Call updateTbMc()
        End If
        oDlgSearch.Dispose()
    End Sub

    ''' <summary>
    ''' Reloads the slots for id -1, padded to ten rows.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        idTSearch = -1
        Call initMc()
        Call updateTbMc()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The dialog closes only when the first box's text sorts after NAME_DEFAULT; otherwise the
        ' click does nothing and the form stays open.
        If tbMc1.Text > NAME_DEFAULT Then
            Call storeValueTb()
            Call Save()
            DialogResult = System.Windows.Forms.DialogResult.OK : Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Id of the search that was open when the dialog was created.
    ''' </summary>
    Private saveIdTSearch As Integer

    ''' <summary>
    ''' Reloads the starting search, or -1 when it cannot be loaded, then still writes the boxes
    ''' back and calls Save; Save adds a record only if that write-back changed a row.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If m_oDataSearchMc.getSearchMc(saveIdTSearch) Then
            idTSearch = saveIdTSearch
        Else
            idTSearch = -1
        End If

        Call initMc()
        Call updateTbMc()
        If tbMc1.Text > NAME_DEFAULT Then
            Call storeValueTb()
            Call Save()
        End If
        DialogResult = System.Windows.Forms.DialogResult.Cancel : Me.Close()
    End Sub

    ''' <summary>
    ''' Refreshes text and label text of the existing controls without creating new labels.
    ''' </summary>
    Public Sub updateTbMc()
        Call updateTbMci(tbMc1)
        Call updateTbMci(tbMc2)
        Call updateTbMci(tbMc3)
        Call updateTbMci(tbMc4)

        Call updateTbMci(tbMc5)
        Call updateTbMci(tbMc6)
        Call updateTbMci(tbMc7)
        Call updateTbMci(tbMc8)

        Call updateTbMci(tbMc9)
        Call updateTbMci(tbMc10)
    End Sub
    Public Sub updateTbMci(ByVal tb As TextBox)
        tb.Text = setValueTb(tb.Tag)
        labelMc(tb.Tag).Text = m_oDataSearchMc.creaMcLongLabel(MData.oDataMc, labelET, labelOU, labelPROXI, tb.Tag)
    End Sub

    ''' <summary>
    ''' Writes the ten boxes back to their rows in slot order.
    ''' </summary>
    Public Sub storeValueTb()
        Call storeValueTbi(tbMc1)
        Call storeValueTbi(tbMc2)
        Call storeValueTbi(tbMc3)
        Call storeValueTbi(tbMc4)

        Call storeValueTbi(tbMc5)
        Call storeValueTbi(tbMc6)
        Call storeValueTbi(tbMc7)
        Call storeValueTbi(tbMc8)

        Call storeValueTbi(tbMc9)
        Call storeValueTbi(tbMc10)
    End Sub

    ''' <summary>
    ''' Looks up the box text as an exact mcKeyword in dtMc, doubling quotes so a keyword with an
    ''' apostrophe still forms a valid filter. On a match, a null row keyword takes the found
    ''' keyword, and a row with the same keyword takes the found mcLabel; a different keyword is
    ''' left as is. Returns True whenever a match exists.
    ''' </summary>
    Private Function storeValueTbi(ByVal tb As TextBox) As Boolean
        Dim foundMc As DataRow() = Nothing : storeValueTbi = False
        If tb.Text > BEGINTB Then
            foundMc = MData.oDataMc.dtMc.Select("mcKeyword = '" & tb.Text.Replace("'", "''") & "'")
            If IsNothing(foundMc) Then
                'rien
            ElseIf foundMc.Length > 0 Then
                storeValueTbi = True
                If IsDBNull(m_oDataSearchMc.dt.Rows(tb.Tag)("mcKeyword")) Then
                    m_oDataSearchMc.dt.Rows(tb.Tag)("mcKeyword") = foundMc(0).Item("mcKeyword")
                ElseIf m_oDataSearchMc.dt.Rows(tb.Tag)("mcKeyword") = foundMc(0).Item("mcKeyword") Then
                    m_oDataSearchMc.dt.Rows(tb.Tag)("mcLabel") = foundMc(0).Item("mcLabel")
                End If
            End If
        End If

        ' Without a match, the row's mcCode is set to null unless it is null already.
        If storeValueTbi Then
            'rien
        Else
            If IsDBNull(m_oDataSearchMc.dt.Rows(tb.Tag)("mcCode")) Then
                'rien
            Else
                m_oDataSearchMc.dt.Rows(tb.Tag)("mcCode") = DBNull.Value
            End If
        End If
        If IsNothing(foundMc) Then
            'rien
        Else
            foundMc = Nothing
        End If
    End Function

    ''' <summary>
    ''' GetChanges is read before pruning, so bMcIsSelected reflects only the write-back edits.
    ''' Always returns True.
    ''' </summary>
    Public Function Save() As Boolean
        Dim foundMc As DataTable : Dim bMcIsSelected As Boolean : Save = True : bMcIsSelected = False
        Dim nbMcKeep As Integer
        foundMc = m_oDataSearchMc.dt.GetChanges()

        If IsNothing(foundMc) Then
            'rien
        ElseIf foundMc.Rows.Count > 0 Then
            bMcIsSelected = True
        End If

        ' Keeps rows that have a keyword and an mcLabel of 0 and deletes the rest; with keywords
        ' only in slots 0 and 1, rows 2 to 9 go. Walking down from the last slot keeps lower
        ' indexes valid if a deletion removes a row.
        For mcIndex As Integer = mcMax - 1 To 0 Step -1
            If IsDBNull(m_oDataSearchMc.dt.Rows(mcIndex).Item("mcKeyword")) Then
                m_oDataSearchMc.dt.Rows(mcIndex).Delete()
            ElseIf m_oDataSearchMc.dt.Rows(mcIndex).Item("mcLabel") = 0 Then
                nbMcKeep = 1
            Else
                m_oDataSearchMc.dt.Rows(mcIndex).Delete()
            End If
        Next

        If bMcIsSelected Then
            ' When rows remain, the pruning is committed, a label is composed from them with the
            ' ET and OU words, a new search is added and its id used for the keyword rows, which
            ' are saved and reloaded. When changes existed but every row was pruned, neither
            ' branch runs and the deletions stay pending.
            If m_oDataSearchMc.dt.Select("", "", DataViewRowState.CurrentRows).Length > 0 Then
                m_oDataSearchMc.dt.AcceptChanges()
                Dim mcLabel As String = m_oDataSearchMc.creaLabel(MData.oDataMc, oDataRsx.GetDataRsx("dlgMcBuild.labelET"), oDataRsx.GetDataRsx("dlgMcBuild.labelOU"))

                idTSearch = m_oDataSearch.add(mcLabel)
                m_oDataSearchMc.addMc(idTSearch)
                m_oDataSearchMc.UpdateChange()
                m_oDataSearchMc.getSearchMc(idTSearch)
            End If
        Else
            m_oDataSearchMc.dt.AcceptChanges()
        End If
    End Function

    ' Text of a keyword box left empty, and of a row with no keyword.
    Private Const BEGINTB As String = ""
    Private Const NAME_DEFAULT As String = ""

    ''' <summary>
    ''' The licence check with the complementary key of frmMlv: the licence library validates the
    ''' activation key against the computer key and id.
    ''' </summary>
    Public Shared Function ValidKeyMess(ByVal valQ As Projet2LibUtil.CValQ, ByVal activationKey As String, ByVal computerKey As String, ByVal computerID As String, ByRef needsActivation As Boolean, ByRef message As String) As Boolean
        ' needsActivation and message are filled by ackeol and returned to the caller by
        ' reference.
        Return valQ.ackeol(activationKey, computerKey, computerID, needsActivation, message)
    End Function

    ''' <summary>
    ''' True when the licence opens a session for more than one user.
    ''' </summary>
    Public Shared Function estMultiUtilisateur(ByVal valQ As Projet2LibUtil.CValQ) As Boolean
        ' A licence for 1 user gives False; 5 users gives True.
        Return frmSettings.getNbUtilisateurs(valQ) > 1
    End Function
End Class
