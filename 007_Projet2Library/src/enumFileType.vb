''' <summary>
''' File type codes that 004's import compares with DocFile.fileType, as DocFile.getFileType gives
''' them. getFileType has no code for rar and self-extracting archives: theirs are codes it never
''' gives.
''' </summary>
Public Enum enumFileType
    PDF = 10
    zip = 11
    rar = 16
    SFX = 17
End Enum
