' While the move button is held, this code steps the control cc five pixels per timer tick in the
' direction chosen by the four option buttons. Each step keeps cc inside its parent and saves the
' new Left or Top through ic.setSettingsVal. Mouse-down starts the timer, and mouse-up stops and
' disposes it.
Partial Public Class DlgParam
    Inherits System.Windows.Forms.Form


    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' An interval of 1 becomes 500 ms and any other value becomes 100 ms, so a held button
        ' pauses once before repeating faster.
        If Timer1.Interval = 1 Then
            Timer1.Interval = 500
        Else
            Timer1.Interval = 100
        End If

        If optLeft.Checked Then
            If cc.Left - 5 < 0 Then
                cc.Left = 0
            Else
                cc.Left = cc.Left - 5
            End If
            ic.setSettingsVal(hu, CStr(cc.Name), "Left", cc.Left)
        ElseIf optRight.Checked Then
            ' Example: with a parent width of 200, cc width 50 and Left 148, 148+50+5=203 exceeds
            ' 200, so Left becomes 150.
            If cc.Left + cc.Width + 5 > cc.Parent.Width Then
                cc.Left = cc.Parent.Width - cc.Width
            Else
                cc.Left = cc.Left + 5
            End If
            ic.setSettingsVal(hu, CStr(cc.Name), "Left", cc.Left)
        ElseIf optUp.Checked Then
            If cc.Top - 5 < 0 Then
                cc.Top = 0
            Else
                cc.Top = cc.Top - 5
            End If
            ic.setSettingsVal(hu, CStr(cc.Name), "Top", cc.Top)
        ElseIf optDown.Checked Then
            If cc.Top + cc.Height + 5 > cc.Parent.Height Then
                cc.Top = cc.Parent.Height - cc.Height
            Else
                cc.Top = cc.Top + 5
            End If
            ic.setSettingsVal(hu, CStr(cc.Name), "Top", cc.Top)
        End If
    End Sub


    Private Sub cmdMove_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If IsNothing(Timer1) Then
            Timer1 = New Timer()
        End If
        Timer1.Enabled = True
    End Sub


    Private Sub cmdMove_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not IsNothing(Timer1) Then
            Timer1.Enabled = False
            Timer1.Dispose()
        End If
    End Sub

End Class
