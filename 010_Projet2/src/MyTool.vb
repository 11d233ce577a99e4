''' <summary>
''' Window helpers of the progress box (dlgInfoProgress).
''' </summary>
Module MyTool

    ''' <summary>
    ''' Gives the form the program's icon and shows it in its title bar, or hides it with False.
    ''' </summary>
    Public Sub setMainIcon(ByVal frm As Form, ByVal show As Boolean)
        frm.Icon = My.Resources.myDoc3D_icon
        frm.ShowIcon = show
    End Sub

End Module
