Option Strict On
Option Explicit On

Namespace My

    <Global.System.Configuration.SettingsProvider(GetType(KeyedSettingsProvider))> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property NumberSelected() As Boolean
            Get
                Return CType(Me("NumberSelected"), Boolean)
            End Get
            Set(value As Boolean)
                Me("NumberSelected") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property TrendSelected() As Boolean
            Get
                Return CType(Me("TrendSelected"), Boolean)
            End Get
            Set(value As Boolean)
                Me("TrendSelected") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property NeedleSelected() As Boolean
            Get
                Return CType(Me("NeedleSelected"), Boolean)
            End Get
            Set(value As Boolean)
                Me("NeedleSelected") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property EnableTempGraphCHBX() As Boolean
            Get
                Return CType(Me("EnableTempGraphCHBX"), Boolean)
            End Get
            Set(value As Boolean)
                Me("EnableTempGraphCHBX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("50")> _
        Public Property GraphTmax() As String
            Get
                Return CType(Me("GraphTmax"), String)
            End Get
            Set(value As String)
                Me("GraphTmax") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property GraphTmin() As String
            Get
                Return CType(Me("GraphTmin"), String)
            End Get
            Set(value As String)
                Me("GraphTmin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DontCheckUpdateCHBX() As Boolean
            Get
                Return CType(Me("DontCheckUpdateCHBX"), Boolean)
            End Get
            Set(value As Boolean)
                Me("DontCheckUpdateCHBX") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.GALILEO.My.MySettings
            Get
                Return Global.GALILEO.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
