Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Partial Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("brabeNex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Surcharge la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Create an instance in a 3D representation.
        '''</summary>
        Friend ReadOnly Property _238A31DCAD9C4F32BD8C530381930180() As String
            Get
                Return ResourceManager.GetString("238A31DCAD9C4F32BD8C530381930180", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _340202BF7B8F4E69A89AF79C65A61DDD() As String
            Get
                Return ResourceManager.GetString("340202BF7B8F4E69A89AF79C65A61DDD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _4ED9E87858B04545AAFAE9658C3A747A() As String
            Get
                Return ResourceManager.GetString("4ED9E87858B04545AAFAE9658C3A747A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Cancel.
        '''</summary>
        Friend ReadOnly Property _52A7AFAC967446B985FEA6A1F88BCBCE() As String
            Get
                Return ResourceManager.GetString("52A7AFAC967446B985FEA6A1F88BCBCE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _5511924157A2461EA461527DAB0FE36E() As String
            Get
                Return ResourceManager.GetString("5511924157A2461EA461527DAB0FE36E", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Add document(s)....
        '''</summary>
        Friend ReadOnly Property _5C8FA983405241DEA7E9218C5794B8C2() As String
            Get
                Return ResourceManager.GetString("5C8FA983405241DEA7E9218C5794B8C2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Add a directory to open it in 3D.
        '''</summary>
        Friend ReadOnly Property _6C09CE3B5F9244D3A6C9072545553DC5() As String
            Get
                Return ResourceManager.GetString("6C09CE3B5F9244D3A6C9072545553DC5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Edit the description.
        '''</summary>
        Friend ReadOnly Property _6DC92AC7FD994C48BBB34512DEBE3D9C() As String
            Get
                Return ResourceManager.GetString("6DC92AC7FD994C48BBB34512DEBE3D9C", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _6F3F6DD702F2448C96AF17F65BCFC155() As String
            Get
                Return ResourceManager.GetString("6F3F6DD702F2448C96AF17F65BCFC155", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   All Files (*.*)|*.*.
        '''</summary>
        Friend ReadOnly Property _79684E5DAA1A4BF2891B0F786EDE8D9D() As String
            Get
                Return ResourceManager.GetString("79684E5DAA1A4BF2891B0F786EDE8D9D", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Search.
        '''</summary>
        Friend ReadOnly Property _7D2CD3D4279347FB8AB67371B02B9AF5() As String
            Get
                Return ResourceManager.GetString("7D2CD3D4279347FB8AB67371B02B9AF5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Enter the tag((s) you want to search in your representation.
        '''</summary>
        Friend ReadOnly Property _8BCDD186835E44599863CFD5CC7DB256() As String
            Get
                Return ResourceManager.GetString("8BCDD186835E44599863CFD5CC7DB256", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Archive created.
        '''</summary>
        Friend ReadOnly Property _91D6E7C4842C409296B02C672818CE88() As String
            Get
                Return ResourceManager.GetString("91D6E7C4842C409296B02C672818CE88", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Destination Directory.
        '''</summary>
        Friend ReadOnly Property _A105E03137F94EDF8025262B013B437C() As String
            Get
                Return ResourceManager.GetString("A105E03137F94EDF8025262B013B437C", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Cannot find selected file.
        '''</summary>
        Friend ReadOnly Property _B5B85D2FB8B649AA8D3889DD4072049A() As String
            Get
                Return ResourceManager.GetString("B5B85D2FB8B649AA8D3889DD4072049A", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _B6D2380DD428478DB84B5DAD48962AE8() As String
            Get
                Return ResourceManager.GetString("B6D2380DD428478DB84B5DAD48962AE8", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Extract the selected document(s)....
        '''</summary>
        Friend ReadOnly Property _C00CC98B707A43B481AC635C7B88C179() As String
            Get
                Return ResourceManager.GetString("C00CC98B707A43B481AC635C7B88C179", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Language translate.
        '''</summary>
        Friend ReadOnly Property _C0B7EF4B9F874C949380014D0D903120() As String
            Get
                Return ResourceManager.GetString("C0B7EF4B9F874C949380014D0D903120", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   OK.
        '''</summary>
        Friend ReadOnly Property _C65B079D853E43B8A2C655625FD0D1C5() As String
            Get
                Return ResourceManager.GetString("C65B079D853E43B8A2C655625FD0D1C5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Error: cannot export data.
        '''</summary>
        Friend ReadOnly Property _C6E17709C7584DC4BD8A14FC9A8D6188() As String
            Get
                Return ResourceManager.GetString("C6E17709C7584DC4BD8A14FC9A8D6188", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Archive not created, something wrong.
        '''</summary>
        Friend ReadOnly Property _DEA5AEADD3F24BF5AE9B95C69C867697() As String
            Get
                Return ResourceManager.GetString("DEA5AEADD3F24BF5AE9B95C69C867697", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Add document to selected file.
        '''</summary>
        Friend ReadOnly Property _E78DD14847D74DDAAC58211A34FCFE85() As String
            Get
                Return ResourceManager.GetString("E78DD14847D74DDAAC58211A34FCFE85", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Cannot find selected directory.
        '''</summary>
        Friend ReadOnly Property _ED4B62EC3E254A9E8FAC0BA6143EBE60() As String
            Get
                Return ResourceManager.GetString("ED4B62EC3E254A9E8FAC0BA6143EBE60", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Selected file cannot be representated in 3D.
        '''</summary>
        Friend ReadOnly Property _FA49B215EDC74D40B53C1EBB5B1B910C() As String
            Get
                Return ResourceManager.GetString("FA49B215EDC74D40B53C1EBB5B1B910C", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   2D Method aName3D Method.
        '''</summary>
        Friend ReadOnly Property _a2DMethodaName3DMethod() As String
            Get
                Return ResourceManager.GetString("_a2DMethodaName3DMethod", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _abstract3DLibrary() As String
            Get
                Return ResourceManager.GetString("_abstract3DLibrary", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Enter file tags.
        '''</summary>
        Friend ReadOnly Property _acreatingArchive() As String
            Get
                Return ResourceManager.GetString("_acreatingArchive", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _adisplay3DMethod() As String
            Get
                Return ResourceManager.GetString("_adisplay3DMethod", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _af5a59f0c36149b3ac53e134e30952a1() As String
            Get
                Return ResourceManager.GetString("_af5a59f0c36149b3ac53e134e30952a1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Add tags to search.
        '''</summary>
        Friend ReadOnly Property _ai() As String
            Get
                Return ResourceManager.GetString("_ai", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Something on this file has been changed.
        '''</summary>
        Friend ReadOnly Property _c2cd1a4f46b04661ada13ba6117f1934() As String
            Get
                Return ResourceManager.GetString("_c2cd1a4f46b04661ada13ba6117f1934", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Directory &apos;....
        '''</summary>
        Friend ReadOnly Property _c84ffb36697240469f434d50eec8ee6a() As String
            Get
                Return ResourceManager.GetString("_c84ffb36697240469f434d50eec8ee6a", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   .
        '''</summary>
        Friend ReadOnly Property _d() As String
            Get
                Return ResourceManager.GetString("_d", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Enter the tag((s) you want to search in your representation.
        '''</summary>
        Friend ReadOnly Property _dbfcb4f677e94e168cf4d8dc64da36a2() As String
            Get
                Return ResourceManager.GetString("_dbfcb4f677e94e168cf4d8dc64da36a2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   &apos; not exists.
        '''</summary>
        Friend ReadOnly Property _defcc9d2a58b49709a251408d4d0ab18() As String
            Get
                Return ResourceManager.GetString("_defcc9d2a58b49709a251408d4d0ab18", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Something wrong during export ....
        '''</summary>
        Friend ReadOnly Property _e() As String
            Get
                Return ResourceManager.GetString("_e", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une chaîne localisée semblable à   Archive creation error.
        '''</summary>
        Friend ReadOnly Property _ea4fd396d2f54700a62491507b0b2d9f() As String
            Get
                Return ResourceManager.GetString("_ea4fd396d2f54700a62491507b0b2d9f", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
