' Impact scale from low = 1 to critical = 5; _NA = -1 means unset.
Namespace Processing
    Public Enum PerformanceImpact
        _NA = -1
        low = 1
        mid = 2
        high = 3
        veryhigh = 4
        critical = 5
    End Enum


End Namespace
