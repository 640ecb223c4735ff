Imports Ixleza.ElvaLia.Culture

Namespace Prices.Product
    ''' <summary>
    ''' Holds base- and foreign-currency retail and customer prices net of VAT; each IncVAT property
    ''' recomputes its figure from VATRate on every read, so nothing is cached.
    ''' </summary>
    Public MustInherit Class Price
        Public Property IDCurrencyBase As Currencies = Currencies._notset
        Public Property IDCurrencyForeign As Currencies = Currencies._notset

        Public Property RetailPrice As Double = 0
        Public ReadOnly Property RetailPriceIncVAT As Double
            Get
                ' VATRate is a percentage: with RetailPrice 100 and VATRate 20 this returns 100 *
                ' 1.2 = 120, while the default VATRate of 1 gives 101.
                Return RetailPrice * (1 + VATRate / 100)
            End Get
        End Property
        Public Property RetailPriceForeign As Double = 0
        Public ReadOnly Property RetailPriceForeignIncVAT As Double
            Get
                Return RetailPriceForeign * (1 + VATRate / 100)
            End Get
        End Property

        Public Property CustomerPrice As Double = 0
        Public ReadOnly Property CustomerPriceIncVAT As Double
            Get
                Return CustomerPrice * (1 + VATRate / 100)
            End Get
        End Property
        Public Property CustomerPriceForeign As Double = 0
        Public ReadOnly Property CustomerPriceForeignIncVAT As Double
            Get
                Return CustomerPriceForeign * (1 + VATRate / 100)
            End Get
        End Property

        ''' <summary>
        ''' ExRate is only stored here; this class sets the foreign prices separately and never
        ''' computes them from it.
        ''' </summary>
        Public Property ExRate As Double = 1
        Public Property VATRate As Double = 1

        ''' <summary>
        ''' Overwrites every property default, so callers must pass VATRate and ExRate explicitly.
        ''' </summary>
        Public Sub New(IDCurrencyBase As Currencies, IDCurrencyForeign As Currencies, RetailPrice As Double, RetailPriceForeign As Double, CustomerPrice As Double, CustomerPriceForeign As Double, ExRate As Double, VATRate As Double)
            Me.IDCurrencyBase = IDCurrencyBase
            Me.IDCurrencyForeign = IDCurrencyForeign
            Me.RetailPrice = RetailPrice
            Me.RetailPriceForeign = RetailPriceForeign
            Me.CustomerPrice = CustomerPrice
            Me.CustomerPriceForeign = CustomerPriceForeign
            Me.ExRate = ExRate
            Me.VATRate = VATRate
        End Sub
    End Class

End Namespace
