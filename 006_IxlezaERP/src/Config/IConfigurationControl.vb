' Declares a contract to load and save configuration and report pending changes.
Namespace Config
    Public Interface IConfigurationControl
        ReadOnly Property AllowSave As Object
        ReadOnly Property ConfigurationChanged As Boolean
        Sub Saveconfig()
        Sub LoadConfig()

    End Interface
End Namespace
