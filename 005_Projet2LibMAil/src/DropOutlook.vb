' Counts the files carried by a drag event from an Aspose drop manager attached to a given
' control, limiting the count by the settings fixed at construction. The constructor only creates
' the manager, so the caller must call EnsureRegistered before drops reach the control and
' EnsureUnRegistered to detach it. getNbMails keeps the last event in dragInfo.
Imports System.Windows.Forms
Imports Aspose.Windows.Forms
Imports Aspose.Email.Mapi
Imports Aspose.Email.Storage.Pst
Imports Aspose.Email.Mail


Public Class DropOutlook

    Public DropOk As Boolean
    Dim FileManager As FileDropTargetManager
    Dim _multiImport As Boolean
    Dim _nbMaxFileToImport As Integer
    Dim dragInfo As FileDragEventArgs
    Dim nbMailOutlook As Integer

    Sub New(ByVal oControl As Control, ByVal multiImport As Boolean, ByVal nbMaxFileToImport As Integer)
        _multiImport = multiImport
        _nbMaxFileToImport = nbMaxFileToImport
        FileManager = New FileDropTargetManager(oControl)
        DropOk = False
    End Sub


    Public Sub EnsureRegistered(ByVal oControl As Control)
        FileManager.EnsureRegistered(oControl)
    End Sub

    Public Sub EnsureUnRegistered(ByVal oControl As Control)
        FileManager.EnsureUnRegistered(oControl)
    End Sub

    ''' <summary>
    ''' Returns -1 when the event is not a FileDragEventArgs, 0 when it has no files, and -2 when
    ''' the count exceeds the maximum. Otherwise it returns the file count, or 1 when multi-import
    ''' is off. For example, 4 files with a maximum of 3 give 1 with multi-import off and -2 with it
    ''' on.
    ''' </summary>
    Public Function getNbMails(ByVal dd) As Integer

        Dim subj As String
        nbMailOutlook = -1

        Try
            dragInfo = TryCast(dd, FileDragEventArgs)

            If dragInfo Is Nothing Then
                Return nbMailOutlook
            End If

            ' verifiez si les donnees sont des fichiers

            If dragInfo.FilesData Is Nothing Then
                nbMailOutlook = 0
                Return nbMailOutlook
            End If

            If dragInfo.FilesData.Count > 0 Then
                subj = dragInfo.FilesData(0).FileName
                nbMailOutlook = dragInfo.FilesData.Count
                If _multiImport = True Then
                    nbMailOutlook = dragInfo.FilesData.Count
                Else
                    nbMailOutlook = 1
                End If
                If nbMailOutlook > _nbMaxFileToImport Then
                    nbMailOutlook = -2
                End If
            Else
                nbMailOutlook = 0
            End If

        Catch ee As Exception

        End Try

        Return nbMailOutlook
    End Function

End Class
