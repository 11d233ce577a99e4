' Holds a tag string that packs a display number and an optional first display name together,
' built by the two-argument constructor and read back by getDisplay and getFirstDisplayName, which
' split it again. The class also carries small shared helpers that each forward to one framework
' or ImgDoc call.
Imports myDoc3DLibZip
Imports myDoc3DLibPdf

Public Class DataTag

  ''' <summary>
  ''' Set once by a constructor; no member changes it afterwards.
  ''' </summary>
  Dim tagValue As String

  ''' <summary>
  ''' Runs once, before the first DataTag is built or any shared member is used, so
  ''' DataDocClass2.Initialize always comes first.
  ''' </summary>
  Shared Sub New()
    DataDocClass2.Initialize()
  End Sub

  Public Sub New(ByVal valTag As String)
    Me.tagValue = valTag
  End Sub

  Public Sub New(ByVal display As Integer, _
                 ByVal FirstDisplayName As Object)
    ' An empty name leaves the tag as the trimmed number text alone; otherwise the number text,
    ' the string from DataSearchMc.Ⴈ(907188183) and the name are joined.
    If DataDocImg.IsNullOrEmpty(My.MyComputer.ToText(FirstDisplayName, 570, 530), 1, 5) Then
      Me.tagValue = SerialColor.TrimText(DataLogin.NumberToText(display, 8, 12), 747, 747)
    Else
      Me.tagValue = SerialColor.TrimText(DataLogin.NumberToText(display, 35, 39), 738, 738) & DataSearchMc.Ⴈ(907188183) & FirstDisplayName
    End If
  End Sub

  Public Function getValTag() As String
    Return Me.tagValue
  End Function

  Public Function getDisplay() As String
    Dim display As Integer
    ' The part before the DataSearchMc.Ⴗ(154107977) string is parsed and made an Integer; that
    ' Integer is turned into a String on return, so 0 comes back as "0".
    Dim s() As String = DataDbGen.SplitText(Me.tagValue, DataSearchMc.Ⴗ(154107977), -1, CompareMethod.Binary, 725, 748)
    If s.Length > 0 Then
      display = DataEntityType.DoubleToInteger(My.MyComputer.TextToNumber(s(0), 399, 477), 235, 180)
    Else
      display = 0
    End If
    Return display
  End Function

  Public Function getFirstDisplayName() As String
    Dim firstDisplayName As String
    ' Splits on the same string the constructor inserts; a tag built without a name has one part,
    ' so the DataSearchMc.Ⴅ(1518919732) value is returned instead.
    Dim s() As String = DataDbGen.SplitText(Me.tagValue, DataSearchMc.Ⴈ(907188183), -1, CompareMethod.Binary, 165, 156)
    If s.Length > 1 Then
      firstDisplayName = s(1)
    Else
      firstDisplayName = DataSearchMc.Ⴅ(1518919732)
    End If
    Return firstDisplayName
  End Function

  Friend Shared Function GetEnvironmentValue(ByVal name As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
    ' Returns Nothing when the variable is not set.
    Return System.Environment.GetEnvironmentVariable(name)
  End Function

  Friend Shared Function GetResourceStream(ByVal source As System.Reflection.Assembly, ByVal resourceName As String, ByVal key1 As Integer, ByVal key2 As Integer) As System.IO.Stream
    ' Returns Nothing when no resource has that exact name.
    Return source.GetManifestResourceStream(resourceName)
  End Function

  Friend Shared Sub SetRowItem(ByVal row As System.Data.DataRow, ByVal index As Integer, ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer)
    row(index) = value
  End Sub

  Friend Shared Function GetFileLength(ByVal file As System.IO.FileInfo, ByVal key1 As Integer, ByVal key2 As Integer) As Long
    ' Throws FileNotFoundException when the file does not exist.
    Return file.Length
  End Function

  Friend Shared Function ReducePdf(ByVal doc As Projet2LibScan.ImgDoc, ByVal factor As Single, ByVal arg1 As Integer, ByVal arg2 As Integer, ByVal data() As Byte, ByRef result() As Byte, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
    ' result is ByRef, so whatever reducePdf assigns to it reaches the caller along with the
    ' Boolean.
    Return doc.reducePdf(factor, arg1, arg2, data, result)
  End Function

  Friend Shared Sub SetSelectedIndex(ByVal combo As System.Windows.Forms.ComboBox, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
    ' -1 clears the selection, values past the item count throw ArgumentOutOfRangeException, and a
    ' change raises SelectedIndexChanged.
    combo.SelectedIndex = index
  End Sub

  Friend Shared Sub SetDialogResult(ByVal form As System.Windows.Forms.Form, ByVal result As System.Windows.Forms.DialogResult, ByVal key1 As Integer, ByVal key2 As Integer)
    ' On a form shown with ShowDialog, any value other than None closes it.
    form.DialogResult = result
  End Sub

End Class
