' Private event codes plus three small enums for handler state, handler mode and event recipients.
' Negative EventsPrivate values carry warning, error and text info. Positive values mark changes.
Namespace Beacon
Public Enum EventsPrivate
    _warning = -4
    _errinfo = -3
    _textinfo = -2
    _unknown = -1

    USER_MessageRead = 1


    ZmenaSkladu = 10
    ZmenaStrediska = 11
    ZmenaProvozovny = 12

    ''' <summary>
    ''' Each _woEvent value is 11000 plus its partner's value. For example, ZmenaSkladu is 10 and
    ''' ZmenaSkladu_woEvent is 11010.
    ''' </summary>
    ZmenaSkladu_woEvent = 11010
    ZmenaStrediska_woEvent = 11011
    ZmenaProvozovny_woEvent = 11012

    FavoritesChanged = 31

    '|----------changed object events
    SetChange_Provozovny = 1001
    SetChange_Strediska = 1002
    SetChange_Sklady = 1003
    TranslationChange = 1000009

    CurrentPartnerChange = 90010101

    UserSettingChanged = 50001

    ProjectTaskChanged = 60001
    ProjectEventchanged = 6002

End Enum

Public Enum SyseventsHandlerState
    NotInitialized = -1
    Stoped = 0
    Activated = 1
End Enum

Public Enum EventHandlerMode
    Immediate = 0
    LatencyBuffer = 1
End Enum

Public Enum EventReceiveType
    ForAllUsers = 1
    ForThisUser = 2
    NotForThisUser = 3
End Enum

End Namespace
