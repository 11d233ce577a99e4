' Named stand-ins for the constants the document dialogs, frmExport and frmUsers read and the
' first commit lost. Setting names have three parts (form, control, property) that DataSettings
' joins with "_": where a job reads a setting that My.Settings holds (App_Doc_TempDirPdf,
' App_DataBase_Connection, DlgDoc_Screen_Size ...), the parts spell that setting. Column names
' are those of the 007 tables the dialogs bind; resource keys keep their own names.

Partial Class DlgBdChoice
    ' DlgDoc saves its location under this property (CVol holds DlgDoc's other names).
    Friend Const CLOSE_POS As String = "Location"
End Class

Partial Class DlgVersions
    ' Columns of DataDocVer.dt (OrmDocVer): a version is a document (IdTDoc) with its file.
    Private NotInheritable Class ResFic
        Public Const idfic As String = "IdTDoc"
        Public Const idver As String = "IdTDocFile"
        Public Const nom_file As String = "LabelVersion"
    End Class
    Private NotInheritable Class ResVer
        Public Const No_version As String = "VersionNum"
        Public Const date_version As String = "VersionDate"
        Public Const Label As String = "VerDesc"
    End Class
    ' App_DataBase_Connection and DlgViewDocLight_Screen_Size (the size DlgViewDoc option 2 saves).
    Private NotInheritable Class SettingsName
        Public Const paths As String = "App"
        Public Const DataBase As String = "DataBase"
        Public Const tempDir As String = "Connection"
        Public Const MaxRowsCount As String = "Connection"
        Public Const objs As String = "DlgViewDocLight"
        Public Const pdf_printer As String = "Ocr"
        Public Const printer_name As String = "DictionaryPath"
        Public Const viewDoc As String = "Screen"
        Public Const width As String = "Size"
        Public Const height As String = "Size"
    End Class
    ' App_Ocr_Licence, App_OcrTessera_Licence, App_Doc_LiZipFile, App_Doc_TempDirPdf,
    ' App_Doc_PwdZipFile and App_Doc_TempDirFile.
    Private NotInheritable Class DebugName
        Public Const GdLn1 As String = "Ocr"
        Public Const GdLn2 As String = "OcrTessera"
        Public Const param As String = "Doc"
        Public Const liZipFile As String = "LiZipFile"
        Public Const tempPdfDir As String = "TempDirPdf"
        Public Const tempZipPwd As String = "PwdZipFile"
        Public Const tempDir As String = "TempDirFile"
    End Class
    Private NotInheritable Class PrfName
        Public Const debug As String = "App"
        Public Const mailTo As String = "mailTo"
        Public Const mailCC As String = "mailCC"
    End Class
    ' DlgNotesVersion's codes: 1 adds a version, any other edits one.
    Private Enum OperationType
        insert = 1
        delete = 2
    End Enum
    Private Enum MyForm
        DlgViewDoc
        Thumbnails
    End Enum
    Private Enum MyHlp
        DlgVersions
    End Enum
    Private Enum ToolStripItemName
        sup_ver
        export_ver
        view_doc
        view_origindoc
        li_doc
        import_pdf
        mrg_pdf
        mail_last_ver
        print_doc
    End Enum
    Private Enum idToolStripItem
        sup_ver
        export_ver
        view_doc
        view_ori_doc
        li_doc
        import_doc_as
        mrg_doc_as
        mail_last_ver
        print_doc
    End Enum
    Private Enum idMsgBox
        title_info
        info_doc_opened
        info_file_opened
        err_no_pdf
    End Enum
    Private Enum DocVerbw
        HistoryOf
        FileName
        Ver
        Date_Ver
    End Enum
    Private Enum DocPdf
        Titre
    End Enum
End Class

Partial Class DlgFileExport
    ' App_DataBase_Connection, App_Doc_TempDirPdf, App_Doc_PwdZipFile, App_Doc_LiZipFile,
    ' App_Doc_ExportDir, App_Ocr_Licence and App_OcrTessera_Licence.
    Private Const SETTINGS_IMPORT As String = "App"
    Private Const SETTINGS_FILE_FILTER As String = "DataBase"
    Private Const SETTINGS_LG_MAX_FR As String = "Connection"
    Private Const SETTINGS_CONVERSION_ROOT_DIR As String = "Doc"
    Private Const TAG_DLG_TXBOX_DB_DIR As String = "Doc"
    Private Const CONV_PATH_PDF As String = "TempDirPdf"
    Private Const PWD_ZIP_FILE As String = "PwdZipFile"
    Private Const DOCHIGHLIGHT_REP As String = "LiZipFile"
    Private Const DOCUMENTUR_LOC_LSL As String = "DictionaryPath"
    Private Const IMPORT_OUTPUT_DIR As String = "ExportDir"
    Private Const DOCUMENTUR_REP As String = "ExportDir"
    Private Const DMC3D_SN As String = "Ocr"
    Private Const DMC3D_SN_CL As String = "OcrTessera"
    Private Const LICENSE_KEY As String = "Licence"
    ' The path label's text while no destination is chosen.
    Private Const NO_FILE_PATH As String = ""
    Private Const FilePDFEnd As String = ".pdf"
    Private Const tbSelectFirstChoice As String = "tbSelectFirstChoice"
    Private Const tbVisualChoice As String = "tbVisualChoice"
    Private Const tbBadFileProperties As String = "tbBadFileProperties"
    Private Const tbBadFileImport As String = "tbBadFileImport"
    Private Const tbNo3DPerspective As String = "tbNo3DPerspective"
    Private Const tbPwdIncorrectMc As String = "tbPwdIncorrectMc"
    Private Const tbLogoutSession As String = "tbLogoutSession"
End Class

Partial Class frmExport
    ' A setting-name part (ValueMember, BoundColumn) or a control name (Name).
    Private NotInheritable Class NamedKey
        Public ReadOnly Name, BoundColumn, ValueMember As String
        Public Sub New(ByVal value As String, Optional ByVal member As String = Nothing)
            Name = value : BoundColumn = value : ValueMember = If(member, value)
        End Sub
    End Class
    ' App_Doc_TempDirPdf, App_Doc_PwdZipFile and App_Color_ToolStrip3Label1.
    Private Shared ReadOnly SETTINGS As New NamedKey("App", "Doc")
    Private Shared ReadOnly LICENSES As New NamedKey("Licence")
    Private Shared ReadOnly SPRT_MD3D_DOCDIRTMP As New NamedKey("TempDirPdf")
    Private Shared ReadOnly SPRT_MD3D_PWD_ARC As New NamedKey("PwdZipFile")
    Private Shared ReadOnly SOCIETE As New NamedKey("Color")
    Private Shared ReadOnly _3D_SOC_COLOR As New NamedKey("ToolStrip3Label1")
    Private Shared ReadOnly CBB_COLOR_CTRL As New NamedKey("Color")
    Private Shared ReadOnly GLB_COLOR_CTRL As New NamedKey("Ctrl")
    ' The frmExport_frmExport_* look settings of frmSettings.
    Private Shared ReadOnly PCT_BCK_FRM As New NamedKey("frmExport")
    ' Control names of the screens frmExport names; the main window's toolbar is TSMain3.
    Private NotInheritable Class fExport
        Public Const Name As String = "frmExport"
        Public Shared ReadOnly pb11 As New NamedKey("pb11")
        Public Shared ReadOnly pb12 As New NamedKey("pb12")
    End Class
    Private NotInheritable Class fArchive
        Public Const Name As String = "frmArchive"
    End Class
    Private NotInheritable Class fMain
        Public Shared ReadOnly pb22 As New NamedKey("pb22")
        Public Shared ReadOnly ToolStrip3 As New NamedKey("TSMain3")
    End Class
End Class

Partial Class frmUsers
    ' App_DataBase_Connection for DataLogin and DataPU.
    Private Const sTService As String = "App"
    Private Const sPwSansPw As String = "DataBase"
    Private Const sProfileUsers As String = "DataBase"
    ' Columns of DataLogin.dt and DataPU.dt (whose id column is iPU).
    Private Const sDocCheck As String = "iPU"
    Private Const sTag As String = "iPU"
    Private Const sLibelleTProfileUser As String = "TPU"
    Private Const sIdTDoc As String = "IdTLogin"
    Private Const sDocType As String = "Login"
    Private Const sEDateCrea As String = "LastName"
    Private Const sEDescriptif As String = "FirstName"
    Private Const sDocFileTrouv As String = "Blocage"
    Private Const sDocFileRep As String = "Function"
    Private Const dFont As String = "Microsoft Sans Serif"
    Private Const fDate As String = "d"
    Private Const sPWTitle As String = "frmUsers"
    Private Const sQuestionConfirm As String = "sQuestionConfirm"
    Private Const sQDelUsers As String = "sQDelUsers"
    Private Const sDelete As String = "sDelete"
    Private Const sQUsersS As String = "sQUsersS"
    Private Const sDeleteSearch As String = "sDeleteSearch"
End Class
