' neni_ is 0, so a value that was never set reads as neni_, not MD.
Namespace Accounting
Public Enum StranaUctu
    neni_ = 0 'neni
    MD = 1
    DL = 2 'DAL
End Enum
End Namespace
