Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The images the system configuration form reads through My.Resources, from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Configuration.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property config_company_prof() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("config_company_prof"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property config_customs_codes() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("config_customs_codes"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property config_system_dir() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("config_system_dir"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property config_others() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("config_others"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
