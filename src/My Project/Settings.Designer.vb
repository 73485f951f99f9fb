Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default]() As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <Configuration.UserScopedSetting(), Configuration.DefaultSettingValue("263")>
        Public Property Splitter() As String
            Get
                Return CStr(Me("Splitter"))
            End Get
            Set(value As String)
                Me("Splitter") = value
            End Set
        End Property

        <Configuration.UserScopedSetting(), Configuration.DefaultSettingValue("")>
        Public Property Organization() As String
            Get
                Return CStr(Me("Organization"))
            End Get
            Set(value As String)
                Me("Organization") = value
            End Set
        End Property
    End Class

    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
