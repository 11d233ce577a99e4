''' <summary>
''' Runs an indexing pass over the loaded document-file table once the user confirms it. For each
''' row, the file is turned into PDF bytes, its text is extracted, converted by McTool and handed to
''' McImporter. The constructor reads license, temp-folder and zip-password settings, which
''' indexation later passes to the single DocFile it builds. Control flows from OK_Button_Click to
''' MData.readDataDocFile and then to indexation. The buttons stay disabled during the run, so
''' FormClosing refuses to close the dialog. Rows that throw are collected and shown in a list
''' dialog at the end instead of stopping the run.
''' </summary>
Public Class dlgMcBuild


#Region "Private Var"



    Private oDataRsx As Projet2Library.DataRsx
    Private GdLicense As String
    Private GdLicenseTessera As String
    Private tempDirPdf As String
    Private pwdZipFile As String

    ''' <summary>
    ''' Created fresh at the start of indexation and set to Nothing at its end; it holds one value
    ''' per row that failed.
    ''' </summary>
    Private errList As ArrayList



#End Region

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajouter une initialisation quelconque après l'appel InitializeComponent().
        MForm.setForm(Me, True)
        MForm.setIcon(Me, My.Resources.myDoc3D_icon)

        MForm.setButton(Me.OK_Button)
        MForm.setButton(Me.Cancel_Button)
        Dim dNv As String = My.Resources.ResourceManager.BaseName
        oDataRsx = New Projet2Library.DataRsx(IO.Path.GetFileNameWithoutExtension(dNv), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.UICulture.Name))
        GdLicense = CType(MData.oDataSettings.getSettingsVal("License", My.MySettingsProperty.Ⴓ(63152287), CVol.Ⴈ(1709634369)), String)
        GdLicenseTessera = CType(MData.oDataSettings.getSettingsVal("License", My.MySettingsProperty.Ⴓ(63152286), CVol.Ⴈ(1709634369)), String)


        tempDirPdf = CType(MData.oDataSettings.getSettingsVal("License", My.MySettingsProperty.Ⴓ(63152285), CVol.Ⴈ(1709634368)), String)
        pwdZipFile = CType(MData.oDataSettings.getSettingsVal("License", My.MySettingsProperty.Ⴓ(63152285), CVol.Ⴈ(1709634367)), String)
        ' The label and bar stay hidden until the user confirms the build.
        Me.lbImport.Visible = False
        Me.PBarImport.Visible = False

    End Sub

    Private Sub frmLogin_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        MHelp.showHelp(Me, My.MySettingsProperty.Ⴓ(63152284))
    End Sub

    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel_Button is disabled only while the build runs, so this blocks closing by the title
        ' bar or keyboard during indexation.
        If Not Cancel_Button.Enabled Then
            e.Cancel = True
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click


        ' Confirmation step: nothing is read or indexed unless this dialog returns OK.
        Dim dlg As DlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(CVol.Ⴃ(1062258294)), oDataRsx.GetDataRsx(CVol.Ⴈ(1709634433)), True)
        dlg.ShowDialog(Me)

        If dlg.DialogResult = DialogResult.OK Then
            OK_Button.Enabled = False
            Cancel_Button.Enabled = False
            Me.UseWaitCursor = True

            lbImport.Visible = True
            PBarImport.Visible = True
            ' The work runs synchronously on the UI thread, so DoEvents lets the label and bar
            ' paint before it starts.
            Application.DoEvents()

            MData.readDataDocFile()

            ' indexation reads MData.oDataDocFile.dt without a null check, so it is only called
            ' when the load produced an object.
            If MData.oDataDocFile IsNot Nothing Then
                indexation()
            End If

            ' After the run, OK is hidden and Cancel is re-enabled with new text, so the dialog
            ' can only be closed, not run again.
            OK_Button.Visible = False
            Cancel_Button.Text = oDataRsx.GetDataRsx(CVol.Ⴃ(1062258389))
            Cancel_Button.Enabled = True

            lbImport.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378148929))
            Application.DoEvents()
            Me.UseWaitCursor = False

        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()

    End Sub


#Region "Indexation  "


    Public Sub indexation()


        Dim mcImporter As Projet2Library.McImporter
        Dim mcTool As Projet2Library.McTool
        Dim oDataDoc As DataTable

        Dim idParent As Integer
        Dim matchingIds() As System.Data.DataRow
        Dim idDocFile As String
        Dim idDoc As Integer

        Dim dcDocFile As Projet2Library.DocFile


        ' dcDocFile is built on the first row and reused afterwards; later rows only swap the file
        ' through setFileDoc.
        dcDocFile = Nothing
        idDocFile = Nothing
        Me.Cursor = Cursors.WaitCursor
        lbImport.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴜ(303915035))

        PBarImport.Visible = True
        ' The bar spans 1 to the row count and advances one step per row, whether the row
        ' succeeded or failed.
        PBarImport.Minimum = 1
        PBarImport.Maximum = MData.oDataDocFile.dt.Rows.Count
        PBarImport.Value = 1
        PBarImport.Step = 1
        errList = New ArrayList()

        mcImporter = New Projet2Library.McImporter(CType(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴗ(1378148957), My.MySettingsProperty.Ⴃ(512233957), My.MySettingsProperty.Ⴜ(303915218)), String))
        mcTool = New Projet2Library.McTool
        mcImporter.resetAllfileMc()
        oDataDoc = MData.oDataDoc.dt
        ' Stays -1 only until a row is read while oDataDoc exists.
        idParent = -1

        Dim nbFiles As Integer = 0
        Dim i As Integer
        For i = 0 To MData.oDataDocFile.dt.Rows.Count - 1
            Try

                lbImport.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233971)) & CVol.Ⴃ(1062258390) & MData.oDataDocFile.dt.Rows(i)(My.MySettingsProperty.Ⴜ(303915221)) & CVol.Ⴈ(1709634366)
                lbImport.Refresh()
                Me.Refresh()

                Application.DoEvents()

                ' If the constructor throws on the first row, dcDocFile stays Nothing, and the
                ' next row tries to build it again.
                If dcDocFile Is Nothing Then
                    dcDocFile = New Projet2Library.DocFile(CType(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴗ(1378148957), My.MySettingsProperty.Ⴃ(512233957), My.MySettingsProperty.Ⴜ(303915218)), String), GdLicense, GdLicenseTessera, _
                                            CType(MData.oDataSettings.getSettingsVal(My.MySettingsProperty.Ⴗ(1378148957), My.MySettingsProperty.Ⴃ(512233804), My.MySettingsProperty.Ⴜ(303915220)), String), tempDirPdf, CStr(MData.oDataDocFile.dt.Rows(i)(My.MySettingsProperty.Ⴜ(303915221))), pwdZipFile, My.Application.UICulture.ThreeLetterISOLanguageName, CType(MData.oDataSettings.getSettingsVal("License", My.MySettingsProperty.Ⴓ(63152287), CVol.Ⴈ(1709634365)), String))
                Else
                    dcDocFile.setFileDoc(CType(MData.oDataDocFile.dt.Rows(i)(My.MySettingsProperty.Ⴗ(1378149081)), String))
                End If

                dcDocFile.getFileType()
                idDoc = CInt(MData.oDataDocFile.dt.Rows(i)(CVol.Ⴈ(1709634364)))

                ' Without an oDataDoc table, idDocFile keeps the Nothing set at the start and the
                ' parent lookup is skipped.
                If oDataDoc IsNot Nothing Then
                    idParent = CInt(MData.oDataDocFile.dt.Rows(i)(My.MySettingsProperty.Ⴃ(512233734)))
                    idDocFile = Nothing
                    ' The filter is a column expression with idParent appended as text; for
                    ' example, idParent 42 puts "42" at its end.
                    matchingIds = oDataDoc.Select(My.MySettingsProperty.Ⴃ(512233737) & idParent.ToString)

                    ' Only the first matching row is used, and a DBNull value becomes Nothing.
                    ' idDocFile is reset for each row, so when nothing matches, Nothing is
                    ' passed on.
                    If matchingIds IsNot Nothing AndAlso matchingIds.Length > 0 Then
                        If IsDBNull(matchingIds(0)(CVol.Ⴃ(1062258229))) Then
                            idDocFile = Nothing
                        Else
                            idDocFile = CStr(matchingIds(0)(CVol.Ⴃ(1062258229)))
                        End If
                    End If
                End If

                ' Each row goes through PDF bytes, then extracted text, then McTool's ascii form,
                ' then insertFile keyed by the row's integer id column.
                Dim buf() As Byte = dcDocFile.getPdfBytes2(idDoc, idDocFile, False, True)
                Dim textes As String = dcDocFile.getDocFileText(buf)
                Dim ascii As String = mcTool.getAscii(textes)
                mcImporter.insertFile(CInt(MData.oDataDocFile.dt.Rows(i)(My.MySettingsProperty.Ⴗ(1378149082))), ascii)

                ' i Mod 10 = 0 flushes at rows 0, 10, 20 and so on, so the first flush follows a
                ' single file. GC.Collect after each flush releases the accumulated buffers.
                ' Inserts after the last flush are finished by endInsertFiles.
                If i Mod 10 = 0 Then
                    mcImporter.majInsertFile()
                    System.GC.Collect()
                End If

            Catch ex As Exception

                ' Any exception in the row records one of its column values, and the loop
                ' continues with the next row.
                errList.Add(MData.oDataDocFile.dt.Rows(i)(My.MySettingsProperty.Ⴓ(63152275)))


            End Try
            Me.PBarImport.PerformStep()
            Me.PBarImport.Refresh()

            Application.DoEvents()

            nbFiles += 1

        Next


        ' After the loop, i equals the row count. Three rows give i = 3 and the first message; one
        ' row gives i = 1 and the second message.
        If i > 1 Then
            lbImport.Text = oDataRsx.GetDataRsx(CVol.Ⴈ(1709634446))
        Else
            lbImport.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴗ(1378148958))
        End If


        Application.DoEvents()


        lbImport.Refresh()
        ' endInsertFiles must run before dispose to complete the inserts pending since the last
        ' majInsertFile.
        mcImporter.endInsertFiles()

        mcImporter.dispose()
        mcImporter = Nothing

        mcTool = Nothing
        Me.Cursor = Cursors.Default

        dcDocFile = Nothing

        Me.PBarImport.Visible = False


        If errList.Count > 0 Then
            ' The error list is shown with only an OK button, moved into the Cancel button's
            ' place.
            Dim dial As DlgListeValues = New DlgListeValues(1, errList)
            dial.ListBox1.HorizontalScrollbar = True
            dial.btnCancel.Visible = False
            dial.btnOk.Left = dial.btnCancel.Left
            dial.Text = oDataRsx.GetDataRsx(My.MySettingsProperty.Ⴃ(512233736))
            dial.lbListe.Text = oDataRsx.GetDataRsx(CVol.Ⴃ(1062258190))
            dial.ShowDialog(Me)

        End If

        errList = Nothing

    End Sub

#End Region

    ' Proxy (key1 Xor key2 = 54): a setting's value as text.
    Friend Shared Function ValueToString(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return CStr(value)
    End Function

    ' Proxy (key1 Xor key2 = 54): ValueToString under its other name.
    Friend Shared Function ObjectToString(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return CStr(value)
    End Function
End Class
