' Holds a colour as four integer channels and writes them as XML child elements Alpha, Red, Green,
' Blue. ReadXml expects them inside a "Color" wrapper in that same order. Also offers two small
' text helpers.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Drawing

<Serializable()>
Public Class SerialColor
    Implements IXmlSerializable

    Public Alpha As Integer
    Public Red As Integer
    Public Green As Integer
    Public Blue As Integer

    ''' <summary>
    ''' A colour with Alpha 255 and Red 10 produces
    ''' &lt;Alpha&gt;255&lt;/Alpha&gt;&lt;Red&gt;10&lt;/Red&gt;, then Green and Blue; the outer
    ''' element comes from the serializer.
    ''' </summary>
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteStartElement("Alpha")
        writer.WriteValue(Alpha)
        writer.WriteEndElement()
        writer.WriteStartElement("Red")
        writer.WriteValue(Red)
        writer.WriteEndElement()
        writer.WriteStartElement("Green")
        writer.WriteValue(Green)
        writer.WriteEndElement()
        writer.WriteStartElement("Blue")
        writer.WriteValue(Blue)
        writer.WriteEndElement()
    End Sub

    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        reader.ReadStartElement("Color")
        reader.ReadStartElement("Alpha")
        ' ReadContentAs with Integer type throws if the element text is not a valid integer.
        Alpha = reader.ReadContentAs(Alpha.GetType, Nothing)
        reader.ReadEndElement()
        reader.ReadStartElement("Red")
        Red = reader.ReadContentAs(Red.GetType, Nothing)
        reader.ReadEndElement()
        reader.ReadStartElement("Green")
        Green = reader.ReadContentAs(Green.GetType, Nothing)
        reader.ReadEndElement()
        reader.ReadStartElement("Blue")
        Blue = reader.ReadContentAs(Blue.GetType, Nothing)
        reader.ReadEndElement()
        reader.ReadEndElement()
    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing 'no schema will be generated to the file
    End Function

    ''' <summary>
    ''' Lowercases the whole string, so "Red" becomes "red"; key1 and key2 do not affect the result.
    ''' </summary>
    Friend Shared Function LowerCaseText(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return LCase(value)
    End Function

    ''' <summary>
    ''' VB Trim strips leading and trailing spaces, so "  Blue " becomes "Blue".
    ''' </summary>
    Friend Shared Function TrimText(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return Trim(value)
    End Function

End Class
