''' <summary>
''' Declares three enumerations with explicit integer values, so each member keeps a fixed numeric
''' code.
''' </summary>
Public Enum SessionStates
    online = 1
    locked = 2
    offline = 3
End Enum

Public Enum LockingAgendaType
    ''' <summary>
    ''' Numbering starts at zero here, unlike the other two enumerations.
    ''' </summary>
    Uhrada = 0
    PrijmovyDoklad = 1
    DokladyPolozky = 2
    Prijemky = 3
End Enum

Public Enum InterfaceTypes
    Standard = 1
    Server = 3
    StandardV9 = 102
    MobileApplication = 500
    MobileWarehouseSystem = 501
    Other = 1000
End Enum
