Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Stark typisierter Zugriff auf die Ressourcen aus Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEDOR.Common.bnNETServerDienst.bnNETSrvConfig.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' Text einer bnNETServerDienst.exe.config; {0} steht für den privatePath des probing-Elements.
        ''' </summary>
        Friend ReadOnly Property AppConfig() As String
            Get
                Return ResourceManager.GetString("AppConfig")
            End Get
        End Property

        Friend ReadOnly Property leiste_mitte() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("leiste_mitte"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
