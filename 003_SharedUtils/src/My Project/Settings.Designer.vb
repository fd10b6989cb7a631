Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' The exceptions database (ops_update). The program's .config sets it under
        ''' applicationSettings/SharedUtils.My.MySettings (Mono reads it there) or connectionStrings.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),
         Global.System.Configuration.DefaultSettingValueAttribute("Server=127.0.0.1;Port=13306;User Id=ops;Password=ops;Database=ops_update")>
        Public ReadOnly Property ExceptionsConnectionString() As String
            Get
                Return CType(Me("ExceptionsConnectionString"), String)
            End Get
        End Property
    End Class
End Namespace
