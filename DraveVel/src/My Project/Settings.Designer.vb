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

        ''' <summary>The address of the dVWS web service (BRIVOBEX_WS proxy).</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8095/dVWS.asmx")>
        Public ReadOnly Property DraveVel_BRIVOBEX_WS_dVWS() As String
            Get
                Return CType(Me("DraveVel_BRIVOBEX_WS_dVWS"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.DraveVel.My.MySettings
            Get
                Return Global.DraveVel.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
