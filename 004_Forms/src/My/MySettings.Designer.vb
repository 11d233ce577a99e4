Namespace My

    ' The settings the import helper reads by their three-part names (form_control_property, as
    ' DataSettings joins them), with the defaults 010 gives the same names.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_DataBase_Connection() As String
            Get
                Return CType(Me("App_DataBase_Connection"),String)
            End Get
            Set
                Me("App_DataBase_Connection") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20")>  _
        Public Property App_DataBase_FileMaxLengthMo() As Integer
            Get
                Return CType(Me("App_DataBase_FileMaxLengthMo"),Integer)
            End Get
            Set
                Me("App_DataBase_FileMaxLengthMo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xxx")>  _
        Public Property App_Doc_LiZipFile() As String
            Get
                Return CType(Me("App_Doc_LiZipFile"),String)
            End Get
            Set
                Me("App_Doc_LiZipFile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xxx")>  _
        Public Property App_Doc_PwdZipFile() As String
            Get
                Return CType(Me("App_Doc_PwdZipFile"),String)
            End Get
            Set
                Me("App_Doc_PwdZipFile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Doc_TempDirPdf() As String
            Get
                Return CType(Me("App_Doc_TempDirPdf"),String)
            End Get
            Set
                Me("App_Doc_TempDirPdf") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1000")>  _
        Public Property App_Import_NbFilesMax() As Integer
            Get
                Return CType(Me("App_Import_NbFilesMax"),Integer)
            End Get
            Set
                Me("App_Import_NbFilesMax") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\OCR")>  _
        Public Property App_Ocr_DictionaryPath() As String
            Get
                Return CType(Me("App_Ocr_DictionaryPath"),String)
            End Get
            Set
                Me("App_Ocr_DictionaryPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xxx")>  _
        Public Property App_Ocr_Licence() As String
            Get
                Return CType(Me("App_Ocr_Licence"),String)
            End Get
            Set
                Me("App_Ocr_Licence") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xxx")>  _
        Public Property App_OcrTessera_Licence() As String
            Get
                Return CType(Me("App_OcrTessera_Licence"),String)
            End Get
            Set
                Me("App_OcrTessera_Licence") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("80")>  _
        Public Property App_Web_MailMaxLength() As Integer
            Get
                Return CType(Me("App_Web_MailMaxLength"),Integer)
            End Get
            Set
                Me("App_Web_MailMaxLength") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ParamApp_InitFichier_() As String
            Get
                Return CType(Me("ParamApp_InitFichier_"),String)
            End Get
            Set
                Me("ParamApp_InitFichier_") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ParamApp_InitLigneMin_() As String
            Get
                Return CType(Me("ParamApp_InitLigneMin_"),String)
            End Get
            Set
                Me("ParamApp_InitLigneMin_") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1")>  _
        Public Property frmLANNEVEL_locFrmLANNEVEL_() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmLANNEVEL_locFrmLANNEVEL_"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmLANNEVEL_locFrmLANNEVEL_") = value
            End Set
        End Property
    End Class
End Namespace
