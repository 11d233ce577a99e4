' Named stand-ins for constants the first commit lost: parts of three-part setting names
' (form_control_property, as DataSettings composes them), resource keys and help ids. Where a
' job reads a setting that My.Settings holds, the parts spell that setting; the others keep
' their own names.

Friend NotInheritable Class MDataCst
    ' App_DataBase_Name, App_DataBase_Connection and App_DataBase_Pwd.
    Public Const grpBdSettings As String = "App"
    ''' <summary>
    ''' Every grp* constant here gives App, the first part of each setting name; with varMainDB and
    ''' dbSearchDb, grpCnxString spells App_DataBase_Connection, the setting DlgProfFunc also reads.
    ''' </summary>
    Public Const grpCnxString As String = "App"
    Public Const grpDocsMC As String = "App"
    Public Const grpParamImp As String = "App"
    Public Const varDefDbName As String = "DataBase"
    Public Const varMainDB As String = "DataBase"
    Public Const varDefBdNameMC As String = "DataBase"
    Public Const varRxFilesL2 As String = "DataBase"
    ''' <summary>
    ''' Several names give one value: dbSearchDb and dbSearchVs both give Connection, dbCnxString
    ''' and varRxFilesL3 both give Pwd, and all four var* constants give DataBase, so varRxFilesL2
    ''' with varRxFilesL3 spells App_DataBase_Pwd just as varMainDB with dbCnxString does.
    ''' </summary>
    Public Const dbDefDbName As String = "Name"
    Public Const dbSearchDb As String = "Connection"
    Public Const dbSearchVs As String = "Connection"
    Public Const dbCnxString As String = "Pwd"
    Public Const varRxFilesL3 As String = "Pwd"
    ''' <summary>
    ''' From here on each value is its own constant's name; the resources and settings looked up
    ''' with them must carry exactly that key.
    ''' </summary>
    Public Const strCp As String = "strCp"
    Public Const strSc As String = "strSc"
    Public Const strCS As String = "strCS"
    Public Const strN1 As String = "strN1"
    Public Const strN2 As String = "strN2"
    Public Const dbSearchSt As String = "dbSearchSt"
    Public Const grpHelpDoc As String = "grpHelpDoc"
    Public Const varL3SourceHelpDoc As String = "varL3SourceHelpDoc"
    Public Const varLcHelpDoc As String = "varLcHelpDoc"
    Public Const varLgHelpDoc As String = "varLgHelpDoc"
    Public Const varDefHelpDocName As String = "varDefHelpDocName"
    Public Const dftHelpSource As String = "dftHelpSource"
    Public Const dftHelpLang As String = "dftHelpLang"
    Public Const tsBasedeDonnees As String = "tsBasedeDonnees"
    Public Const tsInTools As String = "tsInTools"
    Public Const Cl As String = "Cl"
    ''' <summary>
    ''' The values keep their accented letters, so the keys they look up must be written with the
    ''' same characters.
    ''' </summary>
    Public Const CléDeCryptageEnCours As String = "CléDeCryptageEnCours"
    Public Const ClésDeCryptageDéjaUtilisées As String = "ClésDeCryptageDéjaUtilisées"
End Class

''' <summary>
''' Help ids, each valued as its own name.
''' </summary>
Friend NotInheritable Class MDataHelpCst
    Public Const helpDlMain As String = "helpDlMain"
    Public Const helpSr As String = "helpSr"
    Public Const helpAOE As String = "helpAOE"
    Public Const helpConsArchiv As String = "helpConsArchiv"
    Public Const helpCBsD As String = "helpCBsD"
    Public Const helpKCC As String = "helpKCC"
    Public Const helpKCD As String = "helpKCD"
End Class

Friend NotInheritable Class myDoc3DLibRsx
    Friend NotInheritable Class General
        ''' <summary>
        ''' Resource keys are reached through the nesting, as myDoc3DLibRsx.General.DaysLeft01IdRsx.
        ''' </summary>
        Public Const CmsSettingsEngIdRsx As String = "CmsSettingsEngIdRsx"
        Public Const CmsSettingsFreIdRsx As String = "CmsSettingsFreIdRsx"
        Public Const DaysLeft01IdRsx As String = "DaysLeft01IdRsx"
        Public Const DaysLeftVarIdRsx As String = "DaysLeftVarIdRsx"
        Public Const myDoc3DSetupIdRsx As String = "myDoc3DSetupIdRsx"
        Public Const OnlineHelpNewIdRsx As String = "OnlineHelpNewIdRsx"
        Public Const OnlineHelpQuestIdRsx As String = "OnlineHelpQuestIdRsx"
    End Class
End Class

Friend NotInheritable Class myDoc3DLibGsx
    Friend NotInheritable Class myDoc3DGsx
        ' App_Screen_Zoom, with MData.prfName.
        Public Const SettingsRsxCat As String = "App"
        ''' <summary>
        ''' Zoom is the last part; the help constants below it keep their own names.
        ''' </summary>
        Public Const SettingsZoomScreen As String = "Zoom"
        Public Const SettingsHelpWebSection As String = "SettingsHelpWebSection"
        Public Const SettingsHelpLang As String = "SettingsHelpLang"
        Public Const SettingsHelpLangEng As String = "SettingsHelpLangEng"
        Public Const SettingsHelpHTml As String = "SettingsHelpHTml"
        Public Const SettingsHelpHTmlVal As String = "SettingsHelpHTmlVal"
        Public Const SettingsHelpSearch As String = "SettingsHelpSearch"
        Public Const SettingsHelpURLVal As String = "SettingsHelpURLVal"
    End Class
End Class

' Licence features as IsFeatureEnabledEx takes them: a feature set, and one bit of its eight options.
Public NotInheritable Class LicenseFeature
    ''' <summary>
    ''' Feature sets are plain numbers from 0 to 3, so one set is named per check.
    ''' </summary>
    Public Enum lvmd3d_Features
        f0000 = 0
        f0001 = 1
        f0002 = 2
        f0003 = 3
    End Enum
    ''' <summary>
    ''' Each option is one bit, 1 to 128, so options can be combined with Or: f00 Or f03 gives 1 Or
    ''' 8 = 9, and a bit is found with And, as 9 And 8 = 8.
    ''' </summary>
    Public Enum lvmd3d_Options
        f00 = 1
        f01 = 2
        f02 = 4
        f03 = 8
        f04 = 16
        f05 = 32
        f06 = 64
        f07 = 128
    End Enum
End Class

' The mail settings (App_Mail_*, App_Exch_*).
Friend NotInheritable Class DlgDataSettings
    Friend NotInheritable Class Settings
        Public Const mailSetting As String = "App"
        ''' <summary>
        ''' mailClient and mailImap both give Mail, so App, Mail and EmailClientsExe spell
        ''' App_Mail_EmailClientsExe whichever of the two names is used.
        ''' </summary>
        Public Const mailClient As String = "Mail"
        Public Const mailImap As String = "Mail"
        Public Const mailExchange As String = "Exch"
        Public Const eudoraPath As String = "EmailClientsExe"
        Public Const exchangePrivAdresseEmail As String = "Sender"
        Public Const mailModelFile As String = "MailModel"
        Public Const typeMesClient As String = "EmailClientPrefered"
        Public Const typeMesFormat As String = "EmailType"
        Public Const imapServer As String = "ImapServer"
        Public Const automBatch_PortNumPort As String = "ImapPort"
        Public Const automBatch_InterlogPwd As String = "Pwd"
        Public Const imapMailAdress As String = "imapMailAdress"
        Public Const exchServer As String = "ServerName"
        Public Const exchDomain As String = "Domain"
        Public Const exchUsername As String = "Username"
        ''' <summary>
        ''' Pwd also comes from automBatch_InterlogPwd; joined after Exch it spells App_Exch_Pwd,
        ''' after Mail App_Mail_Pwd.
        ''' </summary>
        Public Const exchPwd As String = "Pwd"
        Public Const exchMailboxUri As String = "MailBoxUri"
        Public Const exchVersions As String = "Version"
        ''' <summary>
        ''' exchVersions gives Version and exchVersion gives ExchProtocol: the near-identical names
        ''' read different settings.
        ''' </summary>
        Public Const exchVersion As String = "ExchProtocol"
        ''' <summary>
        ''' The last three keep their own names.
        ''' </summary>
        Public Const exchangeUseExchangeFormat As String = "exchangeUseExchangeFormat"
        Public Const automBatchDontWarnUserToMailSend As String = "automBatchDontWarnUserToMailSend"
        Public Const automBatch_OutParams As String = "automBatch_OutParams"
    End Class
    Friend NotInheritable Class DlgId
        ''' <summary>
        ''' An integer 0, unlike the string constants around it.
        ''' </summary>
        Public Const Idmz0 As Integer = 0
    End Class
End Class
