''' <summary>
''' Values 1, 5 and 9 leave gaps. 0 is not a member, so a defaulted value names no failure.
''' </summary>
Public Enum LoadException
    RecordNotFound = 1
    LoadFailed = 5
    AccessDenied = 9
    ENTNotFound = RecordNotFound
End Enum

''' <summary>
''' Thrown when a record cannot be loaded; Reason says why.
''' </summary>
Public Class NxLoadException
    Inherits Exception
    Public ReadOnly Property Reason As LoadException
    Public Sub New(Reason As LoadException)
        MyBase.New(Reason.ToString)
        _Reason = Reason
    End Sub
End Class
