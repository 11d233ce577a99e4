' Edits one row of a search table as a modal dialog: a type combo, a proxi field and an order
' checkbox are data-bound to that row, while five text fields show names looked up in
' MData.oDataMc.dtMc by the ids stored in the row. While typing in a name field, a shared list box
' under the field suggests up to ten names that start with the typed text, and the arrow, Enter
' and Tab keys pick from it. On OK, each field's text is turned back into an id, or DBNull when no
' name matches. Both OK and Cancel detach the bindings before closing.
Imports Projet2Library

Public Class DlgMc
    Private m_oDataSearchMc As DataSearchMc
    Private ep1 As ErrorProvider
    Private oDataRsx As DataRsx
    Dim oMcTool As McTool
    ''' <summary>
    ''' Row of m_oDataSearchMc.dt that both the bindings and the lookups in setValueTb and
    ''' storeValueTb work on.
    ''' </summary>
    Dim m_indexDt As Integer
    Dim indexTb As Integer
    Dim lastText As String
    ''' <summary>
    ''' Set in KeyDown, which runs before KeyPress for the same key, so KeyPress can tell which key
    ''' produced its character.
    ''' </summary>
    Dim lastKeycode As Integer

    Sub New(ByVal oDataSearchMc As DataSearchMc, ByVal indexDt As Integer)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' m_indexDt must be assigned before initTbMc, because setValueTb reads that row.
        m_oDataSearchMc = oDataSearchMc
        m_indexDt = indexDt

        ep1 = New ErrorProvider
        ep1.BlinkRate = 200

        Dim frm As Object
        oDataRsx = New DataRsx(My.Resources.ResourceManager.BaseName.ToString, Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))

        oMcTool = New McTool()
        frm = m_oDataSearchMc.dt.Rows(0)("Form")
        ' Only these three controls are bound; the five name fields are filled by initTbMc and
        ' written back by OK_Button_Click instead.
        cbTypeMc.DataBindings.Add(My.MySettings.Default.MC_DESCRIPTION_NAME, m_oDataSearchMc.dt, My.MySettings.Default.TABLE_REF_MC_TYPERRI_NAME)
        tbProxi.DataBindings.Add(My.MySettings.Default.TEXT_BINDING_NAME, m_oDataSearchMc.dt, My.MySettings.Default.REF_MC_PROXI_NAME)
        chbOrdre.DataBindings.Add(My.MySettings.Default.ISORDER_BINDING_NAME, m_oDataSearchMc.dt, My.MySettings.Default.REF_MC_ISORDER_NAME)
        initTbMc()
        indexTb = -1
        ' Moves the bound controls to the same row that m_indexDt points at.
        Me.BindingContext(m_oDataSearchMc.dt).Position = indexDt
    End Sub

    Private Sub dlgSearchMc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Passing the empty-string setting makes setsuggestTb clear and hide the suggestion list.
        setsuggestTb(My.MySettings.Default.EMPTY_STRING_NAME)
    End Sub
    Private Sub DlgMc_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        oMcTool = Nothing
        ep1.Dispose()
    End Sub

#Region "binding textbox mc"

    Public Sub initTbMc()
        ' Every field gets 0 as its Tag, so tbMc1_Enter reads 0 for each of them.
        initTbMci(0, tbMc1, My.MySettings.Default.REF_MC1_NAME)
        initTbMci(0, tbMc2, My.MySettings.Default.REF_MC2_NAME)
        initTbMci(0, tbMc3, My.MySettings.Default.REF_MC3_NAME)
        initTbMci(0, tbMc4, My.MySettings.Default.REF_MC4_NAME)
        initTbMci(0, tbMc5, My.MySettings.Default.REF_MC5_NAME)
    End Sub

    Public Sub initTbMci(ByVal indTb As Integer, ByVal tb As TextBox, ByVal KeyValue As String)
        tb.Text = setValueTb(indTb, KeyValue)
        tb.Tag = indTb
    End Sub
    ''' <summary>
    ''' Reads the id in column KeyValue of the current row and returns the MCS name of the first
    ''' dtMc row with that id. A DBNull id gives DBNull.Value.ToString, and an id with no match
    ''' gives the empty-string setting.
    ''' </summary>
    Private Function setValueTb(ByVal indexTb As Integer, ByVal KeyValue As String) As String
        Dim result As String
        Dim dr() As DataRow
        If IsDBNull(m_oDataSearchMc.dt.Rows(m_indexDt)(KeyValue)) Then
            result = System.DBNull.Value.ToString
        Else
            dr = MData.oDataMc.dtMc.Select(My.MySettings.Default.REF_MC_ID_NAME & " = " & m_oDataSearchMc.dt.Rows(m_indexDt)(KeyValue))
            If dr.Length > 0 Then
                result = CStr(dr(0)(My.MySettings.Default.MC_MCS_NAME))
            Else
                result = My.MySettings.Default.EMPTY_STRING_NAME
            End If
        End If
        Return result
    End Function
    ''' <summary>
    ''' Reverse of setValueTb: finds the dtMc row whose MCS name equals the field's text and stores
    ''' its id in column KeyValue. Returns False and stores DBNull when there is no match.
    ''' </summary>
    Private Function storeValueTb(ByVal tb As TextBox, ByVal KeyValue As String) As Boolean
        Dim ok As Boolean = False
        Dim dr() As DataRow
        If tb.Text > System.DBNull.Value.ToString Then
            ' Doubling quotes keeps the filter valid; for the text O'Neil the filter becomes
            ' name='O''Neil'.
            dr = MData.oDataMc.dtMc.Select(My.MySettings.Default.MC_MCS_NAME & "='" & Replace(tb.Text, "'", "''") & "'")
            If Not IsNothing(dr) AndAlso dr.Length > 0 Then
                ok = True
                m_oDataSearchMc.dt.Rows(m_indexDt)(KeyValue) = dr(0)(My.MySettings.Default.REF_MC_ID_NAME)
            End If
        End If
        If Not ok Then
            m_oDataSearchMc.dt.Rows(m_indexDt)(KeyValue) = System.DBNull.Value
        End If
        Return ok
    End Function
#End Region

    Private Sub tbMc1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMc1.Enter, tbMc2.Enter, tbMc3.Enter, tbMc4.Enter, tbMc5.Enter

        ' Tag holds whatever initTbMci stored for this field.
        indexTb = CInt(sender.Tag)
        'convert location in parent container
        lbxMc.Left = sender.Left
        ' Places the one shared list box just under whichever field got focus, at the same width.
        lbxMc.Top = sender.Top + sender.Height + 1
        lbxMc.Width = sender.width
    End Sub

    Private Sub tbMc1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbMc1.KeyDown, tbMc2.KeyDown, tbMc3.KeyDown, tbMc4.KeyDown, tbMc5.KeyDown
        ' Up and Down move the selection but stop at the first and last item, and they are marked
        ' handled so the caret does not move.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            If e.KeyCode = Keys.Up And lbxMc.SelectedIndex > 0 Then
                lbxMc.SelectedIndex = lbxMc.SelectedIndex - 1
                e.Handled = True
            ElseIf e.KeyCode = Keys.Down And lbxMc.SelectedIndex < lbxMc.Items.Count - 1 Then
                lbxMc.SelectedIndex = lbxMc.SelectedIndex + 1
                e.Handled = True
            ElseIf e.KeyCode = Keys.Enter Then
                If lbxMc.SelectedIndex >= 0 Then
                    sender.Text = lbxMc.Items(lbxMc.SelectedIndex)
                    lbxMc.Visible = False
                    sender.SelectionStart = sender.TextLength
                End If
                ' Enter is marked handled even when nothing is selected; then the text is left as
                ' it is.
                e.Handled = True
            ElseIf e.KeyCode = Keys.Tab Then
                ' Tab copies the selected suggestion and is not marked handled, so focus still
                ' moves on.
                sender.Text = lbxMc.Items(lbxMc.SelectedIndex)
                lbxMc.Visible = False
                sender.SelectionStart = sender.TextLength
            End If
        End If
        lastKeycode = e.KeyCode
    End Sub
    Private Sub tbMc1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbMc1.KeyPress, tbMc2.KeyPress, tbMc3.KeyPress, tbMc4.KeyPress, tbMc5.KeyPress
        Dim index As Integer
        Dim stringSearch As String
        e.KeyChar = oMcTool.getAsciiChar(e.KeyChar)
        ' Keys already handled in KeyDown must not restart the search.
        If lastKeycode = Keys.Up Or lastKeycode = Keys.Down Or lastKeycode = Keys.Enter Then Exit Sub

        ' KeyPress runs before the text box changes, so the search text is built by hand: with
        ' "ab" in the box, typing c searches "abc", and Backspace searches "a".
        If lastKeycode <> Keys.Back Then
            stringSearch = sender.Text & e.KeyChar
        Else
            If Len(CStr(sender.Text)) > 0 Then
                stringSearch = Strings.Left(CStr(sender.Text), Len(CStr(sender.Text)) - 1)
            Else
                stringSearch = My.MySettings.Default.EMPTY_STRING_NAME
            End If
        End If
        setsuggestTb(stringSearch)
        ' A blank search gives index -1, so nothing is selected.
        If stringSearch = System.DBNull.Value.ToString Then
            index = -1
        Else
            index = lbxMc.FindString(stringSearch)
        End If
        lbxMc.SelectedIndex = index

    End Sub
    Private Sub tbMc1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMc1.Leave, tbMc2.Leave, tbMc3.Leave, tbMc4.Leave, tbMc5.Leave
        ' Leaving the field commits the selected suggestion, or blanks the text if none is
        ' selected, but only while the list is shown.
        If lbxMc.Visible Then
            If lbxMc.SelectedIndex >= 0 Then
                sender.Text = lbxMc.Items(lbxMc.SelectedIndex)
            Else
                sender.Text = ""
            End If
            lbxMc.Visible = False
        End If

    End Sub
    'si init etle select du dt de recherche est null et rempli la listbox
    Private Sub setsuggestTb(ByVal beginString As String)
        Dim stringMc() As String
        ' An empty prefix hides the list instead of listing every name.
        If beginString = My.MySettings.Default.EMPTY_STRING_NAME Then
            lbxMc.Items.Clear()
            lbxMc.Visible = False
            Exit Sub
        End If
        If Not lbxMc.Visible Then lbxMc.Visible = True
        Dim mcDt() As DataRow
        Dim max As Integer
        mcDt = MData.oDataMc.dtMc.Select(My.MySettings.Default.MC_MCS_NAME & " LIKE '" & Replace(beginString, "'", "''") & "%'")
        ' At most ten matches are shown; with 25 matches max is 9, and with 0 matches max is -1,
        ' which gives an empty array.
        If mcDt.Length >= 10 Then
            max = 9
        Else
            max = mcDt.Length - 1
        End If
        Dim i As Integer
        ReDim stringMc(max)
        For i = 0 To max
            stringMc(i) = CStr(mcDt(i)(My.MySettings.Default.MC_MCS_NAME))
        Next
        If stringMc.Length > 0 Then
            ' The height leaves one spare row: three matches give a list four items tall.
            lbxMc.Height = lbxMc.ItemHeight * (stringMc.Length + 1)
            lbxMc.Items.Clear()
            lbxMc.Items.AddRange(stringMc)
        Else
            lbxMc.Items.Clear()
        End If

        mcDt = Nothing
    End Sub

#Region "Commandes"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Each field's text is written back to its id column before the bindings are removed and
        ' the dialog closes.
        storeValueTb(tbMc1, My.MySettings.Default.REF_MC1_NAME)
        storeValueTb(tbMc2, My.MySettings.Default.REF_MC2_NAME)
        storeValueTb(tbMc3, My.MySettings.Default.REF_MC3_NAME)
        storeValueTb(tbMc4, My.MySettings.Default.REF_MC4_NAME)
        storeValueTb(tbMc5, My.MySettings.Default.REF_MC5_NAME)
        clearBindings(m_oDataSearchMc.dt)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        clearBindings(m_oDataSearchMc.dt)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub clearBindings(ByVal dtBinding As DataTable)
        ' Goes from the last index down to 0, so the loop stays valid if clearing a control's
        ' bindings makes this collection shorter.
        For i As Integer = Me.BindingContext(dtBinding).Bindings.Count - 1 To 0 Step -1
            Me.BindingContext(dtBinding).Bindings(i).Control.DataBindings.Clear()
        Next

    End Sub

#End Region
    Private Sub cbTypeMc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTypeMc.SelectedIndexChanged
        Dim newWidth As Integer
        newWidth = Me.Width
        ' Index 0 shows a single field (tbMc1) and hides the other four, the proxi field and the
        ' order box. Any other index shows all of them.
        If cbTypeMc.SelectedIndex = 0 Then
            lbMc.Visible = True
            lbMcs.Visible = False
            tbMc2.Visible = False
            tbMc3.Visible = False
            tbMc4.Visible = False
            tbMc5.Visible = False
            lbProxi.Visible = False
            tbProxi.Visible = False
            chbOrdre.Visible = False
            Me.Width = tbMc1.Left + tbMc1.Width + 20
            ' Moves the form right by half of the width it lost, so its centre stays in place:
            ' going from 400 to 300 wide adds 50 to Left.
            Me.Left = Me.Left + (newWidth - Me.Width) / 2
        Else
            lbMc.Visible = False
            lbMcs.Visible = True
            tbMc2.Visible = True
            tbMc3.Visible = True
            tbMc4.Visible = True
            tbMc5.Visible = True
            lbProxi.Visible = True
            tbProxi.Visible = True

            chbOrdre.Visible = True
            Me.Width = lbOrdre.Left + lbOrdre.Width + 20
            ' Moves the form left by half of the width it gained, so its centre stays in place.
            Me.Left = Me.Left - (Me.Width - newWidth) / 2
        End If

    End Sub

End Class
