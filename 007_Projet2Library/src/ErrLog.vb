' Writes timestamped lines to one text file held open from construction until CloseFile, and code
' 1 also shows the line in a critical message box first.
Imports System.IO
Public Class ErrLog
    Private fichierTemp As StreamWriter
    Private db As String
    Public Sub New(ByVal NomFichier As String, ByVal Append As Boolean)
        db = NomFichier
        ' False overwrites or creates the file, and True appends to it.
        If Not Append Then
            fichierTemp = New StreamWriter(db)
        Else
            fichierTemp = File.AppendText(db)
        End If
    End Sub
    Public Sub WriteFile(code As Integer, sLine As String)
        Select Case code
            Case 1
                MsgBox(sLine, MsgBoxStyle.Critical, My.Resources.ResDocument.TxtWarning)
            Case Else
        End Select
        ' Only valid before CloseFile, which sets the writer to Nothing.
        fichierTemp.WriteLine(Now.ToString(My.Resources.ResDocument.TxtDateHHMMSS) & ": " & sLine)
    End Sub
    Public Sub CloseFile()
        Select Case fichierTemp Is Nothing
            Case True
            Case Else
                fichierTemp.Dispose()
        End Select
        fichierTemp = Nothing
    End Sub

    Friend Shared Function TextLength(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        ' Both keys are ignored, and Len gives 0 for Nothing.
        Return Len(value)
    End Function

End Class
