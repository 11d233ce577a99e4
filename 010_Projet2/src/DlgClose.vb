''' <summary>
''' Builds a confirmation dialog whose title, message and visible buttons depend on an action code
''' (1 or 2), a database state (1 to 3) and whether saving is allowed. The constructor loads
''' localized texts from a DataRsx object, arranges the three buttons and presets the result to
''' Cancel. Each button click then records Yes, No or Cancel through MDialog.setResult and closes
''' the form, so the caller reads the choice from DialogResult. Any other action or state leaves the
''' designer's layout and texts untouched.
''' </summary>
Public Class DlgClose
    Dim oDataRsx As Projet2Library.DataRsx
    Public Sub New(ByVal action As Integer, ByVal stateBd As Integer, _
                   ByVal saveAllowed As Boolean)
        InitializeComponent()

        With Me
            MDialog.frmCenter(Me, True)
            .Icon = My.Resources.myDoc3D_icon
            MForm.setButton(btnYes)
            MForm.setButton(btnNo)
            MForm.setButton(btnCancel)

            Dim MsgWarning As String
            '###DataRsx path xml
            Dim pathDataRsx As String = My.Resources.ResourceManager.BaseName
            ' All later texts come from this object by numeric id. It is built from the resource
            ' base name, the form's root path, the language folder found for the frmLogin type and
            ' the current UI culture.
            oDataRsx = New Projet2Library.DataRsx(MUIControl.GetDataRsxPath(pathDataRsx), _
                MUIControl.GetRootPath(Me), MFileCopy.getLanguageFolder(GetType(frmLogin)), _
                New System.Globalization.CultureInfo(My.Application.UICulture.ToString))

            ' Concatenating with "" keeps this a String. The trimmed database name is appended to
            ' most messages below.
            MsgWarning = "" & Trim(MSql.DataBaseName)

            If action = 1 Then
                'action = 1 = 'closing'
                .Text = oDataRsx.GetDataRsx(116)
                ' For action 1 with state 1 nothing is changed, so the designer's buttons and
                ' label text stay as they are.
                If stateBd = 1 Then
                    'scan db is ok
                ElseIf stateBd = 2 Then
                    'db disconnected
                    If saveAllowed Then
                        .btnCancel.Visible = False
                        ' The order matters: Yes takes No's old position before No moves to
                        ' Cancel's, so the two remaining buttons close the gap left by the hidden
                        ' Cancel. For example, lefts 10, 100 and 190 become Yes at 100 and No at
                        ' 190.
                        .btnYes.Left = .btnNo.Left
                        .btnNo.Left = .btnCancel.Left
                        .lbClose.Text = oDataRsx.GetDataRsx(449) & MsgWarning
                    Else
                        .btnCancel.Visible = True
                        ' Only Cancel stays visible, relabelled, so the sole answer left is
                        ' Cancel.
                        .btnCancel.Text = "Erreur(s)"
                        .btnYes.Visible = False
                        .btnNo.Visible = False
                        .lbClose.Text = oDataRsx.GetDataRsx(410) & MsgWarning
                    End If
                ElseIf stateBd = 3 Then
                    ' Same layout and message choice as state 2 for action 1.
                    If saveAllowed Then
                        .btnCancel.Visible = False
                        .btnYes.Left = .btnNo.Left
                        .btnNo.Left = .btnCancel.Left
                        .lbClose.Text = oDataRsx.GetDataRsx(449) & MsgWarning
                    Else
                        .btnCancel.Visible = True
                        .btnCancel.Text = "Erreur(s)"
                        .btnYes.Visible = False
                        .btnNo.Visible = False
                        .lbClose.Text = oDataRsx.GetDataRsx(410) & MsgWarning
                    End If
                End If

            ElseIf action = 2 Then
                'action = 2 = 'settings'
                .Text = oDataRsx.GetDataRsx(118)
                If stateBd = 1 Then
                    'scan db is ok
                    .btnCancel.Visible = False
                    .btnYes.Left = .btnNo.Left
                    .btnNo.Left = .btnCancel.Left
                    .lbClose.Text = oDataRsx.GetDataRsx(420)
                ElseIf stateBd = 2 Then
                    'db requires a connection setting (suppress)
                    If saveAllowed Then
                        ' Unlike action 1, all three buttons stay visible and in place here.
                        .lbClose.Text = oDataRsx.GetDataRsx(449) & MsgWarning
                    Else
                        .btnCancel.Visible = True
                        .btnNo.Visible = True
                        ' Here No is relabelled and kept beside Cancel, so this error path can
                        ' return No or Cancel.
                        .btnNo.Text = "Erreur(s)"
                        .btnYes.Visible = False
                        .lbClose.Text = oDataRsx.GetDataRsx(410) & MsgWarning
                    End If
                ElseIf stateBd = 3 Then
                    'db requires to be connected again (back to first page)
                    If saveAllowed Then
                        .lbClose.Text = oDataRsx.GetDataRsx(433) & MsgWarning
                    Else
                        .btnCancel.Visible = True
                        .btnNo.Visible = True
                        .btnNo.Text = "Erreur(s)"
                        .btnYes.Visible = False
                        .lbClose.Text = oDataRsx.GetDataRsx(110) & MsgWarning
                    End If
                End If
            End If

        End With

        ' Presetting Cancel means that closing the window without pressing a button reports
        ' Cancel.
        Me.DialogResult = DialogResult.Cancel
    End Sub


    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        ' The result is set before Close so the caller sees Yes once the dialog returns.
        MDialog.setResult(Me, DialogResult.Yes)
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        MDialog.setResult(Me, DialogResult.No)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        MDialog.setResult(Me, DialogResult.Cancel)
        Me.Close()
    End Sub

    ' Proxy (key1 Xor key2 = 116): repaints a control.
    Friend Shared Sub RefreshControl(ByVal ctl As Control, ByVal key1 As Integer, ByVal key2 As Integer)
        ctl.Refresh()
    End Sub

    ' A screen opened inside the main window is left through its toolbar, not a close box.
    Public Shared Sub InitForm(ByVal f As Form)
        f.ControlBox = False
    End Sub
End Class
