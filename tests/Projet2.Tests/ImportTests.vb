Imports System.Data.SQLite
Imports Projet2
Imports Projet2Library
Imports Xunit

' The import (frmImport and the pending table it shows) on a database made from the schema 010
' ships, behind the login (MData's settings and profile as frmLogin leaves them). Files reach
' docFileTemp as the import helper and the scanner and web dialogs put them there
' (DocFile.addNewDocFileTemp); the screen then lists them and files them as documents.
<Collection("Program state")>
Public Class ImportTests
    Implements IDisposable

    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p2import-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly cs As String
    ' The zip library's key, as a test gives it (the program's own is under a hidden name).
    Private ReadOnly zipKey As String = Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("key-for-tests"))

    Public Sub New()
        IO.Directory.CreateDirectory(dir)
        cs = DatabaseTests.NewDatabase(IO.Path.Combine(dir, "db.sqlite"))
        MData.oDataSettings = New DataSettings(Projet2.My.MySettings.Default)
        MGen.idTLogin = 1
        MData.oDataDocFileTemp = New DataDocFileTemp(cs)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MData.oDataDocFileTemp = Nothing
        SQLiteConnection.ClearAllPools()
        IO.Directory.Delete(dir, True)
    End Sub

    ' A destination chosen as pb3's frmDocChoice leaves it: entity type, entity and document type.
    Private Shared Function Choice() As DocChoice
        Dim c As New DocChoice(New DataRsx(Projet2.My.Resources.ResourceManager.BaseName, "frmImport", GetType(frmLogin).Assembly, Globalization.CultureInfo.CurrentUICulture))
        c.idTentityDocType = 1
        c.idTentityDoc = 2
        c.idTDocType = 3
        Return c
    End Function

    ' Puts a file in docFileTemp for the login, as the import helper does. DocFile cuts its path
    ' at backslashes, the program's separator (MONO_IOMAP maps them).
    Private Function Stage(ByVal name As String) As Integer
        Dim doc As New DocFile(cs, "", "", zipKey, dir, dir.Replace("/", "\") & "\" & name, "12345678", "fr-FR", "")
        Return doc.addNewDocFileTemp(MGen.idTLogin, 0, MData.oDataDocFileTemp, 0, 0, "", 0)
    End Function

    ' A text file and an image file go to the pending table (docFileTemp) under the login, with
    ' their names, dates and types; then the import stops twice on what the first commit hides:
    ' DataDocFileTemp.insertDocFileTemp stores a file's bytes, first page and PDF only after a
    ' statement whose SQL is blank (DataDocFileTemp.vb, the text insert), so no pending row holds
    ' its file; and frmImport's constructor takes its pb12 and pb4 images from resources whose keys
    ' are hidden (My.MySettingsProperty.Ⴜ), which gives ResourceManager.GetObject(Nothing): the
    ' screen that lists and files them does not open.
    <Fact>
    Public Sub ATextAndAnImageFileArePendingThenTheHiddenSqlAndKeysStopTheImport()
        IO.File.WriteAllText(IO.Path.Combine(dir, "note.txt"), "Facture 42 du fournisseur")
        Using bmp As New Drawing.Bitmap(60, 40)
            bmp.Save(IO.Path.Combine(dir, "photo.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        Assert.True(Stage("note.txt") > 0)
        Assert.True(Stage("photo.png") > 0)

        Assert.True(MData.oDataDocFileTemp.getDocFilesMain(MGen.idTLogin, 0))
        Dim rows = MData.oDataDocFileTemp.dt.Rows.Cast(Of DataRow).OrderBy(Function(r) CStr(r(MData.CgCnId3DName))).ToList()
        Assert.Equal({"note.txt", "photo.png"}, rows.Select(Function(r) CStr(r(MData.CgCnId3DName))).ToArray())
        Assert.Equal({1, 0}, rows.Select(Function(r) CInt(r(MData.CgCnFileType))).ToArray())
        Assert.All(rows, Sub(r) Assert.Equal(CStr(r(MData.CgCnId3DName)), CStr(r(MData.CgCnId3DNotes))))
        Assert.All(rows, Sub(r) Assert.True(IsDBNull(r("bDocFile"))))

        Dim lv As LicenseValidator = Nothing
        Dim ex = Assert.Throws(Of ArgumentNullException)(Sub() Call New frmImport(0, True, Choice(), lv, Nothing).Dispose())
        Assert.Contains("frmImport..ctor", ex.StackTrace)
        Assert.Contains("ResourceManager.GetObject", ex.StackTrace)
    End Sub

    ' The mail settings as the menu Messagerie > Paramétrage builds them: the five clients, an
    ' IMAP account without server or password is refused with its messages, a complete one kept.
    <Fact>
    Public Sub MailSettingsRefuseAnImapAccountWithoutServerAndKeepACompleteOne()
        MData.oCtrPrf = New MGen.CtrPrf(-1)
        Using d As New DlgMailSetting(New LicenseValidator())
            d.Show()
            Assert.Equal({"Outlook", "Thunderbird", "Eudora", "IMAP", "Exchange"}, d.cbTypeMes.Items.Cast(Of String).ToArray())
            d.cbTypeMes.SelectedIndex = 3
            d.tbImapServer.Text = ""
            d.tbPwd.Text = ""
            Assert.False(d.verif())
            Dim errors = CType(GetType(DlgMailSetting).GetField("ep1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(d), Windows.Forms.ErrorProvider)
            Assert.Equal("Serveur IMAP manquant", errors.GetError(d.tbImapServer))
            Assert.Equal("Mot de passe manquant", errors.GetError(d.tbPwd))
            d.tbImapServer.Text = "imap.example.org"
            d.tbPwd.Text = "secret"
            d.tbImapMailAdress.Text = "moi@example.org"
            d.OK_Button.PerformClick()
        End Using
        Using d As New DlgMailSetting(New LicenseValidator())
            Assert.Equal("imap.example.org", d.tbImapServer.Text)
            Assert.Equal("moi@example.org", d.tbImapMailAdress.Text)
        End Using
        Projet2.My.MySettings.Default.Reload()
    End Sub
End Class
