Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The user settings the CCP explorers keep: the column layout of each explorer's list.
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
        Public Property IPTDataGridViewFormColumnName() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("IPTDataGridViewFormColumnName"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("IPTDataGridViewFormColumnName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property INPDataGridViewFormColumnName() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("INPDataGridViewFormColumnName"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("INPDataGridViewFormColumnName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property TNPDataGridViewFormColumnName() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("TNPDataGridViewFormColumnName"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("TNPDataGridViewFormColumnName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property OUTDataGridViewFormColumnName() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("OUTDataGridViewFormColumnName"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("OUTDataGridViewFormColumnName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property COODataGridViewFormColumnName() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("COODataGridViewFormColumnName"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("COODataGridViewFormColumnName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property STATUSDataGridViewFormColumnName() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("STATUSDataGridViewFormColumnName"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(ByVal value As Global.System.Collections.Specialized.StringCollection)
                Me("STATUSDataGridViewFormColumnName") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.QuareVel.CCP.My.MySettings
            Get
                Return Global.QuareVel.CCP.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
