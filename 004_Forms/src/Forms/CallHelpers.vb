' Thin wrappers route WinForms, file, threading, string and library calls through one module, each
' taking a pair of integer keys. Every helper method first tests its keys: the XOR of key1 and
' key2 must equal a constant fixed for that method. The loop re-tests the same unchanged values,
' so a wrong pair makes the call spin forever instead of returning or throwing. Two methods use
' the XOR to choose which property to set or read rather than only as a gate. The shared
' constructor runs before any of them.
Imports Microsoft.VisualBasic.CompilerServices

Namespace Forms
Friend Module CallHelpers
    ''' <summary>
    ''' Runs once, before the first call into any member, so the resolver registration always
    ''' precedes every helper.
    ''' </summary>
    Sub New()
        My.Resources.Resources.RegisterResourceResolver()
    End Sub

    Friend Sub RecordError(ByVal ex As Exception, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The XOR must be 33, e.g. key1 = 32 and key2 = 1; only then is the exception stored
        ' through SetProjectError, where Visual Basic's Err object reports it.
        Do Until (key2 Xor key1) = 33
        Loop
        ProjectData.SetProjectError(ex)
    End Sub

    Friend Sub UnsubscribeClick(ByVal control As Control, ByVal handler As EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 90
        Loop
        RemoveHandler control.Click, handler
    End Sub

    Friend Sub AddToolStripItems(ByVal items As ToolStripItemCollection, ByVal newItems() As ToolStripItem, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 76
        Loop
        items.AddRange(newItems)
    End Sub

    Friend Function GetSelectedItem(ByVal list As ListBox, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Do Until (key2 Xor key1) = 105
        Loop
        Return list.SelectedItem
    End Function

    Friend Sub SetBackgroundImageLayout(ByVal control As Control, ByVal layout As ImageLayout, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 33
        Loop
        control.BackgroundImageLayout = layout
    End Sub

    Friend Function ShowModalDialog(ByVal form As Form, ByVal key1 As Integer, ByVal key2 As Integer) As DialogResult
        Do Until (key2 Xor key1) = 39
        Loop
        Return form.ShowDialog()
    End Function

    Friend Function CompareStrings(ByVal left As String, ByVal right As String, ByVal textCompare As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Do Until (key2 Xor key1) = 14
        Loop
        ' StrComp returns -1, 0 or 1; comparing "a" with "A" gives 0 in Text mode, which ignores
        ' case, and 1 in Binary mode, which compares character codes 97 and 65.
        Return StrComp(left, right, If(textCompare, CompareMethod.Text, CompareMethod.Binary))
    End Function

    Friend Sub ConfigureProgressBar(ByVal bar As ProgressBar, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The XOR picks the property: 110 Minimum, 111 Maximum, 112 Value, 113 Step; e.g. key1 =
        ' 100 and key2 = 11 give 111, so value becomes Maximum. Any other result loops without
        ' end.
        Do
            Select Case key2 Xor key1
                Case 111
                    bar.Maximum = value
                    Return
                Case 112
                    bar.Value = value
                    Return
                Case 113
                    bar.Step = value
                    Return
                Case 110
                    bar.Minimum = value
                    Return
            End Select
        Loop
    End Sub

    Friend Function GetWaitCursor(ByVal key1 As Integer, ByVal key2 As Integer) As Cursor
        Do Until (key2 Xor key1) = 8
        Loop
        Return Cursors.WaitCursor
    End Function

    Friend Function FileExists(ByVal path As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Do Until (key2 Xor key1) = 46
        Loop
        Return System.IO.File.Exists(path)
    End Function

    Friend Function GetCultureName(ByVal culture As System.Globalization.CultureInfo, ByVal key1 As Integer, ByVal key2 As Integer) As String
        ' An XOR of 28 returns EnglishName and 29 returns Name; e.g. key1 = 20 and key2 = 8 give
        ' 28. Any other pair never returns.
        Do
            Select Case key2 Xor key1
                Case 28
                    Return culture.EnglishName
                Case 29
                    Return culture.Name
            End Select
        Loop
    End Function

    Friend Function GetArrayListCount(ByVal list As ArrayList, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Do Until (key2 Xor key1) = 91
        Loop
        Return list.Count
    End Function

    Friend Function GetLabelText(ByVal label As Label, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Do Until (key2 Xor key1) = 42
        Loop
        Return label.Text
    End Function

    Friend Function GetControlLeft(ByVal control As Control, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Do Until (key2 Xor key1) = 121
        Loop
        Return control.Left
    End Function

    Friend Function ConvertDocFileToBytes(ByVal docFile As Projet2Library.DocFile, ByRef bytes() As Byte, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Do Until (key2 Xor key1) = 96
        Loop
        ' The caller's bytes array is passed by reference, so it receives the converted content,
        ' and the Boolean result from convertFileToBytes comes back unchanged.
        Return docFile.convertFileToBytes(bytes)
    End Function

    Friend Function GetCurrentThread(ByVal key1 As Integer, ByVal key2 As Integer) As System.Threading.Thread
        Do Until (key2 Xor key1) = 90
        Loop
        Return System.Threading.Thread.CurrentThread
    End Function

    Friend Function ConvertRsxToSettings(ByVal settings As Projet2Library.DataSettings, ByVal rsx As Projet2Library.DataRsx, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Do Until (key2 Xor key1) = 54
        Loop
        Return settings.RsxToSettingsAll(rsx)
    End Function

    Friend Function ReadMailAttachment(ByVal mail As Projet2LibMAil.MailThunderbird, ByVal index As Integer, ByRef fileName As String, ByRef data() As Byte, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Do Until (key2 Xor key1) = 99
        Loop
        ' The fileName and data arguments are passed by reference and carry back the attachment
        ' selected by index, along with the call's Boolean result.
        Return mail.ReadMailAttach(index, fileName, data)
    End Function

    Friend Function GetCurrentAppDomain(ByVal key1 As Integer, ByVal key2 As Integer) As AppDomain
        ' A target of 0 means the gate passes only when key1 and key2 are equal.
        Do Until (key2 Xor key1) = 0
        Loop
        Return AppDomain.CurrentDomain
    End Function

    Friend Sub WriteStreamBytes(ByVal stream As System.IO.Stream, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        Do Until (key2 Xor key1) = 15
        Loop
        ' Writes count bytes from buffer starting at offset, so offset plus count must stay within
        ' the array.
        stream.Write(buffer, offset, count)
    End Sub
End Module
End Namespace
