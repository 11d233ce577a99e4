Namespace My.Resources
    
    '''<summary>
    '''  Classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Projet2.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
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
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ajouter1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ajouter1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_All_H1_first() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Arrow_All_H1_first", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_All_H1_last() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Arrow_All_H1_last", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_All_H1_next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Arrow_All_H1_next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_All_H1_prev() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Arrow_All_H1_prev", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowBot1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowBot1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowLeft2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowLeft2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowNext1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowNext1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowPrev1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowPrev1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowRight1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowRight1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowRight2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowRight2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowTop1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowTop1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Aspose_Total() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Aspose_Total", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Archivage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Archivage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Archivage_En() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Archivage_En", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Destination() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Destination", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property btn_DisqueDur2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_DisqueDur2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property btn_DisqueDur2_En() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_DisqueDur2_En", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Importation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Importation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Importation_En() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Importation_En", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property btn_Internet2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_Internet2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property btn_Mails2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_Mails2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_MotsCles() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_MotsCles", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_MotsCles_En() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_MotsCles_En", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Ou() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Ou", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Ou_En() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Ou_En", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Recherche() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Recherche", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Recherche_En() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Recherche_En", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Sauvegarde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Sauvegarde", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Sauvegarde_En() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Sauvegarde_En", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property btn_Scanner2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_Scanner2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Btn_Source() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Btn_Source", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property button1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property button2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property button3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property button4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property button5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Doc8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Doc8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DocIllisble1_En() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DocIllisble1_En", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DocIllisble1_Fr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DocIllisble1_Fr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Documents4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Documents4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DocVide4_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DocVide4_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Drapeaux_sphere_10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Drapeaux_sphere_10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Elements_Boite6_6_perspective() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Elements_Boite6_6_perspective", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Fenetre1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fenetre1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FlecheG1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FlecheG1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Byte[].
        '''</summary>
        Friend ReadOnly Property harrowsp_small() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("harrowsp_small", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Logo1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logo1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LogoDoc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LogoDoc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LogoExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LogoExport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LogoImport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LogoImport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LogoRecherche() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LogoRecherche", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property pelvaVex_icon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("pelvaVex_icon", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Supprimer1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Supprimer1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Tromb6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Tromb6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tshadowdown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tshadowdown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tshadowdownleft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tshadowdownleft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tshadowdownright() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tshadowdownright", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tshadowright() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tshadowright", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tshadowtopright() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tshadowtopright", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property wwBgi1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wwBgi1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Application10() As String
            Get
                Return ResourceManager.GetString("Application10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Application11() As String
            Get
                Return ResourceManager.GetString("Application11", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Application13() As String
            Get
                Return ResourceManager.GetString("Application13", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Application14() As String
            Get
                Return ResourceManager.GetString("Application14", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property bpTop() As System.Drawing.Color
            Get
                Dim obj As Object = ResourceManager.GetObject("bpTop", resourceCulture)
                Return CType(obj,System.Drawing.Color)
            End Get
        End Property
        
        Friend ReadOnly Property btcancel() As String
            Get
                Return ResourceManager.GetString("btcancel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Btnsearch() As String
            Get
                Return ResourceManager.GetString("Btnsearch", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property btOK() As String
            Get
                Return ResourceManager.GetString("btOK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property cbExchVersions() As String
            Get
                Return ResourceManager.GetString("cbExchVersions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property cbPort() As String
            Get
                Return ResourceManager.GetString("cbPort", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property cbTyMs() As String
            Get
                Return ResourceManager.GetString("cbTyMs", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Check4() As String
            Get
                Return ResourceManager.GetString("Check4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property contextMenuItem3() As String
            Get
                Return ResourceManager.GetString("contextMenuItem3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Coordoonnate_DataGridViewTextBoxColumn() As String
            Get
                Return ResourceManager.GetString("Coordoonnate_DataGridViewTextBoxColumn", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Coordoonnate_frmMainCmssettingsParametrage_Text() As String
            Get
                Return ResourceManager.GetString("Coordoonnate_frmMainCmssettingsParametrage_Text", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Coordoonnate_frmMainCmssettingsParametrageLabel_Text() As String
            Get
                Return ResourceManager.GetString("Coordoonnate_frmMainCmssettingsParametrageLabel_Text", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Coordoonnate_frmMainCmssettingsParametragePanel_Text() As String
            Get
                Return ResourceManager.GetString("Coordoonnate_frmMainCmssettingsParametragePanel_Text", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Coordoonnate_Label1_Docname() As String
            Get
                Return ResourceManager.GetString("Coordoonnate_Label1_Docname", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Coordoonnate_Tab_Import() As String
            Get
                Return ResourceManager.GetString("Coordoonnate_Tab_Import", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property cst_empty() As String
            Get
                Return ResourceManager.GetString("cst_empty", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property cst_exeName() As String
            Get
                Return ResourceManager.GetString("cst_exeName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property cst_mailModelExt() As String
            Get
                Return ResourceManager.GetString("cst_mailModelExt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property cst_nat() As String
            Get
                Return ResourceManager.GetString("cst_nat", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Culture_Eng() As String
            Get
                Return ResourceManager.GetString("Culture_Eng", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Culture_FR() As String
            Get
                Return ResourceManager.GetString("Culture_FR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DirHomeApp() As String
            Get
                Return ResourceManager.GetString("DirHomeApp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DlgMailSetting() As String
            Get
                Return ResourceManager.GetString("DlgMailSetting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DlgMoveNotBdCombMessage() As String
            Get
                Return ResourceManager.GetString("DlgMoveNotBdCombMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOC_NAME_EMPTY() As String
            Get
                Return ResourceManager.GetString("DOC_NAME_EMPTY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property dSortError() As String
            Get
                Return ResourceManager.GetString("dSortError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorCMcTrouvUnknownObject() As String
            Get
                Return ResourceManager.GetString("ErrorCMcTrouvUnknownObject", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property extendLogin() As String
            Get
                Return ResourceManager.GetString("extendLogin", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property fins() As String
            Get
                Return ResourceManager.GetString("fins", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property frmImpSc_Str11() As String
            Get
                Return ResourceManager.GetString("frmImpSc_Str11", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property frmListProfiles_colProfilId() As String
            Get
                Return ResourceManager.GetString("frmListProfiles_colProfilId", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property frmListUsers_cms1Item3Name() As String
            Get
                Return ResourceManager.GetString("frmListUsers_cms1Item3Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property frmListUsers_colIdUsers() As String
            Get
                Return ResourceManager.GetString("frmListUsers_colIdUsers", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property frmSearch_lblInfo() As String
            Get
                Return ResourceManager.GetString("frmSearch_lblInfo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property id_Dlg_MailSetting() As String
            Get
                Return ResourceManager.GetString("id_Dlg_MailSetting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Language() As String
            Get
                Return ResourceManager.GetString("Language", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb10() As String
            Get
                Return ResourceManager.GetString("lb10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb22() As String
            Get
                Return ResourceManager.GetString("lb22", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb23() As String
            Get
                Return ResourceManager.GetString("lb23", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb24() As String
            Get
                Return ResourceManager.GetString("lb24", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb25() As String
            Get
                Return ResourceManager.GetString("lb25", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb26() As String
            Get
                Return ResourceManager.GetString("lb26", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb27() As String
            Get
                Return ResourceManager.GetString("lb27", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb40() As String
            Get
                Return ResourceManager.GetString("lb40", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb41() As String
            Get
                Return ResourceManager.GetString("lb41", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lb5() As String
            Get
                Return ResourceManager.GetString("lb5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbcbsec() As String
            Get
                Return ResourceManager.GetString("lbcbsec", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbExchDomain() As String
            Get
                Return ResourceManager.GetString("lbExchDomain", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbExchMailboxUri() As String
            Get
                Return ResourceManager.GetString("lbExchMailboxUri", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbExchPwd() As String
            Get
                Return ResourceManager.GetString("lbExchPwd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbExchServer() As String
            Get
                Return ResourceManager.GetString("lbExchServer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbExchUsername() As String
            Get
                Return ResourceManager.GetString("lbExchUsername", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbImapMailAdress() As String
            Get
                Return ResourceManager.GetString("lbImapMailAdress", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbImapServer() As String
            Get
                Return ResourceManager.GetString("lbImapServer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbmailmodel0() As String
            Get
                Return ResourceManager.GetString("lbmailmodel0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbMailModel1() As String
            Get
                Return ResourceManager.GetString("lbMailModel1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbOn() As String
            Get
                Return ResourceManager.GetString("lbOn", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbPage() As String
            Get
                Return ResourceManager.GetString("lbPage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbPort() As String
            Get
                Return ResourceManager.GetString("lbPort", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lbPwd() As String
            Get
                Return ResourceManager.GetString("lbPwd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgConfirmDelete_1Line() As String
            Get
                Return ResourceManager.GetString("msgConfirmDelete_1Line", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgConfirmDelete_colProfilName() As String
            Get
                Return ResourceManager.GetString("msgConfirmDelete_colProfilName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgConfirmDelete_dialogMsgTitle() As String
            Get
                Return ResourceManager.GetString("msgConfirmDelete_dialogMsgTitle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgHelpProfil() As String
            Get
                Return ResourceManager.GetString("msgHelpProfil", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgListProfiles_cms1Item1Text() As String
            Get
                Return ResourceManager.GetString("msgListProfiles_cms1Item1Text", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgListProfiles_cms1Item2Text() As String
            Get
                Return ResourceManager.GetString("msgListProfiles_cms1Item2Text", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgListProfiles_colNumText() As String
            Get
                Return ResourceManager.GetString("msgListProfiles_colNumText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgNotFound() As String
            Get
                Return ResourceManager.GetString("msgNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgProfilesName_colText() As String
            Get
                Return ResourceManager.GetString("msgProfilesName_colText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgProfileSuppPermiss() As String
            Get
                Return ResourceManager.GetString("msgProfileSuppPermiss", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property myDoc3D_icon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("myDoc3D_icon", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property name0() As String
            Get
                Return ResourceManager.GetString("name0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property name1() As String
            Get
                Return ResourceManager.GetString("name1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property name2() As String
            Get
                Return ResourceManager.GetString("name2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property name5() As String
            Get
                Return ResourceManager.GetString("name5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property name6() As String
            Get
                Return ResourceManager.GetString("name6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property name7() As String
            Get
                Return ResourceManager.GetString("name7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property name8() As String
            Get
                Return ResourceManager.GetString("name8", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property name8n() As String
            Get
                Return ResourceManager.GetString("name8n", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property name9() As String
            Get
                Return ResourceManager.GetString("name9", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ok() As String
            Get
                Return ResourceManager.GetString("ok", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PanelExchange() As String
            Get
                Return ResourceManager.GetString("PanelExchange", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PanelImap() As String
            Get
                Return ResourceManager.GetString("PanelImap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PanelOutlook() As String
            Get
                Return ResourceManager.GetString("PanelOutlook", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PanelThunderbird() As String
            Get
                Return ResourceManager.GetString("PanelThunderbird", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ProjetLabel() As String
            Get
                Return ResourceManager.GetString("ProjetLabel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property read_version() As String
            Get
                Return ResourceManager.GetString("read_version", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SemptyString() As String
            Get
                Return ResourceManager.GetString("SemptyString", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sIconHelp() As String
            Get
                Return ResourceManager.GetString("sIconHelp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sNettoyagePostDeveloppementHumain() As String
            Get
                Return ResourceManager.GetString("sNettoyagePostDeveloppementHumain", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property sStart() As String
            Get
                Return ResourceManager.GetString("sStart", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property stringfrmMainLabel1() As String
            Get
                Return ResourceManager.GetString("stringfrmMainLabel1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property stringfrmMainLabel2() As String
            Get
                Return ResourceManager.GetString("stringfrmMainLabel2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strSelectEntityDocType() As String
            Get
                Return ResourceManager.GetString("strSelectEntityDocType", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property STsetting() As String
            Get
                Return ResourceManager.GetString("STsetting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TAG_SEPARATOR() As String
            Get
                Return ResourceManager.GetString("TAG_SEPARATOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb20() As String
            Get
                Return ResourceManager.GetString("tb20", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb21() As String
            Get
                Return ResourceManager.GetString("tb21", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb22() As String
            Get
                Return ResourceManager.GetString("tb22", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb23() As String
            Get
                Return ResourceManager.GetString("tb23", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb24() As String
            Get
                Return ResourceManager.GetString("tb24", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb25() As String
            Get
                Return ResourceManager.GetString("tb25", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb27() As String
            Get
                Return ResourceManager.GetString("tb27", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb28() As String
            Get
                Return ResourceManager.GetString("tb28", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb32() As String
            Get
                Return ResourceManager.GetString("tb32", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tb33() As String
            Get
                Return ResourceManager.GetString("tb33", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tbExchDomain() As String
            Get
                Return ResourceManager.GetString("tbExchDomain", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tbExchMailboxUri() As String
            Get
                Return ResourceManager.GetString("tbExchMailboxUri", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tbExchPwd() As String
            Get
                Return ResourceManager.GetString("tbExchPwd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tbExchServer() As String
            Get
                Return ResourceManager.GetString("tbExchServer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tbExchUsername() As String
            Get
                Return ResourceManager.GetString("tbExchUsername", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tbImapMailAdress() As String
            Get
                Return ResourceManager.GetString("tbImapMailAdress", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tbImapServer2() As String
            Get
                Return ResourceManager.GetString("tbImapServer2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tbPwd() As String
            Get
                Return ResourceManager.GetString("tbPwd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TDlgMailSetting() As String
            Get
                Return ResourceManager.GetString("TDlgMailSetting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TxtBarCode() As String
            Get
                Return ResourceManager.GetString("TxtBarCode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TxtConnecter() As String
            Get
                Return ResourceManager.GetString("TxtConnecter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TxtCrypter() As String
            Get
                Return ResourceManager.GetString("TxtCrypter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TxtGestionProfils() As String
            Get
                Return ResourceManager.GetString("TxtGestionProfils", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TxtImport() As String
            Get
                Return ResourceManager.GetString("TxtImport", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TxtPcSCan() As String
            Get
                Return ResourceManager.GetString("TxtPcSCan", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TxtSettings() As String
            Get
                Return ResourceManager.GetString("TxtSettings", resourceCulture)
            End Get
        End Property
        
        ' Proxy (key1 Xor key2 = 72): the culture name the application runs under.
        Friend Function GetAppCulture(ByVal app As Global.Microsoft.VisualBasic.ApplicationServices.ApplicationBase, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Return app.Culture.Name
        End Function
        
        ' Proxy (key1 Xor key2 = 87): selects the filter of a file dialog by its 1-based index.
        Friend Sub Ⴈ(ByVal dlg As Global.System.Windows.Forms.FileDialog, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
            dlg.FilterIndex = index
        End Sub
    End Module
End Namespace
