' Configures the application framework so only one instance runs, visual styles are on, settings
' are saved on exit and shutdown follows closing frmProjet2. Any unhandled exception shows its
' type, message and stack trace in DlgErr, and the application then exits. A shared helper either
' collects garbage or pumps pending window messages, depending on two integer keys.
Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.ApplicationDefined)
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Projet2.frmProjet2
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException

            Dim oDlg As New DlgErr
            Dim szMsg As String

            ' The type name comes from the innermost exception, but the message comes from the
            ' outer one.
            szMsg = e.Exception.GetBaseException().GetType().Name & "" & e.Exception.Message
            ' Each "\§" marker in the text becomes a line break.
            oDlg.lbMes1.Text = Replace(szMsg, "\§", vbNewLine)

            szMsg = e.Exception.StackTrace
            oDlg.lbMes2.Text = Replace(szMsg, "\§", vbNewLine)

            oDlg.ShowDialog()

            ' Runs only after the modal dialog is closed, so the user sees the error before the
            ' application ends.
            e.ExitApplication = True

        End Sub

        ' Proxy: key1 Xor key2 = 64 lets the window repaint; 65 frees unused memory.
        Friend Shared Sub DoEventsOrCollectGarbage(ByVal key1 As Integer, ByVal key2 As Integer)
            ' For example, keys 1 and 64 give 65 and collect garbage, while 0 and 64, or any other
            ' result besides 65, call DoEvents.
            If (key1 Xor key2) = 65 Then
                GC.Collect()
            Else
                Application.DoEvents()
            End If
        End Sub
    End Class

End Namespace
