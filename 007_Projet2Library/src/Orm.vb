''' <summary>
''' Table and column names of the document versions, for DataDocVer: each column name is its
''' Col member's name.
''' </summary>
Public NotInheritable Class OrmDocVer
    Public Const TableName As String = "docVer"
    Public Enum Col
        IdTDoc
        IdTDocFile
        LabelVersion
        VersionDate
        VersionNum
        VerAuteur
        VerDesc
        FileName
    End Enum
End Class

''' <summary>
''' The version chain of a document, for DataDocVer's look-ups: insert reads a document's chain
''' from docVer (its IdTDocFile, the first version's id) in the query that getDocVer makes here,
''' so both name the docVer table, and FirstVerIdTDocFile is its IdTDocFile column.
''' </summary>
Public NotInheritable Class OrmDocFile
    Public Const TableName As String = OrmDocVer.TableName
    Public NotInheritable Class Col
        Public Const FirstVerIdTDocFile As String = "IdTDocFile"
        Public Const IdTDoc As String = "IdTDoc"
        Public Const IdTDocFile As String = "IdTDocFile"
    End Class
End Class

Public NotInheritable Class OrmDocFileVer
    Public Const TableName As String = "docFileVer"
    Public Enum Col
        IdTDocFile
        IndexDocVer
    End Enum
End Class

''' <summary>
''' Columns of DataDocFileMc's keyword rows that McImporter fills.
''' </summary>
Public NotInheritable Class DataColBaseMc
    Public Const Id As String = DataConst.TB_DOCFILE_ID
    Public Const TextOri As String = DataConst.TB_CONLIMITVALUE
End Class
