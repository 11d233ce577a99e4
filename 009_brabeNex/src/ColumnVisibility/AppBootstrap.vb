Imports System.Security.Cryptography
Imports Projet2Library

Namespace ColumnVisibility
Partial Friend Module AppBootstrap

#Region "Initialisation de l'application"
    Public SettingsLoaded As Boolean
    Public PdfLoaded As Boolean
    Public ExchangeMode As Boolean
    ''' <summary>
    ''' Initialize sets this from the application settings. CheckSetting, LoadSetting and the
    ''' data-folder step all read and write through it, so Initialize must run before any of them.
    ''' </summary>
    Public Settings As DataSettings
    Public RetryCount As Int32
    Public ExchangeUrl, UserName, Password As String
    Public IsOwaEnabled As Boolean
#Region "Cryptage"
    ''' <summary>
    ''' Initialize sets this to a 32-byte key and the IV below to 16 bytes. DecryptSetting hands
    ''' both to the decryptor, so it depends on Initialize having run first.
    ''' </summary>
    Private CryptoKey() As Byte
    Private CryptoIV() As Byte
#End Region
#End Region

    ''' <summary>
    ''' The order matters here. Settings must exist before any setting is written, and the key
    ''' material must be set before anything is decrypted. The folder settings are fixed before the
    ''' data folder is checked, and the PDF licence is loaded last.
    ''' </summary>
    Public Sub Initialize()

        Settings = New DataSettings(ApplicationHelpers.AppSettings)

        Dim keyBytes As Byte()
        keyBytes = New Byte(31) {}
        CryptoKey = keyBytes

        keyBytes = New Byte(15) {} 'clé très secrète
        CryptoIV = keyBytes

        ' The first setting is always pointed at the temp folder. The next two are replaced only
        ' when they do not name an existing folder.
        LoadSetting(My.Resources.LookupString(567903785), My.Resources.LookupString(567903868), My.Resources.LookupString(567903867))
        CheckSetting(My.Resources.LookupString(567903785), My.Resources.LookupString(567903868), My.Resources.LookupString(567903859))
        CheckSetting(My.Resources.LookupString(567903785), My.Resources.LookupString(567903868), My.Resources.LookupString(567903879))

        ' The path is the startup path joined with a resource string. It is stored as a setting
        ' only when the folder exists and holds at least one file, so an existing but empty folder
        ' leaves the setting unchanged.
        Dim dataPath As String = TemplatedColumn.Concatenate(TaggedTextCell.GetStartupPath(493, 398), My.Resources.LookupString(567903898), 819, 774)
        If ApplicationHelpers.DirectoryExists(dataPath, 968, 913) Then
            If ApplicationHelpers.ListFiles(dataPath, 730, 760).Length > 0 Then
                Settings.setDataSettings(My.Resources.LookupString(567903785), My.Resources.LookupString(567903897), My.Resources.LookupString(567903896), dataPath)
            End If
        End If

        LoadPdfDocument()
    End Sub

    ''' <summary>
    ''' A PdfFile is created only so the licences can be loaded from the embedded licence bytes.
    ''' Once the component is initialised, the file object is disposed, so only the licence effect
    ''' remains.
    ''' </summary>
    Public Sub LoadPdfDocument()
        Dim pdf As Projet2LibPdf.PdfFile
        Dim licenseStream As IO.MemoryStream
        pdf = New Projet2LibPdf.PdfFile
        licenseStream = New IO.MemoryStream(My.Resources.PdfLicense)
        My.Resources.LoadLicenses(pdf, licenseStream, 593, 526)
        licenseStream.Close()
        Projet2LibPdf.CAspose.initComponents()
        pdf.Dispose()
        pdf = Nothing
    End Sub

    ''' <summary>
    ''' The cipher text is decoded from base64 and read through a CryptoStream into a buffer. The
    ''' text is cut at the first zero byte and decoded as ASCII. The same resource string is
    ''' returned for a null input, when the comparison is zero or less, and for any exception,
    ''' including bad base64 or a failed decryption.
    ''' </summary>
    Public Function DecryptSetting(ByVal value As String) As Object
        Dim encoder As New System.Text.ASCIIEncoding
        Dim cipherBytes As Byte()

        Try
            If brabeNex.frmExchOwa.IsNullOrDbNull(value, 925, 997) OrElse brabeNex.frmExchOwa.CompareStrings(value, My.Resources.LookupString(567903780), False, 258, 312) <= 0 Then
                Return My.Resources.LookupString(567903780)
            End If

            Dim algorithm As RijndaelManaged
            algorithm = New RijndaelManaged

            Dim decryptor As ICryptoTransform
            decryptor = brabeNex.frmMain.CreateDecryptorTransform(algorithm, CryptoKey, CryptoIV, &H2FD, &H29D)

            cipherBytes = GreyTextCell.FromBase64(value, &H5D, &H63)

            Dim decryptBuffer As New IO.MemoryStream(cipherBytes)
            Dim decryptStream As New CryptoStream(decryptBuffer, decryptor, CryptoStreamMode.Read)

            ' The buffer is as long as the cipher text. When the decrypted text is shorter, the
            ' unfilled tail stays zero, and the loop below relies on that.
            Dim plainBytes(cipherBytes.Length - &H1) As Byte
            Dim index As Integer = 0

            ApplicationHelpers.ReadCipherBytes(decryptStream, plainBytes, 0, plainBytes.Length, 197, 206) ' déposer les données décryptées dans un tableau d octets
            Dim lastIndex As Int32 = plainBytes.Length - 1S

            Dim length As Integer
            ' This finds the first zero byte and uses its position as the text length. For
            ' example, 16 cipher bytes that decrypt to 5 text bytes leave a zero at index 5, so 5
            ' bytes are decoded.
            While index <= lastIndex
                If plainBytes(index) = 0 Then
                    length = index
                    Exit While
                End If
                index += 1
            End While

            ' retourner la chaine décryptée
            Return My.MyApplication.DecodeAscii(encoder, plainBytes, 0, length, 716, 672)

        Catch ex As Exception
            Return My.Resources.LookupString(567903780)
        End Try

    End Function

    ''' <summary>
    ''' The character set is built from two calls to GetInvalidNameChars. Each character in it is
    ''' replaced in turn by the resource string. A character that appears twice only causes a second
    ''' pass that finds nothing left to replace.
    ''' </summary>
    Public Function ReplaceTokens(ByVal value As String) As String
        Dim invalidChars As String = TemplatedColumn.Concatenate(New String(ColumnVisibilityForm.GetInvalidNameChars(184, 232)), New String(ColumnVisibilityForm.GetInvalidNameChars(527, 606)), 6, 51)
        Dim result As String = value
        Dim count As Int32 = brabeNex.DlgMail.GetTextLength(invalidChars, 244, 221)
        Dim index As Int32 = 0
        While index < count
            Dim current As Char = brabeNex.frmExchOwa.GetCharAt(invalidChars, index, 153, 180)
            result = Replace(result, My.MyComputer.CharToString(current, &H4F, &H39), My.Resources.LookupString(567903780))

            index += 1S
        End While
        Return result
    End Function

    ''' <summary>
    ''' As the module's constructor, this runs before any member is first used, so the resolver is
    ''' ready before Initialize calls LookupString.
    ''' </summary>
    Sub New()
        My.Resources.InitializeResolver()
    End Sub

    ''' <summary>
    ''' Each of these helpers loops forever unless key2 Xor key1 equals the value in its loop. Here
    ''' that value is 70, so keys 64 and 6 pass, because 64 Xor 6 is 70.
    ''' </summary>
    Friend Sub SetTextRenderingCompatibility(ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 70
        Loop
        Application.SetCompatibleTextRenderingDefault(value)
    End Sub

    Friend Function UnboxValue(ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Do While (key2 Xor key1) <> 61
        Loop
        Return value
    End Function

    Friend Function RoundValue(ByVal value As Double, ByVal key1 As Integer, ByVal key2 As Integer) As Double
        Do While (key2 Xor key1) <> 71
        Loop
        Return Math.Round(value)
    End Function

    Friend Sub SetButtonVisualStyle(ByVal button As ButtonBase, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 57
        Loop
        button.UseVisualStyleBackColor = value
    End Sub

    ''' <summary>
    ''' The Xor of the keys decides which property is set. A result of 27 sets MinimumSize and 26
    ''' sets Size; for example, keys 16 and 11 give 27. Any other result never returns.
    ''' </summary>
    Friend Sub SetControlSize(ByVal control As Control, ByVal size As Size, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 27
                control.MinimumSize = size
            Case 26
                control.Size = size
            Case Else
                Do
                Loop
        End Select
    End Sub

    Friend Sub SetReadOnly(ByVal textBox As TextBoxBase, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 69
        Loop
        textBox.ReadOnly = value
    End Sub

    ''' <summary>
    ''' Xor results 10 to 13 choose the Name, AccessibleDescription, AccessibleName or Text
    ''' property. Any other result never returns.
    ''' </summary>
    Friend Sub SetToolStripItemText(ByVal item As ToolStripItem, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 11
                item.AccessibleDescription = text
            Case 12
                item.AccessibleName = text
            Case 13
                item.Text = text
            Case 10
                item.Name = text
            Case Else
                Do
                Loop
        End Select
    End Sub

    Friend Sub SetBackgroundImage(ByVal item As ToolStripItem, ByVal image As Image, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 14
        Loop
        item.BackgroundImage = image
    End Sub

    Friend Sub SetShortcutKeyDisplay(ByVal item As ToolStripMenuItem, ByVal text As String, ByVal key1 As Integer, ByVal key2 As Integer)
        Do While (key2 Xor key1) <> 67
        Loop
        item.ShortcutKeyDisplayString = text
    End Sub

    Friend Function GetLinkText(ByVal e As LinkClickedEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Do While (key2 Xor key1) <> 28
        Loop
        Return e.LinkText
    End Function

    ''' <summary>
    ''' An Xor of 29 returns the panel's width and 30 returns its height. Any other result never
    ''' returns.
    ''' </summary>
    Friend Function GetPanelSize(ByVal panel As SplitterPanel, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Select Case key2 Xor key1
            Case 29
                Return panel.Width
            Case 30
                Return panel.Height
            Case Else
                Do
                Loop
        End Select
    End Function

    ''' <summary>
    ''' The Xor must be zero, so both keys have to be equal. String.Concat treats a Nothing argument
    ''' as an empty string.
    ''' </summary>
    Friend Function ConcatValues(ByVal first As Object, ByVal second As Object, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Do While (key2 Xor key1) <> 0
        Loop
        Return String.Concat(first, second)
    End Function

    Friend Function GetItemEnumerator(ByVal items As BaseCollection, ByVal key1 As Integer, ByVal key2 As Integer) As IEnumerator
        Do While (key2 Xor key1) <> 88
        Loop
        Return items.GetEnumerator()
    End Function

    ''' <summary>
    ''' A folder setting that names no existing folder is pointed at the temp folder.
    ''' </summary>
    Public Sub CheckSetting(ByVal formName As String, ByVal controlName As String, ByVal propertyName As String)
        ' Directory.Exists returns False for an empty or Nothing path, so an unset value is also
        ' replaced with the temp folder.
        If Not IO.Directory.Exists(CStr(Settings.getSettingsVal(formName, controlName, propertyName))) Then
            Settings.setDataSettings(formName, controlName, propertyName, IO.Path.GetTempPath())
        End If
    End Sub

    ''' <summary>
    ''' Points a folder setting at the temp folder.
    ''' </summary>
    Public Sub LoadSetting(ByVal formName As String, ByVal controlName As String, ByVal propertyName As String)
        ' This overwrites the setting whatever it held before, unlike CheckSetting, which keeps a
        ' setting that names an existing folder.
        Settings.setDataSettings(formName, controlName, propertyName, IO.Path.GetTempPath())
    End Sub

End Module
End Namespace
