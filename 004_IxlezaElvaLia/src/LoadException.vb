''' <summary>
''' Values 1, 5 and 9 leave gaps. 0 is not a member, so a defaulted value names no failure.
''' </summary>
Public Enum LoadException
    RecordNotFound = 1
    LoadFailed = 5
    AccessDenied = 9
End Enum
