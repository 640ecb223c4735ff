' isOut is 0, so a value that was never set reads as isOut.
Namespace Beacon
Public Enum ConnectedUserState
    _NA = -1
    isActive = 1
    isOut = 0
End Enum
End Namespace
