Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Projet2Library
Imports Xunit

' The import helper 004 (doc_select.exe), as 010 starts it: its 19 arguments in frmImport.AfterDragDrop's
' order, each its own quoted argument. Every import mode builds a McImporter before its first
' file, and McImporter runs DataMc's SQL, which the first commit hides (blank): the import stops
' there, so these tests go as far as that point.
Public Class ImportHelperTests
    Implements IDisposable

    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2helper-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly work As String = IO.Path.Combine(dir, "work")
    Private ReadOnly files As String = IO.Path.Combine(dir, "in")
    Private ReadOnly cs As String

    Public Sub New()
        IO.Directory.CreateDirectory(work)
        IO.Directory.CreateDirectory(files)
        cs = DatabaseTests.NewDatabase(IO.Path.Combine(dir, "db.sqlite"))
        IO.File.WriteAllText(IO.Path.Combine(files, "a.txt"), "premier document")
        IO.File.WriteAllText(IO.Path.Combine(files, "b.txt"), "second document")
        IO.File.WriteAllText(IO.Path.Combine(work, "list.txt"), "a.txt" & vbCrLf & "b.txt")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        myDoc3DIHD.MGen.oDataSettings = Nothing
        SQLiteConnection.ClearAllPools()
        IO.Directory.Delete(dir, True)
    End Sub

    ' The fields 010 passes: connection, help file and section, data file, login, run (changeUsed:
    ' not 0, the helper ends once done), work folder, list file, return file, the six choice ids
    ' (none chosen), import type 1 (files), mail format, file count, the files' folder.
    Private Function Args(ByVal listFile As String) As String
        Dim fields() As String = {cs, "", "", "", "1", "1", work, listFile, "ret.txt", "-1", "-1", "-1", "-1", "-1", "-1", "1", "", "2", files}
        Return String.Join(" ", fields.Select(Function(f) """" & f & """"))
    End Function

    ' Starts the helper from the folder 010 starts it from; gives its exit code and its error output.
    Private Shared Function RunHelper(ByVal arguments As String, ByRef errors As String) As Integer
        Dim psi As New ProcessStartInfo(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "doc_select.exe"), arguments)
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        psi.RedirectStandardOutput = True
        ' The tests' display connection is opened first (Xvfb resets when its last client leaves).
        Application.DoEvents()
        Using p As Process = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEndAsync()
            errors = p.StandardError.ReadToEnd() & output.Result
            If Not p.WaitForExit(60000) Then
                p.Kill()
                Assert.True(False, "the helper did not end")
            End If
            Return p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub TwoDroppedFilesReachTheImportWhereTheHiddenKeywordSqlStopsIt()
        Dim errors As String = Nothing
        Dim code As Integer = RunHelper(Args("list.txt"), errors)
        ' Arguments, list file, texts, choice and the pending table read from the database all
        ' passed: the files' import began and stopped on DataMc's blank SQL.
        Assert.Equal(1, code)
        Assert.Contains("SQLiteException", errors)
        Assert.Contains("myDoc3DIHD.modDD.sourceDD", errors)
        Assert.Contains("Projet2Library.DataMc.getMcAl", errors)
        Assert.False(IO.File.Exists(IO.Path.Combine(work, "ret.txt")))
    End Sub

    <Fact>
    Public Sub AListFileThatDoesNotExistEndsTheHelperWithAnErrorBeforeItsWindowOpens()
        Dim errors As String = Nothing
        Assert.Equal(1, RunHelper(Args("missing.txt"), errors))
        Assert.Contains("FileNotFoundException", errors)
        Assert.Contains("myDoc3DIHD.frmLANNEVEL..ctor", errors)
        Assert.False(IO.File.Exists(IO.Path.Combine(work, "ret.txt")))
    End Sub

    ' The limit counts the dropped files plus the ones already waiting: over it, the helper only
    ' says so and imports nothing.
    <Fact>
    Public Sub FilesOverTheLimitWithThoseWaitingAreRefused()
        Dim settings As Object = GetType(myDoc3DIHD.frmLANNEVEL).Assembly.GetType("My.MySettings").GetProperty("Default").GetValue(Nothing)
        Using cn As New SQLiteConnection(cs)
            cn.Open()
            Using cmd As New SQLiteCommand("INSERT INTO docFileTemp (idTLogin, changeUsed, fileName) VALUES (1, 1, 'waiting.txt')", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim pending As New DataDocFileTemp(cs)
        pending.getDocFilesMain(1, 1)
        myDoc3DIHD.MGen.oDataDocFileTemp = pending
        myDoc3DIHD.MGen.oDataSettings = New DataSettings(settings)
        myDoc3DIHD.MGen.oDataSettings.setDataSettings("App", "Import", "NbFilesMax", 2)
        myDoc3DIHD.MGen.oDataRsx = New DataRsx("", "frmLANNEVEL", GetType(myDoc3DIHD.frmLANNEVEL).Assembly, Globalization.CultureInfo.InvariantCulture)

        Dim message As String = Nothing
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    If TypeOf f Is Forms.QuestionDialog AndAlso f.Visible Then message = CType(f, Forms.QuestionDialog).QuestionLabel.Text : f.Close()
                                Next
                            End Sub
        tm.Start()
        Dim imported As Integer = -1, waiting As Integer = -1
        Using frm As New Form, bar As New ProgressBar, lbl As New Label
            myDoc3DIHD.modDD.sourceDD(frm, bar, lbl, imported, waiting, {IO.Path.Combine(files, "a.txt"), IO.Path.Combine(files, "b.txt")})
        End Using
        tm.Dispose()
        settings.Reload()

        Assert.Contains("2", message)
        Assert.Equal(-1, imported)
        Assert.Equal(-1, waiting)
        Assert.False(myDoc3DIHD.MGen.continueImport)
        pending.getDocFilesMain(1, 1)
        Assert.Equal(1, pending.dt.Rows.Count)
        pending.dispose()
    End Sub

End Class
