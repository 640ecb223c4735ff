' Week filter: every week is 0 and the default, the first week only is 1, and all but the first
' week is 2.
Namespace Processing.Scheduller
    Public Enum WeekInYearOptions
        EveryWeek = 0
        FirstWeekOnly
        ExceptFirstWeek
    End Enum
End Namespace
