' Declares one contract that sets up UI from a ConfigurationBase object.
Namespace Config
    Public Interface IConfigurationBase
        Function ConfigureUI(o As ConfigurationBase) As Boolean
    End Interface
End Namespace
