Namespace My.Resources

    ''' <summary>
    ''' The project's own strings, kept in My Project\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property EAry_BadKey() As String
            Get
                Return ResourceManager.GetString("EAry_BadKey")
            End Get
        End Property

        Friend ReadOnly Property PrintDialogInvalid() As String
            Get
                Return ResourceManager.GetString("PrintDialogInvalid")
            End Get
        End Property

        Friend ReadOnly Property PrintDialogTitle() As String
            Get
                Return ResourceManager.GetString("PrintDialogTitle")
            End Get
        End Property

    End Module

End Namespace
