''' <summary>
''' Placing and closing of the dialogs (DlgClose, DlgDatesChoice).
''' </summary>
Module MDialog

    ''' <summary>
    ''' Centres the form on the screen, or with False on its owner.
    ''' </summary>
    Public Sub frmCenter(ByVal frm As Form, ByVal onScreen As Boolean)
        frm.StartPosition = If(onScreen, FormStartPosition.CenterScreen, FormStartPosition.CenterParent)
    End Sub

    Public Sub setResult(ByVal frm As Form, ByVal result As DialogResult)
        frm.DialogResult = result
    End Sub

    ''' <summary>
    ''' Remembers where the dialogs it places were closed.
    ''' </summary>
    Friend ReadOnly oForm As New LastClosedForm

    Friend Class LastClosedForm
        Private m_location As Point
        Private m_known As Boolean

        ''' <summary>
        ''' Opens the form where the last form it placed was closed; with remember, this form's
        ''' own closing place is kept for the next one.
        ''' </summary>
        Public Sub setStartPosFromLastClosedForm(ByVal frm As Form, ByVal remember As Boolean)
            If m_known Then
                frm.StartPosition = FormStartPosition.Manual
                frm.Location = m_location
            End If
            If remember Then
                AddHandler frm.FormClosed, Sub()
                                               m_location = frm.Location
                                               m_known = True
                                           End Sub
            End If
        End Sub
    End Class

End Module
