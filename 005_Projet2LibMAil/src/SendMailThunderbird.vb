''' <summary>
''' Builds a command-line string from the stored executable path and attachment names, returning
''' Nothing unless the path contains "thunderbird.exe".
''' </summary>
Public Class SendMailThunderbird
    Dim processFileName As String
    Dim tAttFileName As String()
    Public Sub New(ByVal processFileName As String, ByVal tAttFileName() As String)
        Me.processFileName = processFileName
        Me.tAttFileName = tAttFileName
    End Sub

    Public Function getShellCommmand() As String

        Dim shellCommand As New System.Text.StringBuilder
        If Me.processFileName Is Nothing Then Return Nothing
        If InStr(Me.processFileName, "thunderbird.exe") > 0 Then
            shellCommand.Append(Me.processFileName)
            ' The attachment array must be non-null here, since Length is read on it directly.
            If Me.tAttFileName.Length > 0 Then
                shellCommand.Append(":")
                ' With two or more files, the list gets an extra comma on each side, so "a" and
                ' "b" give path:,"a","b", while a single "a" gives path:"a".
                If Me.tAttFileName.Length > 1 Then

                    shellCommand.Append(",")
                End If
                For k = 0 To Me.tAttFileName.Length - 1
                    If k > 0 Then
                        shellCommand.Append(",")
                    End If

                    shellCommand.Append(Chr(34) + Me.tAttFileName(k) + Chr(34))
                Next
                If Me.tAttFileName.Length > 1 Then
                    shellCommand.Append(",")
                End If
            End If
            Return shellCommand.ToString()
        End If
        Return Nothing
    End Function

End Class
