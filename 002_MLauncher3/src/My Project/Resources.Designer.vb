' My.Resources of the program (what Visual Studio's resource designer generates): the strings of Resources.resx.
Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("MLauncher3.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The base address of the vendor's API; callers append the script's path.
        ''' </summary>
        Friend ReadOnly Property OTTBRINORIAKR() As String
            Get
                Return ResourceManager.GetString("OTTBRINORIAKR")
            End Get
        End Property
    End Module
End Namespace
