''' <summary>
''' Table, column and text constants that the data classes read unqualified and that the first
''' commit does not hold. Values follow their names and their use in the callers.
''' </summary>
Friend Module DataConst

    ' DataDocFileTemp: the column of the import file's content.
    Public Const dbBase64 As String = "bDocFile"

    ' DataDocFileMc: the keyword table holds one row per document file, with the file's keyword
    ' codes as a blob of 4-byte integers.
    Public Const DBT_docfilemc As String = "TMcFile"
    Public Const TB_DOCFILE_ID As String = "idTDocFile"
    Public Const TB_CONLIMITVALUE As String = "Mc"
    Public Const TB_CONJOIN_MC_IDT As String = "Mc"
    Public Const DBT_temp As String = "temp"
    Public Const TB_docfilemc_DT_tableName As String = "dtMC"
    Public Const DBT_DOCFILEMC_ID As String = "id"
    Public Const TB_CONCLIMIT_IDT As String = "idMc"
    Public Const TB_DOCFILE_COL_NUM_PAGE As String = "numPos"
    Public Const DTN_int As String = "System.Int32"
    Public Const DTN_date As String = "yyyy-MM-dd HH:mm:ss"
    Public Const DBT_DOCFILE As String = "TDocFile"
    Public Const DBT_DOCFILE_ID As String = "idTDocFile"
    Public Const TB_DOCFILE_ENTITYTYPE As String = "idTEntityDocType"
    Public Const TB_DOCFILE_ENTITY As String = "idTEntityDoc"
    Public Const TB_DOCFILE_CONTACT As String = "idTContactDoc"
    Public Const TB_DOCTYPE As String = "idTDocType"
    Public Const TB_DCIT1 As String = "idTDocClass1"
    Public Const TB_DCIT2 As String = "idTDocClass2"
    Public Const TB_DOCFILE_CREDATE As String = "creaDate"
    Public Const TB_DOCFILE_V As String = "numVersion"

    ''' <summary>
    ''' Reads the 4-byte integer that starts at offset, in the order BitConverter wrote it.
    ''' </summary>
    Public Function OxDt2Int(ByVal bytes() As Byte, ByVal offset As Integer) As Integer
        Return BitConverter.ToInt32(bytes, offset)
    End Function

    ' DataDocSearchRes: the search-result table, the file and document tables, their columns.
    Public Const sTDocRes As String = "TDocRes"
    Public Const sEntity As String = "TEntity"
    Public Const sTDocFile As String = "TDocFile"
    Public Const sType As String = "TType"
    Public Const sId As String = "id"
    Public Const sIdTEntity As String = "idTEntity"
    Public Const sIdTType As String = "idTType"
    Public Const sIdTDocFile As String = "idTDocFile"
    Public Const sIdTDoc As String = "idTDoc"
    Public Const sIdTDir As String = "idTDir"
    Public Const sIdTParent As String = "idTParent"
    Public Const sIdTypeParam As String = "idTypeParam"
    Public Const sName As String = "name"
    Public Const sDocName As String = "docName"
    Public Const sExternalId As String = "externalId"
    Public Const sExternalRef As String = "externalRef"
    Public Const sNumType As String = "numType"
    Public Const sNum As String = "num"
    Public Const sNumPage As String = "numPage"
    Public Const sNumVersion As String = "numVersion"
    Public Const sFreq As String = "freq"
    Public Const sQte As String = "qte"
    Public Const sPropSize As String = "propSize"
    Public Const sIsPresent As String = "isPresent"
    Public Const sIsReadOnly As String = "isReadOnly"
    Public Const sIsDocFileAnnotDirty As String = "isDocFileAnnotDirty"
    Public Const sIsShown As String = "isShown"
    Public Const sIsConsolidated As String = "isConsolidated"
    Public Const sIsLocked As String = "isLocked"
    Public Const sIsArchived As String = "isArchived"
    Public Const sIsDeleted As String = "isDeleted"
    Public Const sIsExternal As String = "isExternal"
    Public Const sDirectory As String = "directory"
    Public Const sDocFile As String = "docFile"
    Public Const sDocment As String = "document"
    Public Const sDocFilePath As String = "docFilePath"
    Public Const sDocFileExtId As String = "docFileExtId"
    Public Const sDocFileName As String = "docFileName"
    Public Const sTSection As String = "TSection"
    Public Const sAttIndex As String = "Index"
    Public Const sAttIndexDown As String = "IndexDown"
    Public Const sAttExt As String = "Ext"
    Public Const sDateCreate As String = "dateCreate"
    Public Const sDateModif As String = "dateModif"
    Public Const sAuthor As String = "author"
    Public Const sTitle As String = "title"
    Public Const sSubject As String = "subject"
    Public Const sKeywords As String = "keywords"
    Public Const sComment As String = "comment"
    Public Const sStatus As String = "status"
    Public Const sLink As String = "link"
    Public Const strComma As String = ","
    Public Const sql As String = "DELETE FROM "
    Public Const sqlD As String = sTDocRes
    Public Const sqlR As String = " WHERE "

    ''' <summary>
    ''' Writes value into the row's column, adding the column to the row's table first when the
    ''' loaded query did not bring it.
    ''' </summary>
    Public Sub dtSetValue(ByVal dr As DataRow, ByVal columnName As String, ByVal value As Object)
        If Not dr.Table.Columns.Contains(columnName) Then
            dr.Table.Columns.Add(columnName, If(value Is Nothing OrElse IsDBNull(value), GetType(Object), value.GetType()))
        End If
        dr(columnName) = If(value, DBNull.Value)
    End Sub

    ' DataSettings: setting names are form_control_property; the XML export table and its
    ' columns; the folders and files of the exports under the common application data folder.
    Public Const vsCharUndersore As String = "_"
    Public Const vsPropText As String = "Text"
    Public Const vsPropRsx As String = "Rsx"
    Public Const vsPropFileImage As String = "BackgroundImage"
    Public Const vsPropFont As String = "FontStyle"
    Public Const vsPropColor1 As String = "BackColor"
    Public Const vsPropColor2 As String = "ForeColor"
    Public Const vsPropColor3 As String = "BackColor2"
    Public Const vsPropColor4 As String = "GradientColor"
    Public Const vsPropEnum As String = "BackgroundImageLayout"
    Public Const vsPropStyle As String = "BorderStyle"
    Public Const vsPropValue1 As String = "Value1"
    Public Const vsPropValue2 As String = "Value2"
    Public Const vsPropValue3 As String = "Value3"
    Public Const vsPropValue4 As String = "Value4"
    Public Const vsPropValeur As String = "Valeur"
    Public Const vcSettingsFont As String = "Font"
    Public Const vcSettingsPropertyTypeFont As String = "Font"
    Public Const vcSettingsFormMc As String = "frmMc"
    Public Const ContactNone As String = "None"
    Public Const vsRsxControlColumns As String = "Columns"
    Public Const vsRsxPrefixColumns As String = "Col_"
    Public Const vsTypeString As String = "System.String"
    Public Const vsTypeObject As String = "System.Object"
    Public Const vcTableSettings As String = "Settings"
    Public Const vc2TableColumn4Form As String = "Form"
    Public Const vc2TableColumn5Control As String = "Control"
    Public Const vc2TableColumn6Property As String = "Property"
    Public Const vc2TableColumn7Value As String = "Value"
    Public Const vsFolderImg As String = "\Images\"
    Public Const vsFolderMc As String = "\Projet2\"
    Public Const vsSubFolderMc As String = "\Projet2\"
    Public Const vsFileMc As String = "Settings.xml"
    Public Const vsFileMcXml As String = "\Projet2\Settings.xml"
    Public Const vsPathFileMc As String = "\Projet2\Settings.xml"
    Public Const vsFolderContact As String = "\Projet2\Contact\"
    Public Const vsFileContact As String = "\Projet2\Contact\Settings.xml"
    Public Const vsEnvDataFolder As String = "ALLUSERSPROFILE"
    Public Const vcSettingsDbgen As String = "DbGen"
    Public Const vcSettingsDbgenPP As String = "PP"
    Public Const vcSettingsDbgenMajdate As String = "MajDate"
    Public Const vcSettingsDbgenMajdateCle As String = "MajDate"

    ''' <summary>
    ''' Makes sure the folder, and with createFile the file, exist.
    ''' </summary>
    Public Sub DirFileCreate(ByVal folder As String, ByVal file As String, ByVal createFile As Boolean)
        IO.Directory.CreateDirectory(folder)
        If createFile AndAlso Not IO.File.Exists(file) Then
            IO.File.WriteAllText(file, "")
        End If
    End Sub

    ''' <summary>
    ''' The short date of a stored contact date.
    ''' </summary>
    Public Function FormatContactDateCourt(ByVal value As Object) As Date
        Return CDate(value).Date
    End Function

End Module
