Namespace My

    ''' <summary>
    ''' The program's start. 010 (MGen.startEmailProcess) starts this program with the settings
    ''' catalogue, the help file, the help topic, the mail type (1 IMAP, 2 Exchange), then its own
    ''' values, the login id 9th and the encrypted mail password last. The mail type picks the
    ''' window: frmWebMail for IMAP, frmExchOwa for Exchange.
    ''' </summary>
    Partial Friend Class MyApplication

        ''' <summary>
        ''' The Windows authentication mode is passed to the base.
        ''' </summary>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Global.ColumnVisibility.MailGridView.SetSaveSettingsOnExit(Me, True, 0, 0)
            ' The program ends when the form picked in OnCreateMainForm closes.
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Dim args As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = Me.CommandLineArgs
            ' With fewer than four arguments the mail type stays 1, so frmWebMail is shown.
            Dim typeEnv As Integer = 1

            ' CommandLineArgs leaves out the program path, so index 3 is the fourth argument. Val
            ' turns text that is not a number into 0, which also gives frmWebMail.
            If args.Count > 3 Then
                Global.ColumnVisibility.AppBootstrap.UserName = args(1)
                Global.ColumnVisibility.AppBootstrap.Password = args(2)
                typeEnv = CInt(Val(args(3)))
            End If
            ' With exactly nine arguments, index 8 is also the last one, so the same text serves
            ' as both RetryCount and ExchangeUrl.
            If args.Count > 8 Then
                Global.ColumnVisibility.AppBootstrap.RetryCount = CInt(Val(args(8)))
                Global.ColumnVisibility.AppBootstrap.ExchangeUrl = args(args.Count - 1)
            End If

            ' Initialize runs after every value above is stored and before either form is created.
            Global.ColumnVisibility.AppBootstrap.Initialize()

            ' Only 2 selects frmExchOwa; 0, 3 or any other number falls to frmWebMail.
            If typeEnv = 2 Then
                Me.MainForm = New Global.brabeNex.frmExchOwa
            Else
                Me.MainForm = New Global.brabeNex.frmWebMail
            End If
        End Sub

        ''' <summary>
        ''' The mail table's column names in the order WebMail and ExchangeOwa take them.
        ''' </summary>
        Friend Shared Function GetMailColumnName(ByVal mails As Global.Projet2Library.DataMail, ByVal key1 As Integer, ByVal key2 As Integer) As String
            ' For example, key1 20 and key2 38 give 50, the sender column. Any result outside 50
            ' to 56 gives the message id column.
            Select Case key1 Xor key2
                Case 50
                    Return mails.getColMsgFrom()
                Case 51
                    Return mails.getColMsgTo()
                Case 52
                    Return mails.getColMsgSubject()
                Case 53
                    Return mails.getColMsgDate()
                Case 54
                    Return mails.getColMsgIsRead()
                Case 55
                    Return mails.getColMsgUniqueId()
                Case 56
                    Return mails.getColMsgSeqNum()
                Case Else
                    Return mails.getColMsgId()
            End Select
        End Function

        Friend Shared Function ToLowerOrUnchanged(ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
            ' Only a result of 14 lowers the text; otherwise the same string comes back. A Nothing
            ' text throws on either branch.
            If (key1 Xor key2) = 14 Then
                Return text.ToLower()
            Else
                Return text.ToString()
            End If
        End Function

        Friend Shared Sub SetAnchor(ByVal control As Global.System.Windows.Forms.Control, ByVal anchor As Global.System.Windows.Forms.AnchorStyles, ByVal key1 As Integer, ByVal key2 As Integer)
            control.Anchor = anchor
        End Sub

        ''' <summary>
        ''' The sort text uses column names with ASC or DESC, as BindingSource reads it.
        ''' </summary>
        Friend Shared Sub SetBindingSort(ByVal source As Global.System.Windows.Forms.BindingSource, ByVal sort As String, ByVal key1 As Integer, ByVal key2 As Integer)
            source.Sort = sort
        End Sub

        ''' <summary>
        ''' The right and bottom edges fall outside: a rectangle at 0,0 of size 10 contains 9,9 but
        ''' not 10,10.
        ''' </summary>
        Friend Shared Function RectangleContains(ByVal rect As Global.System.Drawing.Rectangle, ByVal x As Integer, ByVal y As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
            Return rect.Contains(x, y)
        End Function

        Friend Shared Sub ApplyControlVisibility(ByVal control As Global.System.Windows.Forms.Control, ByVal visible As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
            control.Visible = visible
        End Sub

        ''' <summary>
        ''' The given encoding decodes count bytes starting at index, and a range past the array's
        ''' end throws.
        ''' </summary>
        Friend Shared Function DecodeAscii(ByVal encoder As Global.System.Text.Encoding, ByVal bytes As Byte(), ByVal index As Integer, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return encoder.GetString(bytes, index, count)
        End Function

    End Class

End Namespace
