Option Strict On
Option Explicit On


Namespace Imaging.Utilities
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module Resources2

    Private ResourceMan As Global.System.Resources.ResourceManager

    Private resourceCulture As Global.System.Globalization.CultureInfo

    '<summary>
    '  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(ResourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Imaging.Utilities.Resources2", GetType(Resources2).Assembly)
                ResourceMan = temp
            End If
            Return ResourceMan
        End Get
    End Property

    '<summary>
    '  Remplace la propriété CurrentUICulture du thread actuel pour toutes
    '  les recherches de ressources à l'aide de cette classe de ressources fortement typée.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    '<summary>
    '  Recherche une ressource localisée de type System.Drawing.Bitmap.
    '</summary>
    Friend ReadOnly Property GetBitmap() As Global.System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(Global.Projet2LibScan.ViewImage.LookupString(1593487643), resourceCulture)
            Return CType(obj, Global.System.Drawing.Bitmap)
        End Get
    End Property

End Module
End Namespace
