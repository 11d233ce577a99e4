''' <summary>
''' Stand-in for COO, the OpenOffice controller that 010's MDoc.UnlockOpenOffice uses at start-up to
''' release office files a stopped OpenOffice left locked in its work folder: it opens each such
''' file and closes it again. OpenOffice is a host program that is not here, so this class opens
''' and closes the file itself; no office process holds it.
''' </summary>
Public Class COO

    ''' <summary>
    ''' workDir is the folder the office files are in.
    ''' </summary>
    Public Sub New(ByVal workDir As String)
    End Sub

    ''' <summary>
    ''' Opens the file for reading and writing, unshared, and closes it; a file that another process
    ''' still holds throws IOException.
    ''' </summary>
    Public Sub OpenCloseFile(ByVal fileName As String)
        Using fs As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
        End Using
    End Sub

    Public Sub Dispose()
    End Sub

End Class
