' Loads sell prices for a set of product IDs for one customer and branch, and keeps them keyed and
' sorted by product ID. Each constructor stores its parameters and at once runs GetPrices.
' GetPrices resolves the partner's price configuration and exchange rate, uploads the IDs as a
' bulk table, and reads one Price per product from dbo.fn_PriceList. When the parameters ask for
' deposits, a second query on the same command collects each product's linked surcharge items into
' Deposits, and DepositPrice totals them. PriceListParams carries the inputs of the list, and
' PriceParams holds similar inputs for one product.
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Config
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient

Namespace Prices.Product


    ''' <summary>
    ''' Each entry maps a product ID to its Price, and a key is added at most once. The list is
    ''' filled only inside the constructor, through GetPrices.
    ''' </summary>
    Public Class PriceList
        Inherits SortedList(Of Integer, Price)

#Region "Props"

        ''' <summary>
        ''' Keyed by product ID like the price list itself. GetPrices gives a product an entry here
        ''' only when Params.Deposits is true, and a product with no linked items keeps an empty
        ''' list.
        ''' </summary>
        Public Property Deposits As New SortedList(Of Integer, List(Of CatalogItemDeposit))
        ''' <summary>
        ''' Both constructors set this field before GetPrices reads it.
        ''' </summary>
        Private Params As PriceListParams
#End Region

        Public ReadOnly Property DepositPrice(IDProduct As Integer) As Price
            Get
                ' Starts from a zero-amount Price that copies the product's foreign currency, VAT
                ' rate and exchange rate. A product missing from the list, or from Deposits
                ' because deposits were not loaded, makes the SortedList indexer throw
                ' KeyNotFoundException.
                Dim p As New Price(Me(IDProduct).IDProduct, Me(IDProduct).IDCurrencyForeign, 0, 0, 0, 0, 0, Me(IDProduct).VATRate, Me(IDProduct).ExRate)
                ' Sums four amounts over all the product's deposits. For example, deposits with
                ' retail prices 10 and 5 give RetailPrice 15, and an empty list leaves every
                ' amount at 0.
                For Each dep In Deposits(IDProduct)
                    p.RetailPrice = p.RetailPrice + dep.Price.RetailPrice
                    p.RetailPriceForeign = p.RetailPriceForeign + dep.Price.RetailPriceForeign
                    p.CustomerPrice = p.CustomerPrice + dep.Price.CustomerPrice
                    p.CustomerPriceForeign = p.CustomerPriceForeign + dep.Price.CustomerPriceForeign
                Next
                Return p
            End Get
        End Property

        Public ReadOnly Property First As Price
            Get
                ' SortedList keeps its keys ascending, so this returns the price with the lowest
                ' product ID.
                If Me.Count > 0 Then
                    Return Me.Item(Keys(0))
                End If
                ' An empty list yields a new default Price instead of Nothing.
                Return New Price()
            End Get
        End Property

#Region "Ctors"

        ''' <summary>
        ''' Params.Deposits keeps its False default here, so lists built this way never load
        ''' deposits.
        ''' </summary>
        Public Sub New(IDCustomer As Integer, IDCustomerBranch As Integer, IDs As List(Of Integer), EshopDiscount As Boolean, IDSystemBranch As Integer)
            Params = New PriceListParams(IDs, IDCustomer, IDCustomerBranch) With {
                .EshopDiscount = EshopDiscount,
                .IDSystemBranch = IDSystemBranch
            }
            ' Prices are loaded straight away, so a new list is already filled or empty when the
            ' constructor returns.
            GetPrices()
        End Sub

        Public Sub New(p As PriceListParams)
            Params = p
            GetPrices()
        End Sub

#End Region

        ''' <summary>
        ''' Any exception is logged and swallowed. A failure therefore leaves the list empty or
        ''' partly filled, and the caller gets no error.
        ''' </summary>
        Private Sub GetPrices()
            Using SC As New Ixleza.ElvaLia.SQLClient.SQLCommand
                Try
                    ' Supplies the partner's currencies, partner ID and destination country, which
                    ' both queries use.
                    Dim PartnerPriceConfiguration As New PartnerPriceConfiguration(Params.IDCustomer, Params.IDCustomerBranch, Params.IDSystemBranch)

                    Dim ExRate As New Culture.ExRates.ExchangeRate
                    Dim ForeignExRate As New Culture.ExRates.ExchangeRate
                    ' A foreign partner currency needs a sell-price rate for that currency and
                    ' partner. Otherwise ExRate stays a default-constructed rate, and it is still
                    ' embedded in the query and stored in each Price.
                    If PartnerPriceConfiguration.IDCurrencyDefault <> PartnerPriceConfiguration.IDCurrencyPartner Then
                        ExRate = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.SellPriceCalculation, PartnerPriceConfiguration.IDCurrencyPartner, PartnerPriceConfiguration.IDPartner)
                    Else
                        If PartnerPriceConfiguration.IDCurrencyAlternative > 0 Then ForeignExRate = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.SellPriceCalculation, PartnerPriceConfiguration.IDCurrencyAlternative, -1)
                    End If

                    ' Every requested ID becomes a row of a one-column bulk table. Commit runs
                    ' before the query text uses the table's TableAlias.
                    With SC.Bulk.Add("IDs")
                        .Columns.Add("ID", GetType(Integer))
                        For Each ID In Params.IDs
                            With .Rows.Add()
                                .Item("ID") = ID
                            End With
                        Next
                        .Commit()
                    End With

                    Dim cmd As String = ""

                    ' The bulk rows are copied into a dbo.IDsList table variable, because that is
                    ' what fn_PriceList takes as its first argument.
                    cmd += vbCrLf & "DECLARE        @IDs dbo.IDsList  "
                    cmd += vbCrLf & "INSERT INTO    @IDs (id) SELECT ID FROM " & SC.Bulk("IDs").TableAlias

                    ' Customer, currency and rate are embedded as literals in the SQL text. The
                    ' rate goes through ToSQLFormat first.
                    cmd += vbCrLf & "DECLARE @IDCustomer int ; SET @IDCustomer = " & Params.IDCustomer & " "
                    cmd += vbCrLf & "DECLARE @IDCurrency int ; SET @IDCurrency =  " & PartnerPriceConfiguration.IDCurrencyPartner & " "
                    cmd += vbCrLf & "DECLARE @ExRate decimal (18,4)  ; SET @ExRate = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(ExRate.exRate) & "  "
                    ' A priced row with no matching SKLAD_Produkty row also finds no parent row,
                    ' so it comes back with IDProduct -1.
                    cmd += vbCrLf & "	SELECT		isnull(SKLAD_Produkty.ID, isnull(Skupiny.ID, -1))		IDProduct,  "
                    cmd += vbCrLf & "				isnull(SKLAD_Produkty.Cena_Nakupni,0.00)				PurchasePrice,"
                    ' The VAT rate comes from the joined rate table, rounded to two decimals. When
                    ' no rate row matches, the configured default product VAT rate is used.
                    cmd += vbCrLf & "				CONVERT(decimal(19,2),isnull(VATRateVirtualTable.Value, " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(ERP.Config.Configuration(Of ERP.Config.[Global].Products.General).O.KartaProduktuDPHSazba) & "))			SazbaDPH, "
                    cmd += vbCrLf & "				Cenik.* "
                    ' The e-shop flag reaches the function as 1 or 0.
                    cmd += vbCrLf & "	FROM		dbo.fn_PriceList(@IDs ,@IDCustomer, @IDCurrency, @ExRate, " & If(Params.EshopDiscount, 1, 0) & ")		Cenik  "
                    cmd += vbCrLf & "	LEFT JOIN	SKLAD_Produkty				WITH (NOLOCK) ON SKLAD_Produkty.ID = Cenik.ID  "
                    cmd += vbCrLf & "	LEFT JOIN	SKLAD_Produkty Skupiny		with (nolock) on Skupiny.ID = SKLAD_Produkty.ID_Parent   "
                    ' The parent group's VAT rate ID takes precedence over the product's own, and
                    ' -1 is used when neither is set.
                    cmd += vbCrLf & "	LEFT JOIN	(" & SQLVat.VATRateVirtualTable(Nothing) & ") VATRateVirtualTable ON VATRateVirtualTable.ID = isnull(Skupiny.ID_SazbaDPH, isnull(SKLAD_Produkty.ID_SazbaDPH, -1))  "
                    cmd += vbCrLf & "	ORDER BY	SKLAD_Produkty.ID "

                    SC.CommandText = cmd

                    ' Only the first row read for each product ID creates a Price, so later
                    ' duplicate rows for that ID are ignored.
                    Do While SC.Read
                        If Not ContainsKey(SC.ReadInt32("IDProduct", -1)) Then
                            ' Every price carries the partner's currency and the rate chosen
                            ' above, whatever the row contains.
                            Dim p As New Price(
                                SC.ReadInt32("IDProduct", -1),
                                PartnerPriceConfiguration.IDCurrencyPartner,
                                SC.ReadDouble("EndPriceBaseCurrency"),
                                SC.ReadDouble("EndPrice"),
                                SC.ReadDouble("PriceBaseCurrency"),
                                SC.ReadDouble("Price"),
                                SC.ReadDouble("Discount"),
                                SC.ReadDouble("SazbaDPH"),
                                ExRate.exRate
                            )
                            Add(p.IDProduct, p)
                        End If
                        ' An empty deposit list is created for every priced product. The deposit
                        ' pass can then add to it, and DepositPrice finds an entry even when the
                        ' product has no links.
                        If Params.Deposits Then
                            If Not Deposits.ContainsKey(SC.ReadInt32("IDProduct", -1)) Then
                                Deposits.Add(SC.ReadInt32("IDProduct", -1), New List(Of CatalogItemDeposit))
                            End If
                        End If
                    Loop

                    ' The same command is reused. The bulk IDs table is still reachable, so the
                    ' deposit query joins it directly.
                    If Params.Deposits Then
                        cmd = ""
                        ' Only links for any country (-1) or for the partner's country are kept.
                        cmd += vbCrLf & "DECLARE     @IDDestinationCountry int = " & PartnerPriceConfiguration.IDPartnerCountry
                        cmd += vbCrLf & "DECLARE     @Surcharges table (ID int, IDProduct int,  IDDepositCatalogItem int, DepositType int, Price decimal (18,2), Qty decimal (18,2), IsGroupItem int) "
                        cmd += vbCrLf & "INSERT INTO @Surcharges (ID, IDProduct, IDDepositCatalogItem, DepositType, Price ,Qty, IsGroupItem) "
                        cmd += vbCrLf & "SELECT      Priplatky.ID                    as ID, "
                        cmd += vbCrLf & "            IDs.ID                          as IDProdukt, "
                        cmd += vbCrLf & "            Priplatky.ID_Produkt_Vazany     as IDDepositCatalogItem ,"
                        cmd += vbCrLf & "            Priplatky.ID_Typ                as DepositType ,  "
                        ' A link of type 0 or NULL with a zero or NULL own price takes the linked
                        ' item's price, from the row with ID_Hladina 0 and ID_Area -1. Every other
                        ' link uses its own Cena.
                        cmd += vbCrLf & "            CASE WHEN isnull(ID_Typ,0)=0 THEN   "
                        cmd += vbCrLf & "                CASE WHEN isnull(Priplatky.Cena,0.00) = 0 THEN  "
                        cmd += vbCrLf & "                    (SELECT top 1 Cena_Prodejni FROM SKLAD_Produkty_Ceny with (nolock) WHERE SKLAD_Produkty_Ceny.ID_Produkt=Priplatky.ID_Produkt_Vazany AND ID_Hladina=0 AND ID_Area=-1)  "
                        cmd += vbCrLf & "                ELSE Priplatky.Cena END "
                        cmd += vbCrLf & "            ELSE Priplatky.Cena  END  "
                        cmd += vbCrLf & "                ,Mnozstvi  "
                        ' These are the product's own links, so IsGroupItem is 0.
                        cmd += vbCrLf & "                , 0 "
                        cmd += vbCrLf & "FROM        " & SC.Bulk("IDs").TableAlias & " IDs "
                        cmd += vbCrLf & "			JOIN "
                        cmd += vbCrLf & "			SKLAD_Produkty_VazaneProdukty Priplatky  with (nolock) ON Priplatky.ID_Produkt = IDs.ID  "
                        cmd += vbCrLf & "WHERE       ID_StatPrijemce in (-1, @IDDestinationCountry) "
                        ' Group-level links come from the product's parent (IsGroupItem 1). One is
                        ' skipped when the same product already links that item in @Surcharges, so a
                        ' product's own link to an item wins over the group's link.
                        cmd += vbCrLf & "INSERT INTO @Surcharges (ID, IDProduct,  IDDepositCatalogItem, DepositType, Price ,Qty, IsGroupItem) "
                        cmd += vbCrLf & "SELECT      Priplatky.ID                    as ID, "
                        cmd += vbCrLf & "            IDs.ID                          as IDProduct, "
                        cmd += vbCrLf & "            Priplatky.ID_Produkt_Vazany     as IDDepositCatalogItem, "
                        cmd += vbCrLf & "            Priplatky.ID_Typ                as DepositType ,  "
                        cmd += vbCrLf & "            CASE WHEN isnull(Priplatky.ID_Typ,0) = 0 THEN   "
                        cmd += vbCrLf & "                CASE WHEN isnull(Priplatky.Cena,0.00) = 0 THEN  "
                        cmd += vbCrLf & "                    (SELECT top 1 Cena_Prodejni FROM SKLAD_Produkty_Ceny with (nolock) WHERE SKLAD_Produkty_Ceny.ID_Produkt=Priplatky.ID_Produkt_Vazany AND ID_Hladina=0 AND ID_Area=-1)  "
                        cmd += vbCrLf & "                ELSE Priplatky.Cena END "
                        cmd += vbCrLf & "            ELSE Priplatky.Cena  END  "
                        cmd += vbCrLf & "            ,Mnozstvi  "
                        cmd += vbCrLf & "            ,1 "
                        cmd += vbCrLf & "FROM        " & SC.Bulk("IDs").TableAlias & " IDs "
                        cmd += vbCrLf & "		    JOIN "
                        cmd += vbCrLf & "			SKLAD_Produkty  Skupiny with (nolock) On Skupiny.ID = IDs.ID  "
                        cmd += vbCrLf & "			JOIN  "
                        cmd += vbCrLf & "			SKLAD_Produkty_VazaneProdukty Priplatky with (nolock) on Priplatky.ID_Produkt = Skupiny.ID_Parent  "
                        cmd += vbCrLf & "WHERE       ID_StatPrijemce in (-1, @IDDestinationCountry) "
                        cmd += vbCrLf & "            and ID_Produkt_Vazany not in (SELECT S.IDDepositCatalogItem from @Surcharges S where S.IDProduct = IDs.ID) "
                        cmd += vbCrLf
                        cmd += vbCrLf & "SELECT      ID, "
                        cmd += vbCrLf & "            IDProduct, "
                        cmd += vbCrLf & "            IDDepositCatalogItem, "
                        cmd += vbCrLf & "            DepositType, "
                        cmd += vbCrLf & "            Price , "
                        cmd += vbCrLf & "            Qty, "
                        cmd += vbCrLf & "            IsGroupItem, "
                        ' Code, Brand and Name are fixed literals, so every deposit receives these
                        ' same three strings.
                        cmd += vbCrLf & "            'code' as Code, "
                        cmd += vbCrLf & "            'brand' as Brand, "
                        cmd += vbCrLf & "            'name' as Name "
                        cmd += vbCrLf & "FROM        @Surcharges  "

                        SC.CommandText = cmd

                        With SC
                            Do While SC.Read
                                ' Read without a default, so the row must carry a product ID.
                                Dim IDProduct As Integer = SC.ReadInt32("IDProduct")
                                ' A NULL type becomes -1 before the cast to
                                ' CatalogItemDepositType.
                                Dim DepositType As CatalogItemDepositType = CType(SC.ReadInt32("DepositType", -1), CatalogItemDepositType)
                                Dim Deposit As New CatalogItemDeposit(.ReadInt32("ID"), .ReadInt32("IDDepositCatalogItem"), .ReadString("Code"), .ReadString("Brand"), DepositType, .ReadDouble("Qty"), .ReadString("Name"))
                                Dim DepositPrice As Double = .ReadDouble("Price")
                                ' A deposit takes its product's VAT rate. If that product had no
                                ' price row, the indexer throws, and the catch ends the deposit
                                ' pass for all remaining rows.
                                Dim VATRate As Double = Me(IDProduct).VATRate

                                ' Uses a different Price constructor: it passes the ExRate object
                                ' and the deposit price twice. The currency is the product's
                                ' foreign currency.
                                Deposit.Price = New Price(IDProduct, Me(IDProduct).IDCurrencyForeign, ExRate, DepositPrice, DepositPrice, 0, VATRate)
                                ' The list was created in the first pass, so this lookup finds it
                                ' whenever the product was priced.
                                Deposits(IDProduct).Add(Deposit)
                            Loop
                        End With
                    End If

                Catch ex As Exception
                    ' The current method is passed with the exception, so the log shows where the
                    ' failure happened.
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' Inputs for PriceList. The numeric IDs default to -1 and both flags default to False.
    ''' </summary>
    Public Class PriceListParams

#Region "Props"

        ''' <summary>
        ''' Every ID is uploaded in one bulk table.
        ''' </summary>
        Public Property IDs As List(Of Integer)
        Public Property IDCustomer As Integer = -1
        Public Property IDCustomerBranch As Integer = -1
        Public Property EshopDiscount As Boolean = False
        Public Property IDSystemBranch As Integer = -1
        ''' <summary>
        ''' Deposits load only when a caller sets this to true and passes these params to PriceList.
        ''' </summary>
        Public Property Deposits As Boolean = False
#End Region

        ''' <summary>
        ''' Takes the system branch from Session.Info.IDStredisko for the current session.
        ''' </summary>
        Sub New(IDs As List(Of Integer), IDCustomer As Integer, IDCustomerBranch As Integer)
            Me.New(IDs, IDCustomer, IDCustomerBranch, Session.Info.IDStredisko)
        End Sub

        Sub New(IDs As List(Of Integer), IDCustomer As Integer, IDCustomerBranch As Integer, IDSystemBranch As Integer)
            Me.IDs = IDs
            Me.IDCustomer = IDCustomer
            Me.IDCustomerBranch = IDCustomerBranch
            Me.IDSystemBranch = IDSystemBranch
        End Sub

    End Class

    ''' <summary>
    ''' Similar inputs for pricing a single product. The IDs default to -1 and the flags default to
    ''' False.
    ''' </summary>
    Public Class PriceParams

#Region "Props"

        Public Property IDProduct As Integer = -1
        Public Property IDCustomer As Integer = -1
        Public Property IDCustomerBranch As Integer = -1
        Public Property Eshop As Boolean = False
        Public Property Deposits As Boolean = False
#End Region

        Sub New(IDProduct As Integer, IDCustomer As Integer, IDCustomerBranch As Integer)
            Me.IDProduct = IDProduct
            Me.IDCustomer = IDCustomer
            Me.IDCustomerBranch = IDCustomerBranch
        End Sub

    End Class

End Namespace
