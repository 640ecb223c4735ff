' Pairs basket content with a state code; 1 means success, and 2 to 8 report service, password,
' credential, customer status, unspecified or blocked-IP failures.
Namespace Entities
<Serializable>
Public Class GetBasketAndRemoveItsContentResponse

    Public Property BasketContent As BasketContent
    Public Property State As States

    Public Sub New(basketContent As BasketContent, state As States)
        Me.BasketContent = basketContent
        Me.State = state
    End Sub

    Public Enum States
        Success = 1
        WSDisabled = 2
        InvalidWSPassword = 3
        InvalidCustomerCredentials = 4
        CustomerBlocked = 5
        CustomerArchived = 6
        UnspecifiedError = 7
        BlockedIP = 8
    End Enum
End Class
End Namespace
