Namespace Entities
''' <summary>
''' The named baskets of one customer (IConnector.GetBaskets / AddNewBasket / SetSelectedBasket / RemoveBasket).
''' </summary>
<Serializable()>
Public Class Baskets
    Public Property Items As List(Of BasketItem) = New List(Of BasketItem)
    Public Property SelectedBasketID As Integer = -1

    <Serializable()>
    Public Class BasketItem
        Public Property ID As Integer
        Public Property Name As String = ""
    End Class
End Class
End Namespace
