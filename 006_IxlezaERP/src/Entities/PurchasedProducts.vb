' Wraps a list of purchased product lines.
Namespace Entities
Public Class PurchasedProducts

#Region "Properties"

    Public Property Items As List(Of PurchasedProductItem)

#End Region

#Region "Ctor"

    Public Sub New()
        ' A new instance starts with an empty list, so callers can add items at once.
        Items = New List(Of PurchasedProductItem)
    End Sub

#End Region

End Class
End Namespace
