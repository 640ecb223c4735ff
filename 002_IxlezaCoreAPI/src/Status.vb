' Maps between the detailed ResponseStatus values and the coarser ResponseStatusCategory groups,
' and lets fields be tagged with a category through StatusAttribute. The two functions are not
' exact inverses, so a round trip can change the value.
Imports System
Imports System.Reflection

<AttributeUsage(AttributeTargets.Field)>
Public Class StatusAttribute
    Inherits Attribute

    ''' <summary>
    ''' Set once by the constructor and read-only afterwards.
    ''' </summary>
    Public ReadOnly Property Category As ResponseStatusCategory

    Public Sub New(Category As ResponseStatusCategory)
        Me.Category = Category
    End Sub

End Class

Public Module Extensions

    Public Function ToResponseStatus(Value As ResponseStatusCategory) As ResponseStatus
        Select Case Value
            Case ResponseStatusCategory.OK : Return ResponseStatus.OK
            Case ResponseStatusCategory.BadRequest : Return ResponseStatus.BadRequest
            Case ResponseStatusCategory.Unauthenticated : Return ResponseStatus.Unauthenticated
            Case ResponseStatusCategory.Forbidden : Return ResponseStatus.Forbidden
            Case ResponseStatusCategory.ProcessingError : Return ResponseStatus.ProcessingError
            Case ResponseStatusCategory.NotImplemented : Return ResponseStatus.NotImplemented

            ' Unknown and any unlisted category both fall back to BadRequest. For example, Unknown
            ' becomes BadRequest and then maps back to BadRequest, not Unknown.
            Case ResponseStatusCategory.Unknown : Return ResponseStatus.BadRequest
            Case Else : Return ResponseStatus.BadRequest
        End Select
    End Function

    Public Function ToResponseStatusCategory(Value As ResponseStatus) As ResponseStatusCategory
        Select Case Value
            Case ResponseStatus.OK : Return ResponseStatusCategory.OK
            Case ResponseStatus.BadRequest : Return ResponseStatusCategory.BadRequest
            Case ResponseStatus.Unauthenticated : Return ResponseStatusCategory.Unauthenticated
            Case ResponseStatus.Forbidden : Return ResponseStatusCategory.Forbidden
            Case ResponseStatus.ProcessingError : Return ResponseStatusCategory.ProcessingError
            Case ResponseStatus.NotImplemented : Return ResponseStatusCategory.NotImplemented
            ' RequestLimitExceeded becomes Forbidden, which maps back to Forbidden, so the limit
            ' detail is lost.
            Case ResponseStatus.RequestLimitExceeded : Return ResponseStatusCategory.Forbidden

            ' Any status without its own case, including numeric values not named in the enum,
            ' yields Unknown.
            Case Else : Return ResponseStatusCategory.Unknown
        End Select
    End Function
End Module
