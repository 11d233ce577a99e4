Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Hands the application framework the form it shows at startup.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AppForms.MainForm
        End Sub

        ''' <summary>
        ''' The key is sent with the next request to the licence server.
        ''' </summary>
        Friend Shared Sub SetEncryptionKey(ByVal license As QlmLicenseLib.QlmLicense, ByVal key As String, ByVal key1 As Integer, ByVal key2 As Integer)
            license.CommunicationEncryptionKey = key
        End Sub

        Friend Shared Function ConcatenateStrings(ByVal first As String, ByVal second As String, ByVal third As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
            ' The & operator treats Nothing as empty, so ("a", Nothing, "c") gives "ac".
            Return first & second & third
        End Function

        Friend Shared Sub ReleaseLicense(ByVal license As QlmLicenseLib.QlmLicense, ByVal url As String, ByVal activationKey As String, ByVal computerName As String, ByRef response As String, ByVal key1 As Integer, ByVal key2 As Integer)
            ' response is ByRef, so whatever the library writes into it reaches the caller.
            license.ReleaseLicense(url, activationKey, computerName, response)
        End Sub

        Friend Shared Function IsNothingValue(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            ' True only for a Nothing reference: an empty string or 0 gives False.
            Return IsNothing(value)
        End Function

        Friend Shared Function RoundValue(ByVal value As Double, ByVal key1 As Integer, ByVal key2 As Integer) As Double
            ' Math.Round with no mode rounds halves to the even integer: 2.5 gives 2, 3.5 gives 4.
            Return Math.Round(value)
        End Function

    End Class

End Namespace
