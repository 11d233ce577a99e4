Imports Projet2Library
''' <summary>
''' Class to prompt selection into module value to given table.
''' </summary>
''' <remarks>
''' Door instanciation, table listed is given into constructor match Data Table and Column Display : 
''' DlgListeBind(<b>Data.DataTable</b> dtSearch, <b>String</b> DisplayColumn, <b>String</b> ValueColumn).
''' </remarks>
Public Class DlgListeBind
    Private bs As BindingSource
    Private m_dtSearch As Data.DataTable
    Private m_ValueColumn As String

    ''' <summary>
    ''' Class constructor.
    ''' </summary>
    ''' <param name="dtSearch">Display and choice table</param>
    ''' <param name="DisplayColumn">Column to display value</param>
    ''' <param name="ValueColumn">Column to return value</param>
    ''' <remarks>
    ''' With DisplayColumn = ValueColumn if value is both return and displayed
    ''' </remarks>
    Public Sub New(ByVal dtSearch As Data.DataTable, ByVal DisplayColumn As String, ByVal ValueColumn As String)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel d'InitializeComponent().
        setForm(Me, True)
        Icon = My.Resources.myDoc3D_icon
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)

        m_dtSearch = dtSearch
        m_ValueColumn = ValueColumn

        Dim bs As New BindingSource
        bs.DataSource = m_dtSearch
        lbChoix.DataSource = bs
        lbChoix.DisplayMember = DisplayColumn
        lbChoix.ValueMember = ValueColumn

        If lbChoix.Items.Count > 0 Then
            ' With MultiExtended selection, setting SelectedIndex adds to the current selection,
            ' so clear it first to leave only the last entry selected.
            lbChoix.SelectedItems.Clear()
            lbChoix.SelectedIndex = lbChoix.Items.Count - 1
            ' Scroll the list so the selected last entry is visible.
            lbChoix.TopIndex = lbChoix.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' To turn double click into close event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lbChoix_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbChoix.DoubleClick
        ' Set DialogResult before Close so ShowDialog returns OK to the caller.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' To turn click into close event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Only this path passes the table to updateDataTable. Double-click and Cancel close
        ' without calling it.
        updateDataTable(m_dtSearch)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' To turn click into cancel & close event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Delete seleted listitems from table.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SupprimerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupprimerToolStripMenuItem.Click
        If lbChoix.SelectedIndices.Count = 1 Then
            Dim row As DataRow = m_dtSearch.Select(m_ValueColumn & "='" & lbChoix.SelectedValue & "'")(0)
            Dim i As Integer = m_dtSearch.Rows.IndexOf(row)
            Dim id As Integer = CInt(m_dtSearch.Rows(i).Item("ID"))
            m_dtSearch.Rows(i).Delete()
        ElseIf lbChoix.SelectedIndices.Count > 1 Then
            ' Collect the selected indices before deleting anything, because deleting changes both
            ' the item list and the selection.
            Dim Idx(lbChoix.SelectedIndices.Count - 1) As Integer
            Dim j As Integer = 0
            For i As Integer = 0 To lbChoix.Items.Count - 1
                If lbChoix.GetSelected(i) Then
                    Idx(j) = i
                    j += 1
                End If
            Next
            ' Delete from the highest index down. The bound view drops rows as they are deleted,
            ' so later items shift up, but lower indices still point at the same entries.
            For i As Integer = Idx.Length - 1 To 0 Step -1
                Dim row As DataRow = m_dtSearch.Select(m_ValueColumn & "='" & CType(lbChoix.Items(Idx(i)), DataRowView)(m_ValueColumn) & "'")(0)
                Dim k As Integer = m_dtSearch.Rows.IndexOf(row)
                ' Delete() marks an existing row as Deleted and removes a newly added row
                ' outright.
                m_dtSearch.Rows(k).Delete()
            Next
        End If
    End Sub

    ' Proxy (key1 Xor key2 = 5): a choice set back to all documents.
    Friend Shared Sub ResetDocChoice(ByVal oDocChoice As DocChoice, ByVal resetDates As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        oDocChoice.init(resetDates)
    End Sub

    ' Proxy (key1 Xor key2 = 53): the keyword list loaded.
    Friend Shared Sub LoadMcAl(ByVal oDataMc As DataMc, ByVal key1 As Integer, ByVal key2 As Integer)
        oDataMc.getMcAl()
    End Sub
End Class
