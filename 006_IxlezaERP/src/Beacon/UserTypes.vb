' _NA at -1 lies outside the two user kinds, which are 1 and 2.
Namespace Beacon
Public Enum UserTypes
    _NA = -1
    StandartAppUser = 1
    ServerUser = 2
End Enum
End Namespace
