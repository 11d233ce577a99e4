Imports System.Security.Cryptography
Imports System.Text

Friend Module MGen
    ''' <summary>
    ''' Win32 ShowWindow, declared here for runAppli, which calls it with command 4 on the main
    ''' window handle of each running process whose title matches.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32" (ByVal handle As IntPtr, ByVal nCmdShow As Integer) As Integer
    ''' <summary>
    ''' Settings form handed to DataSettings in initGenSettings when settings are loaded from XML;
    ''' declared WithEvents so the module can handle its events.
    ''' </summary>
    Public WithEvents ofrmSettings As frmSettings
    Public thStartInit As Threading.ThreadStart
    ''' <summary>
    ''' Worker thread that waitInitAspose polls. It must be created and started before
    ''' waitInitAspose runs, because Join and IsAlive are called on it without a null check.
    ''' </summary>
    Public thInit As Threading.Thread
    ''' <summary>
    ''' Login id, appended to the command line that startEmailProcess builds.
    ''' </summary>
    Public idTLogin As Integer
    ' Named stand-in: the setting-name part frmImport saves its splitter under.
    Public Const aucunFocus As String = "SplitterDistance"
    Public fisrtUseBdmyDoc3D As Boolean
    ''' <summary>
    ''' Last process launched by startEmailProcess. It is kept so that a second call starts nothing
    ''' while that process is still running.
    ''' </summary>
    Public pEmailReader As Process
    Public lastFormNameDrop As String = ""
    Public dragDropInEnCours As Boolean
    Public alReturnIdTDoc As ArrayList
    ''' <summary>
    ''' Key (sk) and IV (iv) shared by eswr and dsewr. Both stay Nothing until initGenSettings
    ''' reaches its last steps; until then, encryption and decryption fail inside their Try blocks
    ''' and return an empty string.
    ''' </summary>
    Private sk() As Byte
    Private iv() As Byte

    ''' <summary>
    ''' Blocks the caller while thInit runs. The result counts the IsAlive checks that found the
    ''' thread still running, and an information dialog is shown only on the branch where the first
    ''' Join succeeds.
    ''' </summary>
    Public Function waitInitAspose() As Integer
Init:
        waitInitAspose = 0
        Dim oDataRsx As Projet2Library.DataRsx
        Dim oDlgInfo As DlgInfo = Nothing
Start:
        Dim txt As String = My.Resources.ResourceManager.BaseName
        ' Resource reader built from the resource base name without extension, the assembly
        ' holding frmLogin and the current UI culture. startEmailProcess builds the same reader.
        oDataRsx = New Projet2Library.DataRsx(IO.Path.GetFileNameWithoutExtension(txt), "", GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
Wait:
        ' Join waits at most one second and returns True only if the thread has ended in that
        ' time. On False, control goes straight to the IsAlive loop.
        If thInit.Join(1000) Then
            GoTo ShowInfo
        Else
            GoTo TestEndInit
        End If
ShowInfo:
        oDlgInfo = New DlgInfo(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), 1)
Startdlg:
        oDlgInfo.StartPosition = FormStartPosition.CenterScreen
        oDlgInfo.Show()
Wait1000:
        ' Lets the just-shown dialog paint before the thread state is tested again.
        My.Application.DoEvents()
        GoTo TestEndInit
TestTimeOut:
        ' Each pass through here adds one to the result and falls back into the IsAlive test, so
        ' the loop repeats until the thread ends.
        waitInitAspose += 1
TestEndInit:
        If thInit.IsAlive Then
            GoTo TestTimeOut
        End If
CloseWait:
        ' oDlgInfo is only created on the ShowInfo branch. On every other path it is still
        ' Nothing, and nothing is closed.
        If Not IsNothing(oDlgInfo) Then
            oDlgInfo.Close()
        End If
    End Function

    ''' <summary>
    ''' Prepares application settings at start-up. It optionally loads XML settings into
    ''' ofrmSettings, then fixes the temp and application directories, then checks five user
    ''' directories and resets three temp settings, then stores four fixed values, and finally
    ''' allocates sk and iv. Any exception ends the sequence silently, so the later settings and the
    ''' key buffers stay unset.
    ''' </summary>
    Public Sub initGenSettings(ByVal oDataRsx As Projet2Library.DataRsx)
        Dim dirApp As String
        Dim dirTmp As String
        Dim vtCiph() As Byte
        Dim oSettings As Projet2Library.DataSettings
        Try
            ' The flag is converted with CBool. Content that is not boolean throws and skips the
            ' rest of the method.
            If CBool(MData.oDataSettings.getSettingsVal("", "", "")) Then
                oSettings = New Projet2Library.DataSettings(ofrmSettings)
                ' After the XML import, the flag is cleared so that the import runs again only if
                ' the flag is set back.
                oSettings.XmlToSettings(1, 3)
                MData.oDataSettings.setDataSettings("", "", "", False)
                MData.oDataSettings.setDataSettings("", "", "", oDataRsx.GetDataRsx(""))
            End If
            'dir Tmp
            dirTmp = Environment.GetEnvironmentVariable("")
            dirApp = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & ""
            MData.oDataSettings.setDataSettings("", "", "", dirTmp)
            ' The shared application-data directory is created if missing before its path is
            ' stored, so later code can rely on it existing.
            If Not My.Computer.FileSystem.DirectoryExists(dirApp) Then
                My.Computer.FileSystem.CreateDirectory(dirApp)
            End If

            MData.oDataSettings.setDataSettings("", "", "", dirApp)
            ' Each call checks one stored user folder and falls back to the Personal folder when
            ' it is missing.
            CtrlRepUser("", "", "")
            CtrlRepUser("", "", "")
            CtrlRepUser("", "", "")
            CtrlRepUser("", "", "")
            CtrlRepUser("", "", "")

            ' Unlike CtrlRepUser, these calls overwrite the setting whatever it held before.
            SetDirTemp("", "", "")
            SetDirTemp("", "", "")
            SetDirTemp("", "", "")
            MData.oDataSettings.setDataSettings("", "", "", 2)
            MData.oDataSettings.setDataSettings("", "", "", 6)
            MData.oDataSettings.setDataSettings("", "", "", 3)
            MData.oDataSettings.setDataSettings("", "", "", "")
            ' VB array bounds are inclusive, so Byte(31) gives 32 bytes, a 256-bit Rijndael key,
            ' and Byte(15) gives the 16-byte IV that matches RijndaelManaged's default 128-bit
            ' block.
            vtCiph = New Byte(31) {}
            sk = vtCiph
            vtCiph = New Byte(15) {}
            iv = vtCiph
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps a stored directory setting only if the folder exists. Otherwise it replaces the
    ''' setting with the user's Personal folder, which it does not create. An empty or Nothing path
    ''' counts as missing.
    ''' </summary>
    Private Sub CtrlRepUser(ByVal SetPara1 As String, ByVal SetPara2 As String, ByVal SetPara3 As String)
        Dim dir As String = CStr(MData.oDataSettings.getSettingsVal(SetPara1, SetPara2, SetPara3))
        If Not My.Computer.FileSystem.DirectoryExists(dir) Then
            dir = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            MData.oDataSettings.setDataSettings(SetPara1, SetPara2, SetPara3, dir)
        End If
    End Sub

    ''' <summary>
    ''' Like CtrlRepUser, but the fallback is a directory derived from an environment variable, and
    ''' that directory is created if absent before it is stored.
    ''' </summary>
    Private Sub CtrlDirTemp(ByVal SetPara1 As String, ByVal SetPara2 As String, ByVal SetPara3 As String)
        Dim dir As String = CStr(MData.oDataSettings.getSettingsVal(SetPara1, SetPara2, SetPara3))
        If Not My.Computer.FileSystem.DirectoryExists(dir) Then
            dir = Environment.GetEnvironmentVariable("") & ""
            If Not My.Computer.FileSystem.DirectoryExists(dir) Then
                My.Computer.FileSystem.CreateDirectory(dir)
            End If
            MData.oDataSettings.setDataSettings(SetPara1, SetPara2, SetPara3, dir)
        End If
    End Sub

    ''' <summary>
    ''' Unconditionally points the setting at the environment-derived directory, creating the
    ''' directory first so the stored path always exists.
    ''' </summary>
    Private Sub SetDirTemp(ByVal SetPara1 As String, ByVal SetPara2 As String, ByVal SetPara3 As String)
        Dim dir As String = Environment.GetEnvironmentVariable("") & ""
        If Not My.Computer.FileSystem.DirectoryExists(dir) Then
            My.Computer.FileSystem.CreateDirectory(dir)
        End If
        MData.oDataSettings.setDataSettings(SetPara1, SetPara2, SetPara3, dir)
    End Sub

    ''' <summary>
    ''' Classifies a control by its runtime type name. A control of the first type gives 2 if
    ''' getLabelControl finds a matching child and 1 if not. A control of the second type gives 2,
    ''' and any other gives 3. A Nothing argument throws on GetType.
    ''' </summary>
    Public Function getInfoTarget(ByVal cc As Object) As Integer
Init:
        Dim objName As Object = Nothing
Start:
        Select Case cc.GetType().Name
            Case ""
                GoTo CheckDlgSrcFree
            Case Else
                GoTo CheckSelTextBox
        End Select
CheckDlgSrcFree:
        objName = getLabelControl(cc)
        Select Case IsNothing(objName)
            Case True
                GoTo EndObjectInfo
            Case False
                GoTo EndMultiObjectInfo
        End Select
CheckSelTextBox:
        Select Case cc.GetType().Name
            Case ""
                GoTo Is_Select_Menu
            Case Else
                GoTo Not_Select_Menu
        End Select
EndMultiObjectInfo:
        Return 2
EndObjectInfo:
        Return 1
Is_Select_Menu:
        Return 2
Not_Select_Menu:
        Return 3
    End Function

    ''' <summary>
    ''' Picks the value getInfoTarget's classification refers to. For the first type, code 1 returns
    ''' the control and code 2 returns its matching child, which may be Nothing. For the second
    ''' type, code 1 returns its Text through late binding and code 2 returns the control. Any other
    ''' type returns the control itself, whatever the code. Codes other than 1 and 2 return Nothing
    ''' for the first two types.
    ''' </summary>
    Public Function getParamTarget(ByVal code As Integer, ByVal cc As Object) As Object
Init:
        Dim objValue As Object = Nothing
Start:
        Select Case cc.GetType().Name
            Case ""
                GoTo TestType
            Case Else
                GoTo Select_Object
        End Select
TestType:
        Select Case code
            Case 1
                objValue = cc
            Case 2
                objValue = getLabelControl(cc)
        End Select
        GoTo End_
Select_Object:
        Select Case cc.GetType().Name
            Case ""
                GoTo SelTextBox
            Case Else
                GoTo Not_Select_Object
        End Select
Not_Select_Object:
        objValue = cc
        GoTo End_
SelTextBox:
        Select Case code
            Case 1
                objValue = cc.Text
            Case 2
                objValue = cc
        End Select
End_:
        Return objValue
    End Function

    ''' <summary>
    ''' Formats a byte count as Ko, Mo or Go with at most one decimal. A unit is kept when the
    ''' rounded quotient is below 1000, so 1,024,000 bytes (exactly 1000 Ko) moves on to Mo and
    ''' prints as 1 Mo. Go is the last unit, so larger sizes stay in Go.
    ''' </summary>
    Public Function getStrSize(ByVal fileSize As Long) As String
Init:
        Dim divInt As Integer = 1024
        Dim newDivInt As Long
        Dim newDivDec As Double
        Dim suffSize As String
        Dim res As String
Start:
        ' CLng rounds to the nearest integer, with halves going to even. For 1536 bytes, the
        ' quotient 1.5 becomes 2.
        newDivInt = CLng(fileSize / divInt)
        If newDivInt < 1000 Then
            suffSize = "Ko"
            GoTo fitUnit
        End If
IncUnit:
        divInt *= 1024
        newDivInt = CLng(fileSize / divInt)
        If newDivInt < 1000 Then
            suffSize = "Mo"
            GoTo fitUnit
        End If
        suffSize = "Go"
        divInt *= 1024
        newDivInt = CLng(fileSize / divInt)
fitUnit:
        ' Adds back the remainder to undo the rounding. For 1536 bytes: 2 + (1536 − 2048) / 1024 =
        ' 1.5, giving "1.5 Ko". For 5,000,000 bytes: 5 + (5,000,000 − 5,242,880) / 1,048,576 ≈
        ' 4.77, giving "4.8 Mo".
        newDivDec = newDivInt + (fileSize - newDivInt * divInt) / divInt
OutCase:
        ' The format pattern uses the current culture's group and decimal separators.
        res = newDivDec.ToString("#,##0.#") + " " + suffSize
retStr:
        Return res
    End Function

    ''' <summary>
    ''' Reads a collection property of cc by name through late binding and returns the first element
    ''' whose type name matches. It returns Nothing when none matches. CallByName throws if cc has
    ''' no such property.
    ''' </summary>
    Private Function getLabelControl(ByVal cc As Object) As Object
        Dim bFound As Boolean = False
        Dim itemCC As Object = Nothing
        For Each itemCC In CallByName(cc, "", CallType.Get)
            Select Case itemCC.GetType().Name
                Case ""
                    bFound = True
                    Exit For
            End Select
        Next
        ' The flag is needed because itemCC still holds the last element after a loop that found
        ' no match.
        If bFound Then
            Return itemCC
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the licence hash stored in the registry under a key derived from the executable
    ''' name. When the value is missing or empty, it computes a new hash from the product name
    ''' followed by "1492" (Str adds a leading space, which Trim removes) and writes it back through
    ''' StoreLic.
    ''' </summary>
    Public Function restoreLic() As String
Init:
        Dim hashLic As String = Nothing
        Dim tstLic As Object = My.Computer.Registry.GetValue("" & IO.Path.GetFileNameWithoutExtension(System.Windows.Forms.Application.ExecutablePath), "", Nothing)
        Select Case IsNothing(tstLic)
            Case True
                GoTo CreateLic
            Case Else
                GoTo TestLicValid
        End Select
TestLicValid:
        ' An existing but empty value fails this test and falls through into CreateLic, so it is
        ' regenerated.
        If tstLic > "" Then
            hashLic = tstLic.ToString()
            GoTo EndTestLic
        End If
CreateLic:
        hashLic = GetHash(System.Windows.Forms.Application.ProductName.ToString() & _
            Trim(Str(14)) & Trim(Str(92)))
        StoreLic(hashLic)
EndTestLic:
        Return hashLic
    End Function

    Public Sub StoreLic(ByVal hashLic As String)
        ' Registry.SetValue creates the key if it does not exist yet.
        My.Computer.Registry.SetValue("" & IO.Path.GetFileNameWithoutExtension(System.Windows.Forms.Application.ExecutablePath), "", hashLic)
    End Sub

    ''' <summary>
    ''' Hashes the typed password with GetHash and compares it with the registry value named after
    ''' the user. The result is True only on an exact match.
    ''' </summary>
    Public Function CheckPassword(ByVal userName As String, ByVal passwordText As String) As Boolean
Init:
        Dim tsthash As String = GetHash(passwordText)
        Dim tstPwd As String = CStr(My.Computer.Registry.GetValue("", userName, Nothing))
Start:
        Select Case tstPwd
            ' In VB string comparison Nothing equals the empty string, so a missing value and an
            ' empty stored value both lead to False.
            Case Nothing
                GoTo False_
            Case Else
                GoTo Test_pwd
        End Select
Test_pwd:
        Select Case tstPwd
            Case tsthash
                GoTo True_
            Case Else
                GoTo False_
        End Select
False_:
        Return False
True_:
        Return True
    End Function

    ''' <summary>
    ''' MD5 digest of the UTF-8 bytes. BitConverter.ToString renders the 16 bytes as upper-case hex
    ''' pairs joined by hyphens (0x0A, 0xFF gives "0A-FF"), and Replace then edits that text. A
    ''' Nothing input makes GetBytes throw, and the Catch returns an empty string.
    ''' </summary>
    Public Function GetHash(ByVal plainText As String) As String
Init:
        Dim hash As Byte()
        Dim hashtext As String
        Try
Start:
            Dim byteValue As Byte() = Encoding.UTF8.GetBytes(plainText)
            Dim md5Obj As New System.Security.Cryptography.MD5CryptoServiceProvider()
            hash = md5Obj.ComputeHash(byteValue)
StartMyHash:
            hashtext = Replace(BitConverter.ToString(hash), "", "")
            GetHash = hashtext
        Catch
            GetHash = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the zero-based position of the first token whose numeric Val equals value, or -1.
    ''' With "3,7,9", a comma separator and value 7, the result is 1. A negative value or a Nothing
    ''' list gives -1 at once.
    ''' </summary>
    Public Function getIndInList(ByVal value As Integer, ByVal slist As String, ByVal separator As String) As Integer
Init:
        getIndInList = -1
TestValue:
        If Not (value > -1 And Not IsNothing(slist)) Then
            GoTo End_
        End If
Start:
        Dim tokens As String() = slist.Split(separator)
IsValEmpty:
        If IsNothing(tokens) Then
            GoTo End_
        End If
TestNbrToken:
        If tokens.Length <= 0 Then
            GoTo End_
        End If
init_i:
        For i As Integer = 0 To tokens.Length - 1
            ' Val reads leading digits and yields 0 for non-numeric text, so "12abc" matches 12
            ' and value 0 matches the first non-numeric token.
            Dim valTok As Integer = CInt(Val(tokens(i)))
            If valTok = value Then
                getIndInList = i
                GoTo End_
            End If
        Next
End_:
    End Function

    ''' <summary>
    ''' Returns the tokens of list1 that also occur in list2, in list1's order and joined by the
    ''' separator. Lists A,B,C and C,A give A then C. Duplicates in list1 are repeated. The result
    ''' is an empty string when nothing is shared and Nothing when either list is Nothing.
    ''' </summary>
    Public Function mergeLists(ByVal list1 As String, ByVal list2 As String) As String
Init:
        Dim res As String = ""
        Dim sbMerge As New Text.StringBuilder
TestEmptySList:
        If Not (Not IsNothing(list1) And Not IsNothing(list2)) Then
            GoTo ret0
        End If
Start:
        Dim sv1() As String = Split(list1, "")
        Dim sv2() As String = Split(list2, "")
        For i As Integer = 0 To sv1.Length - 1
            For j As Integer = 0 To sv2.Length - 1
                If sv1(i) = sv2(j) Then
                    If sbMerge.Length > 0 Then
                        sbMerge.Append("")
                    End If
                    sbMerge.Append(sv1(i))
                    ' Leaving the inner loop after the first hit adds each list1 token at most
                    ' once, however often list2 contains it.
                    Exit For
                End If
            Next
        Next
EndEndIBcl:
        If sbMerge.Length > 0 Then
            res = sbMerge.ToString()
        End If
        Return res
ret0:
        Return Nothing
    End Function

    ''' <summary>
    ''' Lists the file names, without extension, that match the pattern formed from the path, using
    ''' VB's stateful Dir search. Another Dir call made elsewhere while this loop runs would reset
    ''' the enumeration.
    ''' </summary>
    Public Function getDictionaryList(ByVal DictionaryPath As String) As ArrayList
Init:
        Dim dictionaryListRet As New ArrayList
        Dim vtDictionary As String = Dir(DictionaryPath & "", FileAttribute.Normal)
TestIsEmpty:
        If vtDictionary = "" Then
            GoTo ReturnList
        End If
FindInLoop:
        dictionaryListRet.Add(IO.Path.GetFileNameWithoutExtension(vtDictionary))
        ' Dir with no arguments continues the last search and returns an empty string when it is
        ' exhausted, which ends the loop.
        vtDictionary = Dir()
        GoTo TestIsEmpty
ReturnList:
        Return dictionaryListRet
    End Function

    ''' <summary>
    ''' Encrypts the text with Rijndael, using sk and iv and the class defaults (CBC mode, PKCS7
    ''' padding), and returns the ciphertext as Base64. Nothing, empty input and any failure all
    ''' give an empty string. dsewr reverses it.
    ''' </summary>
    Public Function eswr(ByVal pp As String) As Object
InitVar:
        Dim strRes As Object = Nothing
        Dim ascii As New System.Text.ASCIIEncoding()
        Dim buf As Byte()
        Try
TestEmpty:
            If IsNothing(pp) Then
                GoTo RetEmpty
            End If
TestZeroStr:
            If Not (pp > "") Then
                GoTo RetEmpty
            End If
Init:
            Dim rp As New System.Security.Cryptography.RijndaelManaged()
            Dim enc As System.Security.Cryptography.ICryptoTransform = rp.CreateEncryptor(sk, iv)
Start:
            Dim memStr As New System.IO.MemoryStream
            Dim dcs As New System.Security.Cryptography.CryptoStream( _
              memStr, enc, System.Security.Cryptography.CryptoStreamMode.Write)
AddIpswd:
            ' ASCII encoding turns every non-ASCII character into '?', so such characters do not
            ' survive a round trip.
            buf = ascii.GetBytes(pp)
            dcs.Write(buf, 0, buf.Length)
End_dcs:
            ' Closing the CryptoStream flushes the final padded block into memStr. Reading the
            ' array before this would lose the tail.
            dcs.Close()
TrtData:
            Dim tabByt As Byte() = memStr.ToArray
toBase64String:
            strRes = System.Convert.ToBase64String(tabByt)
            GoTo end_
RetEmpty:
            strRes = ""
        Catch ex As Exception
            strRes = ""
        End Try
end_:
        Return strRes
    End Function

    ''' <summary>
    ''' Reverses eswr: it Base64-decodes, decrypts with the same sk and iv and returns the ASCII
    ''' text. Invalid Base64, a wrong key or bad padding throws, and the Catch returns an empty
    ''' string.
    ''' </summary>
    Public Function dsewr(ByVal pp As String) As Object
InitVar:
        Dim strRes As Object = Nothing
        Dim ascii As New System.Text.ASCIIEncoding()
        Dim idxInterr As Integer
        Try
TestEmpty:
            If IsNothing(pp) Then
                GoTo RetEmpty
            End If
TestZeroStr:
            If Not (pp > "") Then
                GoTo RetEmpty
            End If
Init:
            Dim rp As New System.Security.Cryptography.RijndaelManaged
            Dim dec As System.Security.Cryptography.ICryptoTransform = rp.CreateDecryptor(sk, iv)
StartMyConvPwd:
            Dim Text() As Byte = System.Convert.FromBase64String(pp)
initstream:
            Dim msDec As New System.IO.MemoryStream(Text)
initcrypto:
            Dim csDec As New System.Security.Cryptography.CryptoStream( _
            msDec, dec, System.Security.Cryptography.CryptoStreamMode.Read)
            ' The buffer is as long as the ciphertext. Padding always adds at least one byte, so
            ' the plaintext is shorter, and the unused tail stays zero when the whole plaintext
            ' arrives in this single Read.
            Dim buf(Text.Length - 1) As Byte
ReadFlux:
            csDec.Read(buf, 0, buf.Length)
wihileZero:
            ' The first zero byte marks the end of the text. A zero inside the text truncates it
            ' there, and a buffer with no zero leaves idxInterr at 0, which gives an empty result.
            For i As Integer = 0 To buf.Length - 1
                If buf(i) = 0 Then
                    idxInterr = i
                    Exit For
                End If
            Next
ConvPwd:
            strRes = ascii.GetString(buf, 0, idxInterr)
            GoTo end_
RetEmpty:
            strRes = ""
        Catch ex As Exception
            strRes = ""
        End Try
end_:
        Return strRes
    End Function

    ''' <summary>
    ''' Maps the Environment.OSVersion platform and version numbers to a display name. The 9x family
    ''' is chosen by minor version and the NT family by major, then minor. Any combination not
    ''' listed, such as NT majors above 6, returns an empty string.
    ''' </summary>
    Public Function getOsVersion() As String
Init:
        Dim minorVersion As Integer
        Dim os As System.OperatingSystem = Environment.OSVersion
        Dim vs As System.Version = os.Version
        Dim strOSVersion As String = ""
Start:
        If os.Platform = PlatformID.Win32Windows Then
            minorVersion = vs.Minor
            Select Case minorVersion
                Case 0
                    strOSVersion = ""
                Case 10
                    If vs.Revision.ToString() = "" Then
                        strOSVersion = ""
                    Else
                        strOSVersion = ""
                    End If
                Case 90
                    strOSVersion = ""
            End Select
        ElseIf os.Platform = PlatformID.Win32NT Then
            Select Case vs.Major
                Case 3
                    strOSVersion = ""
                Case 4
                    strOSVersion = ""
                Case 5
                    If vs.Minor = 0 Then
                        strOSVersion = ""
                    ElseIf vs.Minor = 1 Then
                        strOSVersion = ""
                    Else
                        strOSVersion = ""
                    End If
                Case 6
                    If vs.Minor = 0 Then
                        strOSVersion = ""
                    Else
                        strOSVersion = ""
                    End If
            End Select
        End If
End_:
        Return strOSVersion
    End Function

    ''' <summary>
    ''' On systems whose major version is above 5, ORs the extended-style bit &amp;H2000000 into cp
    ''' and returns True. On older systems it leaves cp untouched and returns False.
    ''' </summary>
    Public Function setCreateParams(ByVal formName As String, ByRef cp As System.Windows.Forms.CreateParams) As Boolean
Init:
        Dim addRem As Boolean
        Dim versionInfo As Version = Environment.OSVersion.Version
        Dim wOsEtat As Integer = versionInfo.Major
TestOS:
        Select Case wOsEtat
            Case Is > 5
                GoTo End_True
            Case Else
                GoTo End_False
        End Select
End_False:
        addRem = False
        GoTo end_
End_True:
        cp.ExStyle = cp.ExStyle Or &H2000000
        addRem = True
end_:
        Return addRem
    End Function

    ''' <summary>
    ''' Starts the external mail executable in the startup folder with a command line built from
    ''' settings. Two numeric settings must be positive and DlgMailSetting.verif must pass;
    ''' otherwise a question dialog and then the mail settings dialog are shown, and the result is
    ''' False. Exceptions from Process.Start are not caught.
    ''' </summary>
    Public Function startEmailProcess(ByRef lvmd3d As LicenseValidator) As Boolean
Init:
        Dim sb As Text.StringBuilder
        Dim typeEnv As Integer
        Dim mailSetting As DlgMailSetting
        Dim valSetting As String
        Dim ProcessStartInfo1 As ProcessStartInfo
        Dim oDataRsx As Projet2Library.DataRsx
        Dim oDlgQuestion As DlgQuestion
        Dim bStarted As Boolean
        Dim txt As String
Start:
        bStarted = False
        txt = My.Resources.ResourceManager.BaseName
        oDataRsx = New Projet2Library.DataRsx(IO.Path.GetFileNameWithoutExtension(txt), "", GetType(frmLogin).Assembly, New Globalization.CultureInfo(My.Application.UICulture.Name))
        mailSetting = New DlgMailSetting(lvmd3d)
TestMailSettingIsValid:
        ' Both values are compared with 0 through late binding, so they must be numeric or numeric
        ' text.
        If MData.oDataSettings.getSettingsVal("", "", "") > 0 And MData.oDataSettings.getSettingsVal("", "", "") > 0 Then
            GoTo CreateEmail
        Else
            GoTo SettingsNotDef
        End If
CreateEmail:
        If mailSetting.verif() Then
            GoTo CreatePocess
        Else
            GoTo MailSettingNotValid
        End If
CreatePocess:
        ProcessStartInfo1 = New ProcessStartInfo(System.Windows.Forms.Application.StartupPath & "")
        ProcessStartInfo1.WindowStyle = ProcessWindowStyle.Normal
        sb = New Text.StringBuilder
        sb.Append("" & MData.oDataSettings.getSettingsVal("", "", "") & "")
Helpfile:
        If Not IsNothing(MHelp.helpfile) AndAlso MHelp.helpfile > "" Then
            sb.Append("" & MHelp.helpfile & "")
            sb.Append("")
        Else
            sb.Append("")
            sb.Append("")
        End If
        sb.Append("")
        ' typeEnv picks which extra argument group is appended further down. Values other than 1
        ' and 2 add none.
        typeEnv = CInt(MData.oDataSettings.getSettingsVal("", "", ""))
        sb.Append("" & CStr(typeEnv))
        sb.Append(" " & MData.oDataSettings.getSettingsVal("", "", ""))
        valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        ' The test is against a single space, so a value of just one space is treated as absent
        ' and gets the fallback text.
        If Not IsNothing(valSetting) AndAlso valSetting > " " Then
            sb.Append("" & valSetting & "")
        Else
            sb.Append("")
        End If
        valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
        If Not IsNothing(valSetting) AndAlso valSetting > "" Then
            sb.Append("" & valSetting & "")
        Else
            sb.Append("")
        End If
        sb.Append("" & MData.oDataSettings.getSettingsVal("", "", "") & "")
        sb.Append("" & CStr(idTLogin))
        sb.Append("" & MData.oDataSettings.getSettingsVal("", "", "") & "")
        sb.Append("" & MData.oDataSettings.getSettingsVal("", "", "") & "")
        Select Case typeEnv
            Case 1
                valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
                If Not IsNothing(valSetting) AndAlso valSetting > "" Then
                    sb.Append("" & valSetting)
                Else
                    sb.Append("")
                End If
                sb.Append("" & MData.oDataSettings.getSettingsVal("", "", ""))
                valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
                If Not IsNothing(valSetting) AndAlso valSetting > "" Then
                    sb.Append("" & valSetting & "")
                Else
                    sb.Append("")
                End If
            Case 2
                valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
                If Not IsNothing(valSetting) AndAlso valSetting > "" Then
                    sb.Append("" & valSetting & "")
                Else
                    sb.Append("")
                End If
                valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
                If Not IsNothing(valSetting) AndAlso valSetting > "" Then
                    sb.Append("" & valSetting & "")
                Else
                    sb.Append("")
                End If
                valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
                If Not IsNothing(valSetting) AndAlso valSetting > "" Then
                    sb.Append("" & valSetting & "")
                Else
                    sb.Append("")
                End If
                valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
                If Not IsNothing(valSetting) AndAlso valSetting > "" Then
                    sb.Append("" & valSetting & "")
                Else
                    sb.Append("")
                End If
                valSetting = CStr(MData.oDataSettings.getSettingsVal("", "", ""))
                If Not IsNothing(valSetting) AndAlso valSetting > " " Then
                    sb.Append("" & valSetting & "")
                Else
                    sb.Append("")
                End If
                sb.Append("" & MData.oDataSettings.getSettingsVal("", "", ""))
                sb.Append("" & MData.oDataSettings.getSettingsVal("", "", ""))
                sb.Append("" & MData.oDataSettings.getSettingsVal("", "", "") & "")
        End Select
EndEmail:
        ProcessStartInfo1.Arguments = sb.ToString()
        ' A process is only started when none was launched before or the last one has exited. When
        ' one is still running, nothing is launched, yet the result is still True.
        If IsNothing(pEmailReader) Then
            pEmailReader = New Process
            ' With shell execution, Process.Start can return Nothing. The next call then sees
            ' Nothing and launches again.
            pEmailReader = Process.Start(ProcessStartInfo1)
        ElseIf pEmailReader.HasExited Then
            pEmailReader = Process.Start(ProcessStartInfo1)
        End If
        bStarted = True
        GoTo end_
MailSettingNotValid:
        oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
        oDlgQuestion.ShowDialog()
        mailSetting.ShowDialog()
        GoTo end_
SettingsNotDef:
        oDlgQuestion = New DlgQuestion(oDataRsx.GetDataRsx(""), oDataRsx.GetDataRsx(""), False)
        oDlgQuestion.ShowDialog()
        mailSetting.ShowDialog()
end_:
        Return bStarted
    End Function

    ''' <summary>
    ''' Searches the Program Files tree, up to three levels deep, for the executable. If that fails,
    ''' root is cut before the first occurrence of the marker string, or has it appended when
    ''' absent, and the search is repeated. The result is an empty string when both searches fail.
    ''' </summary>
    Public Function getExeFilePathName(ByVal exeFileName As String) As String
Init:
        Dim currentPath As String = ""
        Dim root As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
        Dim i As Integer
TestExist:
        ' The first search is not inside a Try, so an unreadable root directory throws to the
        ' caller.
        currentPath = getFilePathName(0, 3, root, exeFileName)
        If currentPath <> "" Then
            GoTo dir_exist
        End If
GetLastDir:
        i = InStr(root, "")
TestLastDir:
        If i > 0 Then
            root = Trim(Left(root, i - 1))
        Else
            root += ""
        End If
initCurrentPath:
        currentPath = getFilePathName(0, 3, root, exeFileName)
dir_exist:
        Return currentPath
    End Function

    ''' <summary>
    ''' Depth-first, case-insensitive file search. Called with level 0 and levelMax 3, it checks
    ''' files in root and in three levels below it; the fourth call raises level to 4 and stops. It
    ''' returns the first match in enumeration order, or an empty string.
    ''' </summary>
    Public Function getFilePathName(ByVal level As Integer, ByVal levelMax As Integer, ByVal root As String, ByVal fileName As String) As String
Init:
        Dim currentPath As String = ""
        Dim dirCurrent As New IO.DirectoryInfo(root)
        Dim dirs() As IO.DirectoryInfo
InitFiles:
        Dim files() As IO.FileInfo = dirCurrent.GetFiles()
        For Each fi As IO.FileInfo In files
            If String.Compare(fi.Name, fileName, True) = 0 Then
                currentPath = fi.FullName
                Exit For
            End If
        Next
EndFiles:
        If currentPath <> "" Then
            GoTo Ret0
        End If
        level += 1
        If level > levelMax Then
            GoTo Ret0
        End If
MakeDirs:
        dirs = dirCurrent.GetDirectories()
        If dirs.Length <= 0 Then
            GoTo Ret0
        End If
BegFor:
        For Each di As IO.DirectoryInfo In dirs
            ' Subdirectories that throw, for example through denied access, are skipped and the
            ' search moves on to the next sibling.
            Try
                currentPath = getFilePathName(level, levelMax, di.FullName, fileName)
                If currentPath > "" Then
                    Exit For
                End If
            Catch exp As Exception
            End Try
        Next
Ret0:
        Return currentPath
    End Function

    ''' <summary>
    ''' If any running process has a main window title containing the executable's name, compared
    ''' case-insensitively, each such window is passed to ShowWindow and nothing is started.
    ''' Otherwise the file is launched through the shell. Any exception, including one while reading
    ''' a process's title, ends the method silently.
    ''' </summary>
    Public Sub runAppli(ByVal exeFilePathName As String)
Init:
        Dim ee As String
        Dim Cprocess As Process()
        Dim bFound As Boolean
        Dim newP As Process
        Try
Start:
            ee = IO.Path.GetFileNameWithoutExtension(exeFilePathName)
            bFound = False
            Cprocess = Process.GetProcesses()
            For Each usersProcess As Process In Cprocess
                ' Processes without a window have an empty title, so InStr returns 0 and they are
                ' ignored.
                If InStr(usersProcess.MainWindowTitle, ee, CompareMethod.Text) > 0 Then
                    bFound = True
                    Dim bws As IntPtr = usersProcess.MainWindowHandle
                    ShowWindow(bws, 4)
                End If
            Next
TestFound:
            If bFound Then
                GoTo end_
            End If
            bFound = False
RunProcess:
            newP = New Process
            newP.StartInfo.FileName = exeFilePathName
            ' With ErrorDialog set, a failed shell launch shows the system error dialog to the
            ' user, in addition to raising the exception caught below.
            newP.StartInfo.ErrorDialog = True
Init_Execute:
            newP.StartInfo.UseShellExecute = True
            newP.StartInfo.CreateNoWindow = False
            newP.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            newP.Start()
        Catch exp As Exception
        End Try
end_:
    End Sub

    ''' <summary>
    ''' One inch is 2.54 cm, so 5.08 cm gives 2 inches.
    ''' </summary>
    Public Function convertCmToInch(ByVal cmValue As Double) As Double
Init:
        Dim vInch As Double = cmValue / 2.54
Start:
        convertCmToInch = vInch
    End Function

    ''' <summary>
    ''' Inverse of convertCmToInch: 2 inches gives 5.08 cm.
    ''' </summary>
    Public Function convertInchToCm(ByVal inchValue As Double) As Double
Init:
        Dim vcm As Double = inchValue * 2.54
Start:
        convertInchToCm = vcm
    End Function

#Region "CtrPrf"
    ''' <summary>
    ''' One user profile, identified by m_idTPU, with its rights row (dr) and its document lists.
    ''' The constructor loads both through majPrf. An id of -1 stands for the unrestricted profile,
    ''' for which no document data is loaded.
    ''' </summary>
    Public NotInheritable Class CtrPrf
        ''' <summary>
        ''' Rights row for the profile. Its boolean columns are looked up by menu item name in
        ''' setCms and by key in gapu and setTsm.
        ''' </summary>
        Protected dr As DataRow
        Public liET As String
        Public liE As String
        Public liC As String
        Public liDT As String
        Public liC1 As String
        Public liC2 As String
        Public liD As String
        ''' <summary>
        ''' Created only for ids above -1. The methods that call it without a check need it to
        ''' exist.
        ''' </summary>
        Private oDataPuDoc As Projet2Library.DataPUDoc
        Private m_idTPU As Integer

        Public Sub New(ByVal idTPU As Integer)
            m_idTPU = idTPU
            majPrf()
        End Sub

        Public Function getIdTPU() As Integer
            Return m_idTPU
        End Function

        Public Function getDtPuDoc() As System.Data.DataTable
TestVal:
            If IsNothing(oDataPuDoc) Then
                GoTo Ret0
            End If
EndTest:
            If IsNothing(oDataPuDoc.dt) Then
                GoTo Ret0
            End If
ret_dt:
            Return oDataPuDoc.dt
Ret0:
            Return Nothing
        End Function

        ''' <summary>
        ''' Reloads the profile. The rights row is fetched first, even for negative ids, and a
        ''' failed fetch is ignored, leaving dr as it was. Only for ids above -1 is the document
        ''' data loaded and the lists copied; getPUDoc must run before the list getters.
        ''' </summary>
        Public Sub majPrf()
            Dim oDataPu As New Projet2Library.DataPU(CStr(MData.oDataSettings.getSettingsVal("", "", "")))
Init_dr:
            Try
                dr = oDataPu.getPU(m_idTPU)
            Catch ex As Exception
            End Try
Start:
            If m_idTPU <= -1 Then
                Exit Sub
            End If
Init_fileDoc:
            oDataPuDoc = New Projet2Library.DataPUDoc(CStr(MData.oDataSettings.getSettingsVal("", "", "")))
Fill_fieldDoc:
            oDataPuDoc.getPUDoc(m_idTPU)
RetDate:
            liET = oDataPuDoc.getLiET()
retListCombo:
            liE = oDataPuDoc.getLiE()
            liC = oDataPuDoc.getLiC()
RetDate1:
            liDT = oDataPuDoc.getLiDT()
retList:
            liC1 = oDataPuDoc.getLiC1()
End_doc:
            liC2 = oDataPuDoc.getLiC2()
            liD = oDataPuDoc.getLiDoc()
        End Sub

        ''' <summary>
        ''' After DlgListeMove, this profile keeps what it saw at the new place: each row of the
        ''' moved table (EntityTypeID, EntityDocID, ContactDocID; -1 where a level is absent)
        ''' becomes a class of the profile. A profile of all documents (-1) changes nothing.
        ''' </summary>
        Public Sub addMovedDocChoice(ByVal dtMoved As System.Data.DataTable)
            If m_idTPU <= -1 Then Exit Sub
            For Each row As System.Data.DataRow In dtMoved.Rows
                oDataPuDoc.addNewClass(CInt(row("EntityTypeID")), CInt(row("EntityDocID")), CInt(row("ContactDocID")), -1, -1, -1)
            Next
        End Sub

        ''' <summary>
        ''' Merges the new documents into the profile's document list and keeps the list returned by
        ''' DataPUDoc. For ids of -1 or below, the list is left unchanged.
        ''' </summary>
        Public Sub addDocuments(ByVal alistNewDoc As ArrayList)
SetliD:
            Select Case m_idTPU
                Case Is > -1
                    GoTo Valider
                Case Else
                    GoTo Ret0
            End Select
Valider:
            liD = oDataPuDoc.addNewDocument(liD, alistNewDoc)
Ret0:
        End Sub

        ''' <summary>
        ''' Enables each menu item whose rights column, named like the item, is true. A missing
        ''' column, a null or a non-boolean value disables the item. Without a rights row, the items
        ''' are left as they are.
        ''' </summary>
        Public Sub setCms(ByVal frm As String, ByRef cms As System.Windows.Forms.ContextMenuStrip)
Init:
            Dim noteskey As String
TestInitTsm:
            If IsNothing(dr) Then
                GoTo end_
            End If
BegFor_i:
            For idxI As Integer = 0 To cms.Items.Count - 1
                noteskey = cms.Items(idxI).Name
                Try
                    cms.Items(idxI).Enabled = CBool(dr(noteskey))
                Catch exp As Exception
                    cms.Items(idxI).Enabled = False
                End Try
            Next
end_:
        End Sub

        ''' <summary>
        ''' Reads one rights column as a boolean. A missing row or column, or a value CBool cannot
        ''' convert (such as DBNull), gives False.
        ''' </summary>
        Public Function gapu(ByVal key As String) As Boolean
            Try
                gapu = CBool(dr(key))
            Catch exp As Exception
                gapu = False
            End Try
        End Function

        ''' <summary>
        ''' Enables two tool-strip items from rights columns combined with licence feature checks
        ''' (feature 32 for the first; 8 or 16 for the second). The operands are evaluated without
        ''' short-circuit, and a missing rights row throws.
        ''' </summary>
        Public Sub setTsm(ByRef ts As ToolStrip, ByVal lvmd3d As LicenseValidator)
TestAll:
            If dr("") And lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 32) Then
                ts.Items("").Enabled = True
            Else
                ts.Items("").Enabled = False
            End If
Ss_Idx:
            ' And binds tighter than Or, so this reads (right And feature 8) Or (right And feature
            ' 16).
            If dr("") And lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 8) Or dr("") And lvmd3d.QlmLicense.IsFeatureEnabledEx(0, 16) Then
                ts.Items("").Enabled = True
            Else
                ts.Items("").Enabled = False
            End If
        End Sub

        ''' <summary>
        ''' Returns the document types the profile's type list allows for the given entity type,
        ''' entity and contact, as computed by DataPUDoc. The result is Nothing when the profile has
        ''' no document data.
        ''' </summary>
        Public Function getLiDocType(ByVal oDataDocType As Projet2Library.DataDocType, ByVal idTEntityDocType As Integer, ByVal idTEntityDoc As Integer, ByVal idTContactDoc As Integer) As String
Init:
            If IsNothing(oDataPuDoc) Then
                GoTo EndAssign
            End If
getDTDst:
            Return oDataPuDoc.getLiDocTypeFilter(oDataDocType, idTEntityDocType, idTEntityDoc, idTContactDoc, liDT)
EndAssign:
            Return Nothing
        End Function

        Public Function existItemDocChoiceAdmin(ByVal itemValue As String, ByVal tableName As String, ByVal IdTypeField As String, ByVal IdTypeValue As Integer, ByVal IdTypeFieldSec As String, ByVal m_IdTypeValueSec As Integer) As Boolean
            Return oDataPuDoc.existItemDocChoiceAdmin(itemValue, tableName, IdTypeField, IdTypeValue, IdTypeFieldSec, m_IdTypeValueSec)
        End Function

        Public Sub memoNewDocChoice(ByVal oDataChoix As Object)
Start:
            oDataPuDoc.memoNewDocChoice(oDataChoix)
        End Sub

        Public Sub addNewDocChoice(ByVal oDataChoix As Object)
Start:
            oDataPuDoc.addNewDocChoice(oDataChoix)
        End Sub

        ''' <summary>
        ''' The unrestricted profile (-1) accepts every classification. Any other id defers to
        ''' DataPUDoc, which must have been loaded by majPrf.
        ''' </summary>
        Public Function CtrlClass(ByVal cat As Integer, ByVal gr As Integer, ByVal sg As Integer, ByVal td As Integer, ByVal cl1 As Integer, ByVal cl2 As Integer) As Boolean
TestId_0:
            Select Case m_idTPU
                Case -1
                    GoTo ret_True
                Case Else
                    GoTo ctrlData
            End Select
ctrlData:
            Return oDataPuDoc.CtrlClass(cat, gr, sg, td, cl1, cl2)
ret_True:
            Return True
        End Function
    End Class
#End Region

End Module
