''' <summary>
''' String comparison of the searches and of the language choice (DlgTool).
''' </summary>
Module MSearch

    ''' <summary>
    ''' True when both strings are equal, ignoring case when asked.
    ''' </summary>
    Public Function compareString(ByVal s1 As String, ByVal s2 As String, ByVal ignoreCase As Boolean) As Boolean
        Return String.Compare(s1, s2, ignoreCase) = 0
    End Function

End Module
