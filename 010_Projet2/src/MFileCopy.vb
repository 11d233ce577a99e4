''' <summary>
''' Where the localized strings of a type are looked up (DlgClose).
''' </summary>
Module MFileCopy

    ''' <summary>
    ''' The assembly that holds the type, whose language folders hold its localized resources.
    ''' </summary>
    Public Function getLanguageFolder(ByVal type As Type) As Reflection.Assembly
        Return type.Assembly
    End Function

End Module
