Namespace My
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Public Module Resources

    Private resourceMan As Global.System.Resources.ResourceManager

    Private resourceCulture As Global.System.Globalization.CultureInfo

    '<summary>
    '  Returns the cached ResourceManager instance used by this class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If (Object.ReferenceEquals(resourceMan, Nothing)) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Ⴈ.Ⴄ", GetType(Resources).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '<summary>
    '  Overrides the current thread's CurrentUICulture property for all
    '  resource lookups using this strongly typed resource class.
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
    Friend ReadOnly Property calque() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("calque", resourceCulture), System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Painting() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("Painting", resourceCulture), System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Painting1() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("Painting1", resourceCulture), System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property pointer() As Byte()
        Get
            Return CType(ResourceManager.GetObject("pointer", resourceCulture), Byte())
        End Get
    End Property

    Friend NotInheritable Class ResDocument
        Friend Shared ReadOnly Property TxtWarning() As String
            Get
                Return ResourceManager.GetString("TxtWarning", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtDateHHMMSS() As String
            Get
                Return ResourceManager.GetString("TxtDateHHMMSS", resourceCulture)
            End Get
        End Property
    End Class
End Module
End Namespace
