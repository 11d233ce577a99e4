''' <summary>
''' The wait state of a window while it loads (DlgListeMove), and the resource look-up MData uses.
''' 008 has its own DlgWait, which is Friend there.
''' </summary>
Public Class DlgWait

    ''' <summary>
    ''' Shows the wait cursor on the form until it is shown.
    ''' </summary>
    Public Shared Sub Start(ByVal frm As Form)
        frm.Cursor = Cursors.WaitCursor
        AddHandler frm.Shown, Sub() frm.Cursor = Cursors.Default
    End Sub

    ' Proxy (key1 Xor key2 = 73): the base name of a resource manager.
    Friend Shared Function GetResourceBaseName(ByVal rm As Resources.ResourceManager, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return rm.BaseName
    End Function

End Class
