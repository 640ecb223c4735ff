' Collects, for one customer or an anonymous buyer, the transport services on offer and the extra
' charges each payment option adds. The constructor fixes the customer branch, default transport,
' destination country and payment type, falling back to branch configuration and company
' headquarters when no customer branch is known. It then loads TransportsAvailable and calls
' FillAdditionalCosts. That method reads DOPRAVA_Prices rows for those transports and prices their
' service items in the customer's currency. It edits the TransportServicePayment objects inside
' TransportsAvailable in place, adjusting their cost-free flag and threshold and appending
' TransportServiceCosts for price bands that contain TotalAmount.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Partners
Imports Ixleza.ERP.Prices.Product
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Database
Imports System.Reflection
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Payments
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Config
Imports Ixleza.ElvaLia.Culture

Namespace Transportation
Public Class CustomerTransport

    ''' <summary>
    ''' All identifiers start at -1 and, as ReadOnly auto-properties, can only be set in the
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property IDCustomer As Integer = -1
    Public ReadOnly Property IDCustomerBranch As Integer = -1
    Public ReadOnly Property IDBranch As Integer = -1

    Public ReadOnly Property IDCountryDestination As Countries = Countries._notset

    Public ReadOnly Property TransportDefault As Integer = -1

    ''' <summary>
    ''' Keyed by transport ID; it stays Nothing if loading in the constructor throws, and
    ''' FillAdditionalCosts changes its payment objects.
    ''' </summary>
    Public ReadOnly Property TransportsAvailable As SortedList(Of Integer, Transport)

    Public ReadOnly Property CustomerPaymentType As PaymentTypes = Ixleza.ERP.Payments.PaymentTypes.NotSetCashOnly

    Public ReadOnly Property TotalAmount As Double = 0

    Public Sub New(ByVal IDCustomer As Integer, ByVal IDCustomerBranch As Integer, ByVal IDBranch As Integer, ByVal TotalAmount As Double, ByVal IDCountryDestination As ElvaLia.Culture.Countries)
        Me.IDCustomer = IDCustomer
        Me.IDCustomerBranch = IDCustomerBranch
        Me.IDBranch = IDBranch
        Me.TotalAmount = TotalAmount

        ' -1 means no separate branch, so the customer itself serves as the branch; a customer ID
        ' of 0 or less then leads to the anonymous path below.
        If IDCustomerBranch = -1 Then Me.IDCustomerBranch = IDCustomer

        If Me.IDCustomerBranch > 0 Then
            ' Default transport is read for the customer branch as of now; -1 means none is set,
            ' so the B2C default from the configuration of IDBranch is used.
            Me.TransportDefault = Customer.IDTransportService(Me.IDCustomerBranch, Now)

            If Me.TransportDefault = -1 Then
                Me.TransportDefault = Configuration(Of [Global].Internet.EshopV9).O(IDBranch).B2C.DefaultTransportService
            End If

            ' An explicit destination wins; a value of 0 or below falls back to the branch
            ' partner's country.
            If IDCountryDestination > 0 Then
                Me.IDCountryDestination = IDCountryDestination
            Else
                Me.IDCountryDestination = Partner.IDCountry(Me.IDCustomerBranch)
            End If

            ' Payment type is read for the customer, not for the branch.
            Me.CustomerPaymentType = Customer.PaymentType(Me.IDCustomer)
        Else
            ' Without a customer branch there is no customer data, so the B2C default transport,
            ' headquarters country and cash-only payment type are used.
            Me.TransportDefault = Configuration(Of [Global].Internet.EshopV9).O(IDBranch).B2C.DefaultTransportService

            If IDCountryDestination > 0 Then
                Me.IDCountryDestination = IDCountryDestination
            Else
                Me.IDCountryDestination = Company.Headquarters.IDCountry
            End If

            Me.CustomerPaymentType = PaymentTypes.NotSetCashOnly
        End If

        Try
            ' Services are filtered by today's weekday, branch, customer and destination; the flag
            ' passed on is True only for wire-transfer customers.
            Dim CustomerTransports As List(Of Integer) = Customer.TransportServices(Now.DayOfWeek, Me.IDBranch, Me.IDCustomer, Me.IDCustomerBranch, Me.IDCountryDestination)
            Me.TransportsAvailable = TransportService.TransportConfigurations(CustomerTransports, (If(Me.CustomerPaymentType = PaymentTypes.Wiretransfer, True, False)), Customer.PreferredPaymentMethod(Me.IDCustomer))

            Call FillAdditionalCosts()
        Catch ex As Exception
            ' A failure here is only logged, leaving the object with whatever was assigned before
            ' it.
            Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Adds per-payment surcharges from DOPRAVA_Prices. Each price row belongs to one transport and
    ''' may be limited to one payment method, country and branch, where -1 or _notset means any; it
    ''' covers order totals from PriceFrom to PriceTo.
    ''' </summary>
    Private Sub FillAdditionalCosts()
        Try
            ' With no transports there is nothing to price, and this also keeps the IN lists below
            ' from being empty.
            If Me.TransportsAvailable.Count = 0 Then Exit Sub
            Dim IDCurrency As Currencies = Partner.IDCurrency(Me.IDCustomer)
            ' Rate for the customer's currency under the advances-invoice purpose; it is used both
            ' in the SQL pricing and for new cost-free thresholds.
            Dim ExRate As Culture.ExRates.ExchangeRate = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.AdvancesInvoices, IDCurrency, Me.IDCustomer)

            Using SQL As New SQLCommand
                Dim Q As New Query

                With Q
                    .Append("DECLARE        @IDs dbo.IDsList   ") ' Declare a VALUE data type
                    ' Service item IDs of all price rows for these transports go into a table
                    ' variable, which fn_PriceList takes to price them for this customer, currency
                    ' and rate.
                    .Append("INSERT INTO    @IDs (id) SELECT ServiceID  FROM DOPRAVA_Prices with (nolock) WHERE ServiceID > 0 AND TransportID in (" & Me.TransportsAvailable.Keys.NxToString() & ") ") 'Retrieve values we want to put into a variable.

                    .Append("DECLARE        @IDCustomer int ; SET @IDCustomer = " & Me.IDCustomer & "  ")
                    .Append("DECLARE        @IDCurrency int ; SET @IDCurrency = " & CInt(IDCurrency) & "  ")
                    .Append("DECLARE        @ExRate decimal (18,4)  ; SET @ExRate =  " & SQL.AddParameter("", SqlDbType.Decimal, ExRate.exRate) & " ")

                    .Append("SELECT         DOPRAVA_Prices.ID,  ")
                    .Append("               DOPRAVA_Prices.TransportID, ")
                    .Append("               DOPRAVA_Prices.IDBranch, ")
                    .Append("               DOPRAVA_Prices.IDCountry, ")
                    .Append("               DOPRAVA_Prices.IDPayment, ")
                    .Append("               DOPRAVA_Prices.ServiceID, ")
                    .Append("               @ExRate as ExRate, ")
                    .Append("               @IDCurrency as IDCurrency, ")
                    .Append("               isnull(DOPRAVA_Prices.PriceFrom,0.00) as PriceFrom, ")
                    .Append("               isnull(DOPRAVA_Prices.PriceTo,0.00) as PriceTo, ")
                    .Append("               isnull(DOPRAVA_Prices.UnlimitedPrice,0) as UnlimitedPrice,  ")
                    .Append("               " & Culture.Translation.SQLTranslator.TSQLDynamic("Sluzby.Nazev_2") & " as NazevSluzby, ")
                    .Append("               isnull(Prices.PriceBaseCurrency,0.00) as PriceBaseCurrency, ")
                    .Append("               isnull(Prices.Price,0.00) as Price,    ")
                    .Append("               isnull(Prices.EndPriceBaseCurrency,0.00) as EndPriceBaseCurrency, ")
                    .Append("               isnull(Prices.EndPrice,0.00) as EndPrice,    ")
                    .Append("               isnull(VATRateVirtualTable.ID,-1) as IDDPH, ")
                    .Append("               isnull(VATRateVirtualTable.Value,0.0) as DPHSazba  ")
                    .Append("FROM           DOPRAVA_Prices with (nolock) ")
                    ' LEFT JOINs keep every price row even when its service has no product, price
                    ' or VAT rate; the ISNULLs then give zero prices, VAT ID -1 and rate 0.
                    .Append("               LEFT JOIN ")
                    .Append("               SKLAD_Produkty Sluzby with (nolock) ON Sluzby.ID=DOPRAVA_Prices.ServiceID ")
                    .Append("               LEFT JOIN ")
                    .Append("               dbo.fn_PriceList(@IDs ,@IDCustomer, @IDCurrency, @ExRate, 0) Prices ON DOPRAVA_Prices.ServiceID = Prices.ID ")
                    .Append("               LEFT JOIN ")
                    .Append("               (" & SQLVat.VATRateVirtualTable(Nothing) & ") VATRateVirtualTable ON VATRateVirtualTable.ID = Sluzby.ID_SazbaDPH ")

                    .Append("WHERE          DOPRAVA_Prices.TransportID in (" & Me.TransportsAvailable.Keys.NxToString() & ") ")
                End With

                SQL.CommandText = Q.Text

                ' Each row is checked against every supported payment of its transport, so one row
                ' can add costs to several payments.
                While SQL.Read

                    Dim IDTransport As Integer = SQL.ReadInt32("TransportID")
                    Dim IDPaymentMethod As PaymentMethods = SQL.ReadEnum(Of PaymentMethods)("IDPayment", PaymentMethods._NA)
                    Dim IDCountry As Countries = SQL.ReadEnum(Of Countries)("IDCountry", Countries._notset) 'Cilova zeme, popr. urcuje jestli se dana platba nabizi v dane zemi
                    Dim IDBranch As Integer = SQL.ReadInt32("IDBranch") 'Cilova pobochka, popr. urcuje jestli se dana platba nabizi v dane pobocce
                    Dim UnlimitedPrice As Boolean = SQL.ReadBoolean("UnlimitedPrice")
                    Dim PriceFrom As Double = SQL.ReadDouble("PriceFrom", 0)
                    Dim PriceTo As Double = If(UnlimitedPrice = False, SQL.ReadDouble("PriceTo"), 9999999999) 'Pokud ma platba neomezenou cenu, je PriceTo = 9 999 999 999 Kc

                    If (Me.TransportsAvailable.ContainsKey(IDTransport)) Then

                        'Payment
                        For Each tpayment As TransportServicePayment In Me.TransportsAvailable(IDTransport).SupportedPayments.Values

                            If (IDPaymentMethod = -1 Or tpayment.ID = IDPaymentMethod) Then

                                If (IDCountry = Countries._notset Or IDCountry = Me.IDCountryDestination) Then

                                    If (IDBranch = -1 Or IDBranch = Me.IDBranch) Then

                                        ' This runs before the TotalAmount band check, so every
                                        ' matching row shapes the cost-free setting. An unlimited
                                        ' row turns cost-free off; otherwise the threshold rises
                                        ' to the highest PriceTo seen. Example: threshold 1000 and
                                        ' a row with PriceTo 1500 give 1500, converted with
                                        ' ExRate; a later row with PriceTo 1200 leaves it at 1500.
                                        If (tpayment.CostFree) Then
                                            If (UnlimitedPrice) Then
                                                tpayment.CostFree = False
                                            Else
                                                If (CDbl(tpayment.CostFreeTreshold.Amount) < PriceTo) Then
                                                    tpayment.CostFreeTreshold = New TransportServicePayment.CostFreeTresholdAmount(PriceTo, ExRate)
                                                End If
                                            End If
                                        End If

                                        ' The band is inclusive at both ends: with PriceFrom 0 and
                                        ' PriceTo 999, a total of 999 gets the cost and 1000 does
                                        ' not.
                                        If (Me.TotalAmount >= PriceFrom And Me.TotalAmount <= PriceTo) Then

                                            Dim Added As Boolean = False

                                            ' A price row already among the payment's costs,
                                            ' matched by ID, is not added again.
                                            For Each Cost As TransportServiceCosts In tpayment.Costs
                                                If (Cost.ID = SQL.ReadInt32("ID")) Then Added = True
                                            Next

                                            If Added = False Then

                                                ' The cost records its price row, its transport and
                                                ' the row's payment method as read from IDPayment.
                                                Dim t As New TransportServiceCosts(SQL.ReadInt32("ID"), IDTransport, IDPaymentMethod)

                                                With t
                                                    .IDCatalogCard = SQL.ReadInt32("ServiceID")

                                                    .Price = New Documents.DocumentItemAmount
                                                    .Price.LoadDefaults()

                                                    Dim Price As New Price

                                                    With .Price
                                                        .Quantity = 1

                                                        .IDCurrencyForeign = SQL.ReadEnum(Of Currencies)("IDCurrency", Currencies._notset)
                                                        .ExRate = SQL.ReadDouble("ExRate")
                                                        .VATRate = SQL.ReadDouble("DPHSazba")

                                                        ' When the item's base currency differs from the
                                                        ' customer's currency, the foreign unit prices are
                                                        ' filled from Price and EndPrice; otherwise the
                                                        ' base-currency columns are used. In both cases
                                                        ' retail comes from the End columns and the customer
                                                        ' price from the plain ones.
                                                        If .IDCurrencyBase <> .IDCurrencyForeign Then
                                                            .UnitPriceRetailForeign = SQL.ReadDouble("EndPrice")
                                                            .UnitPriceCustomerForeign = SQL.ReadDouble("Price")
                                                        Else
                                                            .UnitPriceRetail = SQL.ReadDouble("EndPriceBaseCurrency")
                                                            .UnitPriceCustomer = SQL.ReadDouble("PriceBaseCurrency")
                                                        End If

                                                    End With

                                                    .IDCurrency = IDCurrency
                                                    ' The service name is the translated column built by
                                                    ' SQLTranslator in the query.
                                                    .CatalogCardText = SQL.ReadString("NazevSluzby")

                                                    tpayment.Costs.Add(t)

                                                End With
                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        Next

                    End If

                End While

            End Using
        Catch ex As Exception
            ' Any failure is logged; costs and thresholds changed before it stay on the payments.
            Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
End Namespace
