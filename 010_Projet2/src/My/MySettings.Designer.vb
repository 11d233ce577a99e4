Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "Fonction de sauvegarde automatique My.Settings"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean
        
        Private Shared addedHandlerLockObject As New Object
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property App_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("App_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("App_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property App_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("App_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("App_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_ImgTemp_Path() As String
            Get
                Return CType(Me("App_ImgTemp_Path"),String)
            End Get
            Set
                Me("App_ImgTemp_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ImageTemp.bmp")>  _
        Public Property App_ImgTemp_File() As String
            Get
                Return CType(Me("App_ImgTemp_File"),String)
            End Get
            Set
                Me("App_ImgTemp_File") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Img_Path() As String
            Get
                Return CType(Me("App_Img_Path"),String)
            End Get
            Set
                Me("App_Img_Path") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Img_XXX.bmp")>  _
        Public Property App_Img_File() As String
            Get
                Return CType(Me("App_Img_File"),String)
            End Get
            Set
                Me("App_Img_File") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("dramebex")>  _
        Public Property frmLogin_User_Login() As String
            Get
                Return CType(Me("frmLogin_User_Login"),String)
            End Get
            Set
                Me("frmLogin_User_Login") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property App_Ocr_ScannerParam() As Boolean
            Get
                Return CType(Me("App_Ocr_ScannerParam"),Boolean)
            End Get
            Set
                Me("App_Ocr_ScannerParam") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("150")>  _
        Public Property App_Ocr_Resolution() As Integer
            Get
                Return CType(Me("App_Ocr_Resolution"),Integer)
            End Get
            Set
                Me("App_Ocr_Resolution") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("24")>  _
        Public Property App_Ocr_BitDepth() As Integer
            Get
                Return CType(Me("App_Ocr_BitDepth"),Integer)
            End Get
            Set
                Me("App_Ocr_BitDepth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
        Public Property App_Ocr_PixelTypeColor() As Integer
            Get
                Return CType(Me("App_Ocr_PixelTypeColor"),Integer)
            End Get
            Set
                Me("App_Ocr_PixelTypeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Doc_TempDirMail() As String
            Get
                Return CType(Me("App_Doc_TempDirMail"),String)
            End Get
            Set
                Me("App_Doc_TempDirMail") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("400")>  _
        Public Property App_Web_UrlMaxLength() As String
            Get
                Return CType(Me("App_Web_UrlMaxLength"),String)
            End Get
            Set
                Me("App_Web_UrlMaxLength") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("80")>  _
        Public Property App_Web_MailMaxLength() As String
            Get
                Return CType(Me("App_Web_MailMaxLength"),String)
            End Get
            Set
                Me("App_Web_MailMaxLength") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_DataBase_Name() As String
            Get
                Return CType(Me("App_DataBase_Name"),String)
            End Get
            Set
                Me("App_DataBase_Name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("666")>  _
        Public Property frmDocList_Splitter_SplitterDistance() As Integer
            Get
                Return CType(Me("frmDocList_Splitter_SplitterDistance"),Integer)
            End Get
            Set
                Me("frmDocList_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Doc_TempDirFile() As String
            Get
                Return CType(Me("App_Doc_TempDirFile"),String)
            End Get
            Set
                Me("App_Doc_TempDirFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_DataBase_Pwd() As String
            Get
                Return CType(Me("App_DataBase_Pwd"),String)
            End Get
            Set
                Me("App_DataBase_Pwd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1000")>  _
        Public Property App_Import_NbFilesMax() As String
            Get
                Return CType(Me("App_Import_NbFilesMax"),String)
            End Get
            Set
                Me("App_Import_NbFilesMax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("553")>  _
        Public Property frmImport_Splitter_SplitterDistance() As Integer
            Get
                Return CType(Me("frmImport_Splitter_SplitterDistance"),Integer)
            End Get
            Set
                Me("frmImport_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property frmDocSearchResult_Splitter_SplitterDistance() As Integer
            Get
                Return CType(Me("frmDocSearchResult_Splitter_SplitterDistance"),Integer)
            End Get
            Set
                Me("frmDocSearchResult_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmDocSearchResult_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmDocSearchResult_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmDocSearchResult_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property frmDocSearchResult_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmDocSearchResult_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmDocSearchResult_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmSearchResult_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmSearchResult_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmSearchResult_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property frmSearchResult_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmSearchResult_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmSearchResult_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Database_SaveDir() As String
            Get
                Return CType(Me("App_Database_SaveDir"),String)
            End Get
            Set
                Me("App_Database_SaveDir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2011-08-01")>  _
        Public Property App_Database_SaveTime() As String
            Get
                Return CType(Me("App_Database_SaveTime"),String)
            End Get
            Set
                Me("App_Database_SaveTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property frmSearchResult_Splitter_SplitterDistance() As Integer
            Get
                Return CType(Me("frmSearchResult_Splitter_SplitterDistance"),Integer)
            End Get
            Set
                Me("frmSearchResult_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Lic_Id() As String
            Get
                Return CType(Me("App_Lic_Id"),String)
            End Get
            Set
                Me("App_Lic_Id") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Ocr_PaperFormat() As String
            Get
                Return CType(Me("App_Ocr_PaperFormat"),String)
            End Get
            Set
                Me("App_Ocr_PaperFormat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmDocList_Sort_Column() As String
            Get
                Return CType(Me("frmDocList_Sort_Column"),String)
            End Get
            Set
                Me("frmDocList_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmDocList_Sort_Order() As String
            Get
                Return CType(Me("frmDocList_Sort_Order"),String)
            End Get
            Set
                Me("frmDocList_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DlgDocSearchResult_Sort_Column() As String
            Get
                Return CType(Me("DlgDocSearchResult_Sort_Column"),String)
            End Get
            Set
                Me("DlgDocSearchResult_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DlgDocSearchResult_Sort_Order() As String
            Get
                Return CType(Me("DlgDocSearchResult_Sort_Order"),String)
            End Get
            Set
                Me("DlgDocSearchResult_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmContactList_Sort_Column() As String
            Get
                Return CType(Me("frmContactList_Sort_Column"),String)
            End Get
            Set
                Me("frmContactList_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmContactList_Sort_Order() As String
            Get
                Return CType(Me("frmContactList_Sort_Order"),String)
            End Get
            Set
                Me("frmContactList_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmDocSearchResult_Sort_Column() As String
            Get
                Return CType(Me("frmDocSearchResult_Sort_Column"),String)
            End Get
            Set
                Me("frmDocSearchResult_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmDocSearchResult_Sort_Order() As String
            Get
                Return CType(Me("frmDocSearchResult_Sort_Order"),String)
            End Get
            Set
                Me("frmDocSearchResult_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmEntityList_Sort_Column() As String
            Get
                Return CType(Me("frmEntityList_Sort_Column"),String)
            End Get
            Set
                Me("frmEntityList_Sort_Column") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmEntityList_Sort_Order() As String
            Get
                Return CType(Me("frmEntityList_Sort_Order"),String)
            End Get
            Set
                Me("frmEntityList_Sort_Order") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmImport_SourceDD_Directory() As String
            Get
                Return CType(Me("frmImport_SourceDD_Directory"),String)
            End Get
            Set
                Me("frmImport_SourceDD_Directory") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_Sender() As String
            Get
                Return CType(Me("App_Mail_Sender"),String)
            End Get
            Set
                Me("App_Mail_Sender") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property App_Database_FileMaxLengthMo() As String
            Get
                Return CType(Me("App_Database_FileMaxLengthMo"),String)
            End Get
            Set
                Me("App_Database_FileMaxLengthMo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Version_Application1() As String
            Get
                Return CType(Me("App_Version_Application1"),String)
            End Get
            Set
                Me("App_Version_Application1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Version_Database1() As String
            Get
                Return CType(Me("App_Version_Database1"),String)
            End Get
            Set
                Me("App_Version_Database1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property App_Version_Application2() As String
            Get
                Return CType(Me("App_Version_Application2"),String)
            End Get
            Set
                Me("App_Version_Application2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Version_Application3() As String
            Get
                Return CType(Me("App_Version_Application3"),String)
            End Get
            Set
                Me("App_Version_Application3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Version_Database2() As String
            Get
                Return CType(Me("App_Version_Database2"),String)
            End Get
            Set
                Me("App_Version_Database2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                    <ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>fireFox</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>mozilla</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>netscape</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>netscape6</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>opera</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                    </ArrayOfString>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                ")>  _
        Public Property App_Web_WebBrowsers() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("App_Web_WebBrowsers"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("App_Web_WebBrowsers") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_MailModel() As String
            Get
                Return CType(Me("App_Mail_MailModel"),String)
            End Get
            Set
                Me("App_Mail_MailModel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_EmailClientsExe() As String
            Get
                Return CType(Me("App_Mail_EmailClientsExe"),String)
            End Get
            Set
                Me("App_Mail_EmailClientsExe") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property frmLogin_BdChoice_Display() As Boolean
            Get
                Return CType(Me("frmLogin_BdChoice_Display"),Boolean)
            End Get
            Set
                Me("frmLogin_BdChoice_Display") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200, 100")>  _
        Public Property DlgSourceWeb_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("DlgSourceWeb_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("DlgSourceWeb_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100, 100, 255")>  _
        Public Property App_Ellipse_Backcolor1() As Global.System.Drawing.Color
            Get
                Return CType(Me("App_Ellipse_Backcolor1"),Global.System.Drawing.Color)
            End Get
            Set
                Me("App_Ellipse_Backcolor1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property App_Ellipse_Backcolor2() As Global.System.Drawing.Color
            Get
                Return CType(Me("App_Ellipse_Backcolor2"),Global.System.Drawing.Color)
            End Get
            Set
                Me("App_Ellipse_Backcolor2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property dlgSourceScanner_ScanChoice_Display() As Boolean
            Get
                Return CType(Me("dlgSourceScanner_ScanChoice_Display"),Boolean)
            End Get
            Set
                Me("dlgSourceScanner_ScanChoice_Display") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("myDoc3D.sqlite")>  _
        Public Property App_DataBase_DefaultName() As String
            Get
                Return CType(Me("App_DataBase_DefaultName"),String)
            End Get
            Set
                Me("App_DataBase_DefaultName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                    <ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>Aucun</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>Outlook</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>Thunderbird</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                    </ArrayOfString>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                ")>  _
        Public Property App_Mail_EmailClients() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("App_Mail_EmailClients"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("App_Mail_EmailClients") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("591, 836")>  _
        Public Property App_FirstImg_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("App_FirstImg_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("App_FirstImg_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgViewDoc_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("DlgViewDoc_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("DlgViewDoc_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("7")>  _
        Public Property App_Database_SavePeriod() As String
            Get
                Return CType(Me("App_Database_SavePeriod"),String)
            End Get
            Set
                Me("App_Database_SavePeriod") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Database_ArchivDir() As String
            Get
                Return CType(Me("App_Database_ArchivDir"),String)
            End Get
            Set
                Me("App_Database_ArchivDir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Database_Dir() As String
            Get
                Return CType(Me("App_Database_Dir"),String)
            End Get
            Set
                Me("App_Database_Dir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Doc_ExportDir() As String
            Get
                Return CType(Me("App_Doc_ExportDir"),String)
            End Get
            Set
                Me("App_Doc_ExportDir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\myDoc3D\Temp")>  _
        Public Property App_Search_ResultDir() As String
            Get
                Return CType(Me("App_Search_ResultDir"),String)
            End Get
            Set
                Me("App_Search_ResultDir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Help")>  _
        Public Property App_Help_Dir() As String
            Get
                Return CType(Me("App_Help_Dir"),String)
            End Get
            Set
                Me("App_Help_Dir") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Mail_EmailClientPrefered() As Integer
            Get
                Return CType(Me("App_Mail_EmailClientPrefered"),Integer)
            End Get
            Set
                Me("App_Mail_EmailClientPrefered") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgSourceWeb_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("DlgSourceWeb_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("DlgSourceWeb_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property App_First_Run() As Boolean
            Get
                Return CType(Me("App_First_Run"),Boolean)
            End Get
            Set
                Me("App_First_Run") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgSourceScanner_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("DlgSourceScanner_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("DlgSourceScanner_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property DlgSourceScanner_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("DlgSourceScanner_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("DlgSourceScanner_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgViewDoc_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("DlgViewDoc_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("DlgViewDoc_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Ci_Culturename() As String
            Get
                Return CType(Me("App_Ci_Culturename"),String)
            End Get
            Set
                Me("App_Ci_Culturename") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("eng")>  _
        Public Property App_Ocr_DefaultLanguage() As String
            Get
                Return CType(Me("App_Ocr_DefaultLanguage"),String)
            End Get
            Set
                Me("App_Ocr_DefaultLanguage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Mail_EmailType() As Integer
            Get
                Return CType(Me("App_Mail_EmailType"),Integer)
            End Get
            Set
                Me("App_Mail_EmailType") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_ImapServer() As String
            Get
                Return CType(Me("App_Mail_ImapServer"),String)
            End Get
            Set
                Me("App_Mail_ImapServer") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_imapMailAdress() As String
            Get
                Return CType(Me("App_Mail_imapMailAdress"),String)
            End Get
            Set
                Me("App_Mail_imapMailAdress") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Mail_ImapPort() As Integer
            Get
                Return CType(Me("App_Mail_ImapPort"),Integer)
            End Get
            Set
                Me("App_Mail_ImapPort") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Mail_Pwd() As String
            Get
                Return CType(Me("App_Mail_Pwd"),String)
            End Get
            Set
                Me("App_Mail_Pwd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("200")>  _
        Public Property frmMail_Splitter_SplitterDistance() As Integer
            Get
                Return CType(Me("frmMail_Splitter_SplitterDistance"),Integer)
            End Get
            Set
                Me("frmMail_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1, 255, 1")>  _
        Public Property App_Color_Trans() As Global.System.Drawing.Color
            Get
                Return CType(Me("App_Color_Trans"),Global.System.Drawing.Color)
            End Get
            Set
                Me("App_Color_Trans") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property App_Color_ToolStrip3Label1() As Global.System.Drawing.Color
            Get
                Return CType(Me("App_Color_ToolStrip3Label1"),Global.System.Drawing.Color)
            End Get
            Set
                Me("App_Color_ToolStrip3Label1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property App_Screen_Zoom() As Integer
            Get
                Return CType(Me("App_Screen_Zoom"),Integer)
            End Get
            Set
                Me("App_Screen_Zoom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Exch_AuthSecOWA() As String
            Get
                Return CType(Me("App_Exch_AuthSecOWA"),String)
            End Get
            Set
                Me("App_Exch_AuthSecOWA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_Domain() As String
            Get
                Return CType(Me("App_Exch_Domain"),String)
            End Get
            Set
                Me("App_Exch_Domain") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_MailBoxUri() As String
            Get
                Return CType(Me("App_Exch_MailBoxUri"),String)
            End Get
            Set
                Me("App_Exch_MailBoxUri") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_ServerName() As String
            Get
                Return CType(Me("App_Exch_ServerName"),String)
            End Get
            Set
                Me("App_Exch_ServerName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_Username() As String
            Get
                Return CType(Me("App_Exch_Username"),String)
            End Get
            Set
                Me("App_Exch_Username") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_Pwd() As String
            Get
                Return CType(Me("App_Exch_Pwd"),String)
            End Get
            Set
                Me("App_Exch_Pwd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property App_Exch_ExchProtocol() As Integer
            Get
                Return CType(Me("App_Exch_ExchProtocol"),Integer)
            End Get
            Set
                Me("App_Exch_ExchProtocol") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("msg")>  _
        Public Property App_Exch_ExtractFormat() As String
            Get
                Return CType(Me("App_Exch_ExtractFormat"),String)
            End Get
            Set
                Me("App_Exch_ExtractFormat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 540")>  _
        Public Property DlgDoc_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("DlgDoc_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("DlgDoc_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgDoc_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("DlgDoc_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("DlgDoc_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmArchive_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmArchive_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmArchive_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("dropOk.dat")>  _
        Public Property App_DragDrop_FileEvtOk() As String
            Get
                Return CType(Me("App_DragDrop_FileEvtOk"),String)
            End Get
            Set
                Me("App_DragDrop_FileEvtOk") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property frmDocChoice_UnusedDocTypes_Hide() As Boolean
            Get
                Return CType(Me("frmDocChoice_UnusedDocTypes_Hide"),Boolean)
            End Get
            Set
                Me("frmDocChoice_UnusedDocTypes_Hide") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("dropEnd.dat")>  _
        Public Property App_DragDrop_FileEvtEnd() As String
            Get
                Return CType(Me("App_DragDrop_FileEvtEnd"),String)
            End Get
            Set
                Me("App_DragDrop_FileEvtEnd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("600, 800")>  _
        Public Property DlgViewDocLight_FileScreen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("DlgViewDocLight_FileScreen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("DlgViewDocLight_FileScreen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DlgViewDocLight_FileScreen_Locked() As Boolean
            Get
                Return CType(Me("DlgViewDocLight_FileScreen_Locked"),Boolean)
            End Get
            Set
                Me("DlgViewDocLight_FileScreen_Locked") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgViewDocLight_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("DlgViewDocLight_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("DlgViewDocLight_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property DlgViewDocLight_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("DlgViewDocLight_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("DlgViewDocLight_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property DlgViewDocLight_Screen_Zoom() As Integer
            Get
                Return CType(Me("DlgViewDocLight_Screen_Zoom"),Integer)
            End Get
            Set
                Me("DlgViewDocLight_Screen_Zoom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property DlgViewDoc_Screen_Zoom() As Integer
            Get
                Return CType(Me("DlgViewDoc_Screen_Zoom"),Integer)
            End Get
            Set
                Me("DlgViewDoc_Screen_Zoom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("returnMyDoc3DIHD.dat")>  _
        Public Property App_DragDrop_ReturnFile() As String
            Get
                Return CType(Me("App_DragDrop_ReturnFile"),String)
            End Get
            Set
                Me("App_DragDrop_ReturnFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                    <ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>2003 &amp; 2007</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                        <string>2010</string>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                    </ArrayOfString>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _ 
            "                ")>  _
        Public Property App_Exch_Version() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("App_Exch_Version"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("App_Exch_Version") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmImport_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmImport_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmImport_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("dropFileList.dat")>  _
        Public Property App_DragDrop_FileList() As String
            Get
                Return CType(Me("App_DragDrop_FileList"),String)
            End Get
            Set
                Me("App_DragDrop_FileList") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("60")>  _
        Public Property App_Ocr_PdfTempo() As String
            Get
                Return CType(Me("App_Ocr_PdfTempo"),String)
            End Get
            Set
                Me("App_Ocr_PdfTempo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("company")>  _
        Public Property App_Database_DefaultEn() As String
            Get
                Return CType(Me("App_Database_DefaultEn"),String)
            End Get
            Set
                Me("App_Database_DefaultEn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("société")>  _
        Public Property App_Database_DefaultFr() As String
            Get
                Return CType(Me("App_Database_DefaultFr"),String)
            End Get
            Set
                Me("App_Database_DefaultFr") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Ocr_ScanProtocol() As Integer
            Get
                Return CType(Me("App_Ocr_ScanProtocol"),Integer)
            End Get
            Set
                Me("App_Ocr_ScanProtocol") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Ocr_ScanSourceName() As String
            Get
                Return CType(Me("App_Ocr_ScanSourceName"),String)
            End Get
            Set
                Me("App_Ocr_ScanSourceName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Ocr_ScanWiaSourceId() As String
            Get
                Return CType(Me("App_Ocr_ScanWiaSourceId"),String)
            End Get
            Set
                Me("App_Ocr_ScanWiaSourceId") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property App_Ocr_WiaFeederOffsetAuto() As Boolean
            Get
                Return CType(Me("App_Ocr_WiaFeederOffsetAuto"),Boolean)
            End Get
            Set
                Me("App_Ocr_WiaFeederOffsetAuto") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Ocr_WiaFeederOffsetValue() As Double
            Get
                Return CType(Me("App_Ocr_WiaFeederOffsetValue"),Double)
            End Get
            Set
                Me("App_Ocr_WiaFeederOffsetValue") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("11.6")>  _
        Public Property App_Ocr_WiaFeederOffsetMax() As String
            Get
                Return CType(Me("App_Ocr_WiaFeederOffsetMax"),String)
            End Get
            Set
                Me("App_Ocr_WiaFeederOffsetMax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("32 bits")>  _
        Public Property App_Version_Plateform() As String
            Get
                Return CType(Me("App_Version_Plateform"),String)
            End Get
            Set
                Me("App_Version_Plateform") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Screen_Type() As String
            Get
                Return CType(Me("App_Screen_Type"),String)
            End Get
            Set
                Me("App_Screen_Type") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Navy")>  _
        Public Property LabelSelectColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("LabelSelectColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("LabelSelectColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("255, 192, 203")>  _
        Public Property myPinkOne() As Global.System.Drawing.Color
            Get
                Return CType(Me("myPinkOne"),Global.System.Drawing.Color)
            End Get
            Set
                Me("myPinkOne") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property myDoc3DLicenseID() As String
            Get
                Return CType(Me("myDoc3DLicenseID"),String)
            End Get
            Set
                Me("myDoc3DLicenseID") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property App_DataBase_List() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("App_DataBase_List"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("App_DataBase_List") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property App_DataBase_Keys() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("App_DataBase_Keys"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("App_DataBase_Keys") = value
            End Set
        End Property
        
    End Class
End Namespace
