Imports System.Runtime.CompilerServices

''' <summary>
''' The base name under which DataRsx looks up a dialog's strings (DlgInput).
''' </summary>
Module Rsx

    ''' <summary>
    ''' The resource manager's base name, e.g. "Projet2.Resources".
    ''' </summary>
    <Extension()>
    Public Function getDataRsxName(ByVal rm As Resources.ResourceManager) As String
        Return rm.BaseName
    End Function

    ''' <summary>
    ''' The DataRsx base name of a resource base name: "Projet2.Resources" gives "Projet2".
    ''' </summary>
    Public Function GetDataRsx(ByVal rsxName As String) As String
        Return IO.Path.GetFileNameWithoutExtension(rsxName)
    End Function

End Module
