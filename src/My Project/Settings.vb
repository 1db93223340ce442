Namespace My

    ''' <summary>
    ''' The add-in's settings: the environment, the non-compliance database and the letter folders. The
    ''' user-scoped ones are saved by PropertiesForm.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the single instance so that its settings can be read and written from
        ''' more than one thread. Every caller shares it through Default and My.Settings.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' This setting is application-scoped, so it has only a getter: its value comes from the
        ''' application's config file and cannot be changed or saved for a user at run time.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("False")>
        Public ReadOnly Property isProduction() As Boolean
            Get
                Return CType(Me("isProduction"), Boolean)
            End Get
        End Property

        ''' <summary>
        ''' User-scoped values are read and written through the base class indexer by key. The key
        ''' must match the property name, or the base class throws because the setting is not found.
        ''' </summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("localhost")>
        Public Property Server() As String
            Get
                Return CType(Me("Server"), String)
            End Get
            Set(value As String)
                Me("Server") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("orange_cty_add")>
        Public Property InitialCatalog() As String
            Get
                Return CType(Me("InitialCatalog"), String)
            End Get
            Set(value As String)
                Me("InitialCatalog") = value
            End Set
        End Property

        ''' <summary>
        ''' Both letter folders default to an empty string, so an empty value here means no folder
        ''' has been set yet.
        ''' </summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property NonComplianceTemplateFolder() As String
            Get
                Return CType(Me("NonComplianceTemplateFolder"), String)
            End Get
            Set(value As String)
                Me("NonComplianceTemplateFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property NonComplianceLettersOutputFolder() As String
            Get
                Return CType(Me("NonComplianceLettersOutputFolder"), String)
            End Get
            Set(value As String)
                Me("NonComplianceLettersOutputFolder") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Gives code the shared instance as My.Settings. HideModuleName keeps the module's own
        ''' name out of that path.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.TalriRia.My.MySettings
            Get
                Return Global.TalriRia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
