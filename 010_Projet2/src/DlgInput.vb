''' <summary>
''' A modal input dialog that shows a caption and default text, and closes with OK only when the
''' text passes the check chosen by the verification code. The constructor stores that code and a
''' length limit, and loads a culture-specific resource table for error messages. Clicking OK and
''' pressing Enter in the text box both lead to valider, while Cancel closes the dialog with Cancel.
''' An ErrorProvider created in the constructor shows the errors and is disposed when the form
''' closes.
''' </summary>
Public Class DlgInput

    ''' <summary>
    ''' Verification mode: 1 checks for file-name characters, then the length limit, then non-empty
    ''' text; 2 checks only the length; any other value accepts the text without checks.
    ''' </summary>
    Private m_CodeVerif As Integer
    ''' <summary>
    ''' A value of zero or less turns off the length check; a limit of 10 rejects an 11-character
    ''' entry.
    ''' </summary>
    Private m_MaxChar As Integer

    Private ep1 As ErrorProvider

    Private oDataRsx As Projet2Library.DataRsx
    Sub New(ByVal Title As String, ByVal Field As String, ByVal defValue As String, ByVal CodeVerif As Integer, ByVal maxChar As Integer)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        Me.Icon = My.Resources.myDoc3D_icon
        MForm.setButton(OK_Button)
        MForm.setButton(Cancel_Button)
        Dim rsxName As String = My.Resources.ResourceManager.getDataRsxName
        ' The message table is keyed by this form's name and built for the application's current
        ' culture; valider reads all its error texts from it.
        oDataRsx = New Projet2Library.DataRsx(Rsx.GetDataRsx(rsxName), Me.Name, GetType(frmLogin).Assembly, New System.Globalization.CultureInfo(My.Application.Culture.Name))
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.Text = Title
        LbField.Text = Field
        TbValue.Text = defValue
        m_CodeVerif = CodeVerif
        m_MaxChar = maxChar
        ep1 = New ErrorProvider()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        valider()

    End Sub

    Private Sub TbValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TbValue.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            valider()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgInput_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Releases the ErrorProvider created in the constructor.
        ep1.Dispose()
    End Sub


    Public Sub valider()

        Dim validChar() As Char
        ' Despite its name, this holds the characters that are not allowed in file names.
        validChar = System.IO.Path.GetInvalidFileNameChars()
        Dim bOk As Boolean = True

        If (m_CodeVerif = 1) Then

            ep1.BlinkRate = 200
            '-- Verif de champs requis
            For Each c As Char In validChar
                ' Binary comparison means an exact character match; each forbidden character found
                ' overwrites the previous error, so only the last one is shown.
                If (InStr(TbValue.Text, c, CompareMethod.Binary) > 0) Then
                    ep1.SetError(TbValue, oDataRsx.GetDataRsx("") & c & oDataRsx.GetDataRsx(""))
                    bOk = False
                End If
            Next

            ' Each later check runs only if the earlier ones passed, so a text with a bad
            ' character never gets a length or empty-text message.
            If (bOk) Then
                If (m_MaxChar > 0) AndAlso (TbValue.Text.Length > m_MaxChar) Then
                    ep1.SetError(TbValue, oDataRsx.GetDataRsx("") & m_MaxChar)
                    bOk = False
                Else
                    ' Clearing the error here removes an earlier message once the entry has been
                    ' corrected.
                    ep1.SetError(TbValue, "")
                End If
            End If

            If (bOk) Then
                If (TbValue.Text.Length = 0) Then
                    ep1.SetError(TbValue, oDataRsx.GetDataRsx(""))
                    bOk = False
                Else
                    ep1.SetError(TbValue, "")
                End If
            End If
        ElseIf (m_CodeVerif = 2) Then

            ep1.BlinkRate = 200
            If (bOk) Then
                If (m_MaxChar > 0) AndAlso (TbValue.Text.Length > m_MaxChar) Then
                    ep1.SetError(TbValue, oDataRsx.GetDataRsx("") & m_MaxChar)
                    bOk = False
                Else
                    ep1.SetError(TbValue, "")
                End If
            End If
        End If

        ' On failure the dialog stays open with DialogResult unchanged, so the user can edit the
        ' text and try again.
        If (bOk) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    ' Proxy (key1 Xor key2 = 111): the rows of a grid.
    Friend Shared Function GetGridRows(ByVal grid As DataGridView, ByVal key1 As Integer, ByVal key2 As Integer) As DataGridViewRowCollection
        Return grid.Rows
    End Function
End Class
