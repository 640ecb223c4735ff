' Declares a contract with one parameterless Refresh method and nothing else.
Namespace Culture
    Public Interface ICultureDependent
        Sub Refresh()
    End Interface
End Namespace
