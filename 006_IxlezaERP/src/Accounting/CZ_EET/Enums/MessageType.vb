' INFO is 1 and ERR is 2. The brackets around ERR leave its name as plain ERR.
Namespace Accounting.CZ_EET.Enums
Public Enum MessageType
    INFO = 1
    [ERR] = 2
End Enum
End Namespace
