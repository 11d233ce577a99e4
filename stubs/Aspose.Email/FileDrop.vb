' Stand-in for the drop target of the old Aspose.Windows.Forms namespace (shipped with Aspose.Email,
' paid licence, not to be had here): only the members that 005 calls. The real one reads the
' virtual files that Outlook drags (a COM data object, to be had only on Windows with Outlook);
' this one lets the control take drops, and reads the files that Windows Forms hands over.
Imports System.IO
Imports System.Windows.Forms

Namespace Aspose.Windows.Forms

    Public Class FileDropTargetManager
        Public Sub New(ByVal control As Control)
        End Sub

        Public Sub EnsureRegistered(ByVal control As Control)
            control.AllowDrop = True
        End Sub

        Public Sub EnsureUnRegistered(ByVal control As Control)
            control.AllowDrop = False
        End Sub
    End Class

    ''' <summary>One dropped file: its name and its content.</summary>
    Public Class FileData
        Private ReadOnly path As String
        Public ReadOnly Property FileName As String

        Friend Sub New(ByVal path As String)
            Me.path = path
            FileName = IO.Path.GetFileName(path)
        End Sub

        Public Sub CopyTo(ByVal stream As Stream)
            Using fs As FileStream = File.OpenRead(path)
                fs.CopyTo(stream)
            End Using
        End Sub
    End Class

    Public Class FileDragEventArgs
        Inherits DragEventArgs

        Public ReadOnly Property FilesData As List(Of FileData)

        ''' <summary>The files of a drop, Nothing when it holds none.</summary>
        Public Sub New(ByVal e As DragEventArgs)
            MyBase.New(e.Data, e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect)
            Dim paths As String() = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
            If paths IsNot Nothing Then FilesData = paths.Select(Function(p) New FileData(p)).ToList()
        End Sub
    End Class

End Namespace
