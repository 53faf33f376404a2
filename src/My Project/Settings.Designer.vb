Namespace My

    ''' <summary>
    ''' The plug-in's user settings. The defaults are the values ClearPluginSettingsThisPlugin
    ''' resets them to.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property UpgradeRequired() As Boolean
            Get
                Return CType(Me("UpgradeRequired"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("UpgradeRequired") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DebugLevel() As String
            Get
                Return CType(Me("DebugLevel"), String)
            End Get
            Set(ByVal value As String)
                Me("DebugLevel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Key() As String
            Get
                Return CType(Me("Key"), String)
            End Get
            Set(ByVal value As String)
                Me("Key") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DefStyleType() As String
            Get
                Return CType(Me("DefStyleType"), String)
            End Get
            Set(ByVal value As String)
                Me("DefStyleType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefFindStyle() As Integer
            Get
                Return CType(Me("DefFindStyle"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DefFindStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefReplaceStyle() As Integer
            Get
                Return CType(Me("DefReplaceStyle"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DefReplaceStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DefFindText() As String
            Get
                Return CType(Me("DefFindText"), String)
            End Get
            Set(ByVal value As String)
                Me("DefFindText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefExactMatch() As Boolean
            Get
                Return CType(Me("DefExactMatch"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefExactMatch") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefMatchCase() As Boolean
            Get
                Return CType(Me("DefMatchCase"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefMatchCase") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefRemoveStyle() As Boolean
            Get
                Return CType(Me("DefRemoveStyle"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefRemoveStyle") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.aitextraspi_replace_styles.My.MySettings
            Get
                Return Global.aitextraspi_replace_styles.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
