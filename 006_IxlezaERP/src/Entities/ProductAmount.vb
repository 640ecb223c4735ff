' Serializable record of a product ID, a Double amount and whether it was bought with points, all
' set by the only constructor.
Namespace Entities
<Serializable()>
Public Class ProductAmount

    Public Property ID() As Integer
    Public Property Amount() As Double
    Public Property IsPurchasedWithPoints() As Boolean

    Public Sub New(ByVal id As Integer, ByVal amount As Double, ByVal isPurchasedWithPoints As Boolean)
        Me.ID = id
        Me.Amount = amount
        Me.IsPurchasedWithPoints = isPurchasedWithPoints
    End Sub

End Class
End Namespace
