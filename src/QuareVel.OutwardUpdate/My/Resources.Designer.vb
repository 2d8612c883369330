Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The images the designer code reads through My.Resources, from My/Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("QuareVel.OutwardUpdate.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property find_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find_16"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
