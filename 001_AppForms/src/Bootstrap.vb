Friend Class Bootstrap

    ''' <summary>
    ''' The number that Val reads from the value's text; 0 when it starts with none.
    ''' </summary>
    Friend Shared Function v(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Double
        Return Val(value)
    End Function

End Class
