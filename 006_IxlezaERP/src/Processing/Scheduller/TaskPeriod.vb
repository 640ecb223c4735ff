' Scheduler period from Day = 1 to Year = 4; _NA = -1 means unset.
Namespace Processing.Scheduller
    Public Enum TaskPeriod
        _NA = -1
        Day = 1
        Week = 2
        Month = 3
        Year = 4
    End Enum
End Namespace
