''' <summary>
''' Each Status attribute assigns the code to a category, and RequestLimitExceeded also falls
''' under BadRequest.
''' </summary>
Public Enum ResponseStatus
    ''' <summary>
    ''' Requested action has been completed successfully
    ''' </summary>
    <Status(ResponseStatusCategory.OK)> OK = 0

    ''' <summary>
    ''' Bad request
    ''' </summary>
    <Status(ResponseStatusCategory.BadRequest)> BadRequest = 1

    ''' <summary>
    ''' The request is not properly authenticated
    ''' </summary>
    <Status(ResponseStatusCategory.Unauthenticated)> Unauthenticated = 2

    ''' <summary>
    ''' Request is not permitted with current credentials
    ''' </summary>
    <Status(ResponseStatusCategory.Forbidden)> Forbidden = 3

    ''' <summary>
    ''' Error occured during request processing
    ''' </summary>
    <Status(ResponseStatusCategory.ProcessingError)> ProcessingError = 4

    <Status(ResponseStatusCategory.NotImplemented)> NotImplemented = 5

    <Status(ResponseStatusCategory.BadRequest)> RequestLimitExceeded = 1000
    ''' <summary>
    ''' Has no Status attribute, so no category is assigned to it here.
    ''' </summary>
    CommunicationError = 1001
End Enum


Public Enum ResponseStatusCategory
    ''' <summary>
    ''' Values 200, 400, 401, 403, 500 and 501 match the HTTP status codes of the same name.
    ''' </summary>
    OK = 200
    BadRequest = 400
    Unauthenticated = 401
    Forbidden = 403
    ProcessingError = 500
    NotImplemented = 501
    Unknown = 1000
End Enum
