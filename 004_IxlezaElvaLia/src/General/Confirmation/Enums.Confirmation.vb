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

Namespace General.Confirmation
    ''' <summary>
    ''' What a confirmation is about.
    ''' </summary>
    Public Enum ConfirmationType
        DriveOrder = 1
        Voyage = 2
        VoyageTarget = 3
        VoyageItem = 4
        Document_Custom_Item = 5
        DocumentRelatedConfirmation = 6
    End Enum

    ''' <summary>
    ''' State of a confirmation.
    ''' </summary>
    Public Enum ConfirmationState
        Unknown = 0
        Create = 1
        Accepted = 2
        Rejected = 3
        Cancel = 4
        CompleteDelete = 5
    End Enum
End Namespace
