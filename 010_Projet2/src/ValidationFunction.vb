Imports Projet2Library

''' <summary>
''' Keyword input checks (dlgSearchMc).
''' </summary>
Module ValidationFunction

    ''' <summary>
    ''' A typed keyword character in its plain form, as McTool indexes keywords (é gives e).
    ''' </summary>
    Public Function cleanMC(ByVal c As Char) As Char
        Return New McTool().getAsciiChar(CStr(c))
    End Function

End Module
