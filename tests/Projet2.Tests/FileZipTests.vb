Imports System.Text
Imports Projet2LibZip
Imports Xunit

''' <summary>
''' Checks that FileZip gives back the same bytes after zipping and unzipping, and that unzipping
''' input that is not compressed returns False rather than throwing. Each test builds its own
''' instance through NewZip and passes an empty string as the first argument of every call.
''' </summary>
Public Class FileZipTests
    ' Any key: the stand-in ignores the licence key that the constructor decodes.
    Private Shared Function NewZip() As FileZip
        Return New FileZip(Convert.ToBase64String(Encoding.ASCII.GetBytes("key-for-tests")), "12345678")
    End Function

    <Fact>
    Public Sub BytesComeBackEqualAfterZipAndUnzip()
        ' The 50,000 repeated characters make the input compressible enough that the zipped array
        ' must be shorter; the trailing é checks that multi-byte UTF-8 survives the round trip.
        Dim data As Byte() = Encoding.UTF8.GetBytes(New String("a"c, 50000) & "Projet2 é")
        Dim zipped As Byte() = Nothing
        Dim unzipped As Byte() = Nothing
        Dim zip As FileZip = NewZip()
        Assert.True(zip.ZipBytesToBytes("", data, zipped))
        Assert.True(zipped.Length < data.Length)
        Assert.True(zip.UnZipBytesToBytes("", zipped, unzipped))
        Assert.Equal(data, unzipped)
    End Sub

    <Fact>
    Public Sub UnzipOfBytesThatAreNotCompressedFails()
        Dim unzipped As Byte() = Nothing
        Assert.False(NewZip().UnZipBytesToBytes("", Encoding.ASCII.GetBytes("not deflated at all"), unzipped))
        Dim target As String = IO.Path.GetTempFileName()
        Assert.False(NewZip().UnZipBytesToFile("", New Byte() {255, 255, 255, 255}, target))
    End Sub
End Class
