' Holds application settings in one shared instance, created on first use and reached through
' Default.
Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' SettingsBase.Synchronized wraps the instance so its access is synchronized across
        ''' threads.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.SettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace
