' Wraps the Xceed compression stream to deflate byte arrays, and to inflate compressed bytes into
' memory or a file using a stored password. The constructor must run first: it installs the
' license key for both Xceed namespaces and builds the secure key in _cle from characters of its
' second argument. Decompression copies _cle into a temporary BSTR for the stream's
' EncryptionPassword, then wipes both, so each instance decrypts with its key characters only
' once. dispose releases _cle and must come after the last decompression.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Security
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Public Class FileZip

    Private m_oCompressionMethod As CompressionMethod = CompressionMethod.Deflated
    Private _cle As SecureString

    Public Sub New(ByVal ll As String, ByVal pp As String)
        Dim ABb() As Byte
        ABb = Convert.FromBase64String(ll)
        Dim ii As Integer
        ' Mod binds tighter than Xor, so each byte is XORed with (32 + 2*ii) Mod 52: index 0 uses
        ' 32, index 1 uses 34, and index 10 wraps to 0.
        For ii = 0 To ABb.Length - 1
            ABb(ii) = ABb(ii) Xor (32 + 2 * ii) Mod 52
        Next
        ' The first and last bytes are halved by a right shift only after the XOR pass, so the
        ' order of these steps matters.
        ABb(0) = (ABb(0) >> 1)
        ABb(ABb.Length - 1) = (ABb(ABb.Length - 1) >> 1)

        Xceed.Compression.Licenser.LicenseKey = Encoding.ASCII.GetString(ABb)
        Xceed.Compression.Formats.Licenser.LicenseKey = Encoding.ASCII.GetString(ABb)

        ' Free byte resource
        ABb = New Byte(0) {}
        ABb = Nothing

        Me._cle = New SecureString()

        ' An index past the end of pp throws, which the empty Catch swallows, leaving _cle with
        ' the characters appended so far.
        Try
            ' Mid is 1-based, so the count is the numeric value of pp's third character, and a
            ' non-numeric one gives 0 and no characters. For a count of 3 the indices are 1, 4 and
            ' 7; a fourth would wrap to 10 Mod 8 = 2.
            For i As Integer = 0 To CInt(Val(Mid(pp, 3, 1)) - 1)
                Me._cle.AppendChar(pp((3 * i + 1) Mod 8))
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub dispose()
        Me._cle.Dispose()
        Me._cle = Nothing
    End Sub

    Public Function ZipBytesToBytes(ByVal password As String, ByVal unZipBytes As Byte(), ByRef resultByte As Byte()) As Boolean
        Dim mem As MemoryStream
        Dim out As MemoryStream
        Dim z As XceedCompressedStream
        Dim buffer As Byte()
        Dim nread As Integer

        mem = New MemoryStream(unZipBytes)
        out = New MemoryStream()
        ' New Byte(32768) holds 32769 bytes because VB array bounds are inclusive; only nread
        ' bytes of each chunk are written.
        buffer = New Byte(32768) {}
        nread = 0

        resultByte = Nothing
        ' Output is deflated at the highest level with no EncryptionPassword set.
        z = New XceedCompressedStream(out, CompressionMethod.Deflated, CompressionLevel.Highest)
        Try
            Do
                nread = mem.Read(buffer, 0, buffer.Length)
                If nread > 0 Then
                    z.Write(buffer, 0, nread)
                Else
                    Exit Do
                End If
            Loop
            ' Closing the compressor flushes its final block into out, so it must come before
            ' out.ToArray.
            z.Close()
            mem.Close()
            resultByte = out.ToArray()
            out.Close()
            Return True
        Catch e As Exception
            ' Any failure returns False with resultByte left Nothing.
            Return False
        Finally
            z.Dispose()
            mem.Dispose()
            out.Dispose()
            z = Nothing
            mem = Nothing
            out = Nothing
            buffer = Nothing
        End Try
    End Function

    Public Function UnZipBytesToBytes(ByVal password As String, ByVal ZipBytes As Byte(), ByRef resultByte As Byte()) As Boolean
        Dim pwdString As IntPtr
        Dim buffer As Byte()
        Dim z As XceedCompressedStream
        Dim mem As MemoryStream
        Dim out As MemoryStream
        Dim nread As Integer

        ' The key comes from _cle, not from the password argument, and is copied to an unmanaged
        ' BSTR that Finally zeroes and frees.
        pwdString = Marshal.SecureStringToBSTR(Me._cle)
        buffer = New Byte(32768) {}
        mem = New MemoryStream(ZipBytes)
        out = New MemoryStream()
        resultByte = Nothing

        z = New XceedCompressedStream(mem)

        Try
            nread = 0
            z.EncryptionPassword = Marshal.PtrToStringBSTR(pwdString)
            nread = z.Read(buffer, 0, buffer.Length)
            ' Reading stops when Read returns 0, the end of the decompressed data.
            Do While (nread > 0)
                out.Write(buffer, 0, nread)
                nread = z.Read(buffer, 0, buffer.Length)
            Loop
            ' ToArray returns a new array, so this sized array is replaced on the next line.
            ReDim resultByte(CInt(out.Length - 1))
            resultByte = out.ToArray()
            Return True
        Catch e As Exception
            Return False
        Finally
            z.Close()
            mem.Close()
            out.Close()
            z.Dispose()
            mem.Dispose()
            out.Dispose()
            z = Nothing
            mem = Nothing
            out = Nothing
            ' Clearing _cle here, on success or failure, removes the key characters for any later
            ' call on this instance.
            Me._cle.Clear()
            Marshal.ZeroFreeBSTR(pwdString)
            buffer = Nothing
        End Try
    End Function

    Public Function UnZipBytesToFile(ByVal password As String, ByVal ZipBytes As Byte(), ByVal destFile As String) As Boolean
        Dim pwdString As IntPtr
        Dim buffer As Byte()
        Dim mem As MemoryStream
        Dim out As FileStream
        Dim z As XceedCompressedStream
        Dim nread As Integer
        pwdString = Marshal.SecureStringToBSTR(Me._cle)

        Try
            mem = New MemoryStream(ZipBytes)
            ' FileMode.Create overwrites any existing destFile.
            out = New FileStream(destFile, FileMode.Create, FileAccess.Write)
            buffer = New Byte(32768) {}
            nread = 0
            z = New XceedCompressedStream(mem)

                z.EncryptionPassword = Marshal.PtrToStringBSTR(pwdString)
                nread = z.Read(buffer, 0, buffer.Length)
                Do While nread > 0
                    out.Write(buffer, 0, nread)
                    nread = z.Read(buffer, 0, buffer.Length)
                Loop
            z.Close()
            z = Nothing
            out.Close()
            mem.Close()
            Me._cle.Clear()
            buffer = Nothing
            Return True
        Catch ex As Exception
            Me._cle.Clear()
            ' out is Nothing when opening the file, or anything before it, failed, so a partly
            ' written output is deleted but an untouched existing file is kept.
            If out IsNot Nothing Then
                out.Close()
                File.Delete(destFile)
            End If
            If mem IsNot Nothing Then mem.Close()
            If z IsNot Nothing Then z.Close()
            Return False
        Finally
            ' The BSTR is zeroed and freed on every path, including failures.
            Marshal.ZeroFreeBSTR(pwdString)
        End Try
    End Function

End Class
