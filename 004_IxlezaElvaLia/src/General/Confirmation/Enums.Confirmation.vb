Namespace General.Confirmation
    ''' <summary>
    ''' Outcome of a method, carried by ResponseStatus. Success is the same as OK.
    ''' </summary>
    Public Enum MethodResponseStatus
        _NA = -1
        OK = 0
        Success = OK
        BadRequest = 1
        NotFound = 2
        SaveFailure = 3
        ModificationFailure = 4
        StatusWillNotChanged = 5
        ExecutionError = 6
        SQLError = 7
        NonResponse = 8
        UnexpectedFailure = 9
        UnknownError = 10
        OutOfDefinedRange404 = 11
    End Enum
End Namespace
