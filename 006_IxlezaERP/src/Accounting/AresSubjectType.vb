' Subject type codes run from 101 to 424. NoTypInfo at -1 stands for no type.
Namespace Accounting
Public Enum AresSubjectType
    NoTypInfo = -1
    FyzickaOsobaNazapsanavOR = 101
    FyzickaOsobaPodnikajiciDleJinychZakonu = 105
    SpolecnostsRucenimOmezenym = 112
    AkciovaSpolecnost = 121
    Zahranicni = 424
End Enum
End Namespace
