' Defines the data-contract shapes a web service uses to send price data: a Price that owns a list
' of Surcharge items. Each class has a parameterless constructor, a constructor taking a few
' values, and a constructor that copies fields from the matching Ixleza.ERP.Entities type. The
' Price copy constructor converts each entity surcharge through the Surcharge copy constructor.
' Ancestor properties are filled from the same source per-piece values as the current ones, so a
' freshly converted Price starts with both sets equal.
Imports System.Runtime.Serialization

Namespace Entities.WS
    ''' <summary>
    ''' The contract name fixes the serialized type name as Price whatever the CLR namespace is.
    ''' Members without a Name keep their property names on the wire, so renaming a property changes
    ''' the contract.
    ''' </summary>
    <DataContract(Name:="Price")>
    Public Class Price
        <DataMember()>
        Public Property ProductID As Integer
        <DataMember()>
        Public Property BuyPrice As Double
        <DataMember()>
        Public Property AncestorPerPieceRetail As Double
        <DataMember()>
        Public Property AncestorPerPieceRetailWithVAT As Double
        <DataMember()>
        Public Property AncestorPerPiecePurchase As Double
        <DataMember()>
        Public Property AncestorPerPiecePurchaseWithVAT As Double
        <DataMember()>
        Public Property AncestorPerPieceRetailInCurrency As Double
        <DataMember()>
        Public Property AncestorPerPieceRetailWithVATInCurrency As Double
        <DataMember()>
        Public Property AncestorPerPiecePurchaseInCurrency As Double
        <DataMember()>
        Public Property AncestorPerPiecePurchaseWithVATInCurrency As Double

        <DataMember()>
        Public Property PerPieceRetail As Double
        <DataMember()>
        Public Property PerPieceRetailWithVAT As Double
        <DataMember()>
        Public Property PerPiecePurchase As Double
        <DataMember()>
        Public Property PerPiecePurchaseWithVAT As Double
        <DataMember()>
        Public Property PerPieceRetailInCurrency As Double
        <DataMember()>
        Public Property PerPieceRetailWithVATInCurrency As Double
        <DataMember()>
        Public Property PerPiecePurchaseInCurrency As Double
        <DataMember()>
        Public Property PerPiecePurchaseWithVATInCurrency As Double
        ''' <summary>
        ''' No constructor here sets the totals or discount fields, so they stay at zero unless a
        ''' caller assigns them.
        ''' </summary>
        <DataMember()>
        Public Property TotalRetail As Double
        <DataMember()>
        Public Property TotalRetailWithVAT As Double
        <DataMember()>
        Public Property TotalPurchase As Double
        <DataMember()>
        Public Property TotalPurchaseWithVAT As Double
        <DataMember()>
        Public Property TotalSurcharges As Double
        <DataMember()>
        Public Property TotalSurchargesWithVAT As Double
        <DataMember()>
        Public Property TotalSurchargesInCurrency As Double
        <DataMember()>
        Public Property TotalSurchargesWithVATInCurrency As Double
        <DataMember()>
        Public Property AncestorTotalDiscount As Double
        <DataMember()>
        Public Property TotalDiscount As Double
        <DataMember()>
        Public Property AncestorTotalDiscountInCurrency As Double
        <DataMember()>
        Public Property TotalDiscountInCurrency As Double
        <DataMember()>
        Public Property AncestorTotalDiscountInPercent As Double
        <DataMember()>
        Public Property TotalDiscountInPercent As Double

        <DataMember()>
        Public Property CurrencyID As Integer
        <DataMember()>
        Public Property CurrencyCode As String
        <DataMember()>
        Public Property CurrencyIDInCurrency As Integer
        <DataMember()>
        Public Property CurrencyCodeInCurrency As String
        <DataMember()>
        Public Property VATRate As Double
        <DataMember()>
        Public Property IsPriceAction As Boolean
        ''' <summary>
        ''' Every constructor creates this list, so callers can add to it without a null check.
        ''' DataContractSerializer does not run constructors, so after deserialization it holds
        ''' whatever the message carried.
        ''' </summary>
        <DataMember()>
        Public Property Surcharges As List(Of Surcharge)

        Public Sub New()
            Surcharges = New List(Of Surcharge)
        End Sub

        ''' <summary>
        ''' Only the purchase totals and currency code are set. Per-piece values, VAT rate and IDs
        ''' keep their defaults of zero or Nothing.
        ''' </summary>
        Public Sub New(totalPurchase As Double, totalPurchaseWithVAT As Double, currencyCode As String)
            Surcharges = New List(Of Surcharge)
            Me.TotalPurchase = totalPurchase
            Me.TotalPurchaseWithVAT = totalPurchaseWithVAT
            Me.CurrencyCode = currencyCode
            Surcharges = New List(Of Surcharge)
        End Sub

        Public Sub New(price As Ixleza.ERP.Entities.Price)
            Surcharges = New List(Of Surcharge)
            ' A Nothing source yields an instance with zeroed values and an empty surcharge list
            ' rather than an exception.
            If price Is Nothing Then Return
            ProductID = price.ProductID
            BuyPrice = price.BuyPrice
            ' Ancestor values take the source's current per-piece values, the same ones copied to
            ' the PerPiece properties below. For example, a source PerPieceRetail of 10 gives 10
            ' in both AncestorPerPieceRetail and PerPieceRetail.
            AncestorPerPieceRetail = price.PerPieceRetail
            AncestorPerPieceRetailWithVAT = price.PerPieceRetailWithVAT
            AncestorPerPiecePurchase = price.PerPiecePurchase
            AncestorPerPiecePurchaseWithVAT = price.PerPiecePurchaseWithVAT
            AncestorPerPieceRetailInCurrency = price.PerPieceRetailInCurrency
            AncestorPerPieceRetailWithVATInCurrency = price.PerPieceRetailWithVATInCurrency
            AncestorPerPiecePurchaseInCurrency = price.PerPiecePurchaseInCurrency
            AncestorPerPiecePurchaseWithVATInCurrency = price.PerPiecePurchaseWithVATInCurrency

            PerPieceRetail = price.PerPieceRetail
            PerPieceRetailWithVAT = price.PerPieceRetailWithVAT
            PerPiecePurchase = price.PerPiecePurchase
            PerPiecePurchaseWithVAT = price.PerPiecePurchaseWithVAT
            PerPieceRetailInCurrency = price.PerPieceRetailInCurrency
            PerPieceRetailWithVATInCurrency = price.PerPieceRetailWithVATInCurrency
            PerPiecePurchaseInCurrency = price.PerPiecePurchaseInCurrency
            PerPiecePurchaseWithVATInCurrency = price.PerPiecePurchaseWithVATInCurrency
            CurrencyID = price.CurrencyID
            CurrencyCode = price.CurrencyCode
            CurrencyIDInCurrency = price.CurrencyIDInCurrency
            CurrencyCodeInCurrency = price.CurrencyCodeInCurrency
            VATRate = price.VATRate
            IsPriceAction = price.IsPriceAction
            ' Each source surcharge becomes a new service Surcharge, so the list holds no entity
            ' objects. Select throws if price.Surcharges is Nothing, so the source must carry a
            ' list, even an empty one.
            Surcharges = price.Surcharges.Select(Function(x) New Surcharge(x)).ToList()
        End Sub

    End Class

    ''' <summary>
    ''' Holds one named surcharge with its purchase price with and without VAT, plus the in-currency
    ''' variants.
    ''' </summary>
    <DataContract(Name:="Surcharge")>
    Public Class Surcharge
        <DataMember()>
        Public Property GroupCode As String
        <DataMember()>
        Public Property Name As String
        <DataMember()>
        Public Property PurchasePrice As Double
        <DataMember()>
        Public Property PurchasePriceWithVAT As Double
        <DataMember()>
        Public Property PurchasePriceInCurrency As Double
        <DataMember()>
        Public Property PurchasePriceWithVATInCurrency As Double

        Public Sub New()
            ' Подразбиране
        End Sub

        ''' <summary>
        ''' GroupCode, Name and the in-currency amounts keep their defaults.
        ''' </summary>
        Public Sub New(purchasePrice As Double, purchasePriceWithVAT As Double)
            Me.PurchasePrice = purchasePrice
            Me.PurchasePriceWithVAT = purchasePriceWithVAT
        End Sub

        ''' <summary>
        ''' There is no null check, so passing Nothing throws a NullReferenceException on the first
        ''' field access. Otherwise all six fields are copied one to one.
        ''' </summary>
        Public Sub New(surcharge As Ixleza.ERP.Entities.Surcharge)
            Me.GroupCode = surcharge.GroupCode
            Me.Name = surcharge.Name
            Me.PurchasePrice = surcharge.PurchasePrice
            Me.PurchasePriceWithVAT = surcharge.PurchasePriceWithVAT
            Me.PurchasePriceInCurrency = surcharge.PurchasePriceInCurrency
            Me.PurchasePriceWithVATInCurrency = surcharge.PurchasePriceWithVATInCurrency
        End Sub
    End Class
End Namespace
