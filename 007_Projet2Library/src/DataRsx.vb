Imports System.Reflection

Public Class DataRsx
    Private msrm As System.Resources.ResourceManager
    Private baseName As String
    Private assembly As Reflection.Assembly
    Private vci As System.Globalization.CultureInfo
    '---------------------------------------------------------------------------
    Public Sub New(ByVal baseName As String, ByVal formName As String, _
                   ByVal assembly As System.Reflection.Assembly, _
                   ByVal vci As System.Globalization.CultureInfo)
        ' baseName is joined with no separator, so it must end with a dot: "App." and "FrmOptions"
        ' give "App.Dialogs.FrmOptions".
        msrm = New System.Resources.ResourceManager(baseName + "Dialogs." + formName, assembly)  'Dialogs.FrmOptions
        '----
        Me.baseName = baseName
        Me.assembly = assembly
        Me.vci = vci
        msrm.IgnoreCase = True
    End Sub
    '---------------------------------------------------------------------------
    Public Sub setFormName(ByVal formName As String)
        msrm = New System.Resources.ResourceManager(baseName + "Dialogs." + formName, assembly)
    End Sub
    '---------------------------------------------------------------------------
    Public Function GetDataRsx(ByVal nameData As String) As String
        Try
            ' A missing resource set throws here rather than in the constructor; the catch turns
            ' it into Nothing.
            Return msrm.GetString(nameData, vci)
        Catch e As Exception
            Return Nothing
        End Try
    End Function
    '---------------------------------------------------------------------------
    Public Sub setCi(ByVal vci As System.Globalization.CultureInfo)
        ' Only later lookups use the new culture.
        Me.vci = vci
    End Sub

End Class
