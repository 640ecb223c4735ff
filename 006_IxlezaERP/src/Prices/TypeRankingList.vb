' Ranking list source; Tyre24 = 1 is the only real member, and _NA = -1 means unset.
Namespace Prices
    Public Enum TypeRankingList
        _NA = -1
        Tyre24 = 1
    End Enum
End Namespace
