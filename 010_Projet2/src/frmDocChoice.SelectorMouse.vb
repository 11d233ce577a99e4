' Keeps the document-choice object in step with the grid selection. Clicking dgr5, or moving
' through it with Up/Down, copies the selected row's class-2 id into m_oDocChoice and
' preferedidTdocClass2. A left mouse release on the grids or their labels calls refreshData with
' level 1 or 2, then refreshTableaux. selectPreferedTypeDoc restores the preferred type and class
' ids when the form is used neither as a dialog nor as a control.
Partial Public Class frmDocChoice
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The click only stores the id; the refresh for dgr5 comes from the MouseUp handler that calls
    ''' refreshData(2).
    ''' </summary>
    Private Sub dgr5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgr5.Click
        If DirectCast(sender, DataGridView).SelectedRows.Count > 0 Then
            ' Only the first selected row is read, from the column named by
            ' My.Settings.sIdTDocClass2.
            m_oDocChoice.idTDocClass2 = CInt(dgr5.Rows(DirectCast(sender, DataGridView).SelectedRows(0).Index).Cells(My.Settings.sIdTDocClass2).Value)
            preferedidTdocClass2 = m_oDocChoice.idTDocClass2
        End If
    End Sub

    Private Sub dgr5_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgr5.KeyUp
        If (DirectCast(sender, DataGridView).SelectedRows.Count = 1) Then
            ' Other keys leave the stored id and the displayed data unchanged.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                m_oDocChoice.idTDocClass2 = CInt(dgr5.Rows(DirectCast(sender, DataGridView).SelectedRows(0).Index).Cells(My.Settings.sIdTDocClass2).Value)
                preferedidTdocClass2 = m_oDocChoice.idTDocClass2
                refreshData(2)
                refreshTableaux()
            End If
        End If
    End Sub

    Private Sub LbGrd1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbGrd1.MouseUp _
    , LbGrd2.MouseUp _
    , LbGrd3.MouseUp _
    , LbGrd4.MouseUp _
    , LbGrd5.MouseUp _
    , LbGrd21.MouseUp
        If e.Button = MouseButtons.Left Then
            refreshData(1)
            refreshTableaux()
        End If
    End Sub

    Private Sub dgr1_MouseUp1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgr1.MouseUp, dgr2.MouseUp, dgr21.MouseUp
        If e.Button = MouseButtons.Left Then
            refreshData(1)
            refreshTableaux()
        End If
    End Sub
    Private Sub dgr1_MouseUp2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgr3.MouseUp, dgr4.MouseUp, dgr5.MouseUp
        If e.Button = MouseButtons.Left Then
            refreshData(2)
            refreshTableaux()
        End If
    End Sub
    Private Sub selectPreferedTypeDoc()
        If Not (Me.m_useAsDlg Or Me.m_useAsCtrl) Then
            ' The class ids are overwritten only when the preferred type differs from the current
            ' one.
            If preferedidTdocType <> m_oDocChoice.idTDocType Then
                m_oDocChoice.idTDocType = preferedidTdocType
                m_oDocChoice.idTDocClass1 = preferedidTdocClass1
                m_oDocChoice.idTDocClass2 = preferedidTdocClass2
            End If
        End If
    End Sub

End Class
