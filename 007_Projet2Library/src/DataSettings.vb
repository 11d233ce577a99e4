' Maps a late-bound settings object, whose entries are keyed as form, control and property names
' joined by vsCharUndersore, to and from outside sources. RsxToSettings and RsxToSettingsAll copy
' text and resource values from a DataRsx into the settings. SettingsToXml flattens chosen groups
' of settings into a four-column DataTable and writes it to an XML file, and XmlToSettings reads
' such a file back, rebuilds fonts, colours and enum values, and then deletes it. The last two
' methods move a date and another value between the settings and a DataDbGen record. Every key is
' split by Extract or built by the same form, separator, control, separator, property
' concatenation.
Imports System.Configuration
Imports System.Drawing

Public Class DataSettings

   ''' <summary>
   ''' Reached only late-bound through Properties and Item, so every read and write below depends on
   ''' the object passed to the constructor exposing those members.
   ''' </summary>
   Dim settings As Object

   ' Form and control parts of the settings that hold the database, version, backup and login
   ' values (010's MSql reads them through its DataSettings object). The first two name 010's
   ' App_DataBase_* settings, where the login keeps the chosen database.
   Public Const DbgenTdsqlId As String = "App"
   Public Const DbgenSettingId As String = "DataBase"
   Public Const AppVersionSettingId As String = "AppVersion"
   Public Const DerniereSauvegardeSettingId As String = "DerniereSauvegarde"
   Public Const LoginQlmDbId As String = "LoginQlmDb"
   Public Const SysAdminPwdChangeSettingId As String = "SysAdminPwdChange"
   Public Const DataBaseNameSettingId As String = "DataBaseName"
   Public Const CallProcess As String = "CallProcess"

   Public Sub New(ByVal vSettings As Object)

      settings = vSettings

   End Sub

   Public Function GetImageFile(ByVal vForm As String, ByVal vControl As String, ByVal vProperty As String) As String

      ' Returns the stored name as is, with no folder prefix and no existence check, unlike
      ' GetImagePath.
      Dim imgFile As String = CStr(getSettingsVal(vForm, vControl, vProperty))

      Return imgFile

   End Function

   Public Function GetImagePath(ByVal vForm As String, ByVal vControl As String, ByVal vProperty As String, ByVal vAppliPath As String) As String

      Dim imgFile, imgPath As String

      imgPath = Nothing

      ' A value is kept only when vAppliPath, vsFolderImg and the stored name, joined with no
      ' separator added, point to an existing file; otherwise the result is Nothing.
      imgFile = CStr(getSettingsVal(vForm, vControl, vProperty))
      If Not IsNothing(imgFile) Then
         ' ---
         imgPath = vAppliPath & vsFolderImg & imgFile
         ' ---
         If Not IO.File.Exists(imgPath) Then
            imgPath = Nothing
         End If
      End If

      Return imgPath

   End Function

   Public Function SetImageFile(ByVal vForm As String, ByVal vControl As String, ByVal vFileImage As String) As Integer

      ' Stays -1 only if the write throws; setSettingsVal catches its own exceptions.
      Dim reponse As Integer = -1

      Try
         ' ---
         setSettingsVal(vForm, vControl, vsPropFileImage, vFileImage)
         reponse = 1

      Catch ex As Exception
         Dim x As Exception = ex
      End Try

      Return reponse

   End Function


   Public Function RsxToSettings(ByVal oDataRsx As DataRsx) As Integer

      Try
         Dim response As Integer = 1
         ' ---
         Dim propertySettings As SettingsProperty
         Dim vForm, vControl, vProperty As String
         Dim vValue As String
         vForm = Nothing : vControl = Nothing : vProperty = Nothing
         ' Walks every registered setting; names that Extract cannot split into three parts are
         ' passed over.
         For Each propertySettings In settings.Properties
            vValue = Nothing
            If Extract(vForm, vControl, vProperty, propertySettings.Name) Then
               ' Only settings whose property part is vsPropText are filled from the resource
               ' data.
               If vProperty <> vsPropText Then GoTo suivant
               ' The resource key drops the form part and keeps only control, separator and
               ' property.
               vValue = oDataRsx.GetDataRsx(vControl & vsCharUndersore & vProperty)
               ' For strings, VB treats an empty string as equal to Nothing, so empty resource
               ' values are skipped as well and the setting keeps its current value.
               If vValue = Nothing Then GoTo suivant
               ' Each write overwrites response, so the returned code reflects only the last
               ' setting written.
               response = Me.setDataSettings(vForm, vControl, vProperty, vValue)
            End If
suivant:
         Next
         Return response
         '
      Catch ex As Exception
         Dim x As Exception = ex
         Return -1
      End Try

   End Function

   Public Function RsxToSettingsAll(ByVal oDataRsx As DataRsx) As Integer

      Try
         Dim response As Integer = 1
         Dim propertySettings As SettingsProperty
         ' Holds the form last passed to setFormName, so the resource object is switched only when
         ' the form changes between consecutive matching settings; a first match whose form equals
         ' vsFileMc never triggers a switch.
         Dim vCleFormMc As String = vsFileMc
         ' ---
         Dim vForm, vControl, vProperty As String
         Dim vFormCle As String
         Dim vValue As String
         vForm = Nothing : vControl = Nothing : vProperty = Nothing
         For Each propertySettings In settings.Properties
            If Extract(vForm, vControl, vProperty, propertySettings.Name) Then
               If vProperty <> vsPropRsx Then GoTo suivant
               If vCleFormMc <> vForm Then
                  oDataRsx.setFormName(vForm)
                  vCleFormMc = vForm
               End If
               ' The columns control uses a prefixed key without the control name; every other
               ' control uses control, separator and property.
               If vControl = vsRsxControlColumns Then
                  vFormCle = vsRsxPrefixColumns & vProperty
               Else
                  vFormCle = vControl & vsCharUndersore & vProperty
               End If
               vValue = oDataRsx.GetDataRsx(vFormCle)
               If vValue = Nothing Then GoTo suivant
               response = Me.setDataSettings(vForm, vControl, vProperty, vValue)
            End If
suivant:
         Next
         Return response
         '
      Catch ex As Exception
         Dim x As Exception = ex
         Return -1
      End Try

   End Function

   Public Function setDataSettings(ByVal vFormName As String, _
                                   ByVal vControlName As String, _
                                   ByVal vPropertyName As String, _
                                   ByVal value As Object) As Integer

      Try
         ' Same key layout as getSettingsVal and setSettingsVal; any exception from the late-bound
         ' indexer gives -1.
         settings.Item(vFormName & vsCharUndersore & vControlName & vsCharUndersore & vPropertyName) = value
         Return 1
      Catch ex As Exception
         Dim x As Exception = ex
         Return -1
      End Try

   End Function


   Public Function XmlToSettings(ByVal codeXml As Integer, ByVal codeProperty As Integer) As Boolean

      Dim tempTable As New DataTable(vcTableSettings)
      Dim folderXml, fileXml As String
      Dim cnxXml As DataXml
      Dim fontSettings As Font = Nothing
      Dim colorSettings As Color
      Dim propColor As SerialColor
      Dim settingsRow As DataRow = Nothing
      Dim response As Boolean
      Dim skip As Integer
      ' ---
      Const keyForm As String = vcSettingsFormMc
      Const keyProperty As String = vcSettingsPropertyTypeFont

      folderXml = vsFolderMc
      fileXml = vsFileMc

      Try
         ' ---
         If codeXml = 1 Then
            folderXml = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & vsSubFolderMc
            fileXml = Environ(vsEnvDataFolder) & vsFileMcXml
         Else
            If codeXml = 2 Then ' Contact
               folderXml = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & vsFolderContact
               fileXml = Environ(vsEnvDataFolder) & vsFileContact
            End If
         End If
         ' Runs before the read so that the folder and file exist when DataXml opens them.
         DirFileCreate(folderXml, fileXml, True)
         '
         cnxXml = New DataXml(fileXml)
         ' The file holds a serialized DataTable whose rows carry form, control, property and
         ' value columns, as written by SettingsToXml.
         tempTable = CType(cnxXml.ReadObjectFromXml(tempTable.GetType), DataTable)
         Dim vForm, vControl, vProperty As String
         vForm = Nothing : vControl = Nothing : vProperty = Nothing
         For Each settingsRow In tempTable.Rows
            vForm = CStr(settingsRow(vc2TableColumn4Form))
            vControl = CStr(settingsRow(vc2TableColumn5Control))
            vProperty = CStr(settingsRow(vc2TableColumn6Property))
            Dim oValue As Object = settingsRow(vc2TableColumn7Value)
            If (vForm = keyForm And _
            vControl = ContactNone And _
            (vProperty = vsPropFileImage Or vProperty = vsPropStyle)) Then skip = 1
            ' codeProperty chooses the groups: above 1 brings back fonts, colours, enumerations
            ' and image files, and 1 or 3 brings back texts, values and styles. So 1 is texts
            ' only, 2 is appearance only and 3 is both.
            If (vProperty = keyProperty And codeProperty > 1) Then
               Dim propFont As SerialFont
               ' ---
               propFont = DirectCast(oValue, SerialFont)
               Dim Flags As Int32 = 0
               Dim styles As FontStyle
               If propFont.bold Then
                  styles = FontStyle.Bold
                  Flags += 1
               End If
               If propFont.italic Then
                  If Flags > 0 Then
                     styles = styles Or FontStyle.Italic
                  Else
                     styles = FontStyle.Italic
                  End If
                  Flags += 1
               End If
               If propFont.underline Then
                  If Flags > 0 Then
                     styles = styles Or FontStyle.Underline
                  Else
                     styles = FontStyle.Underline
                  End If
                  Flags += 1
               End If
               If Flags = 0 Then
                  styles = FontStyle.Regular
               End If
               '
               fontSettings = New Font(propFont.Name, propFont.size, styles)
               setSettingsVal(vForm, vControl, vProperty, fontSettings)
               '
            ElseIf (vProperty = vsPropFont And codeProperty > 1) Then
               ' As in the enum and style branches, a setting whose type cannot be read (one that
               ' is not registered) is skipped, and the rows after it are still applied.
               If Not IsNothing(getSettingsType(vForm, vControl, vsPropFont)) Then
                  Dim fontItem As Object
                  ' The enum type comes from the setting's current value, and the stored integer
                  ' is matched against each member so that the setting receives a value of that
                  ' enum type rather than a plain integer. With no matching member, the setting is
                  ' left unchanged.
                  For Each fontItem In [Enum].GetValues(getSettingsType(vForm, vControl, vsPropFont))
                     If CInt(fontItem) = oValue Then
                        setSettingsVal(vForm, vControl, vProperty, fontItem)
                        Exit For
                     End If
                  Next
               End If
            ElseIf ((vProperty = vsPropColor1 Or vProperty = vsPropColor2 Or vProperty = vsPropColor3 Or vProperty = vsPropColor4) And codeProperty > 1) Then
               ' The four stored components rebuild the colour exactly, alpha included.
               propColor = DirectCast(oValue, SerialColor)
               colorSettings = Color.FromArgb(propColor.Alpha, propColor.Red, propColor.Green, propColor.Blue)
               setSettingsVal(vForm, vControl, vProperty, colorSettings)
            ElseIf (vProperty = vsPropEnum And codeProperty > 1) Then
               If Not IsNothing(getSettingsType(vForm, vControl, vsPropEnum)) Then
                  Dim enumItem As Object
                  For Each enumItem In [Enum].GetValues(getSettingsType(vForm, vControl, vsPropEnum))
                     If CInt(enumItem) = oValue Then
                        setSettingsVal(vForm, vControl, vProperty, enumItem)
                        Exit For
                     End If
                  Next
               End If
            ElseIf (vProperty = vsPropText And (codeProperty = 1 Or codeProperty = 3)) Then
               setSettingsVal(vForm, vControl, vProperty, oValue)
            ElseIf (vProperty = vsPropValue1 And (codeProperty = 1 Or codeProperty = 3)) Then
               setSettingsVal(vForm, vControl, vProperty, oValue)
            ElseIf (vProperty = vsPropValue2 And (codeProperty = 1 Or codeProperty = 3)) Then
               setSettingsVal(vForm, vControl, vProperty, oValue)
            ElseIf (vProperty = vsPropValue3 And (codeProperty = 1 Or codeProperty = 3)) Then
               setSettingsVal(vForm, vControl, vProperty, oValue)
            ElseIf (vProperty = vsPropValue4 And (codeProperty = 1 Or codeProperty = 3)) Then
               setSettingsVal(vForm, vControl, vProperty, oValue)
            ElseIf (vProperty = vsPropFileImage And codeProperty > 1) Then
               setSettingsVal(vForm, vControl, vProperty, oValue)
            ElseIf (vProperty = vsPropStyle And (codeProperty = 1 Or codeProperty = 3)) Then
               ' Styles are restored under codeProperty 1 or 3, while SettingsToXml writes them
               ' under codeProperty above 1.
               If Not IsNothing(getSettingsType(vForm, vControl, vsPropStyle)) Then
                  Dim styleItem As Object
                  For Each styleItem In [Enum].GetValues(getSettingsType(vForm, vControl, vsPropStyle))
                     If CInt(styleItem) = oValue Then
                        setSettingsVal(vForm, vControl, vProperty, styleItem)
                        Exit For
                     End If
                  Next
               End If
            End If
            '
         Next
         '
         response = True
         ' Reached only when every row was handled, so the file is used once; a second call finds
         ' no rows to apply from it.
         IO.File.Delete(fileXml)
         '
      Catch ex As Exception
         Dim x As Exception = ex
         response = False
         '
      End Try
      ' --- fermeture process
      cnxXml = Nothing
      ' If the read failed, this disposes the empty table created at the start rather than the one
      ' read from the file.
      tempTable.Dispose()
      settingsRow = Nothing
      tempTable = Nothing

      Return response

   End Function


   Public Sub SettingsToXml(ByVal codeXml As Integer, ByVal codeProperty As Integer)

      Dim tempTable As New DataTable(vcTableSettings)
      Dim fileXml As String = vsFileMc
      ' Column names and order must match what XmlToSettings reads back.
      tempTable.Columns.Add(New DataColumn(vc2TableColumn4Form, Type.GetType(vsTypeString)))
      tempTable.Columns.Add(New DataColumn(vc2TableColumn5Control, Type.GetType(vsTypeString)))
      tempTable.Columns.Add(New DataColumn(vc2TableColumn6Property, Type.GetType(vsTypeString)))
      tempTable.Columns.Add(New DataColumn(vc2TableColumn7Value, Type.GetType(vsTypeObject)))
      Dim cnxXml As DataXml
      Dim fontSettings As Font
      Dim colorSettings As Color
      Dim propFont As SerialFont
      Dim propColor As SerialColor
      Dim addRow As Boolean
      Dim oValue As Object

      Const keyFont As String = vcSettingsFont

      '
      Dim oRow As DataRow = Nothing
      '
      Dim propertySettings As SettingsProperty
      Dim vForm, vControl, vProperty As String
      vForm = Nothing : vControl = Nothing : vProperty = Nothing
      ' Builds one row per setting whose property falls in the chosen group; Extract failures and
      ' other properties add no row.
      For Each propertySettings In settings.Properties
         If Extract(vForm, vControl, vProperty, propertySettings.Name) Then
            addRow = True
            oRow = tempTable.NewRow()
            oRow(vc2TableColumn4Form) = vForm
            oRow(vc2TableColumn5Control) = vControl
            oRow(vc2TableColumn6Property) = vProperty
            ' Only the name, size, bold, italic and underline are serialized, so strikeout is not
            ' carried and XmlToSettings rebuilds fonts without it.
            If (vProperty = keyFont And codeProperty > 1) Then
               fontSettings = CType(getSettingsVal(vForm, vControl, vProperty), Font)
               propFont = New SerialFont()
               propFont.Name = fontSettings.Name
               propFont.size = fontSettings.Size
               propFont.bold = fontSettings.Bold
               propFont.italic = fontSettings.Italic
               propFont.underline = fontSettings.Underline
               oRow(vc2TableColumn7Value) = propFont
            ElseIf (vProperty = vsPropFont And codeProperty > 1) Then
               ' Enum-typed settings are stored as their integer value; XmlToSettings maps the
               ' integer back to a member of the setting's current enum type.
               oValue = CInt(getSettingsVal(vForm, vControl, vProperty))
               oRow(vc2TableColumn7Value) = oValue
            ElseIf ((vProperty = vsPropColor1 Or vProperty = vsPropColor2 Or vProperty = vsPropColor3 Or vProperty = vsPropColor4) And codeProperty > 1) Then
               propColor = New SerialColor()
               colorSettings = CType(getSettingsVal(vForm, vControl, vProperty), Color)
               propColor.Alpha = colorSettings.A
               propColor.Red = colorSettings.R
               propColor.Green = colorSettings.G
               propColor.Blue = colorSettings.B
               oRow(vc2TableColumn7Value) = propColor
            ElseIf (vProperty = vsPropEnum And codeProperty > 1) Then
               oValue = CInt(getSettingsVal(vForm, vControl, vProperty))
               oRow(vc2TableColumn7Value) = oValue
            ElseIf (vProperty = vsPropText And (codeProperty = 1 Or codeProperty = 3)) Then
               oRow(vc2TableColumn7Value) = getSettingsVal(vForm, vControl, vProperty)
            ElseIf (vProperty = vsPropValue1 And (codeProperty = 1 Or codeProperty = 3)) Then
               oRow(vc2TableColumn7Value) = getSettingsVal(vForm, vControl, vProperty)
            ElseIf (vProperty = vsPropValue2 And (codeProperty = 1 Or codeProperty = 3)) Then
               oRow(vc2TableColumn7Value) = getSettingsVal(vForm, vControl, vProperty)
            ElseIf (vProperty = vsPropValue3 And (codeProperty = 1 Or codeProperty = 3)) Then
               oRow(vc2TableColumn7Value) = getSettingsVal(vForm, vControl, vProperty)
            ElseIf (vProperty = vsPropValue4 And (codeProperty = 1 Or codeProperty = 3)) Then
               oRow(vc2TableColumn7Value) = getSettingsVal(vForm, vControl, vProperty)
            ElseIf (vProperty = vsPropFileImage And codeProperty > 1) Then
               oRow(vc2TableColumn7Value) = getSettingsVal(vForm, vControl, vProperty)
            ElseIf (vProperty = vsPropStyle And codeProperty > 1) Then
               oValue = CInt(getSettingsVal(vForm, vControl, vProperty))
               oRow(vc2TableColumn7Value) = oValue
            Else
               addRow = False
            End If
            If addRow Then
               tempTable.Rows.Add(oRow)
            End If
         End If
      Next
      '
      If tempTable.Rows.Count > 0 Then
         ' codeXml 1 and 2 build the path under the common application data folder; any other code
         ' writes to vsFileMc as given.
         If codeXml = 1 Then
            fileXml = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & vsPathFileMc
         Else
            If codeXml = 2 Then ' Contact
               fileXml = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & vsFileContact
            End If
         End If
         cnxXml = New DataXml(fileXml)
         cnxXml.WriteObjectToXml(tempTable)
         cnxXml = Nothing
      End If
      tempTable.Dispose()
      oRow = Nothing
      tempTable = Nothing

   End Sub

   Public Function getSettingsVal(ByVal vFormName As String, ByVal vControlName As String, ByVal vPropertyName As Object) As Object

      Dim val As Object
      Try
         ' Any exception, including an unknown name, gives Nothing, so callers cannot tell a
         ' missing setting from one whose value is Nothing.
         val = settings.Item(vFormName & vsCharUndersore & vControlName & vsCharUndersore & vPropertyName)
      Catch ex As Exception
         Dim x As Exception = ex
         val = Nothing
      End Try
      Return val

   End Function

   ''' <summary>
   ''' The type of the stored setting's value. A missing name or a Nothing value gives Nothing.
   ''' </summary>
   Public Function getSettingsType(ByVal vFormName As String, ByVal vControlName As String, ByVal vPropertyName As String) As Type

      Dim val As Type
      Try
         val = settings.Item(vFormName & vsCharUndersore & vControlName & vsCharUndersore & vPropertyName).GetType()
      Catch ex As Exception
         Dim x As Exception = ex
         val = Nothing
      End Try
      Return val

   End Function

   Public Sub setSettingsVal(ByVal vFormName As String, ByVal vControlName As String, ByVal vPropertyName As String, ByVal value As Object)

      Try
         settings.Item(vFormName & vsCharUndersore & vControlName & vsCharUndersore & vPropertyName) = value
      Catch ex As Exception
         Dim x As Exception = ex
      End Try

   End Sub


   Private Function Extract(ByRef vForm As String, ByRef vControl As String, ByRef vProperty As String, ByVal key As String) As Boolean

      Extract = False
      Dim FirstPos, NextPos As Int32
      ' Splits at the first two separators, stepping over one character at each. For a
      ' 12-character key with separators at 5 and 9: form is characters 1 to 4, control is
      ' Mid(key, 6, 3), and property is the last 12 - 9 = 3 characters. Any later separators stay
      ' in the property part.
      FirstPos = InStr(key, vsCharUndersore)
      If FirstPos <= 0 Then
         GoTo suite
      End If
      ' vForm is assigned before the second separator is checked, so a failed split can still
      ' change the caller's vForm.
      vForm = Left(key, FirstPos - 1)
      NextPos = InStr(FirstPos + 1, key, vsCharUndersore)
      If NextPos <= 0 Then
         GoTo suite
      End If
      vControl = Mid(key, FirstPos + 1, NextPos - FirstPos - 1)
      ' A key that ends with its second separator has an empty property part and gives False.
      If NextPos < Len(key) Then
         vProperty = Right(key, key.Length - NextPos)
         Extract = True
      End If
suite:
   End Function


   Public Function DbgenAllTosettings(ByVal ConnectionString As String) As Boolean
      Const cConnection As String = vcSettingsDbgen
      Const cCleProps As String = vcSettingsDbgenMajdate

      Dim response As Boolean = True
      Dim oDataDbGen As DataDbGen
      ' An exception from the constructor, getDbGen or getPP is not caught here; it reaches the
      ' caller and dispose is not called.
      oDataDbGen = New DataDbGen(ConnectionString)
      oDataDbGen.getDbGen()
      Dim vALL As String = oDataDbGen.getPP()
      ' The value is stored only when getPP returns something; otherwise the setting keeps its
      ' previous value.
      If Not IsNothing(vALL) Then
         setDataSettings(cConnection, vcSettingsDbgenPP, vsPropValeur, vALL)
      End If
      Dim xdatetime As Date
      Try
         ' On success, the formatted date goes under the vcSettingsDbgenMajdate form and the
         ' vcSettingsDbgenMajdateCle control.
         xdatetime = FormatContactDateCourt(oDataDbGen.getMajDate())
         setDataSettings(cCleProps, vcSettingsDbgenMajdateCle, vsPropValeur, xdatetime)
      Catch ex As Exception
         Dim x As Exception = ex
         ' If reading or formatting the date throws, the fallback is the current time minus eight
         ' days; a call at 10:00 gives 10:00 eight days earlier. It is written back to the record,
         ' stored under the vcSettingsDbgen form, and the method returns False.
         xdatetime = DateAdd(DateInterval.Day, -8, Now)
         oDataDbGen.setMajDate(xdatetime)
         setDataSettings(cConnection, vcSettingsDbgenMajdate, vsPropValeur, xdatetime)
         response = False
      End Try
      oDataDbGen.dispose()
      oDataDbGen = Nothing
      ' ---
      Return response

   End Function

   Public Function SettingsToDbgenMajdate(ByVal ConnectionString As String, ByVal majDate As Date) As Boolean

      Dim oDataDbGen As DataDbGen
      oDataDbGen = New DataDbGen(ConnectionString)
      ' The record is loaded first, then the date is written; the result is what setMajDate
      ' returns, and exceptions are not caught here.
      oDataDbGen.getDbGen()
      SettingsToDbgenMajdate = oDataDbGen.setMajDate(majDate)
      oDataDbGen.dispose()
      oDataDbGen = Nothing

   End Function

End Class
