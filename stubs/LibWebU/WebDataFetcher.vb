' Stand-in for 002_LibWebU's WebDataFetcher, which asks a web browser over DDE (USER32, Windows
' only) for the page it shows. Here a browser's answer is a text file: for the DDE service name WB,
' the file WB.txt in the folder named by the setting LibWebUBrowserFolder (the program's
' appSettings, else the environment variable of that name) holds the comma-separated fields the
' browser would send. With no folder or no file, that browser does not answer (Nothing).
Imports System.Configuration
Imports System.IO

Namespace LibWebU

    Public Class WebDataFetcher
        Implements IDisposable

        Public Function getWBU(ByVal WB As String) As String()
            Dim folder As String = ConfigurationManager.AppSettings("LibWebUBrowserFolder")
            If String.IsNullOrEmpty(folder) Then folder = Environment.GetEnvironmentVariable("LibWebUBrowserFolder")
            If String.IsNullOrEmpty(folder) OrElse String.IsNullOrEmpty(WB) Then Return Nothing
            Dim answerFile As String = Path.Combine(folder, WB & ".txt")
            If Not File.Exists(answerFile) Then Return Nothing
            Return File.ReadAllText(answerFile).TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(","c)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
