' Personal, Branch and Company are 1 to 3, so an unset value of 0 matches none.
Namespace CashDesk
Public Enum CashRegisterType
    Personal = 1
    Branch = 2
    Company = 3
End Enum
End Namespace
