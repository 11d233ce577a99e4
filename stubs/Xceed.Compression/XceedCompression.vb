' Stand-in for Xceed Streaming Compression, which can't be had here: only the members that
' 003's FileZip calls, handing on to System.IO.Compression's deflate.
Imports System.IO
Imports System.IO.Compression

Namespace Xceed.Compression

    Public Enum CompressionMethod
        Deflated = 8
    End Enum

    Public Enum CompressionLevel
        Highest = 9
    End Enum

    Public NotInheritable Class Licenser
        Public Shared Property LicenseKey As String
    End Class

    ''' <summary>Compresses what is written to it, or decompresses what is read from it.</summary>
    Public Class XceedCompressedStream
        Inherits Stream

        Private ReadOnly m_inner As Stream

        ''' <summary>Reads and decompresses the deflated bytes of stream.</summary>
        Public Sub New(ByVal stream As Stream)
            m_inner = New DeflateStream(stream, CompressionMode.Decompress, True)
        End Sub

        ''' <summary>Deflates what is written into stream, at the highest level (the one FileZip asks for).</summary>
        Public Sub New(ByVal stream As Stream, ByVal method As CompressionMethod, ByVal level As CompressionLevel)
            ' Both the method and level arguments are ignored here: every stream deflates at
            ' System.IO.Compression's Optimal level. Xceed's stream compresses with the method and
            ' level it is given.
            m_inner = New DeflateStream(stream, System.IO.Compression.CompressionLevel.Optimal, True)
        End Sub

        ''' <summary>
        ''' This is only stored and never read, so nothing is encrypted or decrypted here.
        ''' </summary>
        Public Property EncryptionPassword As String

        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return m_inner.CanRead
            End Get
        End Property

        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return m_inner.CanWrite
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Throw New NotSupportedException()
            End Get
        End Property

        Public Overrides Property Position As Long
            Get
                Throw New NotSupportedException()
            End Get
            Set(value As Long)
                Throw New NotSupportedException()
            End Set
        End Property

        Public Overrides Sub Flush()
            m_inner.Flush()
        End Sub

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Return m_inner.Read(buffer, offset, count)
        End Function

        Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            m_inner.Write(buffer, offset, count)
        End Sub

        Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
            Throw New NotSupportedException()
        End Function

        Public Overrides Sub SetLength(value As Long)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then m_inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace Xceed.Compression.Formats
    Public NotInheritable Class Licenser
        Public Shared Property LicenseKey As String
    End Class
End Namespace
