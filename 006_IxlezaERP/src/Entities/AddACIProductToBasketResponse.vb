' Carries the result of adding a product to a basket as one state code, numbered 1 to 7, where 1
' means success.
Namespace Entities
<Serializable>
Public Class AddACIProductToBasketResponse

    Public Property State As States

    Public Sub New(state As States)
        Me.State = state
    End Sub

    Public Enum States
        Success = 1
        WSDisabled = 2
        InvalidWSPassword = 3
        InvalidCustomerToken = 4
        ProductNotFound = 5
        InvalidAmount = 6
        CantAdd = 7
    End Enum
End Class
End Namespace
