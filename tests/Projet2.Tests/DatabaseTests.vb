Imports System.Data.SQLite
Imports Projet2Library
Imports Xunit

' The schema shipped with 010 (Base\schema.sql beside the program, applied by DataDbGen.CreateDb)
' on a copy of the empty template database (Base\myDoc3D.sqlite).
Public Class DatabaseTests
    Implements IDisposable

    Private ReadOnly dbFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2db-" & Guid.NewGuid().ToString("N") & ".sqlite")
    Private ReadOnly cs As String = "Data Source=" & dbFile & ";Version=3;"

    Public Sub Dispose() Implements IDisposable.Dispose
        SQLiteConnection.ClearAllPools()
        If IO.File.Exists(dbFile) Then IO.File.Delete(dbFile)
    End Sub

    ''' <summary>
    ''' A new database: the template copied as DlgBdNew copies it, then the schema applied.
    ''' </summary>
    Friend Shared Function NewDatabase(file As String) As String
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Base", "myDoc3D.sqlite"), file, True)
        Dim cs As String = "Data Source=" & file & ";Version=3;"
        Dim gen As New DataDbGen(cs)
        Assert.True(gen.CreateDb())
        gen.dispose()
        Return cs
    End Function

    <Fact>
    Public Sub ANewDatabaseHoldsTheTablesTheDataLayerReads()
        NewDatabase(dbFile)
        Dim tool As New SqlTool(cs)
        For Each table As String In {"TDoc", "TDocFile", "TDocImage", "TDocFilePdf", "TMcFile",
                                     "TDocClass1", "TDocClass2", "doc_type", "doc_typesub", "x_doc_type_f", "v_doc_count",
                                     "typeEntite", "entite", "ContactDoc", "LinksContacts", "EntityDoc", "TDocTypeParam",
                                     "TYPEPARAM", "DOC", "DOCTYPE", "CONTACT", "docFileTemp", "docFileMain", "mail",
                                     "puDocument", "tintegrationpu", "docVer", "docFile", "docFileVer", "t_docfile"}
            Assert.Equal(0L, CLng(tool.getDataObj("SELECT COUNT(*) FROM " & table)))
        Next
        tool.dispose()

        ' The one counter row DataDbGen reads, and the version the upgrade ladder starts from.
        Dim dbGen As New DataDbGen(cs)
        dbGen.getDbGen()
        Assert.Equal(0, dbGen.getNbTDocRows())
        Assert.True(dbGen.setLastDateDatabase("dateArchive", New Date(2024, 5, 1)))
        dbGen.getDbGen()
        Assert.Equal(New Date(2024, 5, 1), dbGen.getLastDateDatabase("dateArchive"))
        ' The change dates the screens write under their names (import, search results, helper).
        For Each name As String In {"tDoc", "tDocVer", "tDocFile", "tMc", "dDoc", "DateDoc", "DateDossier", "DateBase",
                                    "MAJ_LIST_DOC", "MAJ_LIST_DOC_IMAGE", "MAJ_STATUS_DOC", "REFRESH_LIST_DOC"}
            Assert.True(dbGen.setLastDateDatabase(name, Now))
        Next
        dbGen.dispose()
        Dim upd As New DataBaseUpdate(cs)
        Dim v1, v2 As Integer
        Dim comment As String = Nothing
        Assert.True(upd.getVersion(v1, v2, comment))
        Assert.Equal(31, v2)
        ' The delete trigger of the file table: the file row goes, its document's sort key is reset.
        Dim data As New DataGen(cs)
        Assert.Equal(4, data.update("INSERT INTO TDoc (iddoc, vDLastName, Sort) VALUES (1, 'a', 'x'), (2, 'b', 'x'); INSERT INTO TDocFile (iddoc, vDFLastName) VALUES (1, 'f'), (1, 'g');"))
        upd.creaTrigDocCount()
        Assert.Equal(1, data.update("DELETE FROM TDocFile WHERE vDFLastName = 'f'"))
        Assert.Equal(1L, CLng(data.getObj("SELECT COUNT(*) FROM TDocFile")))
        Assert.Equal("", data.getObj("SELECT Sort FROM TDoc WHERE iddoc = 1"))
        Assert.Equal("x", data.getObj("SELECT Sort FROM TDoc WHERE iddoc = 2"))
        data.dispose()
        ' The counts saved for the two tables are their row counts.
        Dim counts As New DataDbGen(cs)
        counts.getDbGen()
        Assert.True(counts.setNbTableRows())
        counts.getDbGen()
        Assert.Equal(2, counts.getNbTDocRows())
        Assert.Equal(1, counts.getNbTDocFileRows())
        counts.dispose()
        upd.dispose()

        ' Applying the schema again keeps what is there.
        Dim again As New DataDbGen(cs)
        Assert.True(again.CreateDb())
        again.getDbGen()
        Assert.Equal(1, again.dt.Rows.Count)
        again.dispose()
    End Sub

    <Fact>
    Public Sub TypeParamFallsBackToTheSharedColumnsOfType0()
        NewDatabase(dbFile)
        Dim tp As New DataTypeParam(cs, "TDocTypeParam", "TypeParam", "tp")
        Assert.False(tp.getDataTypeParam(1, 0))
        Assert.True(tp.addRow("TypeParam", "0", "NameFile", "Nom", 0, 120, 1, "1"))
        ' addRow leaves the frozen flag and the folder index null, which a grid's layout cannot read.
        tp.dt.Rows(0)("Frozen") = 0 : tp.dt.Rows(0)("FolderIndex") = 0
        Assert.True(tp.UpdateChange() >= 0)
        tp.dispose()

        tp = New DataTypeParam(cs, "TDocTypeParam", "TypeParam", "tp")
        ' A type with no rows of its own: code 3 takes the type 0 rows, code 1 does not.
        Assert.False(tp.getDataTypeParam(1, 5))
        Assert.True(tp.getDataTypeParam(3, 5))
        Assert.Equal("Nom", tp.getHearderText(0))
        Assert.Equal(120, tp.getDisplayWidth(0))
        Assert.True(tp.getVisible(0))
        ' Code 1 lays out a grid's columns from those rows, as 009's grids (MailGridView) do.
        Using grid As New Windows.Forms.DataGridView()
            grid.Columns.Add("NameFile", "NameFile")
            tp.getParamColumn(1, grid.Columns)
            Assert.Equal("Nom", grid.Columns(0).HeaderText)
            Assert.Equal(120, grid.Columns(0).Width)
        End Using
        tp.dispose()
    End Sub

    <Fact>
    Public Sub AFileThatIsNotADatabaseIsRefused()
        IO.File.WriteAllText(dbFile, "not a database, just some text that is long enough to fill a header block of a file")
        Dim gen As New DataDbGen(cs)
        Assert.False(gen.CreateDb())
        gen.dispose()
    End Sub
End Class
