' Saves any object to a single XML file and loads it back, using XmlSerializer against a file path
' given once at construction. SerialFont hand-writes its XML as five child elements, one per
' field, and reads them back in the same fixed order. Callers that read must pass the same type
' that was written, since the serializer is built from that type.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Public Class DataXml

    Private _fileName As String

    Sub New(ByVal nomFileXml As String)
        _fileName = nomFileXml
    End Sub

    ''' <summary>
    ''' Returns -1 without touching the file when obj is Nothing, and 1 after a successful write.
    ''' Any exception is rethrown to the caller. StreamWriter creates the file or overwrites an
    ''' existing one.
    ''' </summary>
    Public Function WriteObjectToXml(ByVal obj As Object) As Integer
        Dim retour As Integer = -1
        Dim writer As StreamWriter = Nothing
        Dim serializer As XmlSerializer
        If Not obj Is Nothing Then
            Try
                ' The serializer is built from the runtime type, not the declared one, so a
                ' derived object is written with its own members.
                serializer = New XmlSerializer(obj.GetType)
                writer = New StreamWriter(_fileName)
                serializer.Serialize(writer, obj)
                writer.Close()
                writer.Dispose()
                writer = Nothing
                serializer = Nothing
                retour = 1
            Catch ex As Exception
                Throw
            Finally
                ' On success the writer has already been set to Nothing, so this only disposes it
                ' when serialization failed partway.
                If writer IsNot Nothing Then writer.Dispose()
            End Try
        End If
        Return retour
    End Function

    ''' <summary>
    ''' FileMode.Open throws if the file does not exist. The result is an Object that the caller
    ''' must cast to objType.
    ''' </summary>
    Public Function ReadObjectFromXml(ByVal objType As Type) As Object
        Dim serializer As XmlSerializer
        Dim fileStream As FileStream = Nothing
        Try
            serializer = New XmlSerializer(objType)
            fileStream = New FileStream(_fileName, FileMode.Open)
            ReadObjectFromXml = serializer.Deserialize(fileStream)
            fileStream.Close()
            fileStream.Dispose()
            fileStream = Nothing
            serializer = Nothing
        Catch ex As Exception
            Throw
        Finally
            If fileStream IsNot Nothing Then fileStream.Dispose()
        End Try
    End Function

End Class

<Serializable()>
Public Class SerialFont
    Implements IXmlSerializable

    Public Name As String
    Public size As Single
    Public bold As Boolean
    Public italic As Boolean
    Public underline As Boolean

    ''' <summary>
    ''' The element names and their order must stay in step with ReadXml, which reads them strictly
    ''' in this sequence.
    ''' </summary>
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteStartElement("Name")
        writer.WriteValue(Name)
        writer.WriteEndElement()
        writer.WriteStartElement("Size")
        writer.WriteValue(size)
        writer.WriteEndElement()
        writer.WriteStartElement("Bold")
        writer.WriteValue(bold)
        writer.WriteEndElement()
        writer.WriteStartElement("Italic")
        writer.WriteValue(italic)
        writer.WriteEndElement()
        writer.WriteStartElement("Underline")
        writer.WriteValue(underline)
        writer.WriteEndElement()
    End Sub

    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        ' The enclosing element must be named "Font"; any other wrapper name makes
        ' ReadStartElement throw.
        reader.ReadStartElement("Font")
        reader.ReadStartElement("Name")
        Name = reader.ReadContentAsString
        reader.ReadEndElement()
        reader.ReadStartElement("Size")
        ' size.GetType is Single, so the text is parsed as a Single, for example "10.5" becomes
        ' 10.5.
        size = reader.ReadContentAs(size.GetType, Nothing)
        reader.ReadEndElement()
        reader.ReadStartElement("Bold")
        bold = reader.ReadContentAsBoolean
        reader.ReadEndElement()
        reader.ReadStartElement("Italic")
        italic = reader.ReadContentAsBoolean
        reader.ReadEndElement()
        reader.ReadStartElement("Underline")
        underline = reader.ReadContentAsBoolean
        reader.ReadEndElement()
        reader.ReadEndElement()
    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing 'no schema will be generated to the file
    End Function
End Class
