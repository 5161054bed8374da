' My.Resources of the program (what Visual Studio's resource designer generates): the strings of Resources.resx.
Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("UpdateMlauncher.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ChromeOttExtensionId() As String
            Get
                Return ResourceManager.GetString("ChromeOttExtensionId")
            End Get
        End Property

        Friend ReadOnly Property ChromeUtilExtensionId() As String
            Get
                Return ResourceManager.GetString("ChromeUtilExtensionId")
            End Get
        End Property

        Friend ReadOnly Property LAUNCHER_VERSION() As String
            Get
                Return ResourceManager.GetString("LAUNCHER_VERSION")
            End Get
        End Property
    End Module
End Namespace
