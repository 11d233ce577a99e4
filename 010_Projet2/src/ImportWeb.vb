Imports System.Collections.Specialized
Imports LibWebU

Namespace Global.Projet2LibWeb

    ''' <summary>
    ''' Asks the web browsers named in a list (their DDE service names) for the page each one shows,
    ''' through 002's WebDataFetcher. The first field of a browser's answer is the page's address.
    ''' </summary>
    Public Class ImportWeb
        Private urlList As New List(Of String)
        Private saveVersionList As New List(Of String)
        Private saveDirIdxList As New List(Of String)

        Public Sub initUrlList(ByVal webBrowsers As StringCollection)
            urlList.Clear()
            For Each answer As KeyValuePair(Of String, String) In askBrowsers(webBrowsers)
                urlList.Add(answer.Value)
            Next
        End Sub

        Public Function getUrlList() As String()
            Return urlList.ToArray()
        End Function

        ''' <summary>Keeps, for each browser that answers, its name and the address it shows.</summary>
        Public Sub restoreListVersion(ByVal webBrowsers As StringCollection)
            saveVersionList.Clear()
            saveDirIdxList.Clear()
            For Each answer As KeyValuePair(Of String, String) In askBrowsers(webBrowsers)
                saveDirIdxList.Add(answer.Key)
                saveVersionList.Add(answer.Value)
            Next
        End Sub

        Public Function getSaveVersionList() As String()
            Return saveVersionList.ToArray()
        End Function

        Public Function getSaveDirIdxList() As String()
            Return saveDirIdxList.ToArray()
        End Function

        Private Function askBrowsers(ByVal webBrowsers As StringCollection) As List(Of KeyValuePair(Of String, String))
            Dim answers As New List(Of KeyValuePair(Of String, String))
            If IsNothing(webBrowsers) Then Return answers
            Using oFetcher As New WebDataFetcher()
                For Each browser As String In webBrowsers
                    Dim fields() As String = oFetcher.getWBU(browser)
                    If Not IsNothing(fields) AndAlso fields.Length > 0 Then
                        Dim url As String = fields(0).Trim().Trim(""""c)
                        If url.Length > 0 Then answers.Add(New KeyValuePair(Of String, String)(browser, url))
                    End If
                Next
            End Using
            Return answers
        End Function
    End Class

End Namespace
