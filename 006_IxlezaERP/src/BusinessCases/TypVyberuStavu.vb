' Five members numbered 1 to 5, so a default value of 0 matches none.
Namespace BusinessCases
Public Enum TypVyberuStavu
    PouzePresnyStav = 1
    PrvniPred = 2
    PosledniPred = 3
    PrvniPo = 4
    PosledniPo = 5
End Enum
End Namespace
