''' <summary>
''' Keeps an id, a selection flag and an integer count array for each document file, and orders
''' those objects entry by entry so that larger counts come first. The classes also carry shared
''' helpers that set a form's title or dialog result.
''' </summary>
Public Class CMcTrouv
    Public NbMaxMc As Integer

    ' Proxy (key1 Xor key2 = 99): sets the title of a form.
    Friend Shared Sub SetFormText(ByVal form As Form, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        form.Text = text
    End Sub
End Class

Public Class CDocFileTrouv
    Implements IComparable

    Public idTDocFile As Integer
    Public TNbMcTrouv() As Integer
    Public selected As Boolean

    Public Sub dispose()
        If Not (TNbMcTrouv Is Nothing) Then
            TNbMcTrouv = Nothing
        End If
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf obj Is CDocFileTrouv Then
            Dim TNbMcTrouvComp As CDocFileTrouv
            Dim ret As Integer
            Dim i As Integer
            TNbMcTrouvComp = CType(obj, CDocFileTrouv)
            ret = 0
            ' The loop runs over this object's array, so the other object's array must be at least
            ' as long.
            For i = 0 To TNbMcTrouv.Length - 1
                If Not (TNbMcTrouvComp.TNbMcTrouv(i) = 0 And TNbMcTrouv(i) = 0) Then
                    ' This takes the other object's count compared with this one's, which sorts
                    ' larger counts first: counts 3 here and 5 there give 1, so this document goes
                    ' after the other.
                    ret = TNbMcTrouvComp.TNbMcTrouv(i).CompareTo(TNbMcTrouv(i))
                    If ret <> 0 Then
                        Exit For
                    End If
                End If
            Next i
            CompareTo = ret
        Else
            Throw New Exception(My.Resources.dSortError)
        End If
    End Function


    ' Proxy (key1 Xor key2 = 109): sets the result of a dialog.
    Friend Shared Sub SetFormDialogResult(ByVal form As Form, ByVal result As DialogResult, ByVal key1 As Integer, ByVal key2 As Integer)
        form.DialogResult = result
    End Sub
End Class
