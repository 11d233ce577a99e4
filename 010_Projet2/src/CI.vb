''' <summary>
''' Named stand-ins for the current language, theme and application id of the import screen
''' (frmImport.DragDrop), whose values are lost.
''' </summary>
Module CI

    ''' <summary>
    ''' The language of the user interface, e.g. "fr".
    ''' </summary>
    Public ReadOnly Property IDioma As String
        Get
            Return Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
        End Get
    End Property

    Public Const Theme As String = "Default"

    Public ReadOnly Property IdApp As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property

End Module
