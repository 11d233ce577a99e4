Public Class dlgImportOption
    ''' <summary>
    ''' Stays 0 when the dialog closes without a button, for example from the title bar, so callers
    ''' must handle 0 as well as 1 to 4.
    ''' </summary>
    Public Choix As Integer = 0 ' 1 =remplacer 2 =annuler 3 =dupliquer 4 =nouvelle version
    ''' <summary>
    ''' Set only by btnVersion_Click, so it is Nothing for every other choice.
    ''' </summary>
    Public labelVersion As String
    Dim oDataRsx As Projet2Library.DataRsx
    Public Sub New(ByVal Code As Integer, ByVal newLabelVersion As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oDataRsx = New Projet2Library.DataRsx(My.Resources.ResourceManager.GetString("ProfilResourceManager"), "dlgImportFile", frmDocChoice.getCulture(), New Globalization.CultureInfo(My.Resources.Language))

        ' Any Code other than 1 or 2 keeps the designer texts and visibility.
        If Code = 1 Then
            btnCancel.tag = 347
            btnReplace.tag = 347
            btnDuplicate.Tag = 347
            btnVersion.Tag = 347
            btnVersion.Text = oDataRsx.GetDataRsx("btnNewVersionName")
            tbVersion.Text = newLabelVersion
        ElseIf Code = 2 Then
            lbTitre.Text = oDataRsx.GetDataRsx("lbTitre2")
            lbQuestion1.Text = oDataRsx.GetDataRsx("lbQuestion11")
            lbVersion.visible = False
            tbVersion.visible = False
        End If
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Choix = 1
        Call Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Choix = 2
        Call Close()
    End Sub

    Private Sub btnDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicate.Click
        Choix = 3
        Call Close()
    End Sub

    Private Sub btnVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersion.Click
        Choix = 4
        ' Read at click time so the user's edits to the proposed label are returned.
        labelVersion = Me.tbVersion.Text
        Me.Close()
    End Sub


    ' Proxy 004's QuestionDialog calls (key1 Xor key2 = 0): the dialog belongs to the window of
    ' the given control.
    Public Shared Sub AttachOwner(ByVal frm As Form, ByVal owner As Control, ByVal key1 As Integer, ByVal key2 As Integer)
        frm.Owner = owner.FindForm()
    End Sub

    ' Proxy (key1 Xor key2 = 102): two strings end to end.
    Friend Shared Function JoinText(ByVal a As String, ByVal b As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return a & b
    End Function

    ''' <summary>
    ''' Moves a level of the classification one step down (DlgListeMove): an entity type becomes an
    ''' entity of newChoice's type (oldNiv 1, newNiv 2), or an entity becomes a contact of
    ''' newChoice's entity (oldNiv 2, newNiv 3); it keeps its label, and the documents filed under
    ''' it follow. dt gets one row for what the move made (EntityTypeID, EntityDocID, ContactDocID,
    ''' -1 for an absent level). Returns 1 when done, -1 for any other pair of levels, -2 when the
    ''' database refuses it. The database is the one App_DataBase_Connection names.
    ''' </summary>
    Public Shared Function changeAddDocChoice(ByVal oDataDoc As Projet2Library.DataDoc, ByVal oldNiv As Integer, ByVal newNiv As Integer, ByVal oldChoice As Projet2Library.DocChoice, ByVal newChoice As Projet2Library.DocChoice, ByRef dt As DataTable) As Integer
        Dim ids() As Integer
        dt = New DataTable()
        dt.Columns.Add("EntityTypeID", GetType(Integer))
        dt.Columns.Add("EntityDocID", GetType(Integer))
        dt.Columns.Add("ContactDocID", GetType(Integer))
        If Not ((oldNiv = 1 And newNiv = 2) Or (oldNiv = 2 And newNiv = 3)) Then Return -1
        Try
            Using cn As New System.Data.SQLite.SQLiteConnection(CStr(MData.oDataSettings.getSettingsVal(MDataCst.grpCnxString, MDataCst.varMainDB, MDataCst.dbSearchDb)))
                cn.Open()
                If newNiv = 2 Then
                    ids = {newChoice.idTentityDocType, sqlId(cn, "INSERT INTO entite (idTypeEntite, libelle) VALUES (@p0, @p1)", newChoice.idTentityDocType, oldChoice.txtTentityDocType), -1}
                    For Each table As String In {"TDoc", "TDocFile"}
                        sqlId(cn, "UPDATE " & table & " SET idTEntityDocType = @p0, idTEntityDoc = @p1 WHERE idTEntityDocType = @p2", ids(0), ids(1), oldChoice.idTentityDocType)
                    Next
                Else
                    ids = {newChoice.idTentityDocType, newChoice.idTentityDoc, sqlId(cn, "INSERT INTO ContactDoc (IdTEntityDoc, libelle) VALUES (@p0, @p1)", newChoice.idTentityDoc, oldChoice.txtTentityDoc)}
                    For Each table As String In {"TDoc", "TDocFile"}
                        sqlId(cn, "UPDATE " & table & " SET idTEntityDocType = @p0, idTEntityDoc = @p1, idTContactDoc = @p2 WHERE idTEntityDoc = @p3", ids(0), ids(1), ids(2), oldChoice.idTentityDoc)
                    Next
                End If
            End Using
        Catch ex As System.Data.SQLite.SQLiteException
            Return -2
        End Try
        dt.Rows.Add(ids(0), ids(1), ids(2))
        Return 1
    End Function

    ' Runs one statement with its values as parameters @p0, @p1 ...; gives the id of the row it added.
    Private Shared Function sqlId(ByVal cn As System.Data.SQLite.SQLiteConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using cmd As New System.Data.SQLite.SQLiteCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
        Return CInt(cn.LastInsertRowId)
    End Function

End Class
