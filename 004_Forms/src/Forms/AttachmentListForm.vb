' Shows a caller-supplied ArrayList as a pick list, copies the selected entry to the clipboard,
' and, unless the mode value is 1, deletes entries from that same list. Deletions change the
' caller's list in place and set ImportCompleted, which Cancel clears; OK and Cancel set
' DialogResult before closing.
Imports System.Windows.Forms
Namespace Forms
Public Class AttachmentListForm
    Public ImportCompleted As Boolean = False
    Private listFolder As ArrayList
    Dim wValueEntry As Integer
    Public Sub New(ByVal ValueEntry As Integer, ByVal ListeFolder As ArrayList)


        ' cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.ShowIcon = True
        Me.Icon = Global.My.Resources.Resources.GetIcon

        wValueEntry = ValueEntry
        Me.listFolder = ListeFolder

        ItemsList.DataSource = listFolder
        ' Mode 1 hides the delete command, so the list cannot be edited from this form.
        If wValueEntry = 1 Then
            DeleteItem.Visible = False
        End If

    End Sub


    Public Sub New(ByVal ValueEntry As Integer, ByVal ListeFolder As ArrayList, ByVal value As Object)


        ' cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.ShowIcon = True
        Me.Icon = Global.My.Resources.Resources.GetIcon

        wValueEntry = ValueEntry
        Me.listFolder = ListeFolder

        ItemsList.DataSource = listFolder
        If Not (value Is Nothing) Then
            ' IndexOf gives -1 when value is absent, which leaves no item selected.
            Me.ItemsList.SelectedIndex = Me.listFolder.IndexOf(value)

        End If
        If wValueEntry = 1 Then
            DeleteItem.Visible = False
        End If

    End Sub

    Private Sub frmLANNEVEL_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Drops only this form's reference; the caller's list keeps any deletions.
        listFolder = Nothing
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub SupprimerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteItem.Click

        listFolder.Remove(ItemsList.SelectedItem)
        ' An ArrayList raises no change notifications, so the source is cleared and reassigned to
        ' force the control to show the removal.
        ItemsList.DataSource = Nothing
        ItemsList.DataSource = listFolder
        ImportCompleted = True

    End Sub

    Private Sub CopierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyItem.Click
        Dim selectedText As String = CStr(ItemsList.SelectedItem)
        ' With nothing selected the text is Nothing, which VB compares equal to "", so the
        ' clipboard is left unchanged.
        If selectedText <> "" Then
            Clipboard.SetText(selectedText)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        ImportCompleted = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
