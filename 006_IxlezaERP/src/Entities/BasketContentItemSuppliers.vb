Namespace Entities

    ''' <summary>
    ''' Prvek v košíku
    ''' </summary>
    Public Class BasketContentItemSuppliers

        ''' <summary>
        ''' Only product and quantity. The amount is stored as given, with no minimum-order
        ''' adjustment.
        ''' </summary>
        Public Sub New(productID As Integer, amount As Double)
            Me.ProductID = productID
            Me.Amount = amount
        End Sub

        Public Property ProductID As Integer


        ''' <summary>
        ''' O kolik kusů tohoto zboží usilujeme
        ''' </summary>
        Public Property Amount As Double

    End Class

End Namespace
