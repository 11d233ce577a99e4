Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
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
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmExchOwa_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmExchOwa_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmExchOwa_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property frmExchOwa_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmExchOwa_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmExchOwa_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property frmExchOwa_Splitter_SplitterDistance() As Integer
            Get
                Return CType(Me("frmExchOwa_Splitter_SplitterDistance"),Integer)
            End Get
            Set
                Me("frmExchOwa_Splitter_SplitterDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmMain_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmMain_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmMain_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property frmWebMail_Screen_Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("frmWebMail_Screen_Location"),Global.System.Drawing.Point)
            End Get
            Set
                Me("frmWebMail_Screen_Location") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property frmWebMail_Screen_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("frmWebMail_Screen_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("frmWebMail_Screen_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property frmWebMail_Splitter_SplitterDistance() As Integer
            Get
                Return CType(Me("frmWebMail_Splitter_SplitterDistance"),Integer)
            End Get
            Set
                Me("frmWebMail_Splitter_SplitterDistance") = value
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
         Global.System.Configuration.DefaultSettingValueAttribute("15")>  _
        Public Property App_Connect_Timeout() As Integer
            Get
                Return CType(Me("App_Connect_Timeout"),Integer)
            End Get
            Set
                Me("App_Connect_Timeout") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_Exch_MailboxUri() As String
            Get
                Return CType(Me("App_Exch_MailboxUri"),String)
            End Get
            Set
                Me("App_Exch_MailboxUri") = value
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
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property App_Exch_AuthSecOWA() As Integer
            Get
                Return CType(Me("App_Exch_AuthSecOWA"),Integer)
            End Get
            Set
                Me("App_Exch_AuthSecOWA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DBLM.sqlite")>  _
        Public Property App_Database_Name() As String
            Get
                Return CType(Me("App_Database_Name"),String)
            End Get
            Set
                Me("App_Database_Name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property App_Import_NbFilesMax() As Integer
            Get
                Return CType(Me("App_Import_NbFilesMax"),Integer)
            End Get
            Set
                Me("App_Import_NbFilesMax") = value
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
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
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
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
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
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property App_DragDrop_FileEvtEnd() As String
            Get
                Return CType(Me("App_DragDrop_FileEvtEnd"),String)
            End Get
            Set
                Me("App_DragDrop_FileEvtEnd") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
