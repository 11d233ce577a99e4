' A PictureBox that accepts file drops through an Aspose drop manager and returns the name and
' bytes of each dropped file. The manager is created and registered each time the window handle is
' created, and unregistered when the handle is destroyed. On a drop, getNbMails must be called
' first: it stores the event and the accepted count that getMailsDropped then uses to read the
' files by index.
Imports System.IO
Imports System.Windows.Forms
Imports Aspose.Windows.Forms
Imports Aspose.Email.Mail
Imports Aspose.Email.Mapi
Imports Aspose.Email.Storage.Pst
Imports Aspose.Email

Public Class DropPicture
    Inherits PictureBox


    Dim FileManager As FileDropTargetManager
    Dim _multiImport As Boolean
    Dim _nbMaxFileToImport As Integer
    Dim dragInfo As FileDragEventArgs  'POSSIBLE FILESTREAM DRAG + CLIPBOARD DRAG
    Dim nbFichier As Integer

    Public Sub New(ByVal multiImport As Boolean, ByVal nbMaxFileToImport As Integer)
        MyBase.New()
        DoubleBuffered = True
        _multiImport = multiImport
        _nbMaxFileToImport = nbMaxFileToImport

    End Sub


    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)

        ' A new manager is created for each handle, so a re-created handle is registered again.
        FileManager = New FileDropTargetManager(Me)
        FileManager.EnsureRegistered(Me)      ' required to enable drop events

        MyBase.OnHandleCreated(e)

    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)

        FileManager.EnsureUnRegistered(Me)

        MyBase.OnHandleDestroyed(e)

    End Sub

    ''' <summary>
    ''' Applies the same codes as the counting rule: -1 for a non-file event, 0 when there are no
    ''' files, -2 above the maximum, and 1 when multi-import is off. An exception is swallowed and
    ''' the value reached so far is returned.
    ''' </summary>
    Public Function getNbMails(ByVal e As DragEventArgs) As Integer

        nbFichier = -1

        Try
            dragInfo = TryCast(e, FileDragEventArgs)

            If dragInfo Is Nothing Then
                Return nbFichier
            End If

            ' verifiez si les donnees sont des fichiers

            If dragInfo.FilesData Is Nothing Then
                nbFichier = 0
                Return nbFichier
            End If

            If dragInfo.FilesData.Count > 0 Then
                nbFichier = dragInfo.FilesData.Count
                If _multiImport = True Then
                    nbFichier = dragInfo.FilesData.Count
                Else
                    nbFichier = 1
                End If
                If nbFichier > _nbMaxFileToImport Then
                    nbFichier = -2
                End If
            Else
                nbFichier = 0
            End If

        Catch ee As Exception

        End Try

        Return nbFichier

    End Function


    ''' <summary>
    ''' Returns 1 with subjectMail and bMail filled. Returns -1 when indMail is not below the last
    ''' accepted count, which includes calls made before any count or after a negative count.
    ''' Returns -2 when copying the file fails.
    ''' </summary>
    Public Function getMailsDropped(ByVal indMail As Integer, ByRef subjectMail As String, ByRef bMail As Byte()) As Integer
        Dim ressultCode As Integer
        Dim initInd As Integer

        ressultCode = -1
        subjectMail = ""


        ' With multi-import off the count is 1, so only index 0 can be read.
        If nbFichier > 0 And indMail < nbFichier Then

            ressultCode = 1
            'Sauvegarde du sujet du mail dans le drop
            subjectMail = Replace(dragInfo.FilesData(indMail).FileName, "", "", 1, -1, CompareMethod.Binary)
            subjectMail = Replace(subjectMail, "", "", 1, -1, CompareMethod.Binary)

            ' Keeps at most 100 characters: a 130-character name gives initInd 30, and Left keeps
            ' 100.
            initInd = Len(subjectMail) - 100
            If (initInd > 0) Then
                subjectMail = Microsoft.VisualBasic.Left(subjectMail, Len(subjectMail) - initInd)
            End If

            Try
                'Copie du mail du drop dans un memoryStream
                Dim msEmail As New MemoryStream()

                dragInfo.FilesData(indMail).CopyTo(msEmail)

                bMail = New Byte(msEmail.Length - 1) {}
                Dim reader As New BinaryReader(msEmail)
                ' CopyTo leaves the stream at its end, so it is rewound before reading; otherwise
                ' ReadBytes would return nothing.
                reader.BaseStream.Position = 0
                bMail = reader.ReadBytes(msEmail.Length)
                reader.Close()
                reader = Nothing

            Catch ex As Exception
                ' subjectMail keeps the name even though the content could not be copied.
                ressultCode = -2
            End Try
        Else
            ressultCode = -1
        End If

        Return ressultCode


    End Function


End Class
