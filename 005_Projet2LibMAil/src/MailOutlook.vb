Imports System.IO
Imports Aspose.Email.Mail
Imports Aspose.Windows.Forms

''' <summary>
''' Reads Outlook .msg files as MailThunderbird reads .eml files (same attributes and attachments),
''' and copies the mails of an Outlook drag into files.
''' </summary>
Public Class MailOutlook
    Inherits MailThunderbird

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    ''' <summary>Loads the .msg file; bMail gets its bytes. False when it can't be read.</summary>
    Public Overloads Function readMail(ByVal fileName As String, ByRef bMail As Byte()) As Boolean
        Try
            bMail = File.ReadAllBytes(fileName)
            w = MailMessage.Load(New MemoryStream(bMail), MessageFormat.Msg)
            Return bMail.Length > 0
        Catch ex As Exception
            bMail = Nothing
            w = Nothing
            Return False
        End Try
    End Function

    ''' <summary>The document name of the mail: its file name, or its subject for a webmail, with the .msg extension.</summary>
    Public Overloads Function getMailName(ByVal fileName As String, ByVal isWebMail As Boolean) As String
        Dim name As String = Path.GetFileNameWithoutExtension(fileName)
        If isWebMail Then
            name = If(w Is Nothing, "", Trim(w.Subject))
            For Each c As Char In Path.GetInvalidFileNameChars()
                name = name.Replace(c, "_"c)
            Next
            If name = "" Then name = RecMailDefaultName
        End If
        Return name & ReSendMailOutlookMsg
    End Function

    Private Shared Function dropped(ByVal e As DragEventArgs) As FileDragEventArgs
        Dim fd As FileDragEventArgs = TryCast(e, FileDragEventArgs)
        If fd Is Nothing Then fd = New FileDragEventArgs(e)
        Return fd
    End Function

    Public Function countMails(ByVal e As DragEventArgs) As Integer
        Dim fd As FileDragEventArgs = dropped(e)
        If fd.FilesData Is Nothing Then Return 0
        Return fd.FilesData.Count
    End Function

    ''' <summary>Writes the dropped mail at index into folder, under its own name made unique; returns the path.</summary>
    Private Function copyOne(ByVal fd As FileDragEventArgs, ByVal index As Integer, ByVal folder As String) As String
        Dim name As String = fd.FilesData(index).FileName
        Dim target As String = Path.Combine(folder, name)
        Dim n As Integer = 1
        While File.Exists(target)
            target = Path.Combine(folder, Path.GetFileNameWithoutExtension(name) & "_" & n & Path.GetExtension(name))
            n += 1
        End While
        Using fs As FileStream = File.Create(target)
            fd.FilesData(index).CopyTo(fs)
        End Using
        Return target
    End Function

    ''' <summary>Copies every dropped mail into pathFiles, stepping pBar once a mail. Nothing when none was dropped.</summary>
    Public Function copyMailFiles(ByVal e As DragEventArgs, ByVal pathFiles As String, ByVal pBar As ProgressBar) As String()
        Dim fd As FileDragEventArgs = dropped(e)
        If fd.FilesData Is Nothing OrElse fd.FilesData.Count = 0 Then Return Nothing
        Directory.CreateDirectory(pathFiles)
        Dim files(fd.FilesData.Count - 1) As String
        For i As Integer = 0 To fd.FilesData.Count - 1
            files(i) = copyOne(fd, i, pathFiles)
            If pBar IsNot Nothing Then pBar.PerformStep()
        Next
        Return files
    End Function

    ''' <summary>Copies the dropped mail at index into the temporary folder; returns its path.</summary>
    Public Function copyMessage(ByVal e As DragEventArgs, ByVal index As Integer) As String
        Return copyOne(dropped(e), index, Path.GetTempPath())
    End Function

End Class
