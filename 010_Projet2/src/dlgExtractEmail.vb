' Lets the user pick one visible text column from the grid column collection passed to the
' constructor, and returns that column's data property name in ColName. The Load handler fills
' ListBox1 with header texts and, in the same order, alColFromInd with property names, so a list
' index maps straight to a name. OK asks for confirmation first; Cancel clears ColName.
Imports myDoc3DLibrary.myDoc3DConst
Imports Projet2Library

Public Class DlgExtractEmail

    Public ColName As String
    Dim oDataRsx As DataRsx
    Dim m_Columns As DataGridViewColumnCollection
    ''' <summary>
    ''' Kept parallel to ListBox1.Items: entry i holds the DataPropertyName of the column shown at
    ''' list index i.
    ''' </summary>
    Dim alColFromInd As ArrayList
    Dim oDlgQuestion As DlgQuestion

    Public Sub New(ByRef Columns As DataGridViewColumnCollection)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.TopMost = True
        Me.Icon = My.Resources.myDoc3D_icon
        m_Columns = Columns
        Dim GpName As String = My.Resources.ResourceManager.BaseName
        ' Message texts are looked up by this form's name in the current application culture.
        oDataRsx = New DataRsx(GpName.ToLower, Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If ListBox1.SelectedIndex > -1 Then
            ' Replace with start 1 and count -1 substitutes every "{0}" in the message with the
            ' selected header text.
            oDlgQuestion = New DlgQuestion(Me.Text, Replace(oDataRsx.GetDataRsx(11504001), "{0}", CStr(ListBox1.Items.Item(ListBox1.SelectedIndex)), 1, -1, CompareMethod.Binary), True)
            oDlgQuestion.ShowDialog()
            ' Any answer other than OK leaves this dialog open and ColName unchanged.
            If oDlgQuestion.DialogResult <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' Relies on alColFromInd having been filled in list order by the Load handler.
            ColName = CStr(alColFromInd(ListBox1.SelectedIndex))
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' With nothing selected, only a message is shown and the dialog stays open.
            oDlgQuestion = New DlgQuestion(Me.Text, oDataRsx.GetDataRsx(11504002), False)
            oDlgQuestion.ShowDialog()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ColName = Nothing
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgExtractEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        alColFromInd = New ArrayList
        ListBox1.BeginUpdate()
        For i As Integer = 0 To m_Columns.Count - 1
            If m_Columns(i).Visible Then
                ' Attachment and sender columns are skipped, and only String-typed columns are
                ' offered.
                If (m_Columns(i).DataPropertyName <> dbAttach And
                            m_Columns(i).DataPropertyName <> COL_From And
                            m_Columns(i).ValueType.Name = "String") Then
                    ListBox1.Items.Add(m_Columns(i).HeaderText)
                    alColFromInd.Add(m_Columns(i).DataPropertyName)
                End If
            End If
        Next
        ListBox1.EndUpdate()
    End Sub

    ' Proxies (key1 Xor key2 = 1): the number of rows.
    Friend Shared Function CountRows(ByVal rows As DataRowCollection, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return rows.Count
    End Function
    Friend Shared Function GetRowCount(ByVal rows As DataRowCollection, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return rows.Count
    End Function

    ' Named stand-ins for lost constants: the columns never offered, the attachments and the sender.
    Private Const dbAttach As String = "Attach"
    Private Const COL_From As String = "From"
End Class
