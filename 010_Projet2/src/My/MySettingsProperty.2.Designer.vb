Option Strict On
Option Explicit On


Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Projet2.My.MySettings
            Get
                Return Global.Projet2.My.MySettings.Default
            End Get
        End Property

        ' The string is hidden in the first commit and is not decoded here.
        Friend Function Ⴓ(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' The string is hidden in the first commit and is not decoded here.
        Friend Function Ⴃ(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' The string is hidden in the first commit and is not decoded here.
        Friend Function Ⴗ(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' The string is hidden in the first commit and is not decoded here.
        Friend Function Ⴜ(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' The string is hidden in the first commit and is not decoded here.
        Friend Function GetString1(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' The string is hidden in the first commit and is not decoded here.
        Friend Function GetString2(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' The string is hidden in the first commit and is not decoded here.
        Friend Function GetString3(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' The string is hidden in the first commit and is not decoded here.
        Friend Function GetString4(ByVal id As Integer) As String
            Return String.Empty
        End Function

        ' Proxy (key1 Xor key2 = 62): the Graphics a grid cell is painted with.
        Friend Function ႭႣ(ByVal e As Global.System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal key1 As Integer, ByVal key2 As Integer) As Global.System.Drawing.Graphics
            Return e.Graphics
        End Function
    End Module
End Namespace
