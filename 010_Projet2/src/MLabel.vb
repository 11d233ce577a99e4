''' <summary>
''' Display formats of the labels and date pickers (DlgDatesChoice).
''' </summary>
Module MLabel

    ''' <summary>
    ''' The short date pattern of the culture, e.g. dd/MM/yyyy in French.
    ''' </summary>
    Public Function getDateFormat(ByVal dateFormat As Globalization.DateTimeFormatInfo) As String
        Return dateFormat.ShortDatePattern
    End Function

End Module
