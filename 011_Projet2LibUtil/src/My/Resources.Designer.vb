Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Projet2LibUtil.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ErrVal() As String
            Get
                Return ResourceManager.GetString("ErrVal")
            End Get
        End Property

        Friend ReadOnly Property informationsTitle() As String
            Get
                Return ResourceManager.GetString("informationsTitle")
            End Get
        End Property

        Friend ReadOnly Property empty() As String
            Get
                Return ResourceManager.GetString("empty")
            End Get
        End Property
    End Module
End Namespace
