Imports Projet2Library

Namespace myDoc3DIHD

    ''' <summary>
    ''' The import's shared state: settings, texts, document choice, pending table, the stop flag,
    ''' the error list and the ids handed back to 010, and the login and run of the command line.
    ''' </summary>
    Module MGen
        Friend oDataSettings As DataSettings
        Friend oDataRsx As DataRsx
        Friend oDocChoice As DocChoice
        Friend oDataDocFileTemp As DataDocFileTemp
        Friend continueImport As Boolean
        Friend errlist As New ArrayList
        Friend alReturnIdTDoc As New ArrayList
        Friend idTLogin As Integer
        Friend changeUsed As Integer
    End Module

    ''' <summary>
    ''' frmLANNEVEL's names for MGen's state, and the exit code.
    ''' </summary>
    Module ControlHelpers
        ' 0: nothing imported, 1: files, 2: attachments or pending files.
        Friend ProcessedCount As Integer

        Friend Property CurrentSettings() As DataSettings
            Get
                Return oDataSettings
            End Get
            Set(ByVal value As DataSettings)
                oDataSettings = value
            End Set
        End Property

        Friend Property ResourceData() As DataRsx
            Get
                Return oDataRsx
            End Get
            Set(ByVal value As DataRsx)
                oDataRsx = value
            End Set
        End Property

        Friend Property CurrentChoice() As DocChoice
            Get
                Return oDocChoice
            End Get
            Set(ByVal value As DocChoice)
                oDocChoice = value
            End Set
        End Property

        Friend Property TempDocFile() As DataDocFileTemp
            Get
                Return oDataDocFileTemp
            End Get
            Set(ByVal value As DataDocFileTemp)
                oDataDocFileTemp = value
            End Set
        End Property

        Friend Property DocumentList() As ArrayList
            Get
                Return errlist
            End Get
            Set(ByVal value As ArrayList)
                errlist = value
            End Set
        End Property

        Friend Property PendingFiles() As ArrayList
            Get
                Return alReturnIdTDoc
            End Get
            Set(ByVal value As ArrayList)
                alReturnIdTDoc = value
            End Set
        End Property

        Friend Property IsBusy() As Boolean
            Get
                Return continueImport
            End Get
            Set(ByVal value As Boolean)
                continueImport = value
            End Set
        End Property

        Friend Property RetryCount() As Integer
            Get
                Return idTLogin
            End Get
            Set(ByVal value As Integer)
                idTLogin = value
            End Set
        End Property

        Friend Property ChunkSize() As Integer
            Get
                Return changeUsed
            End Get
            Set(ByVal value As Integer)
                changeUsed = value
            End Set
        End Property

        ' The flat button of 010's dialogs (MForm.setButton), without its image.
        Friend Sub ApplyFlatButtonStyle(ByVal btn As Button)
            btn.FlatStyle = FlatStyle.Flat
            btn.FlatAppearance.BorderSize = 0
            btn.FlatAppearance.MouseDownBackColor = Color.FromArgb(100, 100, 100)
            btn.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 100, 100)
        End Sub
    End Module

    ''' <summary>
    ''' Proxies the forms call (key1 Xor key2 in each comment).
    ''' </summary>
    Module FormHelpers
        ' 104: the title bar's help button (frmLANNEVEL handles HelpButtonClicked; its designer
        ' leaves the button out).
        Friend Sub SetHelpButtonVisible(ByVal frm As Form, ByVal visible As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
            frm.HelpButton = visible
        End Sub

        ' 116: the choice's labels, read from the database.
        Friend Sub UpdateChoiceText(ByVal choice As DocChoice, ByVal connectionString As String, ByVal key1 As Integer, ByVal key2 As Integer)
            choice.updateText(connectionString)
        End Sub

        ' 20
        Friend Sub SetFormShowIcon(ByVal frm As Form, ByVal show As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
            frm.ShowIcon = show
        End Sub

        ' 126
        Friend Sub SetFormIcon(ByVal frm As Form, ByVal ico As Icon, ByVal key1 As Integer, ByVal key2 As Integer)
            frm.Icon = ico
        End Sub
    End Module

End Namespace
