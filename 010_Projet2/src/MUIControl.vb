''' <summary>
''' The parts of a DataRsx look-up that a dialog takes from its resources and from itself (DlgClose).
''' </summary>
Module MUIControl

    ''' <summary>
    ''' The base name of the dialog strings: the resource base name without its last part, e.g.
    ''' "Projet2.Resources" gives "Projet2".
    ''' </summary>
    Public Function GetDataRsxPath(ByVal resourceBaseName As String) As String
        Return IO.Path.GetFileNameWithoutExtension(resourceBaseName)
    End Function

    ''' <summary>
    ''' The name under which a form's strings are kept: the form's own name.
    ''' </summary>
    Public Function GetRootPath(ByVal frm As Form) As String
        Return frm.Name
    End Function

End Module
