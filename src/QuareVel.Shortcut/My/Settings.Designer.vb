Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The user settings the In-Tray explorer keeps: the column layout of its list.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property DataGridViewFormColumns() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("DataGridViewFormColumns"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("DataGridViewFormColumns") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.QuareVel.Shortcut.My.MySettings
            Get
                Return Global.QuareVel.Shortcut.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
