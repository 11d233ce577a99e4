Namespace My

    Partial Friend Class MyComputer

        ''' <summary>
        ''' Neither key is read here.
        ''' </summary>
        Friend Shared Function ToText(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return CStr(value)
        End Function

        ''' <summary>
        ''' Val keeps only the leading number: "12ab" gives 12 and "ab" gives 0.
        ''' </summary>
        Friend Shared Function TextToNumber(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As Double
            Return Val(value)
        End Function

    End Class

End Namespace
