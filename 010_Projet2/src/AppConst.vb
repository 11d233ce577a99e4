''' <summary>Face and format codes the 3D search view passes to DataMc.getMcCustomString for its keyword labels.</summary>
Public Class AppConst
    Public Const MC_FACE_COVER As Integer = 0
    Public Const CUSTOM_STRING4 As Integer = 4
End Class
