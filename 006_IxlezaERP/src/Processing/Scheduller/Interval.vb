' Scheduler interval unit; Minute = 0, so an unset field means minutes.
Namespace Processing.Scheduller
    Public Enum Interval
        Minute = 0
        Hour
    End Enum
End Namespace
