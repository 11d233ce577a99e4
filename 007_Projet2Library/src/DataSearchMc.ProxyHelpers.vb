' Shared one-line wrappers, each passing its leading arguments to a single framework or ImgDoc
' call and returning that call's result.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Imports myDoc3DLibZip
Imports myDoc3DLibPdf

Imports Projet2LibScan

Partial Public Class DataSearchMc

  ''' <summary>
  ''' The result is typed Object, so callers cast it to the type the serializer was built for;
  ''' reading starts at the stream's current position.
  ''' </summary>
  Friend Shared Function DeserializeFromStream(ByVal serializer As System.Xml.Serialization.XmlSerializer, ByVal source As System.IO.Stream, ByVal key1 As Integer, ByVal key2 As Integer) As Object
    Return serializer.Deserialize(source)
  End Function

  ''' <summary>
  ''' Contains compares with Equals and scans each element in turn.
  ''' </summary>
  Friend Shared Function ListContains(ByVal list As System.Collections.ArrayList, ByVal item As Object, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
    Return list.Contains(item)
  End Function

  ''' <summary>
  ''' The new row has the table's columns but is not in Rows until the caller adds it.
  ''' </summary>
  Friend Shared Function CreateNewRow(ByVal table As System.Data.DataTable, ByVal key1 As Integer, ByVal key2 As Integer) As DataRow
    Return table.NewRow
  End Function

  Friend Shared Sub DisposeImgDoc(ByVal doc As Projet2LibScan.ImgDoc, ByVal key1 As Integer, ByVal key2 As Integer)
    doc.dispose()
  End Sub

  ''' <summary>
  ''' Detaching needs a delegate for the same method and target as the one attached; if none is
  ''' attached, nothing happens.
  ''' </summary>
  Friend Shared Sub RemoveTimerTick(ByVal timer As System.Windows.Forms.Timer, ByVal handler As System.EventHandler, ByVal key1 As Integer, ByVal key2 As Integer)
    RemoveHandler timer.Tick, handler
  End Sub

End Class
