Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Projet2
Imports Projet2Library
Imports Xunit

' Issue 11's dialogs, opened as the program opens them, behind the login (MData's settings and
' profile set as frmLogin leaves them), on a database made from the schema 010 ships.
<Collection("Program state")>
Public Class DialogsTests
    Implements IDisposable

    ''' <summary>
    ''' Each xUnit test runs on a fresh instance, so every test gets its own database file name,
    ''' which Dispose removes again.
    ''' </summary>
    Private ReadOnly dbFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2dlg-" & Guid.NewGuid().ToString("N") & ".sqlite")

    ''' <summary>
    ''' Runs before each test and resets MData's shared settings and profile. The collection
    ''' attribute keeps other tests that use this state from running alongside.
    ''' </summary>
    Public Sub New()
        MData.oDataSettings = New DataSettings(Projet2.My.MySettings.Default)
        MData.oCtrPrf = New MGen.CtrPrf(-1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pooled SQLite connections can keep the file open, so clearing the pools first lets the
        ' delete succeed.
        SQLiteConnection.ClearAllPools()
        If IO.File.Exists(dbFile) Then IO.File.Delete(dbFile)
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal name As String) As T
        ' Searches child controls at any depth and takes the first match; an unknown name throws,
        ' which fails the test.
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Makes each row whose libelle equals label current and selected, so the dialog's buttons act
    ''' on it; with no match the grid is left as it was.
    ''' </summary>
    Private Shared Sub SelectRow(ByVal grid As DataGridView, ByVal label As String)
        For Each row As DataGridViewRow In grid.Rows
            If CStr(row.Cells("libelle").Value) = label Then
                grid.CurrentCell = row.Cells("libelle")
                row.Selected = True
            End If
        Next
    End Sub

    Private Shared Function Labels(ByVal cs As String) As String
        Using cn As New SQLiteConnection(cs)
            cn.Open()
            ' The inner query orders the labels by ordre, so the joined result reads in list
            ' order, for example "used,new".
            Using cmd As New SQLiteCommand("SELECT group_concat(libelle, ',') FROM (SELECT libelle FROM TDocClass2 ORDER BY ordre)", cn)
                Return CStr(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    <Fact>
    Public Sub PickListAddsAndDeletesValuesButKeepsOneADocumentUses()
        Dim cs As String = DatabaseTests.NewDatabase(dbFile)
        Using cn As New SQLiteConnection(cs)
            cn.Open()
            ' Two classes of document type 3 are added, ordered used then free. The TDoc row
            ' points at class id 1, the first one inserted, which is 'used'.
            Using cmd As New SQLiteCommand("INSERT INTO TDocClass2 (idTDocType, libelle, ordre) VALUES (3, 'used', 1), (3, 'free', 2); INSERT INTO TDoc (idTDocClass2) VALUES (1)", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim list As New DataDocClass2(cs, "dc2", "TDocClass2")
        ' Loads type 3's classes into the same list object that the dialog then edits.
        Assert.True(list.getDocClass2(3))

        Using dlg As New DlgListeChoix("idTDocType", "3", list, "Classes")
            dlg.Show()
            Dim grid As DataGridView = Find(Of DataGridView)(dlg, "Dgr1")

            ' A new row at the end, whose label the user types.
            Find(Of Button)(dlg, "BtnAdd").PerformClick()
            ' BtnAdd leaves the new row's cell in edit mode, so its editing control takes the
            ' typed text and EndEdit commits it.
            grid.EditingControl.Text = "new"
            grid.EndEdit()
            ' Up twice, then down once: the new value ends one place up.
            SelectRow(grid, "new")
            ' The order starts as used, free, new. Up moves new to index 1, up again to index 0,
            ' and down back to index 1, giving used, new, free.
            For Each btn As String In {"BtnUp", "BtnUp", "BtnDown"}
                Find(Of Button)(dlg, btn).PerformClick()
            Next

            ' Both removals are attempted, but only free goes: used is still referenced by the
            ' TDoc row, as the final labels show.
            SelectRow(grid, "free")
            Find(Of Button)(dlg, "BtnRem").PerformClick()
            SelectRow(grid, "used")
            Find(Of Button)(dlg, "BtnRem").PerformClick()

            Find(Of Button)(dlg, "OK_Button").PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
        ' On OK the caller saves the list.
        Assert.True(list.UpdateChange() >= 0)
        Assert.Equal("used,new", Labels(cs))
        list.dispose()
    End Sub

    ' The keyword list's delete (dlgSearchMc) removes the selected entry only.
    <Fact>
    Public Sub KeywordListDeletesTheSelectedEntry()
        Dim dt As New DataTable()
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("Value")
        dt.Rows.Add(1, "A")
        dt.Rows.Add(2, "B")
        ' Accepting the changes makes both rows Unchanged, so a delete marks the row Deleted
        ' instead of dropping an Added row from the table.
        dt.AcceptChanges()
        Using dlg As New DlgListeBind(dt, "Value", "Value")
            dlg.Show()
            ' Clearing first leaves index 0 as the only selection.
            dlg.lbChoix.SelectedItems.Clear()
            dlg.lbChoix.SelectedIndex = 0
            ' The delete handler is private, so it is called through reflection with the dialog as
            ' sender.
            GetType(DlgListeBind).GetMethod("SupprimerToolStripMenuItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dlg, {dlg, EventArgs.Empty})
        End Using
        ' Row A at index 0 is marked Deleted, and B is untouched.
        Assert.Equal({DataRowState.Deleted, DataRowState.Unchanged}, dt.Rows.Cast(Of DataRow)().Select(Function(r) r.RowState).ToArray())
    End Sub

    <Fact>
    Public Sub ColumnDialogHidesAColumnOfTheCallersGrid()
        Using host As New Form, docs As New DataGridView
            host.Controls.Add(docs)
            For Each name As String In {"Name", "Date", "Type", "Size", "Notes"}
                docs.Columns.Add(name, name)
            Next
            host.Show()
            Using dlg As New DlgColDisplay(docs.Columns)
                dlg.Show()
                Dim grid As DataGridView = Find(Of DataGridView)(dlg, "Dgr1")
                ' The dialog lists the caller's columns in order, with a check box in cell 0 and
                ' the header text in cell 1, so row 1 is Date.
                Assert.Equal("Date", grid.Rows(1).Cells(1).Value)

                ' Unchecking the box hides the caller's column at once, before OK is pressed.
                grid.Rows(1).Cells(0).Value = False
                Assert.False(docs.Columns("Date").Visible)
                Assert.False(CBool(grid.Rows(1).Cells(0).Value))

                Find(Of Button)(dlg, "OK_Button").PerformClick()
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
            End Using
            ' OK keeps the change, and columns left checked stay visible.
            Assert.False(docs.Columns("Date").Visible)
            Assert.True(docs.Columns("Name").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ColumnDialogCancelShowsTheColumnsAgain()
        Using docs As New DataGridView
            For Each name As String In {"Name", "Date", "Type", "Size"}
                docs.Columns.Add(name, name)
            Next
            Using dlg As New DlgColDisplay(docs.Columns)
                dlg.Show()
                ' Name is hidden through the dialog; Cancel must then show it again.
                Find(Of DataGridView)(dlg, "Dgr1").Rows(0).Cells(0).Value = False
                Assert.False(docs.Columns("Name").Visible)
                Find(Of Button)(dlg, "Cancel_Button").PerformClick()
            End Using
            Assert.True(docs.Columns("Name").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub InputRefusesAnEmptyFileName()
        Using dlg As New DlgInput("Renommer", "Nom", "", 1, 100)
            dlg.Show()
            Dim ok As Button = Find(Of Button)(dlg, "OK_Button")
            ' The first click is made with the empty default value, and the dialog must not close
            ' with OK.
            ok.PerformClick()
            Assert.NotEqual(DialogResult.OK, dlg.DialogResult)
            ' A value containing a slash is refused as well; a plain name is then accepted.
            Find(Of TextBox)(dlg, "TbValue").Text = "a/b"
            ok.PerformClick()
            Assert.NotEqual(DialogResult.OK, dlg.DialogResult)
            Find(Of TextBox)(dlg, "TbValue").Text = "report"
            ok.PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
    End Sub
End Class
