Namespace My

    Partial Friend Class MyComputer

        ''' <summary>
        ''' Loads the mail table of a folder from the database, or filters the rows already loaded
        ''' on a folder or on a folder id.
        ''' </summary>
        Friend Shared Function QueryMails(ByVal mails As Global.Projet2Library.DataMail, ByVal folder As String, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
            ' Only key1 Xor key2 picks the branch. 80 loads the folder's mails from the database,
            ' 81 filters the rows already loaded on the folder, and any other value filters on the
            ' folder id. For example, key1 5 and key2 85 give 80. DataMail's Integer result is
            ' returned as is.
            Select Case key1 Xor key2
                Case 80
                    Return mails.getMails(folder)
                Case 81
                    Return mails.filterMails(folder)
                Case Else
                    Return mails.filterMailsById(folder)
            End Select
        End Function

        Friend Shared Function GetColumnText(ByVal column As Global.System.Windows.Forms.DataGridViewColumn, ByVal key1 As Integer, ByVal key2 As Integer) As String
            ' key1 Xor key2 picks the text. 82 gives the bound data property, 83 gives the
            ' column's Name, and any other value gives the header the user sees. For example, 1
            ' and 83 give 82.
            Select Case key1 Xor key2
                Case 82
                    Return column.DataPropertyName
                Case 83
                    Return column.Name
                Case Else
                    Return column.HeaderText
            End Select
        End Function

        Friend Shared Sub SaveDataSettings(ByVal settings As Global.Projet2Library.DataSettings, ByVal formName As String, ByVal controlName As String, ByVal propertyName As String, ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer)
            ' The value is stored under the form, control and property names; ReadSettingsValue
            ' reads it back with the same three names.
            settings.setDataSettings(formName, controlName, propertyName, value)
        End Sub

        Friend Shared Function ReadSettingsValue(ByVal settings As Global.Projet2Library.DataSettings, ByVal formName As String, ByVal controlName As String, ByVal propertyName As String, ByVal key1 As Integer, ByVal key2 As Integer) As Object
            ' The stored value comes back as Object, so the caller must cast it to the type that
            ' was saved.
            Return settings.getSettingsVal(formName, controlName, propertyName)
        End Function

        Friend Shared Sub BeginDataTableLoad(ByVal table As Global.System.Data.DataTable, ByVal key1 As Integer, ByVal key2 As Integer)
            ' BeginLoadData suspends notifications, index upkeep and constraints during the load.
            ' The caller needs a matching EndLoadData on the same table to restore them.
            table.BeginLoadData()
        End Sub

        Friend Shared Function CharToString(ByVal value As Char, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return value.ToString()
        End Function

        Friend Shared Sub DisposeExchange(ByVal mail As Global.Projet2LibMAil.ExchangeOwa, ByVal key1 As Integer, ByVal key2 As Integer)
            mail.dispose()
        End Sub

        Friend Shared Sub SetTextBoxText(ByVal textBox As Global.System.Windows.Forms.TextBox, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
            textBox.Text = text
        End Sub

    End Class

End Namespace
