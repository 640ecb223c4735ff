Imports Ixleza.ElvaLia.Extensions

Namespace Transportation

    ''' <summary>
    ''' Object class containing information about product transport costs
    ''' </summary>
    Public Class TransportServicePayment

        #Region "FIELDS"
		Private _ID As Payments.PaymentMethods = Payments.PaymentMethods._NA
        ''' <summary>
        ''' Created empty with the object. Callers fill it through the read-only Costs reference.
        ''' </summary>
        Private _Costs As New List(Of TransportServiceCosts)
        #End Region

        #Region "CONSTRUCTOR AND LOADER METHODS"
        ''' <summary>
        ''' Class constructor with the identifier
        ''' </summary>
        Public Sub New(ID As Payments.PaymentMethods)
            _ID = ID
        End Sub
        #End Region

        #Region "PROPERTIES"
        ''' <summary>
        ''' Identification delivery costs
        ''' </summary>
        Public ReadOnly Property ID As Payments.PaymentMethods
            Get
                Return _ID
            End Get
        End Property

		Public ReadOnly Property Costs As List(Of TransportServiceCosts)
		    Get
		        Return _Costs
            End Get
        End Property

        ''' <summary>
        ''' If the costs depend on a threshold amount
        ''' </summary>
        Public Property CostFree As Boolean = True

        ''' <summary>
        ''' Cost Free Treshold Amount
        ''' </summary>
        Public Property CostFreeTreshold As CostFreeTresholdAmount = New CostFreeTresholdAmount(0)
        #End Region

        #Region "SUBCLASSES"
        ''' <summary>
		''' Class contains properties to define the threshold values ​​of transport service costs
		''' </summary>
        Public Class CostFreeTresholdAmount

            #Region "FIELDS"
            Private _Amount As Decimal = 0
            Private _AmountForeign As Decimal = 0
            #End Region

            #Region "CONSTRUCTOR AND LOADER METHODS"
            ''' <summary>
            ''' Class constructor 
            ''' </summary>
            Public Sub New(Amount As Decimal)
                _Amount = Amount
                ' The foreign amount equals the base amount here, with no conversion.
                _AmountForeign = Amount
            End Sub

            ''' <summary>
            ''' Class constructor 
            ''' </summary>
            Public Sub New(Amount As Decimal, AmountForeign As Decimal)
                _Amount = Amount
                _AmountForeign = AmountForeign
            End Sub

            ''' <summary>
            ''' Constructor
            ''' </summary>
            ''' <param name="Amount">Houskotna v zakaznicke mene</param>
            ''' <param name="ExRate">Kurz zakaznicke meny</param>
            Public Sub New(Amount As Decimal, ExRate As ERP.Culture.ExRates.ExchangeRate)
                _Amount = Amount

                ' With Amount 1000 and a rate of 25, Divide gives 25000. Otherwise the result is
                ' 40.
                If ExRate.Divide Then
                    _AmountForeign = Math.Round(Amount * ExRate.exRate, 2)
                Else
                    _AmountForeign = Math.Round(Amount / ExRate.exRate, 2)
                End If
            End Sub
            #End Region

            #Region "PROPERTIES"
            ''' <summary>
            ''' Threshold amount
            ''' </summary>
            Public ReadOnly Property Amount As Decimal
                Get
                    Return _Amount
                End Get
            End Property

            ''' <summary>
            ''' Threshold amount in foreign currency
            ''' </summary>
            Public ReadOnly Property AmountForeign As Decimal
                Get
                    Return _AmountForeign
                End Get
            End Property
            #End Region
        End Class

        #Region "PROPERTIES"
        ''' <summary>
		''' Summary price list transport services in local currency without VAT
		''' </summary>
		Public ReadOnly Property CostsSummaryBaseCurrency As Double
			Get
                ' Sums every cost line's price. An empty Costs gives 0.
                Dim Value As Double = 0

                For Each O As TransportServiceCosts In Costs
                    Value += O.Price.TotalPriceCustomer
                Next

                Return Value
            End Get
		End Property

       	''' <summary>
		''' Summary price list transport services in local currency with VAT
		''' </summary>
		Public ReadOnly Property CostsSummaryBaseCurrencyIncVAT As Double
			Get
                ' Same sum using the VAT-inclusive price.
                Dim Value As Double = 0

                For Each O As TransportServiceCosts In Costs
                    Value += O.Price.TotalPriceCustomerIncVAT
                Next

                Return Value
            End Get
		End Property

       	''' <summary>
		''' Summary price list transport services in foreign currency without VAT
		''' </summary>
		Public ReadOnly Property CostsSummaryCustomerCurrency As Double
			Get
                ' Same sum using the foreign-currency price.
                Dim Value As Double = 0

                For Each O As TransportServiceCosts In Costs
                    Value += O.Price.TotalPriceCustomerForeign
                Next

                Return Value
            End Get
		End Property

       	''' <summary>
		''' Summary price list transport services in foreign currency with VAT
		''' </summary>
		Public ReadOnly Property CostsSummaryCustomerCurrencyIncVAT As Double
			Get
                ' Same sum using the foreign-currency price with VAT.
                Dim Value As Double = 0

                For Each O As TransportServiceCosts In Costs
                    Value += O.Price.TotalPriceCustomerIncVATForeign
                Next

                Return Value
            End Get
		End Property
		#End Region

		#End Region
	End Class
End Namespace
