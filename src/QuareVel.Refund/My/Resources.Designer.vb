Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The image the refund form draws on a tab with missing data, from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("QuareVel.Refund.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _Error() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Error"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
