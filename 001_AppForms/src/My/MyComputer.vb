Namespace My

    Partial Friend Class MyComputer

        ''' <summary>
        ''' Reads the characters up to the first null, as Marshal.PtrToStringUni does.
        ''' </summary>
        Friend Shared Function PointerToString(ByVal ptr As IntPtr, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return Runtime.InteropServices.Marshal.PtrToStringUni(ptr)
        End Function

        ''' <summary>
        ''' Both keys come back empty when none is stored.
        ''' </summary>
        Friend Shared Sub ReadLicenseKeys(ByVal license As QlmLicenseLib.QlmLicense, ByRef activationKey As String, ByRef computerKey As String, ByVal key1 As Integer, ByVal key2 As Integer)
            license.ReadKeys(activationKey, computerKey)
        End Sub

        Friend Shared Function IsEmptyString(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return String.IsNullOrEmpty(value)
        End Function

        Friend Shared Function GetMachineName(ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return Environment.MachineName
        End Function

        Friend Shared Function ToChar(ByVal code As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Char
            Return Chr(code)
        End Function

    End Class

End Namespace
