' Shows a caller-supplied ArrayList of values in a list box. The user can copy the selected value
' to the clipboard or, unless code is 1, delete it. The list box is bound to the caller's own
' ArrayList, so a deletion removes the value from that object itself. After the dialog closes, the
' caller reads DialogResult and supItem.
Imports Projet2Library
Imports Projet2LibScan

Public Class DlgListeValues

    ''' <summary>
    ''' Becomes True after any deletion and is reset to False by Cancel, even though deleted values
    ''' stay removed from the caller's list.
    ''' </summary>
    Public supItem As Boolean = False
    Private m_listPwd As ArrayList
    Private m_code As Integer

    Public Sub New(ByVal code As Integer, ByVal listPwd As ArrayList)

        InitializeComponent()

        Me.KeyPreview = True
        Me.Icon = My.Resources.myDoc3D_icon
        Me.StartPosition = FormStartPosition.CenterParent
        setButton(btnOk)
        setButton(btnCancel)
        m_code = code
        m_listPwd = listPwd
        ListBox1.DataSource = m_listPwd

        ' Code 1 hides the delete menu item, making the list view-only apart from copying.
        If (m_code = 1) Then
            SupprimerToolStripMenuItem.Visible = False
        End If
    End Sub

    Public Sub New(ByVal code As Integer, ByVal listPwd As ArrayList, ByVal selectedValue As Object)

        InitializeComponent()

        Me.KeyPreview = True
        Me.Icon = My.Resources.myDoc3D_icon
        Me.StartPosition = FormStartPosition.CenterParent
        setButton(btnOk)
        setButton(btnCancel)
        m_code = code
        m_listPwd = listPwd

        ListBox1.DataSource = m_listPwd
        ' A DBNull value keeps the list box's default selection. A value that is not in the list
        ' gives IndexOf -1, which clears the selection.
        If (Not IsDBNull(selectedValue)) Then
            ListBox1.SelectedIndex = m_listPwd.IndexOf(selectedValue)
        End If

        If (m_code = 1) Then
            SupprimerToolStripMenuItem.Visible = False
        End If
    End Sub


    Private Sub DlgListeValues_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        m_listPwd = Nothing

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub SupprimerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupprimerToolStripMenuItem.Click

        m_listPwd.Remove(ListBox1.SelectedValue)
        ' Clearing DataSource before binding it again forces a rebind, because an ArrayList sends
        ' no change notifications and rebinding the same object would not refresh the items.
        ListBox1.DataSource = Nothing
        ListBox1.DataSource = m_listPwd
        supItem = True

    End Sub

    Private Sub CopierToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopierToolStripMenuItem.Click
        ' With an empty list nothing is selected, so nothing is copied.
        If ListBox1.SelectedValue IsNot Nothing Then
            Clipboard.SetText(CStr(ListBox1.SelectedValue))
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        supItem = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ' Proxy (key1 Xor key2 = 68): the two choices select the same documents.
    Friend Shared Function IsSameChoice(ByVal choice1 As Projet2Library.DocChoice, ByVal choice2 As Projet2Library.DocChoice, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return choice1.isEqualTo(choice2)
    End Function
End Class
