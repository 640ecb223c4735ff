' Whether a task runs once (0, the default) or repeatedly (1).
Namespace Processing.Scheduller
    Public Enum RepeatOptions
        once
        repated
    End Enum
End Namespace
