' Holds one product's price snapshot as plain numbers: per-piece retail and purchase values with
' and without VAT, each in a base and a second currency, plus totals and a list of surcharges. A
' parallel "Ancestor" set of the same per-piece values sits beside the current set. Most
' constructors copy the same inputs into both sets, so the two start equal and differ only once a
' caller assigns one side. Read-only getters derive discounts by subtracting retail from purchase
' within each set, and sum the surcharge list; nothing is cached, so every read recomputes from
' the current property values. Every constructor creates an empty surcharge list before any getter
' can run.
Namespace Entities

    ''' <summary>
    ''' Marks the class for .NET runtime serialization, so only the auto-property backing fields are
    ''' stored. Computed getters such as the discount and surcharge totals are rebuilt from those
    ''' fields after deserialization. The Surcharge instances in the list are serialized with it,
    ''' which requires that type to be serializable too.
    ''' </summary>
    <Serializable()>
    Public Class Price

#Region " Properties "

        Public Property ProductID As Integer

        ''' <summary>
        ''' Set only by the four constructors that take both a product ID and a buy price. No getter
        ''' in this class reads it, so it feeds into no discount or surcharge figure.
        ''' </summary>
        Public Property BuyPrice As Double

        ''' <summary>
        ''' First of the ancestor per-piece values. The ancestor discount getters read only the
        ''' plain and InCurrency retail and purchase members of this set, never the WithVAT ones.
        ''' Constructors that take a single set of per-piece values copy the same numbers here, so
        ''' ancestor and current discounts match until one side is reassigned.
        ''' </summary>
        Public Property AncestorPerPieceRetail As Double

        Public Property AncestorPerPieceRetailWithVAT As Double

        Public Property AncestorPerPiecePurchase As Double

        Public Property AncestorPerPiecePurchaseWithVAT As Double

        Public Property AncestorPerPieceRetailInCurrency As Double

        Public Property AncestorPerPieceRetailWithVATInCurrency As Double

        Public Property AncestorPerPiecePurchaseInCurrency As Double

        Public Property AncestorPerPiecePurchaseWithVATInCurrency As Double

        ''' <summary>
        ''' Filled only by the fourteen-argument constructor that takes ancestor totals in currency.
        ''' Every other constructor leaves it and AncestorTotalPurchaseWithVAT at 0.
        ''' </summary>
        Public Property AncestorTotalPurchase As Double

        Public Property AncestorTotalPurchaseWithVAT As Double

        ''' <summary>
        ''' Current per-piece values. TotalDiscount, TotalDiscountInCurrency and
        ''' TotalDiscountInPercent read the plain and InCurrency retail and purchase members, while
        ''' the WithVAT members are only stored and returned.
        ''' </summary>
        Public Property PerPieceRetail As Double

        Public Property PerPieceRetailWithVAT As Double

        Public Property PerPiecePurchase As Double

        Public Property PerPiecePurchaseWithVAT As Double

        Public Property PerPieceRetailInCurrency As Double

        Public Property PerPieceRetailWithVATInCurrency As Double

        Public Property PerPiecePurchaseInCurrency As Double

        Public Property PerPiecePurchaseWithVATInCurrency As Double

        ''' <summary>
        ''' No constructor assigns TotalRetail or TotalRetailWithVAT, so both stay 0 unless a caller
        ''' sets them through the property.
        ''' </summary>
        Public Property TotalRetail As Double

        Public Property TotalRetailWithVAT As Double

        ''' <summary>
        ''' Assigned only by the four constructors whose first arguments are totals or per-piece
        ''' values ending in totals. The other constructors leave it at 0, and nothing in this class
        ''' derives it from per-piece values.
        ''' </summary>
        Public Property TotalPurchase As Double

        Public Property TotalPurchaseWithVAT As Double

        ''' <summary>
        ''' Sums TotalPurchasePrice over the surcharge list on every read. A Nothing list and an
        ''' empty list both give 0; two surcharges of 5.5 and 4.5 give 10.
        ''' </summary>
        Public ReadOnly Property TotalSurcharges As Double
            Get
                Dim c As Double = 0
                If Surcharges IsNot Nothing Then
                    For Each s As Surcharge In Surcharges
                        c += s.TotalPurchasePrice
                    Next
                End If
                Return c
            End Get
        End Property

        ''' <summary>
        ''' Same summation as TotalSurcharges but over TotalPurchasePriceWithVAT. The four surcharge
        ''' getters differ only in which Surcharge member they add, so a change to one usually
        ''' belongs in all four.
        ''' </summary>
        Public ReadOnly Property TotalSurchargesWithVAT As Double
            Get
                Dim c As Double = 0
                If Surcharges IsNot Nothing Then
                    For Each s As Surcharge In Surcharges
                        c += s.TotalPurchasePriceWithVAT
                    Next
                End If
                Return c
            End Get
        End Property

        ''' <summary>
        ''' Adds the surcharges' in-currency values as they are; no exchange rate is applied here,
        ''' so the result is only as consistent as the values each Surcharge holds.
        ''' </summary>
        Public ReadOnly Property TotalSurchargesInCurrency As Double
            Get
                Dim c As Double = 0
                If Surcharges IsNot Nothing Then
                    For Each s As Surcharge In Surcharges
                        c += s.TotalPurchasePriceInCurrency
                    Next
                End If
                Return c
            End Get
        End Property

        ''' <summary>
        ''' In-currency, VAT-inclusive variant of the same loop; it returns 0 for a Nothing or empty
        ''' list, like its siblings.
        ''' </summary>
        Public ReadOnly Property TotalSurchargesWithVATInCurrency As Double
            Get
                Dim c As Double = 0
                If Surcharges IsNot Nothing Then
                    For Each s As Surcharge In Surcharges
                        c += s.TotalPurchasePriceWithVATInCurrency
                    Next
                End If
                Return c
            End Get
        End Property

        ''' <summary>
        ''' Despite the name, this is a per-piece difference, not multiplied by any quantity, taken
        ''' as purchase minus retail. With AncestorPerPiecePurchase 80 and AncestorPerPieceRetail
        ''' 100 it returns -20. It is positive only when purchase exceeds retail.
        ''' </summary>
        Public ReadOnly Property AncestorTotalDiscount As Double
            Get
                Return AncestorPerPiecePurchase - AncestorPerPieceRetail
            End Get
        End Property

        ''' <summary>
        ''' Same subtraction on the current per-piece set. For objects built by a constructor that
        ''' copies one set of values into both, it equals AncestorTotalDiscount until either set is
        ''' reassigned.
        ''' </summary>
        Public ReadOnly Property TotalDiscount As Double
            Get
                Return PerPiecePurchase - PerPieceRetail
            End Get
        End Property

        ''' <summary>
        ''' In-currency counterpart of AncestorTotalDiscount. It uses only the InCurrency members
        ''' and never converts through ExRate.
        ''' </summary>
        Public ReadOnly Property AncestorTotalDiscountInCurrency As Double
            Get
                Return AncestorPerPiecePurchaseInCurrency - AncestorPerPieceRetailInCurrency
            End Get
        End Property

        ''' <summary>
        ''' In-currency counterpart of TotalDiscount, read from the current InCurrency retail and
        ''' purchase values only.
        ''' </summary>
        Public ReadOnly Property TotalDiscountInCurrency As Double
            Get
                Return PerPiecePurchaseInCurrency - PerPieceRetailInCurrency
            End Get
        End Property

        ''' <summary>
        ''' Computes retail minus purchase over retail, times 100, then rounds to one decimal with
        ''' Math.Round's default midpoint-to-even rule. Retail 120 and purchase 100 give 20 / 120 *
        ''' 100 = 16.666..., which becomes 16.7. Zero, negative or NaN retail fails the &gt; 0 test
        ''' and returns 0, which also rules out dividing by zero.
        ''' </summary>
        Public ReadOnly Property AncestorTotalDiscountInPercent As Double
            Get
                Dim p As Double = 0
                If AncestorPerPieceRetail > 0 Then
                    p = (AncestorPerPieceRetail - AncestorPerPiecePurchase) / AncestorPerPieceRetail * 100
                    ' Retail is known to be positive here, so NaN can come only from the other
                    ' operands. Examples are a NaN purchase value, or an infinite retail (infinity
                    ' divided by infinity). Such a result is reported as 0 rather than propagated.
                    If Double.IsNaN(p) Then p = 0
                End If
                Return Math.Round(p, 1)
            End Get
        End Property

        ''' <summary>
        ''' Same calculation on the current set. Retail 50 and purchase 45 give 5 / 50 * 100 = 10.0;
        ''' retail 0 returns 0 without dividing.
        ''' </summary>
        Public ReadOnly Property TotalDiscountInPercent As Double
            Get
                Dim p As Double = 0
                If PerPieceRetail > 0 Then
                    p = (PerPieceRetail - PerPiecePurchase) / PerPieceRetail * 100
                    If Double.IsNaN(p) Then p = 0
                End If
                Return Math.Round(p, 1)
            End Get
        End Property

        ''' <summary>
        ''' CurrencyID, CurrencyIDInCurrency and CurrencyCodeInCurrency are set only by the three
        ''' constructors ending with vatRate and isPriceAction. CurrencyCode is also set by the four
        ''' constructors taking a currency code as their last argument, and is Nothing after the
        ''' others.
        ''' </summary>
        Public Property CurrencyID As Integer

        Public Property CurrencyCode As String

        Public Property CurrencyIDInCurrency As Integer

        Public Property CurrencyCodeInCurrency As String

        ''' <summary>
        ''' Stored exactly as passed in. No member of this class applies it, so the WithVAT values
        ''' are never recomputed from the rate and can disagree with it if a caller changes one
        ''' without the other.
        ''' </summary>
        Public Property VATRate As Double

        ''' <summary>
        ''' Only the twenty-argument constructor assigns it. No conversion here uses it, so
        ''' InCurrency values are never derived from base values or the reverse.
        ''' </summary>
        Public Property ExRate As Double

        ''' <summary>
        ''' Set only by the three constructors that take isPriceAction, otherwise False; no getter
        ''' in this class reads it.
        ''' </summary>
        Public Property IsPriceAction As Boolean

        ''' <summary>
        ''' Publicly settable, so a caller can replace the list or set it to Nothing. Each surcharge
        ''' getter checks for Nothing before iterating.
        ''' </summary>
        Public Property Surcharges As List(Of Surcharge)

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Leaves every number at 0 and every string at Nothing, creating only the surcharge list.
        ''' All discount getters therefore return 0, and the percent getters return 0 through the
        ''' retail &gt; 0 test.
        ''' </summary>
        Public Sub New()
            Surcharges = New List(Of Surcharge)
        End Sub

        ''' <summary>
        ''' Sets only the two purchase totals and the currency code. Per-piece values stay 0, so
        ''' every discount and discount percentage reads 0.
        ''' </summary>
        Public Sub New(totalPurchase As Double, totalPurchaseWithVAT As Double, currencyCode As String)

            Me.TotalPurchase = totalPurchase
            Me.TotalPurchaseWithVAT = totalPurchaseWithVAT
            Me.CurrencyCode = currencyCode
            Surcharges = New List(Of Surcharge)

        End Sub

        ''' <summary>
        ''' Wraps the two surcharge totals in a single Surcharge, so the list holds exactly one
        ''' entry. The four surcharge getters then return whatever that one item exposes.
        ''' </summary>
        Public Sub New(totalPurchase As Double, totalPurchaseWithVAT As Double, totalSurchargesPurchase As Double,
        totalSurchargesPurchaseWithVAT As Double, currencyCode As String)

            Me.TotalPurchase = totalPurchase
            Me.TotalPurchaseWithVAT = totalPurchaseWithVAT
            Me.CurrencyCode = currencyCode
            Surcharges = New List(Of Surcharge)

            Surcharges.Add(New Surcharge(totalSurchargesPurchase, totalSurchargesPurchaseWithVAT))

        End Sub

        ''' <summary>
        ''' Each per-piece argument is written to both the ancestor and the current member, giving
        ''' equal discounts on both sides from the start. Retail WithVAT values and the base
        ''' purchase WithVAT values are not among the arguments and stay 0.
        ''' </summary>
        Public Sub New(
                        perPieceRetail As Double,
                        perPieceRetailInCurrency As Double,
                        perPiecePurchase As Double,
                        perPiecePurchaseInCurrency As Double,
                        perPiecePurchaseWithVATInCurrency As Double,
                        totalPurchaseInCurrency As Double,
                        totalPurchaseWithVATInCurrency As Double,
                        currencyCode As String
                      )

            Me.AncestorPerPieceRetail = perPieceRetail
            Me.AncestorPerPiecePurchase = perPiecePurchase
            Me.AncestorPerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            Me.PerPieceRetail = perPieceRetail
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            Me.TotalPurchase = totalPurchaseInCurrency
            Me.TotalPurchaseWithVAT = totalPurchaseWithVATInCurrency
            Me.CurrencyCode = currencyCode
            Surcharges = New List(Of Surcharge)

        End Sub

        ''' <summary>
        ''' Fills the ancestor set and the ancestor totals from its ancestor arguments, and the
        ''' current InCurrency members from the per-piece in-currency arguments. VAT rate, product
        ''' ID, buy price, currency IDs and ExRate are left at their defaults.
        ''' </summary>
        Public Sub New(
                        ancestorPerPieceRetail As Double,
                        ancestorPerPieceRetailInCurrency As Double,
                        ancestorPerPiecePurchase As Double,
                        ancestorPerPiecePurchaseInCurrency As Double,
                        ancestorPerPiecePurchaseWithVATInCurrency As Double,
                        TotalPurchaseInCurrency As Double,
                        TotalPurchaseWithVATInCurrency As Double,
                        perPieceRetailInCurrency As Double,
                        perPieceRetailWithVATInCurrency As Double,
                        perPiecePurchaseInCurrency As Double,
                        perPiecePurchaseWithVATInCurrency As Double,
                        ancestorTotalPurchaseInCurrency As Double,
                        ancestorTotalPurchaseWithVATInCurrency As Double,
                        currencyCode As String
                      )

            Me.AncestorPerPieceRetail = ancestorPerPieceRetail
            Me.AncestorPerPiecePurchase = ancestorPerPiecePurchase
            Me.AncestorPerPieceRetailInCurrency = ancestorPerPieceRetailInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = ancestorPerPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = ancestorPerPiecePurchaseWithVATInCurrency

            Me.PerPiecePurchase = ancestorPerPiecePurchaseInCurrency
            Me.PerPieceRetail = ancestorPerPieceRetailInCurrency
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            Me.TotalPurchase = TotalPurchaseInCurrency
            Me.TotalPurchaseWithVAT = TotalPurchaseWithVATInCurrency

            ' The only place AncestorTotalPurchase and AncestorTotalPurchaseWithVAT receive
            ' values; every other construction path leaves them at 0.
            Me.AncestorTotalPurchase = ancestorTotalPurchaseInCurrency
            Me.AncestorTotalPurchaseWithVAT = ancestorTotalPurchaseWithVATInCurrency

            Me.CurrencyCode = currencyCode
            Surcharges = New List(Of Surcharge)

        End Sub

        ''' <summary>
        ''' Copies one set of eight per-piece values into both ancestor and current members, and
        ''' also sets product ID, buy price and VAT rate. Currency IDs, codes, ExRate and all totals
        ''' stay at defaults.
        ''' </summary>
        Public Sub New(
                        productID As Integer,
                        buyPrice As Double,
                        perPieceRetail As Double,
                        perPieceRetailWithVAT As Double,
                        perPiecePurchase As Double,
                        perPiecePurchaseWithVAT As Double,
                        perPieceRetailInCurrency As Double,
                        perPieceRetailWithVATInCurrency As Double,
                        perPiecePurchaseInCurrency As Double,
                        perPiecePurchaseWithVATInCurrency As Double,
                        vatRate As Double
                      )

            Me.ProductID = productID
            Me.BuyPrice = buyPrice
            Me.AncestorPerPieceRetail = perPieceRetail
            Me.AncestorPerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.AncestorPerPiecePurchase = perPiecePurchase
            Me.AncestorPerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.AncestorPerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.AncestorPerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency
            Me.PerPieceRetail = perPieceRetail
            Me.PerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency
            Me.VATRate = vatRate
            Surcharges = New List(Of Surcharge)

        End Sub

        ''' <summary>
        ''' Unlike the constructors above, takes the ancestor set as separate arguments, so ancestor
        ''' and current discounts can differ from construction. With current retail 100 and purchase
        ''' 90, and ancestor retail 100 and purchase 80, TotalDiscountInPercent is 10.0 and
        ''' AncestorTotalDiscountInPercent is 20.0.
        ''' </summary>
        Public Sub New(
                        productID As Integer,
                        buyPrice As Double,
                        perPieceRetail As Double,
                        perPieceRetailWithVAT As Double,
                        perPiecePurchase As Double,
                        perPiecePurchaseWithVAT As Double,
                        perPieceRetailInCurrency As Double,
                        perPieceRetailWithVATInCurrency As Double,
                        perPiecePurchaseInCurrency As Double,
                        perPiecePurchaseWithVATInCurrency As Double,
                        ancestorPerPieceRetail As Double,
                        ancestorPerPieceRetailWithVAT As Double,
                        ancestorPerPiecePurchase As Double,
                        ancestorPerPiecePurchaseWithVAT As Double,
                        ancestorPerPieceRetailInCurrency As Double,
                        ancestorPerPieceRetailWithVATInCurrency As Double,
                        ancestorPerPiecePurchaseInCurrency As Double,
                        ancestorPerPiecePurchaseWithVATInCurrency As Double,
                        vatRate As Double
                      )

            Me.ProductID = productID
            Me.BuyPrice = buyPrice
            Me.AncestorPerPieceRetail = ancestorPerPieceRetail
            Me.AncestorPerPieceRetailWithVAT = ancestorPerPieceRetailWithVAT
            Me.AncestorPerPiecePurchase = ancestorPerPiecePurchase
            Me.AncestorPerPiecePurchaseWithVAT = ancestorPerPiecePurchaseWithVAT
            Me.AncestorPerPieceRetailInCurrency = ancestorPerPieceRetailInCurrency
            Me.AncestorPerPieceRetailWithVATInCurrency = ancestorPerPieceRetailWithVATInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = ancestorPerPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = ancestorPerPiecePurchaseWithVATInCurrency

            Me.PerPieceRetail = perPieceRetail
            Me.PerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency
            Me.VATRate = vatRate
            Surcharges = New List(Of Surcharge)

        End Sub

        ''' <summary>
        ''' Same assignments as the nineteen-argument constructor plus ExRate. It is the only way,
        ''' short of the property setter, to give ExRate a value.
        ''' </summary>
        Public Sub New(
                        productID As Integer,
                        buyPrice As Double,
                        perPieceRetail As Double,
                        perPieceRetailWithVAT As Double,
                        perPiecePurchase As Double,
                        perPiecePurchaseWithVAT As Double,
                        perPieceRetailInCurrency As Double,
                        perPieceRetailWithVATInCurrency As Double,
                        perPiecePurchaseInCurrency As Double,
                        perPiecePurchaseWithVATInCurrency As Double,
                        ancestorPerPieceRetail As Double,
                        ancestorPerPieceRetailWithVAT As Double,
                        ancestorPerPiecePurchase As Double,
                        ancestorPerPiecePurchaseWithVAT As Double,
                        ancestorPerPieceRetailInCurrency As Double,
                        ancestorPerPieceRetailWithVATInCurrency As Double,
                        ancestorPerPiecePurchaseInCurrency As Double,
                        ancestorPerPiecePurchaseWithVATInCurrency As Double,
                        vatRate As Double,
                        exRate As Double
                      )

            Me.ProductID = productID
            Me.BuyPrice = buyPrice
            Me.AncestorPerPieceRetail = ancestorPerPieceRetail
            Me.AncestorPerPieceRetailWithVAT = ancestorPerPieceRetailWithVAT
            Me.AncestorPerPiecePurchase = ancestorPerPiecePurchase
            Me.AncestorPerPiecePurchaseWithVAT = ancestorPerPiecePurchaseWithVAT
            Me.AncestorPerPieceRetailInCurrency = ancestorPerPieceRetailInCurrency
            Me.AncestorPerPieceRetailWithVATInCurrency = ancestorPerPieceRetailWithVATInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = ancestorPerPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = ancestorPerPiecePurchaseWithVATInCurrency

            Me.PerPieceRetail = perPieceRetail
            Me.PerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency
            Me.VATRate = vatRate
            Me.ExRate = exRate
            Surcharges = New List(Of Surcharge)

        End Sub


        ''' <summary>
        ''' Per-piece values go to both sets, as in the other single-set constructors. This
        ''' constructor and the next two are the only ones that fill currency IDs, both currency
        ''' codes and IsPriceAction; ProductID and BuyPrice stay 0.
        ''' </summary>
        Public Sub New(
                        perPieceRetail As Double,
                        perPieceRetailWithVAT As Double,
                        perPiecePurchase As Double,
                        perPiecePurchaseWithVAT As Double,
                        perPieceRetailInCurrency As Double,
                        perPieceRetailWithVATInCurrency As Double,
                        perPiecePurchaseInCurrency As Double,
                        perPiecePurchaseWithVATInCurrency As Double,
                        currencyID As Integer,
                        currencyCode As String,
                        currencyIDInCurrency As Integer,
                        currencyCodeInCurrency As String,
                        vatRate As Double,
                        isPriceAction As Boolean
                      )

            Me.AncestorPerPieceRetail = perPieceRetail
            Me.AncestorPerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.AncestorPerPiecePurchase = perPiecePurchase
            Me.AncestorPerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.AncestorPerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.AncestorPerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            Me.PerPieceRetail = perPieceRetail
            Me.PerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency
            Me.CurrencyID = currencyID
            Me.CurrencyCode = currencyCode
            Me.CurrencyIDInCurrency = currencyIDInCurrency
            Me.CurrencyCodeInCurrency = currencyCodeInCurrency
            Me.VATRate = vatRate
            Me.IsPriceAction = isPriceAction
            Surcharges = New List(Of Surcharge)

        End Sub

        ''' <summary>
        ''' Identical to the preceding constructor with ProductID added; BuyPrice still stays 0.
        ''' </summary>
        Public Sub New(
                        productID As Integer,
                        perPieceRetail As Double,
                        perPieceRetailWithVAT As Double,
                        perPiecePurchase As Double,
                        perPiecePurchaseWithVAT As Double,
                        perPieceRetailInCurrency As Double,
                        perPieceRetailWithVATInCurrency As Double,
                        perPiecePurchaseInCurrency As Double,
                        perPiecePurchaseWithVATInCurrency As Double,
                        currencyID As Integer,
                        currencyCode As String,
                        currencyIDInCurrency As Integer,
                        currencyCodeInCurrency As String,
                        vatRate As Double,
                        isPriceAction As Boolean
                      )

            Me.ProductID = productID
            Me.AncestorPerPieceRetail = perPieceRetail
            Me.AncestorPerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.AncestorPerPiecePurchase = perPiecePurchase
            Me.AncestorPerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.AncestorPerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.AncestorPerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            Me.PerPieceRetail = perPieceRetail
            Me.PerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency
            Me.CurrencyID = currencyID
            Me.CurrencyCode = currencyCode
            Me.CurrencyIDInCurrency = currencyIDInCurrency
            Me.CurrencyCodeInCurrency = currencyCodeInCurrency
            Me.VATRate = vatRate
            Me.IsPriceAction = isPriceAction
            Surcharges = New List(Of Surcharge)

        End Sub

        ''' <summary>
        ''' Sets everything the two preceding constructors set, plus BuyPrice. It is the only
        ''' constructor that fills ProductID, BuyPrice, both currency IDs and codes, VAT rate and
        ''' IsPriceAction together; ExRate and totals remain 0.
        ''' </summary>
        Public Sub New(
                        productID As Integer,
                        buyPrice As Double,
                        perPieceRetail As Double,
                        perPieceRetailWithVAT As Double,
                        perPiecePurchase As Double,
                        perPiecePurchaseWithVAT As Double,
                        perPieceRetailInCurrency As Double,
                        perPieceRetailWithVATInCurrency As Double,
                        perPiecePurchaseInCurrency As Double,
                        perPiecePurchaseWithVATInCurrency As Double,
                        currencyID As Integer,
                        currencyCode As String,
                        currencyIDInCurrency As Integer,
                        currencyCodeInCurrency As String,
                        vatRate As Double,
                        isPriceAction As Boolean
                      )

            Me.ProductID = productID
            Me.BuyPrice = buyPrice
            Me.AncestorPerPieceRetail = perPieceRetail
            Me.AncestorPerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.AncestorPerPiecePurchase = perPiecePurchase
            Me.AncestorPerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.AncestorPerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.AncestorPerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.AncestorPerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.AncestorPerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency

            Me.PerPieceRetail = perPieceRetail
            Me.PerPieceRetailWithVAT = perPieceRetailWithVAT
            Me.PerPiecePurchase = perPiecePurchase
            Me.PerPiecePurchaseWithVAT = perPiecePurchaseWithVAT
            Me.PerPieceRetailInCurrency = perPieceRetailInCurrency
            Me.PerPieceRetailWithVATInCurrency = perPieceRetailWithVATInCurrency
            Me.PerPiecePurchaseInCurrency = perPiecePurchaseInCurrency
            Me.PerPiecePurchaseWithVATInCurrency = perPiecePurchaseWithVATInCurrency
            Me.CurrencyID = currencyID
            Me.CurrencyCode = currencyCode
            Me.CurrencyIDInCurrency = currencyIDInCurrency
            Me.CurrencyCodeInCurrency = currencyCodeInCurrency
            Me.VATRate = vatRate
            Me.IsPriceAction = isPriceAction
            Surcharges = New List(Of Surcharge)

        End Sub

#End Region

    End Class


End Namespace
