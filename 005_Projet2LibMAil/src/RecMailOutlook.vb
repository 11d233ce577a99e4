Imports Aspose.Email.Mail

Public Class RecMailOutlook

    ''' <summary>"Jean &lt;jean@example.org&gt;" or "jean@example.org" as a sender address.</summary>
    Public Shared Function GetSndName(ByVal sender As String) As MailAddress
        Dim list As MailAddressCollection = sender
        If list.Count > 0 Then Return list(0)
        Return New MailAddress(sender)
    End Function

End Class
