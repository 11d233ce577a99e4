''' <summary>
''' The SQL fragments of DataEntity and DataEntitySub, which stood in resources that the first
''' commit does not hold. Their text is lost, so they are empty and those queries give no table.
''' </summary>
Friend Module MyResources
    Public Const dde1 As String = ""
    Public Const dde2 As String = ""
    Public Const dde3 As String = ""
    Public Const dde4 As String = ""
    Public Const dde5 As String = ""
    Public Const dde6 As String = ""
    Public Const de1_2 As String = ""
    Public Const des2 As String = ""
    Public Const des3 As String = ""
    Public Const deCf As String = ""
    Public Const dbDocType_Id As String = ""
    Public Const dbDocType_Name As String = ""
    Public Const dbDocEntity_Id As String = ""
    Public Const dbDocEntity_TypeName As String = ""
    Public Const dbDocDoc_DocEntityId As String = ""
    Public Const dbDocDoc_Id As String = ""
    Public Const dbDocFile_DocEntityId As String = ""
    Public Const dbDocFile_Id As String = ""
    Public Const dbDocAttr_DocEntityId As String = ""
End Module
