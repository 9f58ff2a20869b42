Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The library's settings (My.Settings).
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>The file SystemData.ActivityLog appends to.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("BRIVOBEXActivityLog.txt")>
        Public Property ErrorLogFile() As String
            Get
                Return CType(Me("ErrorLogFile"), String)
            End Get
            Set(value As String)
                Me("ErrorLogFile") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.RalnoTor.My.MySettings
            Get
                Return Global.RalnoTor.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
