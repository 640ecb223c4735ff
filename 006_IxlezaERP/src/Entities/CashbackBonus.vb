' Serializable record pairing a product ID with a price; its only constructor requires both.
Namespace Entities
<Serializable()>
Public Class CashbackBonus

    Public Property ProductID() As Integer
    Public Property Price() As Double

    Public Sub New(ByVal productID As Integer, ByVal price As Double)
        Me.ProductID = productID
        Me.Price = price
    End Sub

End Class
End Namespace
