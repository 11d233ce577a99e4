' The import screen's (frmImport's) column map, and the other named stand-ins for constants its
' pieces read on MData. Grid columns carry the names frmImport.SaveImport gives them (colIdDocFileTemp,
' colIdDocFile, colNumPage) or, where it names none, frmImport.GridInit's; each shows the docFileTemp
' column that 007's DataDocFileTemp writes.
Partial Module MData

    ' Grid columns (frmImport.GridInit builds them) and the docFileTemp column each one shows.
    Public Const CgIdFileName As String = "colIdDocFileTemp"
    Public Const CgCnIdFileTemp As String = "idTDocFileTemp"
    Public Const CgColFileName As String = "colFileName"
    Public Const CgCnId3DName As String = "fileName"
    Public Const CgColTitle As String = "titre"
    Public Const CgCnId3DNotes As String = "Notes"
    Public Const CgColBatch As String = "lot"
    Public Const CgCnId3DCreation As String = "creaDate"
    Public Const CgIdPdfOcr As String = "statut"
    Public Const CgCnImportState As String = "importState"
    Public Const CgColNumPage As String = "colNumPage"
    Public Const CgCnNumPage As String = "docFileNiv"
    Public Const CgColIdDocFile As String = "colIdDocFile"
    Public Const CgCnIdDocFileMain As String = "idTDocFileMain"
    ' Other docFileTemp columns the pieces read.
    Public Const CgCnId3DModif As String = "updateDate"
    Public Const CgCnFileType As String = "fileType"
    Public Const CgCnText As String = "docFileText"
    ' The filter that finds a pending file's row by its id.
    Public Const CgId3DName As String = CgCnIdFileTemp & "="

    ' Setting-name parts, resource keys and message tags of the notes, rotation and OCR jobs.
    Public Const CgSetting As String = "App"
    Public Const CgEmpty As String = ""
    Public Const CgIdDefaultDir As String = "DefaultDir"
    Public Const CgIdMaxpages As String = "Maxpages"
    Public Const CgIdMaxpagesToOcr As String = "MaxpagesToOcr"
    Public Const CgIdMaxoctetsFtp As String = "MaxoctetsFtp"
    Public Const Cg28_Name As String = "Cg28_Name"
    Public Const Cg48_Name As String = "Cg48_Name"
    Public Const CgRsxStop As String = "CgRsxStop"
    Public Const CgRsxOcr As String = "CgRsxOcr"
    Public Const CgRsxOcrPdf As String = "CgRsxOcrPdf"
    Public Const CgRsxOcrProgress As String = "CgRsxOcrProgress"
    Public Const CgTagNbr As String = "%nbr%"
    Public Const CgTagPlural As String = "%plural%"
    Public Const CgPlural As String = "s"
    Public Const SLASH As String = " / "
    ' The OCR language last chosen; the OCR of one file starts from it.
    Public gLanguage2 As String

End Module
