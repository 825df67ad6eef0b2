Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default]() As MySettings = CType(Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' Address of the METAR data service; a bounding box query is appended to it.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://aviationweather.gov/api/data/metar")>
        Public ReadOnly Property WeatherService() As String
            Get
                Return CType(Me("WeatherService"), String)
            End Get
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.WeaterStation.My.MySettings
            Get
                Return Global.WeaterStation.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
