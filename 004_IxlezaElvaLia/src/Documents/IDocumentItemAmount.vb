' Describes the amounts of a single document item, which IDocumentAmount collects in its
' ItemAmounts list. Each price appears twice, once in the base currency and once with a Foreign
' suffix. Each comes as a unit and a total value, excluding and including VAT, for retail price,
' customer price and discount. The VAT amounts are read-only, so implementers derive them rather
' than store them. Amounts here are Double while the document totals are Decimal, so values summed
' into a document need a conversion.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Documents
    ''' <summary>
    ''' Částka položky dokladu
    ''' - pro výpočty a přesyp dat do DokladPolozka usnadňující výpočty
    ''' </summary>
    Public Interface IDocumentItemAmount
        ''' <summary>
        ''' Both country properties share the CountryModels type and, like the other
        ''' Browsable(False) members, stay out of property browsing.
        ''' </summary>
        <Browsable(False)>
        Property CountryModel As CountryModels
        <Browsable(False)>
        Property CountryModelV2 As CountryModels

        <Browsable(False)> ReadOnly Property IDCurrencyBase As Currencies
        <Browsable(False)> Property IDCurrencyForeign As Currencies
        Property VATRate As Double
        Property IDMeasurementUnit As Integer
        ''' <summary>
        ''' ExRate can be set, but ExRateDivide is read-only here, unlike its settable counterpart
        ''' on IDocumentAmount.
        ''' </summary>
        <Browsable(False)> Property ExRate As Double
        <Browsable(False)> ReadOnly Property ExRateDivide As Boolean
        ''' <summary>
        ''' Rounding digit counts are kept separately for base and foreign amounts.
        ''' </summary>
        <Browsable(False)> Property RoundDigits As Integer
        <Browsable(False)> Property RoundDigitsForeign As Integer
        ''' <summary>
        ''' The three behaviors pick, per their Description text, which value to keep: customer
        ''' price or discount, foreign or system currency, and price excluding or including VAT.
        ''' </summary>
        <Browsable(False)> Property RetailPriceBehavior As RetailPriceBehaviors
        <Browsable(False)> Property ExRateBehavior As ExRateBehaviors
        <Browsable(False)> Property VatRateBehavior As VatRateBehaviors

        'Value z DocumentItemValue vždy v systémové měně
        Property UnitPriceRetail As Double
        Property UnitPriceRetailIncVAT As Double
        Property UnitPriceCustomer As Double
        Property UnitPriceCustomerIncVAT As Double
        Property UnitDiscountValue As Double
        Property UnitDiscountValueIncVAT As Double

        Property TotalPriceRetail As Double
        Property TotalPriceRetailIncVAT As Double
        Property TotalPriceCustomer As Double
        Property TotalPriceCustomerIncVAT As Double
        Property TotalDiscountValue As Double
        Property TotalDiscountValueIncVAT As Double
        ''' <summary>
        ''' DiscountPercent has no Foreign twin, unlike the discount values.
        ''' </summary>
        Property DiscountPercent As Double

        Property Quantity As Double
        Sub QuantityComplex(QuantityA As Double, QuantityB As Double, QuantityCanceled As Double)

        'Value z DocumentItemValue vždy v cizí měně
        Property UnitPriceRetailForeign As Double
        Property UnitPriceRetailIncVATForeign As Double
        Property UnitPriceCustomerForeign As Double
        Property UnitPriceCustomerIncVATForeign As Double
        Property UnitDiscountValueForeign As Double
        Property UnitDiscountValueIncVATForeign As Double

        Property TotalPriceRetailForeign As Double
        Property TotalPriceRetailIncVATForeign As Double
        Property TotalPriceCustomerForeign As Double
        Property TotalPriceCustomerIncVATForeign As Double
        Property TotalDiscountValueForeign As Double
        Property TotalDiscountValueIncVATForeign As Double

        ''' <summary>
        ''' Read-only VAT amounts with no IncVAT pair, since each already is the VAT part.
        ''' </summary>
        ReadOnly Property VATUnitPriceRetail As Double
        ReadOnly Property VATUnitPriceCustomer As Double
        ReadOnly Property VATUnitDiscountValue As Double

        ReadOnly Property VATTotalPriceRetail As Double
        ReadOnly Property VATTotalPriceCustomer As Double
        ReadOnly Property VATTotalDiscountValue As Double

        ReadOnly Property VATUnitPriceRetailForeign As Double
        ReadOnly Property VATUnitPriceCustomerForeign As Double
        ReadOnly Property VATUnitDiscountValueForeign As Double

        ReadOnly Property VATTotalPriceRetailForeign As Double
        ReadOnly Property VATTotalPriceCustomerForeign As Double
        ReadOnly Property VATTotalDiscountValueForeign As Double

        ''' <summary>
        ''' Unlike the other prices, UnitPurchasePrice has no Foreign or IncVAT counterpart.
        ''' </summary>
        Property UnitPurchasePrice As Double
    End Interface
End Namespace
