' Standard is -1, so an unset value of 0 matches no member.
Namespace Accounting
Public Enum TypOperace
    Standard = -1
    UzaverkoveOperace_1 = 1
    UzaverkoveOperace_2 = 2
    UzaverkoveOperace_3 = 3
    UzaverkoveOperace_4 = 4
    UzaverkoveOperace_5 = 5
    UzaverkoveOperace_6 = 6
End Enum
End Namespace
