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
        Public Property BarsSelected() As Boolean
            Get
                Return CType(Me("BarsSelected"), Boolean)
            End Get
            Set(value As Boolean)
                Me("BarsSelected") = value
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

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property MainTabSelected() As Integer
            Get
                Return CType(Me("MainTabSelected"), Integer)
            End Get
            Set(value As Integer)
                Me("MainTabSelected") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property DisplayMode() As Integer
            Get
                Return CType(Me("DisplayMode"), Integer)
            End Get
            Set(value As Integer)
                Me("DisplayMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property StatHours() As String
            Get
                Return CType(Me("StatHours"), String)
            End Get
            Set(value As String)
                Me("StatHours") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property StatMin() As String
            Get
                Return CType(Me("StatMin"), String)
            End Get
            Set(value As String)
                Me("StatMin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property StatSec() As String
            Get
                Return CType(Me("StatSec"), String)
            End Get
            Set(value As String)
                Me("StatSec") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property StatDuration() As Integer
            Get
                Return CType(Me("StatDuration"), Integer)
            End Get
            Set(value As Integer)
                Me("StatDuration") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DirectoryFileStat() As String
            Get
                Return CType(Me("DirectoryFileStat"), String)
            End Get
            Set(value As String)
                Me("DirectoryFileStat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PowerFitStatMode() As Integer
            Get
                Return CType(Me("PowerFitStatMode"), Integer)
            End Get
            Set(value As Integer)
                Me("PowerFitStatMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property EnergyStatMode() As Integer
            Get
                Return CType(Me("EnergyStatMode"), Integer)
            End Get
            Set(value As Integer)
                Me("EnergyStatMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AccAccSelected() As Boolean
            Get
                Return CType(Me("AccAccSelected"), Boolean)
            End Get
            Set(value As Boolean)
                Me("AccAccSelected") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property AccNatSelected() As Boolean
            Get
                Return CType(Me("AccNatSelected"), Boolean)
            End Get
            Set(value As Boolean)
                Me("AccNatSelected") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property GraphYMax() As String
            Get
                Return CType(Me("GraphYMax"), String)
            End Get
            Set(value As String)
                Me("GraphYMax") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property GraphYMin() As String
            Get
                Return CType(Me("GraphYMin"), String)
            End Get
            Set(value As String)
                Me("GraphYMin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property GraphXMinHour() As String
            Get
                Return CType(Me("GraphXMinHour"), String)
            End Get
            Set(value As String)
                Me("GraphXMinHour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property GraphXMinMin() As String
            Get
                Return CType(Me("GraphXMinMin"), String)
            End Get
            Set(value As String)
                Me("GraphXMinMin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property GraphXMinSec() As String
            Get
                Return CType(Me("GraphXMinSec"), String)
            End Get
            Set(value As String)
                Me("GraphXMinSec") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property GraphXMaxHour() As String
            Get
                Return CType(Me("GraphXMaxHour"), String)
            End Get
            Set(value As String)
                Me("GraphXMaxHour") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property GraphXMaxMin() As String
            Get
                Return CType(Me("GraphXMaxMin"), String)
            End Get
            Set(value As String)
                Me("GraphXMaxMin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property GraphXMaxSec() As String
            Get
                Return CType(Me("GraphXMaxSec"), String)
            End Get
            Set(value As String)
                Me("GraphXMaxSec") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property GraphAutosizeCHBX() As Boolean
            Get
                Return CType(Me("GraphAutosizeCHBX"), Boolean)
            End Get
            Set(value As Boolean)
                Me("GraphAutosizeCHBX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property XCMBOXIndex() As Integer
            Get
                Return CType(Me("XCMBOXIndex"), Integer)
            End Get
            Set(value As Integer)
                Me("XCMBOXIndex") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property GraphScrollingChecked() As Boolean
            Get
                Return CType(Me("GraphScrollingChecked"), Boolean)
            End Get
            Set(value As Boolean)
                Me("GraphScrollingChecked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property GraphFixedChecked() As Boolean
            Get
                Return CType(Me("GraphFixedChecked"), Boolean)
            End Get
            Set(value As Boolean)
                Me("GraphFixedChecked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property GraphAutosizingChecked() As Boolean
            Get
                Return CType(Me("GraphAutosizingChecked"), Boolean)
            End Get
            Set(value As Boolean)
                Me("GraphAutosizingChecked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property EnergyGraphAutosizeCHBX() As Boolean
            Get
                Return CType(Me("EnergyGraphAutosizeCHBX"), Boolean)
            End Get
            Set(value As Boolean)
                Me("EnergyGraphAutosizeCHBX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property EnergyGraphXmin() As String
            Get
                Return CType(Me("EnergyGraphXmin"), String)
            End Get
            Set(value As String)
                Me("EnergyGraphXmin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("50")> _
        Public Property EnergyGraphXmax() As String
            Get
                Return CType(Me("EnergyGraphXmax"), String)
            End Get
            Set(value As String)
                Me("EnergyGraphXmax") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property MultiplyFactor() As Double
            Get
                Return CType(Me("MultiplyFactor"), Double)
            End Get
            Set(value As Double)
                Me("MultiplyFactor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property ProcessLimMax() As String
            Get
                Return CType(Me("ProcessLimMax"), String)
            End Get
            Set(value As String)
                Me("ProcessLimMax") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ProcessLimMin() As String
            Get
                Return CType(Me("ProcessLimMin"), String)
            End Get
            Set(value As String)
                Me("ProcessLimMin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1064")> _
        Public Property SelectedLambda() As String
            Get
                Return CType(Me("SelectedLambda"), String)
            End Get
            Set(value As String)
                Me("SelectedLambda") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property SelectedGain() As Integer
            Get
                Return CType(Me("SelectedGain"), Integer)
            End Get
            Set(value As Integer)
                Me("SelectedGain") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CalDueCHBX() As Boolean
            Get
                Return CType(Me("CalDueCHBX"), Boolean)
            End Get
            Set(value As Boolean)
                Me("CalDueCHBX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-----")> _
        Public Property UserLambda1() As String
            Get
                Return CType(Me("UserLambda1"), String)
            End Get
            Set(value As String)
                Me("UserLambda1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-----")> _
        Public Property UserLambda2() As String
            Get
                Return CType(Me("UserLambda2"), String)
            End Get
            Set(value As String)
                Me("UserLambda2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-----")> _
        Public Property UserLambda3() As String
            Get
                Return CType(Me("UserLambda3"), String)
            End Get
            Set(value As String)
                Me("UserLambda3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-----")> _
        Public Property UserLambda4() As String
            Get
                Return CType(Me("UserLambda4"), String)
            End Get
            Set(value As String)
                Me("UserLambda4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-----")> _
        Public Property UserLambda5() As String
            Get
                Return CType(Me("UserLambda5"), String)
            End Get
            Set(value As String)
                Me("UserLambda5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("-----")> _
        Public Property UserLambda6() As String
            Get
                Return CType(Me("UserLambda6"), String)
            End Get
            Set(value As String)
                Me("UserLambda6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FixedLambda1() As String
            Get
                Return CType(Me("FixedLambda1"), String)
            End Get
            Set(value As String)
                Me("FixedLambda1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FixedLambda2() As String
            Get
                Return CType(Me("FixedLambda2"), String)
            End Get
            Set(value As String)
                Me("FixedLambda2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FixedLambda3() As String
            Get
                Return CType(Me("FixedLambda3"), String)
            End Get
            Set(value As String)
                Me("FixedLambda3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FixedLambda4() As String
            Get
                Return CType(Me("FixedLambda4"), String)
            End Get
            Set(value As String)
                Me("FixedLambda4") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("https://updates.example")> _
        Public Property UpdateServer() As String
            Get
                Return CType(Me("UpdateServer"), String)
            End Get
            Set(value As String)
                Me("UpdateServer") = value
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
