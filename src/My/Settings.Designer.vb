Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        '上次检查软件更新的日期
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1900-01-01")> _
        Public Property tVersionCheckDate() As Date
            Get
                Return CType(Me("tVersionCheckDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me("tVersionCheckDate") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.StudFiles.My.MySettings
            Get
                Return Global.StudFiles.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
