Namespace Entities.WcfApi

    ''' <summary>
    ''' položka ve skladu - id produktu a jeho dostupné množství
    ''' </summary>
    <Serializable>
    Public Class StockItem
        Public Property ID As Integer
        Public Property Amount As Double

        ''' <summary>
        ''' There is no parameterless constructor, so every stock entry is created with both its
        ''' product ID and amount given.
        ''' </summary>
        Sub New(id As Integer, amount As Double)
            Me.ID = id
            Me.Amount = amount
        End Sub

    End Class

    ''' <summary>
    ''' položka ve skladu - id produktu a jeho dostupné množství
    ''' </summary>
    <Serializable>
    Public Class StockItemWithDeliveryTime

        Public Property ID As Integer
        Public Property Amount As Double
        ''' <summary>
        ''' The delivery time is plain text and is stored exactly as passed; Nothing is not
        ''' replaced.
        ''' </summary>
        Public Property DeliveryTime As String

        Sub New(id As Integer, amount As Double, deliveryTime As String)
            Me.ID = id
            Me.Amount = amount
            Me.DeliveryTime = deliveryTime
        End Sub

    End Class

    ''' <summary>
    ''' vrací ceny a sklady pro požadovaný produkt
    ''' </summary>
    ''' <remarks>na WCF se zasílají pouze datové třídy - postrádá metody, vazby na další třídy rozsahu existujících entit</remarks>
    <Serializable>
    Public Class PriceAndStockState
        ''' <summary>
        ''' Stocks starts as an empty list so callers can add entries without a null check. Price
        ''' stays Nothing until it is assigned.
        ''' </summary>
        Sub New(productID As Integer)

            Me.ProductID = productID
            Me.Stocks = New List(Of StockItem)
        End Sub
        Public Property ProductID As Integer

        ''' <summary>
        ''' cena, kterou chce pro daný produkt klient
        ''' </summary>
        Public Property Price As Price

        Public Property Stocks As List(Of StockItem)

    End Class

    <Serializable>
    Public Class PriceAndStockStateWithDeliveryTimes

        ''' <summary>
        ''' Stocks starts empty and Price stays Nothing, as in PriceAndStockState.
        ''' </summary>
        Sub New(productID As Integer)
            Me.ProductID = productID
            Me.Stocks = New List(Of StockItemWithDeliveryTime)
        End Sub

        ''' <summary>
        ''' Product addressation identifier
        ''' </summary>
        Public Property ProductID As Integer

        ''' <summary>
        ''' cena, kterou chce pro daný produkt klient
        ''' </summary>
        Public Property Price As Price

        ''' <summary>
        ''' Stock items state
        ''' </summary>
        Public Property Stocks As List(Of StockItemWithDeliveryTime)

    End Class


    <Serializable>
    Public Class PriceAndStockStateWithDeliveryTimes2

        ''' <summary>
        ''' Both lists start empty, so a product with no surcharges or stock is sent with empty
        ''' lists rather than Nothing unless they are replaced.
        ''' </summary>
        Sub New(productID As Integer)
            Me.ProductID = productID
            Me.Surcharges = New List(Of Surcharge)
            Me.Stocks = New List(Of StockItemWithDeliveryTime)
        End Sub

        ''' <summary>
        ''' Product addressation identifier
        ''' </summary>
        Public Property ProductID As Integer

        ''' <summary>
        ''' cena, kterou chce pro daný produkt klient
        ''' </summary>
        Public Property Price As Price

        ''' <summary>
        ''' Product prices surcharges, debits and discounts
        ''' </summary>
        Public Property Surcharges As List(Of Surcharge)

        ''' <summary>
        ''' Stock items state
        ''' </summary>
        Public Property Stocks As List(Of StockItemWithDeliveryTime)

    End Class


End Namespace
