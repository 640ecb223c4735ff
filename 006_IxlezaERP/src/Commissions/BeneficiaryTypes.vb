' Three beneficiary kinds numbered 1 to 3, so 0 matches none.
Namespace Commissions
Public Enum BeneficiaryTypes
    InternalDirect = 1
    InternalTeam = 2
    External = 3
End Enum
End Namespace
