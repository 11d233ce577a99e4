' Looks up localized strings in a per-form resource set of a given assembly, under a culture held
' in a field. The constructor builds the ResourceManager and keeps its base name and assembly so
' setFormName can rebuild it for another form; setCi swaps the culture, and GetDataRsx reads with
' whichever form and culture were set last.
Imports System.Reflection

Public Class DataRsx
    ' Resource keys of the search result menu that 010's frmDocSearchResult reads on this class.
    Public Const R_VIEWPDF As String = "VIEWPDF"
    Public Const R_VIEWFILE As String = "VIEWFILE"
    Public Const R_VIEWEXCEL As String = "VIEWEXCEL"
    Public Const R_MOVEDOC As String = "MOVEDOC"
    Public Const R_VIEWPDFMODEL As String = "VIEWPDFMODEL"
    Public Const R_VIEWFILEMODEL As String = "VIEWFILEMODEL"
    Public Const R_VIEWEXCELMODEL As String = "VIEWEXCELMODEL"
    Public Const R_MOVEMODEL As String = "MOVEMODEL"
    Public Const R_IMPEXPDOC As String = "IMPEXPDOC"
    Public Const R_LISTDOC As String = "LISTDOC"
    ' Message keys of 010's mail settings dialog, which passes them to GetDataRsx.
    Public Enum StringTable
        outlook_MessagId
        thunderbird_MessagId
        eudora_MessagId
        imap_MessagId
        msWebExch_MessagId
        thunderbird_profilPath
        msWebInbox
        mailAdress
        mailModelEr
        mailPort
        msImapServer
        mailPwd
        msWebMbxUri
        msWebUsername
        msWebServer
        msWebDomain
    End Enum
    Private msrm As System.Resources.ResourceManager
    Private baseName As String
    Private assembly As Reflection.Assembly
    Private vci As System.Globalization.CultureInfo
    '---------------------------------------------------------------------------
    Public Sub New(ByVal baseName As String, ByVal formName As String, _
                   ByVal assembly As System.Reflection.Assembly, _
                   ByVal vci As System.Globalization.CultureInfo)
        ' No separator is added before "Dialogs.", so baseName must end with a dot: "Projet2." and
        ' "FrmOptions" give "Projet2.Dialogs.FrmOptions".
        msrm = New System.Resources.ResourceManager(baseName + "Dialogs." + formName, assembly)  'Dialogs.FrmOptions
        '----
        Me.baseName = baseName
        Me.assembly = assembly
        Me.vci = vci
        ' Set only here, so a manager rebuilt by setFormName keeps the default case-sensitive key
        ' matching.
        msrm.IgnoreCase = True
    End Sub
    '---------------------------------------------------------------------------
    Public Sub setFormName(ByVal formName As String)
        ' The culture in vci is left as it was.
        msrm = New System.Resources.ResourceManager(baseName + "Dialogs." + formName, assembly)
    End Sub
    '---------------------------------------------------------------------------
    Public Function GetDataRsx(ByVal nameData As String) As String
        Try
            ' Nothing comes back both for a key absent from the set and for any exception, such as
            ' a missing resource set.
            Return msrm.GetString(nameData, vci)
        Catch e As Exception
            Return Nothing
        End Try
    End Function
    '---------------------------------------------------------------------------
    Public Sub setCi(ByVal vci As System.Globalization.CultureInfo)
        ' Only lookups made after this call use the new culture.
        Me.vci = vci
    End Sub

End Class
