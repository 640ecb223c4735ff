' Serializable data carriers for prices, price surcharges and stock states; they hold values and
' compute nothing. Price and PriceWithSurcharges take the same eleven constructor arguments and
' store each per-piece amount twice, once in an Ancestor property and once in the matching own
' property. Both sets therefore start equal and can later be changed independently through their
' public setters. Net, VAT-inclusive and in-currency amounts are stored exactly as passed, with no
' check against VATRate or against each other. PriceWithSurcharges adds a list of PriceSurcharge
' entries, while StockState and StockStateWithDeliveryTimes group per-product lists of stock
' entries under a ProductID.
Namespace Entities.WcfApi

#Region " Price "

    ''' <summary>
    ''' Marked serializable so instances can go through runtime serialization; all members are
    ''' auto-implemented properties, so their values travel with the object.
    ''' </summary>
    <Serializable()> _
    Public Class Price

#Region " Properties "

        ''' <summary>
        ''' The class never looks this up or validates it, so any Integer, including 0 or a negative
        ''' number, is accepted.
        ''' </summary>
        Public Property ProductID As Integer

#Region " Buy Price "

        ''' <summary>
        ''' Einkaufspreis
        ''' </summary>
        Public Property BuyPrice As Double

#End Region

#Region " Common "

#Region " Without Currency "

        ''' <summary>
        ''' The Ancestor values receive the same constructor arguments as the own per-piece values
        ''' below. Nothing in the class keeps the two sets in sync afterwards, so setting
        ''' PerPieceRetail later leaves AncestorPerPieceRetail at its constructed value.
        ''' </summary>
        Public Property AncestorPerPieceRetail As Double
        Public Property AncestorPerPieceRetailWithVAT As Double
        Public Property AncestorPerPiecePurchase As Double
        Public Property AncestorPerPiecePurchaseWithVAT As Double

#End Region

#Region " With Currency "

        ''' <summary>
        ''' These are the in-currency counterparts of the Ancestor amounts, filled from the same
        ''' in-currency arguments as the own in-currency properties.
        ''' </summary>
        Public Property AncestorPerPieceRetailInCurrency As Double
        Public Property AncestorPerPieceRetailWithVATInCurrency As Double
        Public Property AncestorPerPiecePurchaseInCurrency As Double
        Public Property AncestorPerPiecePurchaseWithVATInCurrency As Double

#End Region

#End Region

#Region " Own "

#Region " Without Currency "

        ''' <summary>
        ''' Stückpreis Verkauf
        ''' </summary>
        Public Property PerPieceRetail As Double

        ''' <summary>
        ''' Stückpreis Verkauf mit Steuern
        ''' </summary>
        Public Property PerPieceRetailWithVAT As Double

        ''' <summary>
        ''' Stückpreis Einkauf
        ''' </summary>
        Public Property PerPiecePurchase As Double

        ''' <summary>
        ''' Stückpreis Einkauf brutto
        ''' </summary>
        Public Property PerPiecePurchaseWithVAT As Double

#End Region

#Region " With Currency "

        ''' <summary>
        ''' Rechnungspreis Verkauf
        ''' </summary>
        Public Property PerPieceRetailInCurrency As Double

        ''' <summary>
        ''' Rechnungspreis Verkauf mit Steuern
        ''' </summary>
        Public Property PerPieceRetailWithVATInCurrency As Double

        ''' <summary>
        ''' Rechnungspreis Einkauf
        ''' </summary>
        Public Property PerPiecePurchaseInCurrency As Double

        ''' <summary>
        ''' Rechnungspreis Einkauf brutto.
        ''' </summary>
        Public Property PerPiecePurchaseWithVATInCurrency As Double

#End Region

#End Region

#Region " Other "

        ''' <summary>
        ''' Stored as passed and not used to derive any WithVAT amount, so the class does not check
        ''' that PerPieceRetailWithVAT matches PerPieceRetail plus this rate's tax.
        ''' </summary>
        Public Property VATRate As Double

#End Region

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Each per-piece argument feeds two properties. For example, New(7, 10, 20, 24, 12, 14.4,
        ''' ...) yields AncestorPerPieceRetail = PerPieceRetail = 20 and
        ''' AncestorPerPiecePurchaseWithVAT = PerPiecePurchaseWithVAT = 14.4, while BuyPrice 10 is
        ''' stored only once.
        ''' </summary>
        Public Sub New(productID As Integer,
                       buyPrice As Double,
                       perPieceRetail As Double,
                       perPieceRetailWithVAT As Double,
                       perPiecePurchase As Double,
                       perPiecePurchaseWithVAT As Double,
                       perPieceRetailInCurrency As Double,
                       perPieceRetailWithVATInCurrency As Double,
                       perPiecePurchaseInCurrency As Double,
                       perPiecePurchaseWithVATInCurrency As Double,
                       vatRate As Double)

            Me.ProductID = productID

            ' Einkaufspreis
            Me.BuyPrice = buyPrice

            ' Common

            '  Without Currency
            Me.AncestorPerPieceRetail = perPieceRetail
            Me.AncestorPerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.AncestorPerPiecePurchase = perPiecePurchase
            Me.AncestorPerPiecePurchaseWithVAT = perPiecePurchaseWithVAT

            '  With Currency
            Me.AncestorPerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.AncestorPerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            ' Own

            '  Without Currency
            Me.PerPieceRetail = perPieceRetail
            ' The own block reuses the very arguments already given to the Ancestor block, which
            ' is what makes both sets identical right after construction.
            Me.PerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseWithVAT = perPiecePurchaseWithVAT

            '  With Currency
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            ' Other

            Me.VATRate = vatRate

        End Sub

#End Region

    End Class

#End Region

#Region " PriceWithSurcharges "

    ''' <summary>
    ''' Same price fields and constructor as Price, plus a Surcharges list. The two classes share no
    ''' base type, so a field added to one must be added to the other by hand, in both the
    ''' properties and the constructor.
    ''' </summary>
    <Serializable()> _
    Public Class PriceWithSurcharges

#Region " Properties "

        Public Property ProductID As Integer

#Region " Buy Price "

        ''' <summary>
        ''' Einkaufspreis
        ''' </summary>
        Public Property BuyPrice As Double

#End Region

#Region " Common "

#Region " Without Currency "

        Public Property AncestorPerPieceRetail As Double
        Public Property AncestorPerPieceRetailWithVAT As Double
        Public Property AncestorPerPiecePurchase As Double
        Public Property AncestorPerPiecePurchaseWithVAT As Double

#End Region

#Region " With Currency "

        Public Property AncestorPerPieceRetailInCurrency As Double
        Public Property AncestorPerPieceRetailWithVATInCurrency As Double
        Public Property AncestorPerPiecePurchaseInCurrency As Double
        Public Property AncestorPerPiecePurchaseWithVATInCurrency As Double

#End Region

#End Region

#Region " Own "

#Region " Without Currency "

        ''' <summary>
        ''' Stückpreis Verkauf
        ''' </summary>
        Public Property PerPieceRetail As Double

        ''' <summary>
        ''' Stückpreis Verkauf mit Steuern
        ''' </summary>
        Public Property PerPieceRetailWithVAT As Double

        ''' <summary>
        ''' Stückpreis Einkauf
        ''' </summary>
        Public Property PerPiecePurchase As Double

        ''' <summary>
        ''' Stückpreis Einkauf brutto
        ''' </summary>
        Public Property PerPiecePurchaseWithVAT As Double

#End Region

#Region " With Currency "

        ''' <summary>
        ''' Rechnungspreis Verkauf
        ''' </summary>
        Public Property PerPieceRetailInCurrency As Double

        ''' <summary>
        ''' Rechnungspreis Verkauf mit Steuern
        ''' </summary>
        Public Property PerPieceRetailWithVATInCurrency As Double

        ''' <summary>
        ''' Rechnungspreis Einkauf
        ''' </summary>
        Public Property PerPiecePurchaseInCurrency As Double

        ''' <summary>
        ''' Rechnungspreis Einkauf brutto.
        ''' </summary>
        Public Property PerPiecePurchaseWithVATInCurrency As Double

#End Region

#End Region

#Region " Other "

        Public Property VATRate As Double

#End Region

#Region " Surcharge "

        ''' <summary>
        ''' The constructor does not set this, so it stays Nothing until a caller assigns a list.
        ''' Code adding surcharges must create the list first, unlike StockState, whose constructor
        ''' creates its Stocks list.
        ''' </summary>
        Public Property Surcharges As List(Of PriceSurcharge)

#End Region

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Takes no surcharges; they are supplied afterwards through the Surcharges property.
        ''' </summary>
        Public Sub New(productID As Integer,
                       buyPrice As Double,
                       perPieceRetail As Double,
                       perPieceRetailWithVAT As Double,
                       perPiecePurchase As Double,
                       perPiecePurchaseWithVAT As Double,
                       perPieceRetailInCurrency As Double,
                       perPieceRetailWithVATInCurrency As Double,
                       perPiecePurchaseInCurrency As Double,
                       perPiecePurchaseWithVATInCurrency As Double,
                       vatRate As Double)

            Me.ProductID = productID

            ' Einkaufspreis
            Me.BuyPrice = buyPrice

            ' Common

            '  Without Currency
            Me.AncestorPerPieceRetail = perPieceRetail
            Me.AncestorPerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.AncestorPerPiecePurchase = perPiecePurchase
            Me.AncestorPerPiecePurchaseWithVAT = perPiecePurchaseWithVAT

            '  With Currency
            Me.AncestorPerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.AncestorPerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            ' Own

            '  Without Currency
            Me.PerPieceRetail = perPieceRetail
            Me.PerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseWithVAT = perPiecePurchaseWithVAT

            '  With Currency
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            ' Other

            Me.VATRate = vatRate

        End Sub

#End Region

    End Class

#End Region

#Region " PriceSurcharge "

    ''' <summary>
    ''' Holds one surcharge line: unit purchase amounts and their Total counterparts, each in four
    ''' variants (net, with VAT, in currency, and with VAT in currency).
    ''' </summary>
    <Serializable()> _
    Public Class PriceSurcharge

#Region " Properties "

        ''' <summary>
        ''' GroupCode and Name are stored as given, including Nothing or empty strings; nothing here
        ''' checks for uniqueness across a Surcharges list.
        ''' </summary>
        Public Property GroupCode As String
        Public Property Name As String

        Public Property PurchasePrice As Double
        ''' <summary>
        ''' The Total values are filled only by the ten-argument constructor; the six-argument one
        ''' leaves them at 0.
        ''' </summary>
        Public Property TotalPurchasePrice As Double

        Public Property PurchasePriceWithVAT As Double
        Public Property TotalPurchasePriceWithVAT As Double

        Public Property PurchasePriceInCurrency As Double
        Public Property TotalPurchasePriceInCurrency As Double

        Public Property PurchasePriceWithVATInCurrency As Double
        Public Property TotalPurchasePriceWithVATInCurrency As Double

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Sets only the unit amounts; every Total property keeps the Double default of 0. For
        ''' example, after New("A", "X", 5, 6, 5.5, 6.6), TotalPurchasePrice reads 0, not a value
        ''' derived from 5.
        ''' </summary>
        Public Sub New(groupCode As String,
                       name As String,
                       purchasePrice As Double,
                       purchasePriceWithVAT As Double,
                       purchasePriceInCurrency As Double,
                       purchasePriceWithVATInCurrency As Double)

            Me.GroupCode = groupCode
            Me.Name = name
            Me.PurchasePrice = purchasePrice
            Me.PurchasePriceWithVAT = purchasePriceWithVAT
            Me.PurchasePriceInCurrency = purchasePriceInCurrency
            Me.PurchasePriceWithVATInCurrency = purchasePriceWithVATInCurrency

        End Sub

        ''' <summary>
        ''' Unit and Total amounts are set independently and no quantity is passed. The Total values
        ''' are therefore not computed from the unit values and need not be any multiple of them.
        ''' </summary>
        Public Sub New(groupCode As String,
                       name As String,
                       purchasePrice As Double,
                       purchasePriceWithVAT As Double,
                       purchasePriceInCurrency As Double,
                       purchasePriceWithVATInCurrency As Double,
                       totalPurchasePrice As Double,
                       totalPurchasePriceWithVAT As Double,
                       totalPurchasePriceInCurrency As Double,
                       totalPurchasePriceWithVATInCurrency As Double)

            Me.GroupCode = groupCode
            Me.Name = name
            Me.PurchasePrice = purchasePrice
            Me.PurchasePriceWithVAT = purchasePriceWithVAT
            Me.PurchasePriceInCurrency = purchasePriceInCurrency
            Me.PurchasePriceWithVATInCurrency = purchasePriceWithVATInCurrency
            Me.TotalPurchasePrice = totalPurchasePrice
            Me.TotalPurchasePriceWithVAT = totalPurchasePriceWithVAT
            Me.TotalPurchasePriceInCurrency = totalPurchasePriceInCurrency
            Me.TotalPurchasePriceWithVATInCurrency = totalPurchasePriceWithVATInCurrency

        End Sub

#End Region

    End Class

#End Region

#Region " StockState "

    ''' <summary>
    ''' Groups the stock entries of one product. Stocks starts as an empty list, so callers can add
    ''' entries right after construction without first creating it.
    ''' </summary>
    <Serializable()> _
    Public Class StockState

#Region " Properties "

        Public Property ProductID As Integer
        ''' <summary>
        ''' The public setter allows the list to be replaced after construction, so the
        ''' non-empty-reference state from the constructor holds only until a caller assigns
        ''' something else.
        ''' </summary>
        Public Property Stocks As List(Of StockItem)

#End Region

#Region " Constructor "

        Public Sub New(productID As Integer)

            Me.ProductID = productID
            ' Created here so a fresh instance never has Stocks as Nothing; a product with no
            ' stock entries starts with an empty list.
            Me.Stocks = New List(Of StockItem)

        End Sub

#End Region

    End Class

#End Region

#Region " StockStateWithDeliveryTimes "

    ''' <summary>
    ''' Same shape as StockState but holding StockItemWithDeliveryTime entries; the two classes
    ''' share no base type.
    ''' </summary>
    <Serializable()> _
    Public Class StockStateWithDeliveryTimes

#Region " Properties "

        Public Property ProductID As Integer
        Public Property Stocks As List(Of StockItemWithDeliveryTime)

#End Region

#Region " Constructor "

        Public Sub New(productID As Integer)

            Me.ProductID = productID
            ' Initialized empty as in StockState, so a fresh instance can be filled at once.
            Me.Stocks = New List(Of StockItemWithDeliveryTime)

        End Sub

#End Region

    End Class

#End Region

End Namespace
