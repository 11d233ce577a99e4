Imports System.Data.SQLite
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

Public Class DataLogin
    ''' <summary>
    ''' Shared working table: getLogin and getLoginDatabaseVersion_1_28 replace it, and
    ''' UpdateDelete, UpdateChangePwd and UpdateChange read its rows, so one of the loaders must run
    ''' before any Update method.
    ''' </summary>
    Public dt As DataTable
    Public dbTableName As String = DataSearchMc.Ⴈ(907187892)
    Private connDb As String = DataSearchMc.Ⴗ(154108377)
    Private mysql As DataGen

    ''' <summary>
    ''' Key and IV are used by both Chiffre and Dechiffre, so stored values decrypt only with the
    ''' same 32-byte key and 16-byte IV that encrypted them.
    ''' </summary>
    Protected sk() As Byte = New Byte(31) {} 'KEY_PLACEHOLDER (32 bytes)
    Protected iv() As Byte = New Byte(15) {} 'IV_PLACEHOLDER (16 bytes)


    Sub New(ByVal ConnectionString As String)
        mysql = New DataGen(ConnectionString)
    End Sub

    ''' <summary>
    ''' After this call mysql is Nothing, so any later method on this instance throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Sub dispose()
        If dt IsNot Nothing Then
            dt.Clear() : dt.Dispose() : dt = Nothing
        End If
        mysql.dispose() : mysql = Nothing
    End Sub

    ''' <summary>
    ''' Reloads dt from a query built around dbTableName and reports True only when at least one row
    ''' came back; a Nothing table also gives False.
    ''' </summary>
    Public Function getLoginDatabaseVersion_1_28() As Boolean
        dt = mysql.getTable(connDb, DataSearchMc.Ⴗ(154108066) & dbTableName & DataSearchMc.Ⴅ(1518919687))
        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                Return True
            Else : Return False
            End If
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Loads dt and, for every row, writes the decrypted form of one column into another column, so
    ''' callers see plain text while the stored column keeps the Base64 ciphertext.
    ''' </summary>
    Public Function getLogin() As Boolean
        dt = mysql.getTable(connDb, DataSearchMc.Ⴈ(907188031) & dbTableName & DataSearchMc.Ⴗ(154108374))
        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                For I_NbReg As Integer = 0 To dt.Rows.Count - 1
                    dt.Rows(I_NbReg).Item(DataSearchMc.Ⴅ(1518920125)) = Dechiffre(dt.Rows(I_NbReg).Item(DataSearchMc.Ⴈ(907187893)))
                Next

                Return True
            Else : Return False
            End If
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' The id is concatenated straight into the query text; any negative result from getInt is
    ''' reported as 0.
    ''' </summary>
    Public Function getNbLoginPU(ByVal idTPU As Integer) As Integer
        Dim str As New StringBuilder
        str.Append(DataSearchMc.Ⴅ(1518920126))
        str.Append(DataSearchMc.Ⴅ(1518920127) & idTPU & DataSearchMc.Ⴈ(907188182))
        Dim i As Integer = Me.mysql.getInt(str.ToString())
        str = Nothing
        If i >= 0 Then
            Return i
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Deleted rows stay in dt.Rows until changes are accepted, which is why they can still be
    ''' found here by RowState.
    ''' </summary>
    Public Function UpdateDelete() As Boolean
        Dim str1 As String
        str1 = DataSearchMc.Ⴅ(1518919987) & dbTableName & DataSearchMc.Ⴈ(907187898)

        Dim al As New ArrayList
        If dt.Rows.Count > 0 Then
            For I_NbReg As Integer = 0 To dt.Rows.Count - 1
                If dt.Rows(I_NbReg).RowState = DataRowState.Deleted Then
                    ' A deleted row's current values cannot be read, so the key is taken from the
                    ' Original version.
                    Dim i As Integer = dt.Rows(I_NbReg).Item(DataSearchMc.Ⴅ(1518920120), DataRowVersion.Original)
                    al.Add(str1.ToString & i & DataSearchMc.Ⴈ(907188182))
                End If

            Next
            ' All collected statements go through exeInTransaction in one call; a -1 result makes
            ' the method return False, and with no deleted rows it returns True.
            Dim ret As Integer = mysql.exeInTransaction(connDb, al)
            If ret = -1 Then Return False
        End If
        al.Clear() : al = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Reverses getLogin: every row's plain-text column is encrypted back into the stored column
    ''' before UpdateChange writes dt through connDb.
    ''' </summary>
    Public Function UpdateChangePwd() As Integer
        For I_NbReg As Integer = 0 To dt.Rows.Count - 1
            dt.Rows(I_NbReg).Item(DataSearchMc.Ⴈ(907187893)) = Chiffre(dt.Rows(I_NbReg).Item(DataSearchMc.Ⴗ(154108375)))
        Next
        Return mysql.UpdateChange(connDb)
    End Function

    ''' <summary>
    ''' Only rows in the Modified state get the current time written to the stamped column before
    ''' the table is saved.
    ''' </summary>
    Public Function UpdateChange() As Integer
        For I_NbReg As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(I_NbReg).RowState = DataRowState.Modified Then
                dt.Rows(I_NbReg).Item(DataSearchMc.Ⴈ(907187861)) = Date.Now()
            End If
        Next
        Return mysql.UpdateChange(connDb)
    End Function

    Public Function RejectChange() As Integer
        Return mysql.RejectChange(connDb)
    End Function

    ''' <summary>
    ''' Return codes: 1 when the query yields a value, -1 when it yields Nothing, -2 for a SQLite
    ''' Error code, -3 for NotADb (the file is not a database), -4 for any other failure.
    ''' </summary>
    Public Function tryConnectDb(ByVal login As String) As Integer
        Dim ret As Object
        Dim sb As New StringBuilder

        Try
            ' Single quotes in the login are doubled so the value stays inside its quoted literal.
            sb.Append(DataSearchMc.Ⴈ(907187899) & Replace(login, "'", "''") & DataSearchMc.Ⴈ(907187896))
            ret = mysql.getObjThrow(sb.ToString())
            If Not IsNothing(ret) Then
                Return 1
            Else
                Return -1
            End If

        Catch ex As SQLiteException
            If ex.ErrorCode = SQLiteErrorCode.Error Then
                Return -2
            ElseIf ex.ErrorCode = SQLiteErrorCode.NotADb Then
                Return -3
            Else
                Return -4
            End If

        Catch ex As Exception
            Return -4
        Finally
        End Try
    End Function

    ''' <summary>
    ''' The password is compared in encrypted form: it is encrypted with Chiffre, adjusted by
    ''' Replace, and placed in the query next to the escaped login. Only a positive result is
    ''' returned; every other result or exception gives -1.
    ''' </summary>
    Public Function tryConnectDbUser(ByVal login As String, ByVal pwd As String) As Integer
        Dim str As Integer
        Dim sql_temp As String
        Dim sb As New StringBuilder

        Try
            sql_temp = Replace(Chiffre(pwd), DataSearchMc.Ⴅ(1518919866), DataSearchMc.Ⴈ(907187992), 1, -1, CompareMethod.Binary)
            sb.Append(DataSearchMc.Ⴈ(907187897) & Replace(login, "'", "''") & DataSearchMc.Ⴈ(907188110))
            sb.Append(DataSearchMc.Ⴗ(154108372) & sql_temp & DataSearchMc.Ⴗ(154108373))
            str = mysql.getObj(sb.ToString())

            If Not IsNothing(str) Then
                If str > 0 Then
                    Return str
                Else
                    Return -1
                End If
            Else
                Return -1
            End If

        Catch ex As Exception
            Return -1
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns -1 without checking credentials when the first lookup on idtlogin yields 1.
    ''' Otherwise it returns the id found by login and encrypted password, -1 when nothing matches,
    ''' and -2 on any exception.
    ''' </summary>
    Public Function getIdUser(ByVal login As String, ByVal pwd As String, ByVal idtlogin As Integer) As Integer
        Dim ret As Object
        Dim sb As New StringBuilder
        Dim sql_temp As String

        Try
            sb.Append(DataSearchMc.Ⴗ(154108370) & idtlogin & DataSearchMc.Ⴅ(1518919687))

            ret = mysql.getObj(sb.ToString())

            If Not IsNothing(ret) Then
                If ret = 1 Then
                    Return -1
                End If
            End If

            sb = New StringBuilder
            ' Chiffre is deterministic because the key and IV are fixed, so the same password
            ' always produces the same Base64 text to match against the stored column.
            sql_temp = Replace(Chiffre(pwd), DataSearchMc.Ⴗ(154107915), DataSearchMc.Ⴅ(1518919789), 1, -1, CompareMethod.Binary)

            sb.Append(DataSearchMc.Ⴈ(907187902) & Replace(login, DataSearchMc.Ⴅ(1518919866), DataSearchMc.Ⴈ(907187992), 1, -1, CompareMethod.Binary) & DataSearchMc.Ⴗ(154108371) & sql_temp & DataSearchMc.Ⴅ(1518919886))

            ret = mysql.getObj(sb.ToString)

            If Not IsNothing(ret) Then
                Return CInt(ret)
            Else
                Return -1
            End If
        Catch ex As Exception
            Return -2
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataSearchMc value when the query yields Nothing.
    ''' </summary>
    Public Function getLoginAdmin() As String
        Dim sb As New StringBuilder
        sb = New StringBuilder
        sb.Append(DataSearchMc.Ⴈ(907187903))
        Dim ret As Object = mysql.getObj(sb.ToString())
        If Not IsNothing(ret) Then
            Return ret.ToString()
        Else
            Return DataSearchMc.Ⴈ(907188181)
        End If
    End Function

    ''' <summary>
    ''' True only when the update reports more than zero affected rows.
    ''' </summary>
    Public Function setLoginAdmin(ByVal login As String) As Boolean
        Dim sb As New StringBuilder
        sb = New StringBuilder
        sb.Append(DataSearchMc.Ⴅ(1518920121) & Replace(login, DataSearchMc.Ⴅ(1518919866), DataSearchMc.Ⴈ(907187992), 1, -1, CompareMethod.Binary) & DataSearchMc.Ⴅ(1518920122))

        If mysql.update(sb.ToString()) > 0 Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' The stored value is decrypted only when it compares greater than the DataSearchMc value;
    ''' otherwise that same value is returned unchanged.
    ''' </summary>
    Public Function getPwdAdmin() As String
        Dim sb As New StringBuilder
        sb = New StringBuilder
        sb.Append(DataSearchMc.Ⴗ(154108368))
        Dim ret As Object = mysql.getObj(sb.ToString())
        If Not IsNothing(ret) Then
            If ret.ToString() > DataSearchMc.Ⴅ(1518919732) Then
                Return Dechiffre(ret.ToString())
            Else
                Return DataSearchMc.Ⴅ(1518919732)
            End If

        Else
            Return DataSearchMc.Ⴅ(1518919732)
        End If

    End Function

    ''' <summary>
    ''' The password is stored encrypted with Chiffre, so getPwdAdmin can recover it with Dechiffre.
    ''' </summary>
    Public Function setPwdAdmin(ByVal pp As String) As Boolean
        Dim sb As StringBuilder
        Dim sql_update As String
        sb = New StringBuilder
        sb = New StringBuilder
        sql_update = Replace(Chiffre(pp), DataSearchMc.Ⴈ(907188110), DataSearchMc.Ⴗ(154107942), 1, -1, CompareMethod.Binary)
        sb.Append(DataSearchMc.Ⴗ(154108369) & sql_update & DataSearchMc.Ⴗ(154108398))

        If mysql.update(sb.ToString()) > 0 Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Encrypts with RijndaelManaged defaults (128-bit block, CBC, PKCS7 padding) and returns
    ''' Base64. Example: a 16-character password gains a full 16-byte padding block, giving 32 bytes
    ''' and 44 Base64 characters.
    ''' </summary>
    Private Function Chiffre(ByVal chaine As String) As String
        Dim myEncoder As New System.Text.ASCIIEncoding
        If IsNothing(chaine) Then
            Return DataSearchMc.Ⴅ(1518919732)
        End If
        ' Nothing, and strings comparing less than or equal to the DataSearchMc value, return
        ' early without encryption.
        If chaine <= DataSearchMc.Ⴈ(907188181) Then
            Return DataSearchMc.Ⴅ(1518919732)
        End If
        Dim rmCrypto As RijndaelManaged = New RijndaelManaged()
        Dim transform As ICryptoTransform = rmCrypto.CreateEncryptor(sk, iv)
        Dim memStream As MemoryStream = New MemoryStream()
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, transform, CryptoStreamMode.Write)
        ' ASCII encoding turns any non-ASCII character into '?', so such characters do not survive
        ' a round trip.
        Dim myBinaryData() As Byte = myEncoder.GetBytes(chaine)
        cryptStream.Write(myBinaryData, 0, myBinaryData.Length)
        cryptStream.FlushFinalBlock()
        Dim encrypted() As Byte = memStream.ToArray()
        Dim str As String = Convert.ToBase64String(encrypted)
        memStream.Close()
        cryptStream.Close()
        myBinaryData = Nothing
        encrypted = Nothing
        memStream.Dispose()
        memStream = Nothing
        cryptStream.Dispose()
        cryptStream = Nothing
        transform.Dispose()
        transform = Nothing
        rmCrypto.Clear()
        rmCrypto = Nothing
        myEncoder = Nothing
        Return str
    End Function


    ''' <summary>
    ''' Inverse of Chiffre; the input must be Base64, or FromBase64String throws before any
    ''' decryption.
    ''' </summary>
    Private Function Dechiffre(ByVal chaine As String) As String
        Dim rm As RijndaelManaged = New RijndaelManaged()
        Dim myEncoder As New System.Text.ASCIIEncoding
        Dim decr_transform As ICryptoTransform = rm.CreateDecryptor(sk, iv)

        If IsNothing(chaine) Then
            Return DataSearchMc.Ⴈ(907188181)
        End If
        If chaine <= DataSearchMc.Ⴗ(154107982) Then
            Return DataSearchMc.Ⴈ(907188181)
        End If

        Dim inputStr As Byte() = System.Convert.FromBase64String(chaine)

        Dim decodeStream As MemoryStream = New MemoryStream(inputStr)
        Dim decStream As CryptoStream = New CryptoStream(decodeStream, decr_transform, CryptoStreamMode.Read)

        ' The buffer is sized to the ciphertext, which PKCS7 makes longer than the plaintext, so
        ' zero bytes remain after the decrypted text.
        Dim decOutput As Byte() = New Byte(inputStr.Length - 1) {}

        decStream.Read(decOutput, 0, decOutput.Length)

        Dim i As Integer
        Dim outLength As Integer
        ' The text length is the index of the first zero byte. Example: 32 ciphertext bytes
        ' holding 16 plaintext bytes leave byte 16 at zero, so outLength is 16.
        For i = 0 To decOutput.Length - 1
            If decOutput(i) = 0 Then
                outLength = i
                Exit For
            End If
        Next i

        Dim final_decOutput As String = myEncoder.GetString(decOutput, 0, outLength)

        decodeStream.Dispose()
        decodeStream = Nothing
        decStream.Dispose()
        decStream = Nothing
        decOutput = Nothing
        myEncoder = Nothing
        rm.Clear()
        rm = Nothing

        Return final_decOutput
    End Function

    ''' <summary>
    ''' Str reserves a leading space for the sign, so 42 becomes " 42" and -42 becomes "-42".
    ''' </summary>
    Friend Shared Function NumberToText(ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Str(value)
    End Function

End Class
