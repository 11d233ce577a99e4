''' <summary>
''' Highlight list item of McImporter.getHighLighMc: one keyword, its text as found, its running
''' occurrence count and whether the count reached a listed position.
''' </summary>
Public Class HLMc

    Public Class McHLItem
        Public mcText As String
        Public mcTextOri As String
        Public nbOccur As Integer
        Public bRecur As Boolean
        Public idProLoc As Integer
    End Class

End Class
