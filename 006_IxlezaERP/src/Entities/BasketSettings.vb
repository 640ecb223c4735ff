' Serializable holder for the IDs of confirmed conditional basket items; the constructor stores
' the given list itself, not a copy.
Namespace Entities
<Serializable>
Public Class BasketSettings
    Public Property ConfirmedConditionalItemsIds As List(Of Integer)

    Sub New(confirmedConditionalItemsIds As List(Of Integer))
        Me.ConfirmedConditionalItemsIds = confirmedConditionalItemsIds
    End Sub

End Class
End Namespace
