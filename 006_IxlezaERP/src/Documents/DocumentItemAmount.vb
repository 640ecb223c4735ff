' Loads, saves and adjusts the price amounts of a single document line for customer orders, issued
' delivery notes, issued invoices, system baskets and e-shop baskets, at either a customer or a
' subcustomer price level. LoadItem and LoadItems pass their items to FillItemsInternal, which
' uploads the item IDs as a bulk table and runs two queries. The first query sets each item's
' foreign currency, exchange rate and rounding from its document header or basket row. The second
' fills every amount, either from the stored PRICES_ItemPriceDetails row or, when that row is
' missing or stale, from the source line followed by FinalizeLoadFromItem. SaveItem checks the
' currency and exchange rate against the database, then writes the detail row and, for most types,
' the source line in one transaction. Amounts for a negative quantity are sign-flipped on both
' load and save, so the two directions must keep the same rule.
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global.Currencies
Imports Ixleza.ERP.Config.Global.Localization
Imports Ixleza.ERP.Prices.Product
Imports Ixleza.ERP.Documents.PriceDetailItemType
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient.Utils

Namespace Documents

    Partial Public Class DocumentItemAmount
        Inherits Ixleza.ElvaLia.Documents.DocumentItemAmount
        Implements IDocumentItemAmount

#Region "Interface Implementation"
        ''' <summary>
        ''' A value of -1 marks an item with no database line, and SaveItem refuses to write while
        ''' ID is -1. FillItemsInternal uses ID as the key that matches query rows back to objects,
        ''' so the IDs within one batch must be distinct.
        ''' </summary>
        Property ID As Integer = -1 Implements IDocumentItemAmount.ID

        ''' <summary>
        ''' Customer and Subcustomer select different PriceDetailItemType values. They therefore
        ''' select different stored rows and different source columns for the same line. The load
        ''' and save methods in this class map no other level.
        ''' </summary>
        Public Property PriceLevel As PriceLevels = PriceLevels.Customer Implements IDocumentItemAmount.PriceLevel
#End Region

        ''' <summary>
        ''' Puts the item into a base-currency state. Prices are reset, the foreign currency equals
        ''' the base currency from Culture, the exchange rate is 1, and rounding and calculation
        ''' behaviour come from configuration. FillItemsInternal calls this for every row it reads,
        ''' before it overwrites currency and rate, so anything added here also becomes the starting
        ''' state of every loaded item.
        ''' </summary>
        Public Overrides Sub LoadDefaults()
            Try
                ResetPrices()
                iCountryModel = Configuration(Of Config.Global.Localization.CountryOptions).O.DocumentsCountryModel
                iCountryModelV2 = Configuration(Of Config.Global.Accounting.VAT).O.CountryModelV2
                ' The base currency comes from the culture settings, while every other value in
                ' this method comes from configuration sections.
                iIDCurrencyBase = Culture.Currency.Info.ID
                ' The foreign currency starts equal to the base currency. With iExRate at 1, a
                ' fresh item behaves as a single-currency line until a loader sets a different
                ' currency.
                iIDCurrencyForeign = IDCurrencyBase
                iExRate = 1
                iExRateDivide = Configuration(Of Config.Global.Currencies.Currency).O.RateDivide
                iRoundDigits = Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits
                ' Foreign rounding digits are looked up by currency ID, so this line must stay
                ' after iIDCurrencyForeign is assigned. Whenever the currency changes later, the
                ' lookup has to be repeated, as FillItemsInternal does after each of its currency
                ' assignments.
                iRoundDigitsForeign = Configuration(Of Config.Global.Localization.Rounding).O()(iIDCurrencyForeign)
                ' The three behaviour settings are read once here and stay as they are on the item
                ' until LoadDefaults runs again.
                iExRateBehavior = Configuration(Of Config.Global.Prices.Calculations).O.ExRateBehavior
                iVatRateBehavior = Configuration(Of Config.Global.Prices.Calculations).O.VatRateBehavior
                iRetailPriceBehavior = Configuration(Of Config.Global.Prices.Calculations).O.RetailPriceBehavior

                ' RaiseEvents is called once, after all fields hold their defaults, rather than
                ' after each assignment.
                RaiseEvents()
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Performs the same initialisation as the parameterless overload, except that base and
        ''' foreign currency, exchange rate, VAT rate and measurement unit come from the passed item
        ''' data instead of Culture and the constant 1.
        ''' </summary>
        Public Overrides Sub LoadDefaults(Data As ElvaLia.Documents.DocumentItemData)
            Try
                ResetPrices()
                iCountryModel = Configuration(Of Config.Global.Localization.CountryOptions).O.DocumentsCountryModel
                iCountryModelV2 = Configuration(Of Config.Global.Accounting.VAT).O.CountryModelV2
                ' Only currency, rate, VAT rate and unit are taken from the data. The remaining
                ' settings are still read from configuration, just as in the other overload.
                With Data
                    iIDCurrencyBase = .IDCurrencyBase
                    iIDCurrencyForeign = .IDCurrencyForeign
                    iExRate = .ExRate
                    ' VATRate is assigned through the property, not through the iVATRate field
                    ' like the other values. Whatever the property setter does therefore runs
                    ' here, after ResetPrices but before the rounding and behaviour settings below
                    ' are loaded.
                    VATRate = .VATRate
                    iIDMeasurementUnit = .IDMeasurementUnit
                End With
                iExRateDivide = Configuration(Of Config.Global.Currencies.Currency).O.RateDivide
                iRoundDigits = Configuration(Of Config.Global.Localization.Rounding).O.CurrencyDigits
                ' The lookup uses the foreign currency taken from Data, so the line gets the digit
                ' count of its own currency rather than that of the base currency.
                iRoundDigitsForeign = Configuration(Of Config.Global.Localization.Rounding).O()(iIDCurrencyForeign)
                iExRateBehavior = Configuration(Of Config.Global.Prices.Calculations).O.ExRateBehavior
                iVatRateBehavior = Configuration(Of Config.Global.Prices.Calculations).O.VatRateBehavior
                iRetailPriceBehavior = Configuration(Of Config.Global.Prices.Calculations).O.RetailPriceBehavior

                RaiseEvents()
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Fills this existing instance in place. It stores the ID and level, wraps itself in a
        ''' one-element list, and runs the same batch loader that LoadItems uses. The second query
        ''' is driven by the bulk table, so it returns a row for the ID even when no source line
        ''' exists. In that case the amounts come from the isnull defaults of the source columns.
        ''' </summary>
        Public Sub LoadItem(Of DocumentItem)(ID As Integer, PriceLevel As PriceLevels)
            Me.ID = ID
            Me.PriceLevel = PriceLevel
            Dim _tempCol As New List(Of DocumentItemAmount)
            ' The list holds this very object, so FillItemsInternal's changes land on Me.
            ' FillItemsInternal takes the list ByRef but only reads it.
            _tempCol.Add(Me)
            FillItemsInternal(Of DocumentItem)(_tempCol, Me.PriceLevel)
            ' Events are also raised inside the load, by LoadDefaults for each first-pass row and
            ' by FinalizeLoadFromItem for rebuilt items. This final call covers the state after
            ' SuspendCalculation has been cleared.
            RaiseEvents()
        End Sub

        ''' <summary>
        ''' Creates one object per ID and fills all of them through one bulk upload and two queries,
        ''' however many IDs there are, instead of loading each item separately. The result keeps
        ''' the order of IDs. An empty list still runs both queries, against an empty bulk table,
        ''' and returns an empty list. A repeated ID makes FillItemsInternal throw while it builds
        ''' its ID-keyed lookup, before any query runs.
        ''' </summary>
        Public Shared Function LoadItems(Of DocumentItem)(IDs As List(Of Integer), PriceLevel As PriceLevels) As List(Of DocumentItemAmount)
            Dim Items As New List(Of DocumentItemAmount)
            For Each ID As Integer In IDs
                ' Each object is created with its ID and level before the batch fill, because
                ' FillItemsInternal matches result rows to objects through that ID.
                Dim da As New DocumentItemAmount(Of DocumentItem)(ID, PriceLevel)
                Items.Add(da)
            Next
            FillItemsInternal(Of DocumentItem)(Items, PriceLevel)
            ' The returned objects are the same instances FillItemsInternal modified, so callers
            ' receive the loaded state without any copying.
            Return Items
        End Function

#Region "Plnìní z DB"

        ''' <summary>
        ''' Resolves which price-detail type the generic line type and level stand for, then runs
        ''' two queries against a bulk table of the items' IDs. The first query resets each found
        ''' item to defaults and gives it its document's currency and exchange rate. The second
        ''' reads the stored detail row and the source line side by side, and decides per item which
        ''' of the two supplies the amounts. An unmapped generic type throws before any database
        ''' work starts.
        ''' </summary>
        Protected Shared Sub FillItemsInternal(Of DocumentItem)(ByRef Items As List(Of DocumentItemAmount), PriceLevel As PriceLevels)
            ' The same mapping appears in SaveItem. A new line type must be added to both, or
            ' loads and saves would use different IDType values for it.
            Dim PriceItemType As New Documents.PriceDetailItemType
            PriceItemType = Documents.PriceDetailItemType.unknown
            Select Case PriceLevel
                Case PriceLevels.Customer
                    ' Select Case on a Type compares the exact runtime type, so a subclass of one
                    ' of these line types does not match any case and ends in the exception below.
                    Select Case GetType(DocumentItem)
                        Case GetType(Orders.Customer.OrderItem)
                            PriceItemType = Documents.PriceDetailItemType.CustomerOrder
                        Case GetType(DeliveryNotes.Issued.DeliveryNoteItem)
                            PriceItemType = Documents.PriceDetailItemType.IssuedDeliveryNote
                        Case GetType(Invoices.Issued.InvoiceItem)
                            PriceItemType = Documents.PriceDetailItemType.IssuedInvoice
                        Case GetType(SystemBasket.SystemBasketItem)
                            PriceItemType = Documents.PriceDetailItemType.SystemBasket
                        Case GetType(EshopBasket.EshopBasketItem)
                            PriceItemType = Documents.PriceDetailItemType.EshopBasket
                        Case Else
                            Throw New Exception("Invalid object type")
                    End Select
                ' The subcustomer level maps the same five line types to their Subcustomer detail
                ' types. An unmapped type throws here as well.
                Case PriceLevels.Subcustomer
                    Select Case GetType(DocumentItem)
                        Case GetType(Orders.Customer.OrderItem)
                            PriceItemType = Documents.PriceDetailItemType.CustomerOrderSubcustomer
                        Case GetType(DeliveryNotes.Issued.DeliveryNoteItem)
                            PriceItemType = Documents.PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                        Case GetType(Invoices.Issued.InvoiceItem)
                            PriceItemType = Documents.PriceDetailItemType.IssuedInvoiceSubcustomer
                        Case GetType(SystemBasket.SystemBasketItem)
                            PriceItemType = Documents.PriceDetailItemType.SystemBasketSubcustomer
                        Case GetType(EshopBasket.EshopBasketItem)
                            PriceItemType = Documents.PriceDetailItemType.EshopBasketSubcustomer
                        Case Else
                            Throw New Exception("Invalid object type")
                    End Select
            End Select

            ' The sorted list serves only as a lookup from ID to object for the result rows.
            ' SortedList.Add throws ArgumentException on a duplicate key, so a batch with IDs {5,
            ' 5} fails here before any query runs.
            Dim SortedItems As New SortedList(Of Integer, DocumentItemAmount)
            For Each item In Items
                SortedItems.Add(item.ID, item)
            Next

            Try
                Using cmd As New SQLClient.SQLCommand
                    ' The IDs are uploaded as a bulk table. Commit must run before the queries
                    ' below, because they refer to this table through TableAlias in their IN and
                    ' FROM clauses.
                    With cmd.Bulk.Add("Items")
                        With .Columns
                            .Add("ID", GetType(Integer))
                        End With
                        ' One bulk row is added per item, in list order. The server only needs the
                        ' IDs, and all other values are read back from existing tables.
                        For Each item In Items
                            With .Rows.Add
                                .Item("ID") = item.ID
                            End With
                        Next
                        .Commit()
                    End With
                    ' Each branch of this first query returns at most one row per item found in
                    ' its source table, carrying the foreign currency and exchange rate of the
                    ' line's document. Items without a row are not touched by this pass and keep
                    ' whatever state they already had.
                    With New Database.Query
                        Select Case PriceItemType
                            ' Order lines take currency and rate from their order header through
                            ' an inner JOIN, so a line whose header row is missing returns no row
                            ' here.
                            Case Documents.PriceDetailItemType.CustomerOrder, Documents.PriceDetailItemType.CustomerOrderSubcustomer
                                With .Append("SELECT     Items.ID                    as ID").Comma
                                    .Append("           Orders.ID_MenaCizi          as IDCurrencyForeign").Comma
                                    .Append("           Orders.Kurz                 as ExchangeRate")
                                    .Append("FROM       OBJEDNAVKY_Polozky Items with (nolock) ")
                                    .Append("           JOIN")
                                    .Append("           OBJEDNAVKY Orders with (nolock) ON Orders.ID=Items.ID_Objednavka")
                                    .Append("WHERE      Items.ID in (SELECT ID FROM " & cmd.Bulk("Items").TableAlias & ") ")
                                End With
                                ' The query text is copied into cmd only after the branch has
                                ' built all of it. The While loop then reads every row from that
                                ' single command.
                                cmd.CommandText = .Text
                                ' For each row the object is first reset and given defaults, and
                                ' only then overwritten with the header's currency and rate.
                                ' Reversing this order would let LoadDefaults put the base
                                ' currency and a rate of 1 back.
                                While cmd.Read
                                    Dim _itemIndex As Integer = cmd.ReadInt32("ID")
                                    With SortedItems(_itemIndex)
                                        .ResetPrices()
                                        .LoadDefaults()
                                        .iIDCurrencyForeign = cmd.ReadEnum(Of Currencies)("IDCurrencyForeign")
                                        .iExRate = cmd.ReadDouble("ExchangeRate", 1)
                                        ' The digits are looked up again because the currency has
                                        ' just changed, while LoadDefaults looked them up for the
                                        ' base currency.
                                        .iRoundDigitsForeign = Configuration(Of Config.Global.Localization.Rounding).O()(.iIDCurrencyForeign)
                                    End With
                                End While
                            ' A delivery-note line belongs either to a DOKLADY document through
                            ' ID_Doklad or to a DOKLADY_Prijemky record through ID_Prijemka. The
                            ' CASE uses DOKLADY whenever ID_Doklad is neither null nor -1, reading
                            ' Kurz2 there, and otherwise reads Kurz from DOKLADY_Prijemky. A
                            ' missing currency becomes -1 and a missing rate 1.0000. No join is
                            ' used, so every existing line returns a row.
                            Case Documents.PriceDetailItemType.IssuedDeliveryNote, Documents.PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                                With .Append("SELECT     Items.ID                    as ID").Comma
                                    .Append("           CASE")
                                    .Append("           WHEN isnull(ID_Doklad,-1) != -1 THEN")
                                    .Append("               (SELECT  isnull(ID_Mena_Cizi,-1) FROM DOKLADY with (nolock) WHERE ID=Items.ID_Doklad)")
                                    .Append("           ELSE ")
                                    .Append("               (SELECT  isnull(ID_Mena_Cizi,-1) FROM DOKLADY_Prijemky with (nolock) WHERE ID=Items.ID_Prijemka)")
                                    .Append("           END                         as IDCurrencyForeign").Comma
                                    .Append("           CASE")
                                    .Append("           WHEN isnull(ID_Doklad,-1) != -1 THEN")
                                    .Append("               (SELECT  isnull(Kurz2,1.0000) FROM DOKLADY with (nolock) WHERE ID=Items.ID_Doklad)")
                                    .Append("           ELSE ")
                                    .Append("               (SELECT  isnull(Kurz,1.0000) FROM DOKLADY_Prijemky with (nolock) WHERE ID=Items.ID_Prijemka)")
                                    .Append("           END                         as ExchangeRate")
                                    .Append("FROM       DOKLADY_Polozky Items with (nolock) ")
                                    .Append("WHERE      Items.ID in (SELECT ID FROM " & cmd.Bulk("Items").TableAlias & ") ")
                                End With
                                cmd.CommandText = .Text
                                While cmd.Read
                                    Dim _itemIndex As Integer = cmd.ReadInt32("ID")
                                    With SortedItems(_itemIndex)
                                        .ResetPrices()
                                        .LoadDefaults()
                                        .iIDCurrencyForeign = cmd.ReadEnum(Of Currencies)("IDCurrencyForeign")
                                        .iExRate = cmd.ReadDouble("ExchangeRate", 1)
                                        .iRoundDigitsForeign = Configuration(Of Config.Global.Localization.Rounding).O()(.iIDCurrencyForeign)
                                    End With
                                End While
                            ' Invoice lines read the DOKLADY header's ID_Mena_Cizi and Kurz2
                            ' through an inner JOIN on ID_Doklad. A line without a header row
                            ' returns nothing and keeps its previous state.
                            Case Documents.PriceDetailItemType.IssuedInvoice, Documents.PriceDetailItemType.IssuedInvoiceSubcustomer
                                With .Append("SELECT     Items.ID                    as ID").Comma
                                    .Append("           Documents.ID_Mena_Cizi      as IDCurrencyForeign").Comma
                                    .Append("           Documents.Kurz2             as ExchangeRate")
                                    .Append("FROM       DOKLADY_Polozky Items with (nolock) ")
                                    .Append("           JOIN")
                                    .Append("           DOKLADY Documents with (nolock) ON Documents.ID=Items.ID_Doklad ")
                                    .Append("WHERE      Items.ID in (SELECT ID FROM " & cmd.Bulk("Items").TableAlias & ") ")
                                End With
                                cmd.CommandText = .Text
                                While cmd.Read
                                    Dim _itemIndex As Integer = cmd.ReadInt32("ID")
                                    With SortedItems(_itemIndex)
                                        .ResetPrices()
                                        .LoadDefaults()
                                        .iIDCurrencyForeign = cmd.ReadEnum(Of Currencies)("IDCurrencyForeign")
                                        .iExRate = cmd.ReadDouble("ExchangeRate", 1)
                                        .iRoundDigitsForeign = Configuration(Of Config.Global.Localization.Rounding).O()(.iIDCurrencyForeign)
                                    End With
                                End While
                            ' System basket rows carry their own currency and rate in ID_Mena and
                            ' Kurz, so no header join is needed.
                            Case Documents.PriceDetailItemType.SystemBasket, Documents.PriceDetailItemType.SystemBasketSubcustomer
                                With .Append("	SELECT	Items.ID					as ID").Comma
                                    .Append("			Items.ID_Mena				as IDCurrencyForeign").Comma
                                    .Append("			Items.Kurz					as ExchangeRate")
                                    .Append("	FROM	SKLAD_Kosik		Items		with (nolock) ")
                                    .Append("	WHERE	Items.ID in (SELECT ID FROM " & cmd.Bulk("Items").TableAlias & ") ")
                                End With
                                cmd.CommandText = .Text
                                While cmd.Read
                                    Dim _itemIndex As Integer = cmd.ReadInt32("ID")
                                    With SortedItems(_itemIndex)
                                        .ResetPrices()
                                        .LoadDefaults()
                                        .iIDCurrencyForeign = cmd.ReadEnum(Of Currencies)("IDCurrencyForeign")
                                        .iExRate = cmd.ReadDouble("ExchangeRate", 1)
                                        .iRoundDigitsForeign = Configuration(Of Config.Global.Localization.Rounding).O()(.iIDCurrencyForeign)
                                    End With
                                End While
                            ' An e-shop basket row may have no currency of its own, so the query
                            ' also returns a fallback. The fallback is the currency of the
                            ' contact's parent (Materska) when that value is not null, otherwise
                            ' the currency of the contact on the row itself. Both joins are LEFT
                            ' JOINs, so the basket row is returned even when no contact exists.
                            Case Documents.PriceDetailItemType.EshopBasket, Documents.PriceDetailItemType.EshopBasketSubcustomer
                                With .Append("	SELECT		Items.ID													as ID").Comma
                                    .Append("				Items.ID_Mena_Cizi											as IDCurrencyForeign").Comma
                                    .Append("				isnull(Materska.ID_Mena, CentralaNeboPodrizeny.ID_Mena)		as IDCurrencyForeignCustomer").Comma
                                    .Append("				Items.ExRate												as ExchangeRate")
                                    .Append("	FROM		SHOP_Basket		Items	with (nolock) ")
                                    .Append("	LEFT JOIN	SYSTEM_Kontakty		CentralaNeboPodrizeny	with (nolock)	ON	CentralaNeboPodrizeny.ID = Items.ID_Zakaznik_Provozovna ")
                                    .Append("	LEFT JOIN	SYSTEM_Kontakty		Materska				with (nolock)	ON	Materska.ID = CentralaNeboPodrizeny.ID_Materska ")
                                    .Append("	WHERE		Items.ID in (SELECT ID FROM " & cmd.Bulk("Items").TableAlias & ") ")
                                End With
                                cmd.CommandText = .Text
                                While cmd.Read
                                    Dim _itemIndex As Integer = cmd.ReadInt32("ID")
                                    With SortedItems(_itemIndex)
                                        .ResetPrices()
                                        .LoadDefaults()
                                        .iIDCurrencyForeign = cmd.ReadEnum(Of Currencies)("IDCurrencyForeign")
                                        ' Currency is resolved in three steps, and each later step
                                        ' is used only when the earlier one gives an ID not above
                                        ' 0. The steps are the row's own currency, then the
                                        ' contact fallback from the query, then the configured
                                        ' system currency. SaveItem's e-shop currency check
                                        ' repeats the same chain in SQL, so the two must change
                                        ' together.
                                        If Not .IDCurrencyForeign > 0 Then
                                            .iIDCurrencyForeign = cmd.ReadEnum(Of Currencies)("IDCurrencyForeignCustomer")
                                        End If
                                        If Not .IDCurrencyForeign > 0 Then
                                            ' Unlike the other assignments, this one goes through
                                            ' the IDCurrencyForeign property rather than the
                                            ' field, so the property's setter runs only in the
                                            ' system-currency fallback.
                                            .IDCurrencyForeign = Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency
                                        End If
                                        .iExRate = cmd.ReadDouble("ExchangeRate", 1)
                                        ' The digits are looked up after the final currency is
                                        ' known, so a basket that falls back to the system
                                        ' currency gets that currency's rounding.
                                        .iRoundDigitsForeign = Configuration(Of Config.Global.Localization.Rounding).O()(.iIDCurrencyForeign)
                                    End With
                                End While
                        End Select
                        ' The same query builder is reused, and Clear drops the first query's
                        ' text. The second query returns exactly one row per bulk ID, because
                        ' every other table is LEFT JOINed to the bulk table.
                        .Clear()
                        ' Columns come in three groups: the bulk ID and NeedsFinalization, the
                        ' stored detail values without a prefix, and the o_ values from the source
                        ' line.
                        With .Append("SELECT  " & cmd.Bulk("Items").TableAlias & ".ID As ID ").Comma
                            ' NeedsFinalization is 0 when a stored detail row already exists for
                            ' this type and item, and 1 when it does not. The read loop uses it to
                            ' decide whether amounts come from the stored row or are rebuilt from
                            ' the source line.
                            .Append("        Case When EXISTS (Select * FROM PRICES_ItemPriceDetails With (nolock) WHERE IDType= " &
                                    CInt(PriceItemType) & " And IDItem = " & cmd.Bulk("Items").TableAlias & ".ID) Then 0 Else 1 End As NeedsFinalization").Comma
                            ' These unprefixed columns come from the stored
                            ' PRICES_ItemPriceDetails row, aliased ItemsNew. They are all null
                            ' when no such row exists, which is exactly the case NeedsFinalization
                            ' marks.
                            .Append("        ItemsNew.Qty,")
                            .Append("        ItemsNew.VATRate,")
                            .Append("        ItemsNew.ExRate,")
                            .Append("        ItemsNew.DiscountPercent,")
                            .Append("        ItemsNew.UnitPriceRetail, ")
                            .Append("        ItemsNew.UnitPriceRetailIncVAT, ")
                            .Append("        ItemsNew.UnitPriceCustomer, ")
                            .Append("        ItemsNew.UnitPriceCustomerIncVAT, ")
                            .Append("        ItemsNew.UnitDiscountValue, ")
                            .Append("        ItemsNew.UnitDiscountValueIncVAT, ")
                            .Append("        ItemsNew.TotalPriceRetail, ")
                            .Append("        ItemsNew.TotalPriceRetailIncVAT, ")
                            .Append("        ItemsNew.TotalPriceCustomer, ")
                            .Append("        ItemsNew.TotalPriceCustomerIncVAT, ")
                            .Append("        ItemsNew.TotalDiscountValue, ")
                            .Append("        ItemsNew.TotalDiscountValueIncVAT, ")
                            .Append("        ItemsNew.UnitPriceRetailForeign, ")
                            .Append("        ItemsNew.UnitPriceRetailIncVATForeign, ")
                            .Append("        ItemsNew.UnitPriceCustomerForeign, ")
                            .Append("        ItemsNew.UnitPriceCustomerIncVATForeign, ")
                            .Append("        ItemsNew.UnitDiscountValueForeign, ")
                            .Append("        ItemsNew.UnitDiscountValueIncVATForeign, ")
                            .Append("        ItemsNew.TotalPriceRetailForeign, ")
                            .Append("        ItemsNew.TotalPriceRetailIncVATForeign, ")
                            .Append("        ItemsNew.TotalPriceCustomerForeign, ")
                            .Append("        ItemsNew.TotalPriceCustomerIncVATForeign, ")
                            .Append("        ItemsNew.TotalDiscountValueForeign, ")
                            .Append("        ItemsNew.TotalDiscountValueIncVATForeign, ")
                            .Append("        ItemsNew.VATUnitPriceRetail, ")
                            .Append("        ItemsNew.VATUnitPriceCustomer, ")
                            .Append("        ItemsNew.VATUnitDiscountValue, ")
                            .Append("        ItemsNew.VATTotalPriceRetail, ")
                            .Append("        ItemsNew.VATTotalPriceCustomer, ")
                            .Append("        ItemsNew.VATTotalDiscountValue, ")
                            .Append("        ItemsNew.VATUnitPriceRetailForeign, ")
                            .Append("        ItemsNew.VATUnitPriceCustomerForeign, ")
                            .Append("        ItemsNew.VATUnitDiscountValueForeign, ")
                            .Append("        ItemsNew.VATTotalPriceRetailForeign, ")
                            .Append("        ItemsNew.VATTotalPriceCustomerForeign, ")
                            .Append("        ItemsNew.VATTotalDiscountValueForeign, ")
                            .Append("        ItemsNew.UnitPurchasePrice, ")
                            ' IDMeasurmentUnit is spelled as the database column is. The reads in
                            ' the loop use the same spelling, so renaming it here alone would
                            ' break them.
                            .Append("        ItemsNew.IDMeasurmentUnit		").Comma
                            .Append("        ItemsNew.IDLastField			").Comma
                            .Append("        ItemsNew.IDLastColumn			").Comma
                            ' Each branch maps the source line's own columns onto one shared set
                            ' of o_ columns, so the read loop can treat every document type the
                            ' same way. A value a type does not keep is selected as 0.00, or
                            ' 0.0000 for quantities. isnull turns missing source values into 0, 1
                            ' or -1 as each column requires.
                            Select Case PriceItemType
                                ' Order lines are not read for a VAT rate here, so o_VATRate is
                                ' the constant Accounting.VATRate.DPHSazbaZakladni written into
                                ' the SQL. o_ExRate is selected as null, and the read loop
                                ' replaces the first-pass rate only when this column reads as
                                ' non-zero.
                                Case Documents.PriceDetailItemType.CustomerOrder
                                    .Append("        isnull(ItemsOld.Mnozstvi,0.0000)					As o_QtyA,")
                                    .Append("        0.0000												As o_QtyB,")
                                    .Append("        isnull(ItemsOld.Mnozstvi_Zruseno,0.0000)			As o_QtyCanceled,")
                                    .Append("        " & Numeric.ToSQLFormat(Accounting.VATRate.DPHSazbaZakladni) & " As o_VATRate,")
                                    .Append("        null												As o_ExRate,")
                                    .Append("        isnull(ItemsOld.Sleva_Procenta,0.0000)				As o_DiscountPercent,")
                                    .Append("        isnull(ItemsOld.Cena_MJ,0.00)						As o_UnitPriceRetail, ")
                                    .Append("        0.00												As o_UnitPriceRetailIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_PoSleve,0.00)				As o_UnitPriceCustomer, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_PoSleve_sDPH,0.00)			As o_UnitPriceCustomerIncVAT, ")
                                    .Append("        0.00												As o_UnitDiscountValue, ")
                                    .Append("        0.00												As o_UnitDiscountValueIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem,0.00)					As o_TotalPriceRetail, ")
                                    .Append("        0.00												As o_TotalPriceRetailIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_PoSleve, 0.00)			As o_TotalPriceCustomer, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_PoSleve_sDPH, 0.00)	As o_TotalPriceCustomerIncVAT, ")
                                    .Append("        isnull(ItemsOld.Sleva_Castka,0.00)					As o_TotalDiscountValue, ")
                                    .Append("        0.00												As o_TotalDiscountValueIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_Cizi,0.00)					As o_UnitPriceRetailForeign, ")
                                    .Append("        0.00												As o_UnitPriceRetailIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_PoSleve_Cizi,0.00)			As o_UnitPriceCustomerForeign, ")
                                    .Append("        0.00												As o_UnitPriceCustomerIncVATForeign, ")
                                    .Append("        0.00												As o_UnitDiscountValueForeign, ")
                                    .Append("        0.00												As o_UnitDiscountValueIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_Cizi,0.00)				As o_TotalPriceRetailForeign, ")
                                    .Append("        0.00												As o_TotalPriceRetailIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_PoSleve_Cizi,0.00)		As o_TotalPriceCustomerForeign, ")
                                    .Append("        0.00												As o_TotalPriceCustomerIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Sleva_Castka_Cizi,0.00)			As o_TotalDiscountValueForeign, ")
                                    .Append("        0.00												As o_TotalDiscountValueIncVATForeign, ")
                                    .Append("        0.00												As o_VATUnitPriceRetail, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_DPH,0.00)					As o_VATUnitPriceCustomer, ")
                                    .Append("        0.00												As o_VATUnitDiscountValue, ")
                                    .Append("        0.00												As o_VATTotalPriceRetail, ")
                                    .Append("        0.00												As o_VATTotalPriceCustomer, ")
                                    .Append("        0.00												As o_VATTotalDiscountValue, ")
                                    .Append("        0.00												As o_VATUnitPriceRetailForeign, ")
                                    .Append("        0.00												As o_VATUnitPriceCustomerForeign, ")
                                    .Append("        0.00												As o_VATUnitDiscountValueForeign, ")
                                    .Append("        0.00												As o_VATTotalPriceRetailForeign, ")
                                    .Append("        0.00												As o_VATTotalPriceCustomerForeign, ")
                                    .Append("        0.00												As o_VATTotalDiscountValueForeign, ")
                                    ' The purchase price for order lines comes from the product
                                    ' record joined as Produkty, not from the order line.
                                    .Append("        isnull(Produkty.Cena_Nakupni, 0.00)				As o_UnitPurchasePrice, ")
                                    .Append("        isnull(ItemsOld.ID_MJednotka,-1)					As o_IDMeasurmentUnit ")
                                ' The subcustomer order level reads the "2" columns of the same
                                ' OBJEDNAVKY_Polozky row, such as Cena_MJ2 and
                                ' Cena_Celkem_PoSleve2. These are the columns SaveItem writes for
                                ' this level. Discount percent is fixed at 0 and VAT amounts per
                                ' unit at 0.
                                Case Documents.PriceDetailItemType.CustomerOrderSubcustomer
                                    .Append("        isnull(ItemsOld.Mnozstvi,0.0000)					As o_QtyA,")
                                    .Append("        0.0000												As o_QtyB,")
                                    .Append("        isnull(ItemsOld.Mnozstvi_Zruseno,0.0000)			As o_QtyCanceled,")
                                    .Append("        " & Numeric.ToSQLFormat(Accounting.VATRate.DPHSazbaZakladni) & " As o_VATRate,")
                                    .Append("        null												As o_ExRate,")
                                    .Append("        0.00												As o_DiscountPercent,")
                                    .Append("        isnull(ItemsOld.Cena_MJ2,0.00)						As o_UnitPriceRetail, ")
                                    .Append("        0.00												As o_UnitPriceRetailIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_PoSleve2,0.00)				As o_UnitPriceCustomer, ")
                                    .Append("        0.00												As o_UnitPriceCustomerIncVAT, ")
                                    .Append("        0.00												As o_UnitDiscountValue, ")
                                    .Append("        0.00												As o_UnitDiscountValueIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem2,0.00)					As o_TotalPriceRetail, ")
                                    .Append("        0.00												As o_TotalPriceRetailIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_PoSleve2, 0.00)		As o_TotalPriceCustomer, ")
                                    .Append("        0.00												As o_TotalPriceCustomerIncVAT, ")
                                    .Append("        isnull(ItemsOld.Sleva_Castka2,0.00)				As o_TotalDiscountValue, ")
                                    .Append("        0.00												As o_TotalDiscountValueIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_Cizi2,0.00)				As o_UnitPriceRetailForeign, ")
                                    .Append("        0.00												As o_UnitPriceRetailIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_PoSleve_Cizi2,0.00)		As o_UnitPriceCustomerForeign, ")
                                    .Append("        0.00												As o_UnitPriceCustomerIncVATForeign, ")
                                    .Append("        0.00												As o_UnitDiscountValueForeign, ")
                                    .Append("        0.00												As o_UnitDiscountValueIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_Cizi2,0.00)			As o_TotalPriceRetailForeign, ")
                                    .Append("        0.00												As o_TotalPriceRetailIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_PoSleve_Cizi2,0.00)	As o_TotalPriceCustomerForeign, ")
                                    .Append("        0.00												As o_TotalPriceCustomerIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Sleva_Castka_Cizi2,0.00)			As o_TotalDiscountValueForeign, ")
                                    .Append("        0.00												As o_TotalDiscountValueIncVATForeign, ")
                                    .Append("        0.00												As o_VATUnitPriceRetail, ")
                                    .Append("        0.00												As o_VATUnitPriceCustomer, ")
                                    .Append("        0.00												As o_VATUnitDiscountValue, ")
                                    .Append("        0.00												As o_VATTotalPriceRetail, ")
                                    .Append("        0.00												As o_VATTotalPriceCustomer, ")
                                    .Append("        0.00												As o_VATTotalDiscountValue, ")
                                    .Append("        0.00												As o_VATUnitPriceRetailForeign, ")
                                    .Append("        0.00												As o_VATUnitPriceCustomerForeign, ")
                                    .Append("        0.00												As o_VATUnitDiscountValueForeign, ")
                                    .Append("        0.00												As o_VATTotalPriceRetailForeign, ")
                                    .Append("        0.00												As o_VATTotalPriceCustomerForeign, ")
                                    .Append("        0.00												As o_VATTotalDiscountValueForeign, ")
                                    .Append("        isnull(Produkty.Cena_Nakupni, 0.00)				As o_UnitPurchasePrice, ")
                                    .Append("        isnull(ItemsOld.ID_MJednotka,-1)					As o_IDMeasurmentUnit ")
                                ' Issued invoice lines and delivery-note lines share
                                ' DOKLADY_Polozky, so one branch serves both. Quantity A is
                                ' Mnozstvi_Vydej, and the VAT rate is read as stored, without
                                ' isnull.
                                Case Documents.PriceDetailItemType.IssuedInvoice, Documents.PriceDetailItemType.IssuedDeliveryNote
                                    .Append("        isnull(ItemsOld.Mnozstvi_Vydej,0.0000)				As o_QtyA,")
                                    .Append("        0.0000												As o_QtyB,")
                                    .Append("        0.0000												As o_QtyCanceled,")
                                    .Append("        ItemsOld.DPHSazba									As o_VATRate,")
                                    .Append("        isnull(ItemsOld.Kurz,1.0000)						As o_ExRate,")
                                    .Append("        isnull(ItemsOld.Sleva_Procenta,0.0000)				As o_DiscountPercent,")
                                    .Append("        isnull(ItemsOld.Cena_MJ,0.00)						As o_UnitPriceRetail, ")
                                    .Append("        0.00												As o_UnitPriceRetailIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_PoSleve,0.00)				As o_UnitPriceCustomer, ")
                                    .Append("        0.00												As o_UnitPriceCustomerIncVAT, ")
                                    .Append("        0.00												As o_UnitDiscountValue, ")
                                    .Append("        0.00												As o_UnitDiscountValueIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem,0.00)					As o_TotalPriceRetail, ")
                                    .Append("        0.00												As o_TotalPriceRetailIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_PoSleve, 0.00)			As o_TotalPriceCustomer, ")
                                    .Append("        0.00												As o_TotalPriceCustomerIncVAT, ")
                                    .Append("        isnull(ItemsOld.Sleva_Castka,0.00)					As o_TotalDiscountValue, ")
                                    .Append("        0.00												As o_TotalDiscountValueIncVAT, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_Cizi,0.00)					As o_UnitPriceRetailForeign, ")
                                    .Append("        0.00												As o_UnitPriceRetailIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_PoSleve_Cizi,0.00)			As o_UnitPriceCustomerForeign, ")
                                    .Append("        0.00												As o_UnitPriceCustomerIncVATForeign, ")
                                    .Append("        0.00												As o_UnitDiscountValueForeign, ")
                                    .Append("        0.00												As o_UnitDiscountValueIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_Cizi,0.00)				As o_TotalPriceRetailForeign, ")
                                    .Append("        0.00												As o_TotalPriceRetailIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_Celkem_PoSleve_Cizi,0.00)		As o_TotalPriceCustomerForeign, ")
                                    .Append("        0.00												As o_TotalPriceCustomerIncVATForeign, ")
                                    .Append("        isnull(ItemsOld.Sleva_Castka_Cizi,0.00)			As o_TotalDiscountValueForeign, ")
                                    .Append("        0.00												As o_TotalDiscountValueIncVATForeign, ")
                                    .Append("        0.00												As o_VATUnitPriceRetail, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_DPH,0.00)					As o_VATUnitPriceCustomer, ")
                                    .Append("        0.00												As o_VATUnitDiscountValue, ")
                                    .Append("        0.00												As o_VATTotalPriceRetail, ")
                                    .Append("        0.00												As o_VATTotalPriceCustomer, ")
                                    .Append("        0.00												As o_VATTotalDiscountValue, ")
                                    .Append("        0.00												As o_VATUnitPriceRetailForeign, ")
                                    .Append("        0.00												As o_VATUnitPriceCustomerForeign, ")
                                    .Append("        0.00												As o_VATUnitDiscountValueForeign, ")
                                    .Append("        0.00												As o_VATTotalPriceRetailForeign, ")
                                    .Append("        0.00												As o_VATTotalPriceCustomerForeign, ")
                                    .Append("        0.00												As o_VATTotalDiscountValueForeign, ")
                                    ' The purchase price is the line's own Cena_MJ_Nakupni.
                                    ' SaveItem copies the same column into the detail row for
                                    ' customer-level lines with a non-negative quantity.
                                    .Append("        isnull(ItemsOld.Cena_MJ_Nakupni,0.00)				As o_UnitPurchasePrice, ")
                                    .Append("        isnull(ItemsOld.ID_MJednotka,-1)					As o_IDMeasurmentUnit ")
                                ' At subcustomer level for invoices and delivery notes every price
                                ' is selected as 0. Only quantity, VAT rate, exchange rate,
                                ' purchase price and unit come from the line, and SaveItem writes
                                ' nothing back to DOKLADY_Polozky for these two types.
                                Case Documents.PriceDetailItemType.IssuedInvoiceSubcustomer, Documents.PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                                    .Append("        isnull(ItemsOld.Mnozstvi_Vydej,0.0000)				As o_QtyA,")
                                    .Append("        0.0000												As o_QtyB,")
                                    .Append("        0.0000												As o_QtyCanceled,")
                                    .Append("        ItemsOld.DPHSazba									As o_VATRate,")
                                    .Append("        isnull(ItemsOld.Kurz,1.0000)						As o_ExRate,")
                                    .Append("        0.00												As o_DiscountPercent,")
                                    .Append("        0.00												As o_UnitPriceRetail, ")
                                    .Append("        0.00												As o_UnitPriceRetailIncVAT, ")
                                    .Append("        0.00												As o_UnitPriceCustomer, ")
                                    .Append("        0.00												As o_UnitPriceCustomerIncVAT, ")
                                    .Append("        0.00												As o_UnitDiscountValue, ")
                                    .Append("        0.00												As o_UnitDiscountValueIncVAT, ")
                                    .Append("        0.00												As o_TotalPriceRetail, ")
                                    .Append("        0.00												As o_TotalPriceRetailIncVAT, ")
                                    .Append("        0.00												As o_TotalPriceCustomer, ")
                                    .Append("        0.00												As o_TotalPriceCustomerIncVAT, ")
                                    .Append("        0.00												As o_TotalDiscountValue, ")
                                    .Append("        0.00												As o_TotalDiscountValueIncVAT, ")
                                    .Append("        0.00												As o_UnitPriceRetailForeign, ")
                                    .Append("        0.00												As o_UnitPriceRetailIncVATForeign, ")
                                    .Append("        0.00												As o_UnitPriceCustomerForeign, ")
                                    .Append("        0.00												As o_UnitPriceCustomerIncVATForeign, ")
                                    .Append("        0.00												As o_UnitDiscountValueForeign, ")
                                    .Append("        0.00												As o_UnitDiscountValueIncVATForeign, ")
                                    .Append("        0.00												As o_TotalPriceRetailForeign, ")
                                    .Append("        0.00												As o_TotalPriceRetailIncVATForeign, ")
                                    .Append("        0.00												As o_TotalPriceCustomerForeign, ")
                                    .Append("        0.00												As o_TotalPriceCustomerIncVATForeign, ")
                                    .Append("        0.00												As o_TotalDiscountValueForeign, ")
                                    .Append("        0.00												As o_TotalDiscountValueIncVATForeign, ")
                                    .Append("        0.00												As o_VATUnitPriceRetail, ")
                                    .Append("        0.00												As o_VATUnitPriceCustomer, ")
                                    .Append("        0.00												As o_VATUnitDiscountValue, ")
                                    .Append("        0.00												As o_VATTotalPriceRetail, ")
                                    .Append("        0.00												As o_VATTotalPriceCustomer, ")
                                    .Append("        0.00												As o_VATTotalDiscountValue, ")
                                    .Append("        0.00												As o_VATUnitPriceRetailForeign, ")
                                    .Append("        0.00												As o_VATUnitPriceCustomerForeign, ")
                                    .Append("        0.00												As o_VATUnitDiscountValueForeign, ")
                                    .Append("        0.00												As o_VATTotalPriceRetailForeign, ")
                                    .Append("        0.00												As o_VATTotalPriceCustomerForeign, ")
                                    .Append("        0.00												As o_VATTotalDiscountValueForeign, ")
                                    .Append("        isnull(ItemsOld.Cena_MJ_Nakupni,0.00)				As o_UnitPurchasePrice, ")
                                    .Append("        isnull(ItemsOld.ID_MJednotka,-1)					As o_IDMeasurmentUnit ")
                                ' System basket lines have two quantities: Mnozstvi_Pozadavek
                                ' becomes quantity A and Mnozstvi_Objednavka becomes quantity B.
                                ' The discount percent is Rabat_Zakladni, retail prices come from
                                ' the Cena_MJ_Pult columns, and customer prices come from the
                                ' Cena_MJ columns. Retail totals and discount amounts are 0.
                                Case Documents.PriceDetailItemType.SystemBasket
                                    .Append("		isnull(ItemsOld.Mnozstvi_Pozadavek,0.0000)			As o_QtyA,")
                                    .Append("		isnull(ItemsOld.Mnozstvi_Objednavka,0.0000)			As o_QtyB,")
                                    .Append("		0.0000												As o_QtyCanceled,")
                                    ' The VAT rate is the Value of the rate row joined further
                                    ' down, not a column of SKLAD_Kosik.
                                    .Append("		VATRateTable.Value									As o_VATRate,")
                                    .Append("		isnull(ItemsOld.Kurz,1.0000)						As o_ExRate,")
                                    .Append("		isnull(ItemsOld.Rabat_Zakladni,0.0000) As o_DiscountPercent,")
                                    .Append("		isnull(ItemsOld.Cena_MJ_Pult,0.00)					As o_UnitPriceRetail, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_Pult_DPH, 0.00)				As o_UnitPriceRetailIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ,0.00)						As o_UnitPriceCustomer, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_DPH, 0.00)					As o_UnitPriceCustomerIncVAT, ")
                                    .Append("		0.00												As o_UnitDiscountValue, ")
                                    .Append("		0.00												As o_UnitDiscountValueIncVAT, ")
                                    .Append("		0.00												As o_TotalPriceRetail, ")
                                    .Append("		0.00												As o_TotalPriceRetailIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem, 0.00)					As o_TotalPriceCustomer, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_DPH, 0.00)				As o_TotalPriceCustomerIncVAT, ")
                                    .Append("		0.00												As o_TotalDiscountValue, ")
                                    .Append("		0.00												As o_TotalDiscountValueIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_Pult_Cizi,0.00)				As o_UnitPriceRetailForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_Pult_DPH_Cizi, 0.00)		As o_UnitPriceRetailIncVATForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_Cizi,0.00)					As o_UnitPriceCustomerForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_DPH_Cizi, 0.00)				As o_UnitPriceCustomerIncVATForeign, ")
                                    .Append("		0.00												As o_UnitDiscountValueForeign, ")
                                    .Append("		0.00												As o_UnitDiscountValueIncVATForeign, ")
                                    .Append("		0.00												As o_TotalPriceRetailForeign, ")
                                    .Append("		0.00												As o_TotalPriceRetailIncVATForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_Cizi,0.00)				As o_TotalPriceCustomerForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_DPH_Cizi, 0.00)			As o_TotalPriceCustomerIncVATForeign, ")
                                    .Append("		0.00												As o_TotalDiscountValueForeign, ")
                                    .Append("		0.00												As o_TotalDiscountValueIncVATForeign, ")
                                    .Append("		0.00												As o_VATUnitPriceRetail, ")
                                    .Append("		0.00												As o_VATUnitPriceCustomer, ")
                                    .Append("		0.00												As o_VATUnitDiscountValue, ")
                                    .Append("		0.00												As o_VATTotalPriceRetail, ")
                                    .Append("		0.00												As o_VATTotalPriceCustomer, ")
                                    .Append("		0.00												As o_VATTotalDiscountValue, ")
                                    .Append("		0.00												As o_VATUnitPriceRetailForeign, ")
                                    .Append("		0.00												As o_VATUnitPriceCustomerForeign, ")
                                    .Append("		0.00												As o_VATUnitDiscountValueForeign, ")
                                    .Append("		0.00												As o_VATTotalPriceRetailForeign, ")
                                    .Append("		0.00												As o_VATTotalPriceCustomerForeign, ")
                                    .Append("		0.00												As o_VATTotalDiscountValueForeign, ")
                                    ' CatalogSubItem is joined only for goods lines, so a service
                                    ' line gets a purchase price of 0.00 through isnull.
                                    .Append("		isnull(CatalogSubItem.Cena_Nakupni,0.00)			As o_UnitPurchasePrice, ")
                                    .Append("		isnull(ItemsOld.Mnozstvi_Skladem_MJID, -1)			As o_IDMeasurmentUnit ")
                                ' The subcustomer system basket level loads only quantities, VAT
                                ' rate, exchange rate, purchase price and unit. All prices start
                                ' at 0.
                                Case Documents.PriceDetailItemType.SystemBasketSubcustomer
                                    .Append("		isnull(ItemsOld.Mnozstvi_Pozadavek,0.0000)			As o_QtyA,")
                                    .Append("		isnull(ItemsOld.Mnozstvi_Objednavka,0.0000)			As o_QtyB,")
                                    .Append("		0.0000												As o_QtyCanceled,")
                                    .Append("		VATRateTable.Value									As o_VATRate,")
                                    .Append("		isnull(ItemsOld.Kurz,1.0000)						As o_ExRate,")
                                    .Append("		0.00												As o_DiscountPercent,")
                                    .Append("		0.00												As o_UnitPriceRetail, ")
                                    .Append("		0.00												As o_UnitPriceRetailIncVAT, ")
                                    .Append("		0.00												As o_UnitPriceCustomer, ")
                                    .Append("		0.00												As o_UnitPriceCustomerIncVAT, ")
                                    .Append("		0.00												As o_UnitDiscountValue, ")
                                    .Append("		0.00												As o_UnitDiscountValueIncVAT, ")
                                    .Append("		0.00												As o_TotalPriceRetail, ")
                                    .Append("		0.00												As o_TotalPriceRetailIncVAT, ")
                                    .Append("		0.00												As o_TotalPriceCustomer, ")
                                    .Append("		0.00												As o_TotalPriceCustomerIncVAT, ")
                                    .Append("		0.00												As o_TotalDiscountValue, ")
                                    .Append("		0.00												As o_TotalDiscountValueIncVAT, ")
                                    .Append("		0.00												As o_UnitPriceRetailForeign, ")
                                    .Append("		0.00												As o_UnitPriceRetailIncVATForeign, ")
                                    .Append("		0.00												As o_UnitPriceCustomerForeign, ")
                                    .Append("		0.00												As o_UnitPriceCustomerIncVATForeign, ")
                                    .Append("		0.00												As o_UnitDiscountValueForeign, ")
                                    .Append("		0.00												As o_UnitDiscountValueIncVATForeign, ")
                                    .Append("		0.00												As o_TotalPriceRetailForeign, ")
                                    .Append("		0.00												As o_TotalPriceRetailIncVATForeign, ")
                                    .Append("		0.00												As o_TotalPriceCustomerForeign, ")
                                    .Append("		0.00												As o_TotalPriceCustomerIncVATForeign, ")
                                    .Append("		0.00												As o_TotalDiscountValueForeign, ")
                                    .Append("		0.00												As o_TotalDiscountValueIncVATForeign, ")
                                    .Append("		0.00												As o_VATUnitPriceRetail, ")
                                    .Append("		0.00												As o_VATUnitPriceCustomer, ")
                                    .Append("		0.00												As o_VATUnitDiscountValue, ")
                                    .Append("		0.00												As o_VATTotalPriceRetail, ")
                                    .Append("		0.00												As o_VATTotalPriceCustomer, ")
                                    .Append("		0.00												As o_VATTotalDiscountValue, ")
                                    .Append("		0.00												As o_VATUnitPriceRetailForeign, ")
                                    .Append("		0.00												As o_VATUnitPriceCustomerForeign, ")
                                    .Append("		0.00												As o_VATUnitDiscountValueForeign, ")
                                    .Append("		0.00												As o_VATTotalPriceRetailForeign, ")
                                    .Append("		0.00												As o_VATTotalPriceCustomerForeign, ")
                                    .Append("		0.00												As o_VATTotalDiscountValueForeign, ")
                                    .Append("		isnull(CatalogSubItem.Cena_Nakupni,0.00)			As o_UnitPurchasePrice, ")
                                    .Append("		isnull(ItemsOld.Mnozstvi_Skladem_MJID, -1)			As o_IDMeasurmentUnit ")
                                ' The customer-level e-shop basket reads all four price groups
                                ' from SHOP_Basket in both currencies: retail and customer, each
                                ' net and with VAT. A missing VAT rate or exchange rate becomes
                                ' 1.0000.
                                Case Documents.PriceDetailItemType.EshopBasket
                                    .Append("		isnull(ItemsOld.MJ_Objednano, 0.0000)				As o_QtyA,")
                                    .Append("		0.0000												As o_QtyB,")
                                    .Append("		0.0000												As o_QtyCanceled,")
                                    .Append("		isnull(ItemsOld.DPHSazba, 1.0000)					As o_VATRate,")
                                    .Append("		isnull(ItemsOld.ExRate, 1.0000)						As o_ExRate,")
                                    .Append("		isnull(ItemsOld.Sleva_Procenta, 0.0000)				As o_DiscountPercent,")
                                    .Append("		isnull(ItemsOld.Cena_MJ, 0.00)							As o_UnitPriceRetail, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_sDPH, 0.00)						As o_UnitPriceRetailIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_PoSleve, 0.00)					As o_UnitPriceCustomer, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_PoSleve_sDPH, 0.00)				As o_UnitPriceCustomerIncVAT, ")
                                    .Append("		0.00													As o_UnitDiscountValue, ")
                                    .Append("		0.00													As o_UnitDiscountValueIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem, 0.00)						As o_TotalPriceRetail, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_sDPH, 0.00)					As o_TotalPriceRetailIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_PoSleve, 0.00)				As o_TotalPriceCustomer, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_PoSleve_sDPH, 0.00)			As o_TotalPriceCustomerIncVAT, ")
                                    ' The discount amount is multiplied by -1 when read, and
                                    ' SaveItem multiplies it by -1 again when writing
                                    ' Sleva_Castka. A stored 50.00 therefore loads as -50.00 and
                                    ' is written back as 50.00.
                                    .Append("		isnull(ItemsOld.Sleva_Castka, 0.00) * -1				As o_TotalDiscountValue, ")
                                    .Append("		0.00													As o_TotalDiscountValueIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_Cizi, 0.00)						As o_UnitPriceRetailForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_sDPH_Cizi, 0.00)				As o_UnitPriceRetailIncVATForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_PoSleve_Cizi, 0.00)				As o_UnitPriceCustomerForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_PoSleve_sDPH_Cizi, 0.00)		As o_UnitPriceCustomerIncVATForeign, ")
                                    .Append("		0.00													As o_UnitDiscountValueForeign, ")
                                    .Append("		0.00													As o_UnitDiscountValueIncVATForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_Cizi, 0.00)					As o_TotalPriceRetailForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_sDPH_Cizi, 0.00)			As o_TotalPriceRetailIncVATForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_PoSleve_Cizi, 0.00)			As o_TotalPriceCustomerForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_Celkem_PoSleve_sDPH_Cizi, 0.00)	As o_TotalPriceCustomerIncVATForeign, ")
                                    .Append("		isnull(ItemsOld.Sleva_Castka_Cizi, 0.00) * -1			As o_TotalDiscountValueForeign, ")
                                    .Append("		0.00													As o_TotalDiscountValueIncVATForeign, ")
                                    .Append("		0.00													As o_VATUnitPriceRetail, ")
                                    .Append("		0.00													As o_VATUnitPriceCustomer, ")
                                    .Append("		0.00													As o_VATUnitDiscountValue, ")
                                    .Append("		0.00													As o_VATTotalPriceRetail, ")
                                    .Append("		0.00													As o_VATTotalPriceCustomer, ")
                                    .Append("		0.00													As o_VATTotalDiscountValue, ")
                                    .Append("		0.00													As o_VATUnitPriceRetailForeign, ")
                                    .Append("		0.00													As o_VATUnitPriceCustomerForeign, ")
                                    .Append("		0.00													As o_VATUnitDiscountValueForeign, ")
                                    .Append("		0.00													As o_VATTotalPriceRetailForeign, ")
                                    .Append("		0.00													As o_VATTotalPriceCustomerForeign, ")
                                    .Append("		0.00													As o_VATTotalDiscountValueForeign, ")
                                    .Append("		isnull(CatalogSubItem.Cena_Nakupni,0.00)				As o_UnitPurchasePrice, ")
                                    ' The unit comes from the parent catalog item of a goods line,
                                    ' otherwise from the service product, and -1 when neither is
                                    ' found.
                                    .Append("		isnull(isnull(CatalogItem.ID_MJ_Zakladni, ServiceItem.ID_MJ_Zakladni), -1)				As o_IDMeasurmentUnit ")
                                ' The subcustomer e-shop level takes base unit prices from the
                                ' same columns as the customer level. It takes foreign unit prices
                                ' from the Cizi2 columns, which SaveItem writes for this level.
                                ' Retail totals and discounts are 0.
                                Case Documents.PriceDetailItemType.EshopBasketSubcustomer
                                    .Append("		isnull(ItemsOld.MJ_Objednano, 0.0000)				As o_QtyA,")
                                    .Append("		0.0000												As o_QtyB,")
                                    .Append("		0.0000												As o_QtyCanceled,")
                                    .Append("		isnull(ItemsOld.DPHSazba, 1.0000)					As o_VATRate,")
                                    .Append("		isnull(ItemsOld.ExRate, 1.0000)						As o_ExRate,")
                                    .Append("		0.00												As o_DiscountPercent,")
                                    .Append("		isnull(ItemsOld.Cena_MJ, 0.00)																As o_UnitPriceRetail, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_sDPH, 0.00)															As o_UnitPriceRetailIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_PoSleve, 0.00)														As o_UnitPriceCustomer, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_PoSleve_sDPH, 0.00)													As o_UnitPriceCustomerIncVAT, ")
                                    .Append("		0.00																						As o_UnitDiscountValue, ")
                                    .Append("		0.00																						As o_UnitDiscountValueIncVAT, ")
                                    .Append("		0.00																						As o_TotalPriceRetail, ")
                                    .Append("		0.00																						As o_TotalPriceRetailIncVAT, ")
                                    ' The customer totals are computed in SQL as ordered quantity
                                    ' times unit price. For example, 3 × 12.50 gives 37.50, and a
                                    ' null on either side gives 0.
                                    .Append("		isnull(ItemsOld.MJ_Objednano, 0.0000) * isnull(ItemsOld.Cena_MJ_PoSleve, 0.00)				As o_TotalPriceCustomer, ")
                                    .Append("		isnull(ItemsOld.MJ_Objednano, 0.0000) * isnull(ItemsOld.Cena_MJ_PoSleve_sDPH, 0.00)			As o_TotalPriceCustomerIncVAT, ")
                                    .Append("		0.00																						As o_TotalDiscountValue, ")
                                    .Append("		0.00																						As o_TotalDiscountValueIncVAT, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_Cizi2, 0.00)														As o_UnitPriceRetailForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_sDPH_Cizi2, 0.00)													As o_UnitPriceRetailIncVATForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_PoSleve_Cizi2, 0.00)												As o_UnitPriceCustomerForeign, ")
                                    .Append("		isnull(ItemsOld.Cena_MJ_PoSleve_sDPH_Cizi2, 0.00)											As o_UnitPriceCustomerIncVATForeign, ")
                                    .Append("		0.00																						As o_UnitDiscountValueForeign, ")
                                    .Append("		0.00																						As o_UnitDiscountValueIncVATForeign, ")
                                    .Append("		0.00																						As o_TotalPriceRetailForeign, ")
                                    .Append("		0.00																						As o_TotalPriceRetailIncVATForeign, ")
                                    .Append("		isnull(ItemsOld.MJ_Objednano, 0.0000) * isnull(ItemsOld.Cena_MJ_PoSleve_Cizi2, 0.00)		As o_TotalPriceCustomerForeign, ")
                                    .Append("		isnull(ItemsOld.MJ_Objednano, 0.0000) * isnull(ItemsOld.Cena_MJ_PoSleve_sDPH_Cizi2, 0.00)	As o_TotalPriceCustomerIncVATForeign, ")
                                    .Append("		0.00																						As o_TotalDiscountValueForeign, ")
                                    .Append("		0.00																						As o_TotalDiscountValueIncVATForeign, ")
                                    .Append("		0.00																						As o_VATUnitPriceRetail, ")
                                    .Append("		0.00																						As o_VATUnitPriceCustomer, ")
                                    .Append("		0.00																						As o_VATUnitDiscountValue, ")
                                    .Append("		0.00																						As o_VATTotalPriceRetail, ")
                                    .Append("		0.00																						As o_VATTotalPriceCustomer, ")
                                    .Append("		0.00																						As o_VATTotalDiscountValue, ")
                                    .Append("		0.00																						As o_VATUnitPriceRetailForeign, ")
                                    .Append("		0.00																						As o_VATUnitPriceCustomerForeign, ")
                                    .Append("		0.00																						As o_VATUnitDiscountValueForeign, ")
                                    .Append("		0.00																						As o_VATTotalPriceRetailForeign, ")
                                    .Append("		0.00																						As o_VATTotalPriceCustomerForeign, ")
                                    .Append("		0.00																						As o_VATTotalDiscountValueForeign, ")
                                    .Append("		isnull(CatalogSubItem.Cena_Nakupni,0.00)													As o_UnitPurchasePrice, ")
                                    .Append("		isnull(isnull(CatalogItem.ID_MJ_Zakladni, ServiceItem.ID_MJ_Zakladni), -1)					As o_IDMeasurmentUnit ")
                            End Select
                            ' The bulk table is the driving table, so every uploaded ID yields one
                            ' row even when neither a detail row nor a source line exists.
                            .Append("FROM    " & cmd.Bulk("Items").TableAlias)
                            .Append("        LEFT JOIN")
                            ' The detail row is matched on both the item ID and IDType, so the
                            ' same item ID can have separate stored rows for each type and level.
                            .Append("        PRICES_ItemPriceDetails ItemsNew With (nolock) On ItemsNew.IDItem=" & cmd.Bulk("Items").TableAlias & ".ID And IDType=" & CInt(PriceItemType))

                            Select Case PriceItemType
                                ' Order lines are joined by ID to OBJEDNAVKY_Polozky, and through
                                ' ID_Produkt to the product whose Cena_Nakupni supplies the
                                ' purchase price.
                                Case Documents.PriceDetailItemType.CustomerOrder, Documents.PriceDetailItemType.CustomerOrderSubcustomer
                                    '---------------  z DB stavajíc? položky  ---------------
                                    .Append("	LEFT JOIN	OBJEDNAVKY_Polozky	ItemsOld	With (nolock)	On	ItemsOld.ID=" & cmd.Bulk("Items").TableAlias & ".ID")
                                    '---------------  Nákupní cena  ---------------
                                    .Append("	LEFT JOIN	SKLAD_Produkty		Produkty	With (nolock)	On	Produkty.ID=ItemsOld.ID_Produkt ")
                                ' Invoice and delivery-note lines at both levels need only their
                                ' DOKLADY_Polozky row, because every o_ column above reads from
                                ' it.
                                Case Documents.PriceDetailItemType.IssuedInvoice, Documents.PriceDetailItemType.IssuedInvoiceSubcustomer,
                                        Documents.PriceDetailItemType.IssuedDeliveryNote, Documents.PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                                    '---------------  z DB stavajíc? položky  ---------------
                                    .Append("	LEFT JOIN	DOKLADY_Polozky		ItemsOld	With (nolock)	On	ItemsOld.ID=" & cmd.Bulk("Items").TableAlias & ".ID")
                                ' The product table is joined twice with exclusive conditions on
                                ' the line's ID_Typ. CatalogItem is then joined as the parent of
                                ' the goods product, and its VAT rate ID and unit are used first.
                                Case Documents.PriceDetailItemType.SystemBasket, Documents.PriceDetailItemType.SystemBasketSubcustomer
                                    '---------------  z DB stavajíc? položky  ---------------
                                    .Append("	LEFT JOIN	SKLAD_Kosik			ItemsOld		With (nolock)	On	ItemsOld.ID = " & cmd.Bulk("Items").TableAlias & ".ID")
                                    ' ServiceItem matches only when ID_Typ equals the Service item
                                    ' type, and CatalogSubItem matches only for Goods or type 0. A
                                    ' single line therefore finds at most one of the two.
                                    .Append("	LEFT JOIN	SKLAD_Produkty		ServiceItem		With (nolock)	On	ServiceItem.ID = ItemsOld.ID_Produkt   ")
                                    .Append("																	AND	ItemsOld.ID_Typ = " & CInt(Catalogs.Products.CatalogItemTypes.Service) & " ")
                                    .Append("	LEFT JOIN	SKLAD_Produkty		CatalogSubItem	With (nolock)	On	CatalogSubItem.ID = ItemsOld.ID_Produkt ")
                                    .Append("																	AND	ItemsOld.ID_Typ IN (0, " & CInt(Catalogs.Products.CatalogItemTypes.Goods) & ") ")
                                    .Append("	LEFT JOIN	SKLAD_Produkty		CatalogItem		With (nolock)	On	CatalogItem.ID = CatalogSubItem.ID_Parent ")
                                    ' The rate row is chosen by the parent's ID_SazbaDPH,
                                    ' otherwise by the service product's, otherwise by the fixed
                                    ' ID written into the SQL. o_VATRate is null only when the
                                    ' chosen ID has no row in the virtual table.
                                    .Append("	LEFT JOIN	(" & SQLVat.VATRateVirtualTable(Nothing) & ") VATRateTable	On	VATRateTable.ID = isnull(CatalogItem.ID_SazbaDPH, isnull(ServiceItem.ID_SazbaDPH, " & 16028 & ")) ")
                                ' E-shop lines use the same product and VAT joins as the system
                                ' basket, keyed on ID_TypPolozky instead of ID_Typ.
                                Case Documents.PriceDetailItemType.EshopBasket, Documents.PriceDetailItemType.EshopBasketSubcustomer
                                    '---------------  z DB stavajíc? položky  ---------------
                                    .Append("	LEFT JOIN	SHOP_Basket			ItemsOld		With (nolock)	On	ItemsOld.ID = " & cmd.Bulk("Items").TableAlias & ".ID")
                                    .Append("	LEFT JOIN	SKLAD_Produkty		ServiceItem		With (nolock)	On	ServiceItem.ID = ItemsOld.ID_Produkt   ")
                                    .Append("																	AND	ItemsOld.ID_TypPolozky = " & CInt(Catalogs.Products.CatalogItemTypes.Service) & " ")
                                    .Append("	LEFT JOIN	SKLAD_Produkty		CatalogSubItem	With (nolock)	On	CatalogSubItem.ID = ItemsOld.ID_Produkt ")
                                    .Append("																	AND	ItemsOld.ID_TypPolozky IN (0, " & CInt(Catalogs.Products.CatalogItemTypes.Goods) & ") ")
                                    .Append("	LEFT JOIN	SKLAD_Produkty		CatalogItem		With (nolock)	On	CatalogItem.ID = CatalogSubItem.ID_Parent ")
                                    .Append("	LEFT JOIN	(" & SQLVat.VATRateVirtualTable(Nothing) & ") VATRateTable	On	VATRateTable.ID = isnull(CatalogItem.ID_SazbaDPH, isnull(ServiceItem.ID_SazbaDPH, " & 16028 & ")) ")
                            End Select

                            '---------------  naètení dat  --------------------
                            cmd.CommandText = .Text
                            ' For each item the source quantities are set first. Then one of two
                            ' branches writes every amount field directly, bypassing the property
                            ' setters, and the calculation flag is cleared at the end.
                            While cmd.Read
                                ' The ID comes from the bulk table column, so it always matches
                                ' one of the uploaded keys in SortedItems.
                                Dim itemIndex As Integer = cmd.ReadInt32("ID", -1)
                                With SortedItems(itemIndex)
                                    ' SuspendCalculation is set before any field of the row is
                                    ' written and stays True until both branches are done.
                                    .SuspendCalculation = True
                                    ' Quantities always come from the source line, even when the
                                    ' prices come from the stored row. They are set before the
                                    ' branch so that Quantity and iQuantityNegative below reflect
                                    ' the current line.
                                    .QuantityComplex(cmd.ReadDouble("o_QtyA"),
                                                     cmd.ReadDouble("o_QtyB"),
                                                     cmd.ReadDouble("o_QtyCanceled"))
                                    ' The stored row is used only when it exists and its saved Qty
                                    ' equals the source line's current quantity. For example, a
                                    ' saved Qty of 5 with the source line still at 5 loads the
                                    ' stored amounts. If the line was changed to 7, every amount
                                    ' is rebuilt from the source columns. VB's And evaluates both
                                    ' sides, so Qty is read even when no stored row exists.
                                    If Not cmd.ReadBoolean("NeedsFinalization") And .Quantity = cmd.ReadDouble("Qty") Then
                                        ' The last-edited column and field are restored from the
                                        ' stored row, with 0 passed for a missing value. SaveItem
                                        ' writes them back as IDLastColumn and IDLastField.
                                        .LastChangedValueColumn = cmd.ReadEnum(Of ElvaLia.Documents.DocumentItemAmount.ValueColumns)("IDLastColumn", 0)
                                        .LastChangedValue = cmd.ReadEnum(Of ElvaLia.Documents.DocumentItemAmount.ValueType)("IDLastField", 0)
                                        .iUnitPurchasePrice = cmd.ReadDouble("UnitPurchasePrice")
                                        ' The unit ID is read as a Double and converted with CInt,
                                        ' which rounds to the nearest whole number.
                                        .iIDMeasurementUnit = CInt(cmd.ReadDouble("IDMeasurmentUnit"))
                                        .iVATRate = cmd.ReadDouble("VATRate")
                                        ' For order lines the exchange rate keeps the value set
                                        ' from the order header in the first pass. Every other
                                        ' type takes the rate saved in the detail row.
                                        Select Case PriceItemType
                                            Case Documents.PriceDetailItemType.CustomerOrder, Documents.PriceDetailItemType.CustomerOrderSubcustomer
                                                .iExRate = .iExRate
                                            Case Else
                                                'POZOR ZDE UKLÁDÁME PØESNÝ KURZ Z ITEMu. NA MÍSTÌ !!!
                                                .iExRate = cmd.ReadDouble("ExRate")
                                        End Select
                                        ' Stored amounts carry the sign SaveItem wrote, which is
                                        ' flipped for a negative quantity, and multiplying by -1
                                        ' here restores the in-memory sign. For example, with
                                        ' quantity -2, a unit retail of -100 is saved as 100 and
                                        ' loads back as -100. Every amount line in both branches
                                        ' applies the same factor.
                                        .iDiscountPercent = cmd.ReadDouble("DiscountPercent") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceRetail = cmd.ReadDouble("UnitPriceRetail") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceRetailIncVAT = cmd.ReadDouble("UnitPriceRetailIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceCustomer = cmd.ReadDouble("UnitPriceCustomer") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceCustomerIncVAT = cmd.ReadDouble("UnitPriceCustomerIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iUnitDiscountValue = cmd.ReadDouble("UnitDiscountValue") * If(.iQuantityNegative, -1, 1)
                                        .iUnitDiscountValueIncVAT = cmd.ReadDouble("UnitDiscountValueIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceRetail = cmd.ReadDouble("TotalPriceRetail") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceRetailIncVAT = cmd.ReadDouble("TotalPriceRetailIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceCustomer = cmd.ReadDouble("TotalPriceCustomer") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceCustomerIncVAT = cmd.ReadDouble("TotalPriceCustomerIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iTotalDiscountValue = cmd.ReadDouble("TotalDiscountValue") * If(.iQuantityNegative, -1, 1)
                                        .iTotalDiscountValueIncVAT = cmd.ReadDouble("TotalDiscountValueIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceRetailForeign = cmd.ReadDouble("UnitPriceRetailForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceRetailIncVATForeign = cmd.ReadDouble("UnitPriceRetailIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceCustomerForeign = cmd.ReadDouble("UnitPriceCustomerForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceCustomerIncVATForeign = cmd.ReadDouble("UnitPriceCustomerIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitDiscountValueForeign = cmd.ReadDouble("UnitDiscountValueForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitDiscountValueIncVATForeign = cmd.ReadDouble("UnitDiscountValueIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceRetailForeign = cmd.ReadDouble("TotalPriceRetailForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceRetailIncVATForeign = cmd.ReadDouble("TotalPriceRetailIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceCustomerForeign = cmd.ReadDouble("TotalPriceCustomerForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceCustomerIncVATForeign = cmd.ReadDouble("TotalPriceCustomerIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalDiscountValueForeign = cmd.ReadDouble("TotalDiscountValueForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalDiscountValueIncVATForeign = cmd.ReadDouble("TotalDiscountValueIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitPriceRetail = cmd.ReadDouble("VATUnitPriceRetail") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitPriceCustomer = cmd.ReadDouble("VATUnitPriceCustomer") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitDiscountValue = cmd.ReadDouble("VATUnitDiscountValue") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalPriceRetail = cmd.ReadDouble("VATTotalPriceRetail") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalPriceCustomer = cmd.ReadDouble("VATTotalPriceCustomer") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalDiscountValue = cmd.ReadDouble("VATTotalDiscountValue") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitPriceRetailForeign = cmd.ReadDouble("VATUnitPriceRetailForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitPriceCustomerForeign = cmd.ReadDouble("VATUnitPriceCustomerForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitDiscountValueForeign = cmd.ReadDouble("VATUnitDiscountValueForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalPriceRetailForeign = cmd.ReadDouble("VATTotalPriceRetailForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalPriceCustomerForeign = cmd.ReadDouble("VATTotalPriceCustomerForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalDiscountValueForeign = cmd.ReadDouble("VATTotalDiscountValueForeign") * If(.iQuantityNegative, -1, 1)
                                    Else
                                        ' The rebuild branch reads the source line's o_ columns
                                        ' with the same sign rule. It then lets
                                        ' FinalizeLoadFromItem derive what the source line does
                                        ' not hold, such as the many VAT columns selected as 0.
                                        .iUnitPurchasePrice = cmd.ReadDouble("o_UnitPurchasePrice")
                                        .iIDMeasurementUnit = CInt(cmd.ReadDouble("o_IDMeasurmentUnit"))
                                        .iVATRate = cmd.ReadDouble("o_VATRate")
                                        Dim tempExRate As Double = cmd.ReadDouble("o_ExRate")
                                        ' Only a non-zero rate replaces the rate set in the first
                                        ' pass, so a zero or empty column never overwrites the
                                        ' header rate.
                                        If tempExRate <> 0 Then .iExRate = tempExRate
                                        .iDiscountPercent = cmd.ReadDouble("o_DiscountPercent") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceRetail = cmd.ReadDouble("o_UnitPriceRetail") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceRetailIncVAT = cmd.ReadDouble("o_UnitPriceRetailIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceCustomer = cmd.ReadDouble("o_UnitPriceCustomer") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceCustomerIncVAT = cmd.ReadDouble("o_UnitPriceCustomerIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iUnitDiscountValue = cmd.ReadDouble("o_UnitDiscountValue") * If(.iQuantityNegative, -1, 1)
                                        .iUnitDiscountValueIncVAT = cmd.ReadDouble("o_UnitDiscountValueIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceRetail = cmd.ReadDouble("o_TotalPriceRetail") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceRetailIncVAT = cmd.ReadDouble("o_TotalPriceRetailIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceCustomer = cmd.ReadDouble("o_TotalPriceCustomer") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceCustomerIncVAT = cmd.ReadDouble("o_TotalPriceCustomerIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iTotalDiscountValue = cmd.ReadDouble("o_TotalDiscountValue") * If(.iQuantityNegative, -1, 1)
                                        .iTotalDiscountValueIncVAT = cmd.ReadDouble("o_TotalDiscountValueIncVAT") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceRetailForeign = cmd.ReadDouble("o_UnitPriceRetailForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceRetailIncVATForeign = cmd.ReadDouble("o_UnitPriceRetailIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceCustomerForeign = cmd.ReadDouble("o_UnitPriceCustomerForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitPriceCustomerIncVATForeign = cmd.ReadDouble("o_UnitPriceCustomerIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitDiscountValueForeign = cmd.ReadDouble("o_UnitDiscountValueForeign") * If(.iQuantityNegative, -1, 1)
                                        .iUnitDiscountValueIncVATForeign = cmd.ReadDouble("o_UnitDiscountValueIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceRetailForeign = cmd.ReadDouble("o_TotalPriceRetailForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceRetailIncVATForeign = cmd.ReadDouble("o_TotalPriceRetailIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceCustomerForeign = cmd.ReadDouble("o_TotalPriceCustomerForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalPriceCustomerIncVATForeign = cmd.ReadDouble("o_TotalPriceCustomerIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalDiscountValueForeign = cmd.ReadDouble("o_TotalDiscountValueForeign") * If(.iQuantityNegative, -1, 1)
                                        .iTotalDiscountValueIncVATForeign = cmd.ReadDouble("o_TotalDiscountValueIncVATForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitPriceRetail = cmd.ReadDouble("o_VATUnitPriceRetail") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitPriceCustomer = cmd.ReadDouble("o_VATUnitPriceCustomer") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitDiscountValue = cmd.ReadDouble("o_VATUnitDiscountValue") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalPriceRetail = cmd.ReadDouble("o_VATTotalPriceRetail") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalPriceCustomer = cmd.ReadDouble("o_VATTotalPriceCustomer") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalDiscountValue = cmd.ReadDouble("o_VATTotalDiscountValue") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitPriceRetailForeign = cmd.ReadDouble("o_VATUnitPriceRetailForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitPriceCustomerForeign = cmd.ReadDouble("o_VATUnitPriceCustomerForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATUnitDiscountValueForeign = cmd.ReadDouble("o_VATUnitDiscountValueForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalPriceRetailForeign = cmd.ReadDouble("o_VATTotalPriceRetailForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalPriceCustomerForeign = cmd.ReadDouble("o_VATTotalPriceCustomerForeign") * If(.iQuantityNegative, -1, 1)
                                        .iVATTotalDiscountValueForeign = cmd.ReadDouble("o_VATTotalDiscountValueForeign") * If(.iQuantityNegative, -1, 1)
                                        ' This runs while SuspendCalculation is still True, after
                                        ' every raw field of the row is in place.
                                        .FinalizeLoadFromItem()
                                    End If
                                    ' The flag is cleared for both branches once the row is
                                    ' complete.
                                    .SuspendCalculation = False
                                End With
                            End While
                        End With
                    End With
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "Uložení"
        ''' <summary>
        ''' Public entry to the protected SaveItem. The generic line type and level must be the same
        ''' ones used on load, or the detail row is written under a different IDType.
        ''' </summary>
        Public Sub SaveItemAs(Of DocumentItem)(ID As Integer, PriceLevel As PriceLevels)
            SaveItem(Of DocumentItem)(ID, PriceLevel)
        End Sub

        ''' <summary>
        ''' Writes this item's amounts for the given line ID and level. It first checks that the
        ''' target document's currency equals IDCurrencyForeign. For a foreign-currency item with a
        ''' rate other than 1, it then takes over the document's rate. Finally it upserts the
        ''' PRICES_ItemPriceDetails row and updates the source line in one script. The currency
        ''' check and the rate lookups run as separate commands before that script.
        ''' </summary>
        Protected Sub SaveItem(Of DocumentItem)(ID As Integer, PriceLevel As PriceLevels)
            Me.ID = ID
            ' The check follows the assignment, so passing -1 fails even when the item held a
            ' valid ID before.
            If Me.ID = -1 Then
                Throw New Exception("Can't save an item unless the item ID is pecified.")
            End If
            ' This is the same type mapping as in FillItemsInternal. Both must give the same
            ' IDType for a line to load what was saved.
            Dim PriceItemType As New Documents.PriceDetailItemType
            PriceItemType = Documents.PriceDetailItemType.unknown
            Select Case PriceLevel
                Case PriceLevels.Customer
                    Select Case GetType(DocumentItem)
                        Case GetType(Orders.Customer.OrderItem)
                            PriceItemType = Documents.PriceDetailItemType.CustomerOrder
                        Case GetType(DeliveryNotes.Issued.DeliveryNoteItem)
                            PriceItemType = Documents.PriceDetailItemType.IssuedDeliveryNote
                        Case GetType(Invoices.Issued.InvoiceItem)
                            PriceItemType = Documents.PriceDetailItemType.IssuedInvoice
                        Case GetType(SystemBasket.SystemBasketItem)
                            PriceItemType = Documents.PriceDetailItemType.SystemBasket
                        Case GetType(EshopBasket.EshopBasketItem)
                            PriceItemType = Documents.PriceDetailItemType.EshopBasket
                        Case Else
                            Throw New Exception("Invalid object type")
                    End Select
                Case PriceLevels.Subcustomer
                    Select Case GetType(DocumentItem)
                        Case GetType(Orders.Customer.OrderItem)
                            PriceItemType = Documents.PriceDetailItemType.CustomerOrderSubcustomer
                        Case GetType(DeliveryNotes.Issued.DeliveryNoteItem)
                            PriceItemType = Documents.PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                        Case GetType(Invoices.Issued.InvoiceItem)
                            PriceItemType = Documents.PriceDetailItemType.IssuedInvoiceSubcustomer
                        Case GetType(SystemBasket.SystemBasketItem)
                            PriceItemType = Documents.PriceDetailItemType.SystemBasketSubcustomer
                        Case GetType(EshopBasket.EshopBasketItem)
                            PriceItemType = Documents.PriceDetailItemType.EshopBasketSubcustomer
                        Case Else
                            Throw New Exception("Invalid object type")
                    End Select
            End Select
            Try
                Using cmd As New SQLClient.SQLCommand
                    Dim rda As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    ' Every branch reads the currency of the document the line belongs to, using
                    ' -1 for a missing value. If that differs from this item's foreign currency,
                    ' the branch throws before anything is written. For example, an item held in
                    ' one currency cannot be saved onto a line whose order is in another.
                    Select Case PriceItemType
                        Case Documents.PriceDetailItemType.CustomerOrder, Documents.PriceDetailItemType.CustomerOrderSubcustomer
                            cmd.CommandText += vbNewLine & "SELECT  isnull(ID_MenaCizi,-1) FROM OBJEDNAVKY with (nolock) WHERE ID=(SELECT ID_Objednavka FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID=" & ID & ") "
                            Dim i_tmp As Integer = cmd.ScalarInt32
                            If i_tmp <> IDCurrencyForeign Then
                                Throw New Exception("The target document currency does not equal to the item currency")
                            End If
                        Case Documents.PriceDetailItemType.IssuedDeliveryNote, Documents.PriceDetailItemType.IssuedDeliveryNoteSubcustomer
                            ' For delivery notes the currency is checked against DOKLADY when the
                            ' item's ID_Doklad is set, otherwise against DOKLADY_Prijemky through
                            ' ID_Prijemka, as in the load.
                            cmd.CommandText += vbNewLine & "SELECT  CASE WHEN isnull(Items.ID_Doklad,-1) != -1 THEN (SELECT isnull(ID_Mena_Cizi,-1) FROM DOKLADY with (nolock) WHERE ID=Items.ID_Doklad) " &
                                "ELSE (SELECT isnull(ID_Mena_Cizi,-1) FROM DOKLADY_Prijemky with (nolock) WHERE ID=Items.ID_Prijemka) END " &
                                "FROM DOKLADY_Polozky Items with (nolock) WHERE Items.ID=" & ID & " "
                            Dim i_tmp As Integer = cmd.ScalarInt32
                            If i_tmp <> IDCurrencyForeign Then
                                Throw New Exception("The target document currency does not equal to the item currency")
                            End If
                        ' Invoice lines are checked against the DOKLADY header through the line's
                        ' ID_Doklad.
                        Case Documents.PriceDetailItemType.IssuedInvoice, Documents.PriceDetailItemType.IssuedInvoiceSubcustomer
                            cmd.CommandText += vbNewLine & "SELECT  isnull(ID_Mena_Cizi,-1) FROM DOKLADY with (nolock) WHERE ID=(SELECT ID_Doklad FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID & ") "
                            Dim i_tmp As Integer = cmd.ScalarInt32
                            If i_tmp <> IDCurrencyForeign Then
                                Throw New Exception("The target document currency does not equal to the item currency")
                            End If
                        ' A system basket row holds its own currency, so the check reads ID_Mena
                        ' from the row itself.
                        Case Documents.PriceDetailItemType.SystemBasket, Documents.PriceDetailItemType.SystemBasketSubcustomer
                            cmd.CommandText += vbNewLine & "SELECT  isnull(ID_Mena,-1) FROM SKLAD_Kosik with (nolock) WHERE ID=" & ID & " "
                            Dim i_tmp As Integer = cmd.ScalarInt32
                            If i_tmp <> IDCurrencyForeign Then
                                Throw New Exception("The target document currency does not equal to the item currency")
                            End If
                        ' The SQL repeats the load's fallback chain: the row's currency, then the
                        ' contact currency, then the system currency. A basket whose currency was
                        ' resolved through a fallback on load therefore passes this check.
                        Case Documents.PriceDetailItemType.EshopBasket, Documents.PriceDetailItemType.EshopBasketSubcustomer
                            cmd.CommandText += "
	SELECT		CASE	WHEN SHOP_Basket.ID_Mena_Cizi > 0 
							THEN SHOP_Basket.ID_Mena_Cizi 
						ELSE	CASE	WHEN isnull(Materska.ID_Mena, CentralaNeboPodrizeny.ID_Mena) > 0 
											THEN isnull(Materska.ID_Mena, CentralaNeboPodrizeny.ID_Mena) 
										ELSE " & CInt(Config.Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency) & " 
								END 
				END																							  
	FROM		SHOP_Basket		with (nolock)  
	LEFT JOIN	SYSTEM_Kontakty		CentralaNeboPodrizeny	with (nolock)	ON	CentralaNeboPodrizeny.ID = SHOP_Basket.ID_Zakaznik_Provozovna 
	LEFT JOIN	SYSTEM_Kontakty		Materska				with (nolock)	ON	Materska.ID = CentralaNeboPodrizeny.ID_Materska 
	WHERE SHOP_Basket.ID=" & Me.ID & " 
"
                            Dim i_tmp As Integer = cmd.ScalarInt32
                            If i_tmp <> IDCurrencyForeign Then
                                Throw New Exception("The target document currency does not equal to the item currency")
                            End If
                    End Select
                    'Pokud jsou å 'data v cizì mìnì, kurz je jiný než 'x', a má se kurz pøi ukládání zkontrolovat, tak  se porovnává kurz z "hlavièky" dokladu (objednávka...) ke kurzu uloženèm v 'Items. Pokud nesouhlasí pøepíše se v "Items" tak jako v hlavièce.
                    'Pokud je kurz shodný, hláška o zmìnì kurzu nehrozí.

                    If IDCurrencyBase <> IDCurrencyForeign And ExRate <> 1 Then
                        ' This block runs only for a foreign-currency item whose rate is not 1.
                        ' exRateDB starts at 1.0 and receives the header rate found for the line's
                        ' type. When the two differ, ExRate is replaced through the property
                        ' before any amount is written. For example, an item at 25.10 on an order
                        ' whose header Kurz is 25.30 is saved with 25.30.
                        Dim exRateDB As Double = 1.0
                        Select Case PriceItemType
                            Case Documents.PriceDetailItemType.CustomerOrder, Documents.PriceDetailItemType.CustomerOrderSubcustomer
                                ' The lookup takes two steps: the order ID is read from the line,
                                ' then the header's Kurz, with 1.0000 for a missing rate.
                                cmd.CommandText = "SELECT  isnull(ID_Objednavka,-1) as IDDocument FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID=" & ID

                                Dim i_IDDocument As Integer = cmd.ScalarInt32

                                cmd.CommandText = vbNewLine & "SELECT  isnull(ID_MenaCizi,-1) as ID_Mena_Cizi , isnull(Kurz,1.0000) as Kurz FROM OBJEDNAVKY with (nolock) WHERE ID=" & i_IDDocument

                                ' Kurz is read into exRateDB, and the assignment converts the
                                ' reader's value to Double.
                                rda = cmd.ExecuteReader
                                If rda.Read Then
                                    exRateDB = rda("Kurz")
                                End If
                                ' The reader is closed so that cmd can run its next command.
                                rda.Close()
                            Case Documents.PriceDetailItemType.IssuedDeliveryNote, Documents.PriceDetailItemType.IssuedDeliveryNoteSubcustomer

                                cmd.CommandText = "SELECT  isnull(ID_Doklad,-1) as IDDocument FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID

                                Dim i_IDDocument As Integer = cmd.ScalarInt32

                                cmd.CommandText = "SELECT  isnull(ID_Prijemka,-1) as IDDocument FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID

                                Dim i_IDPrijemka As Integer = cmd.ScalarInt32


                                ' An ID_Doklad above 0 selects DOKLADY.Kurz2. Otherwise the rate
                                ' comes from DOKLADY_Prijemky through ID_Prijemka, which matches
                                ' the load's choice for lines with ID_Doklad null or -1.
                                If i_IDDocument > 0 Then
                                    cmd.CommandText = vbNewLine & "SELECT  isnull(ID_Mena_Cizi,-1) as ID_Mena_Cizi , isnull(Kurz2,1.0000) as Kurz FROM DOKLADY with (nolock) WHERE ID=" & i_IDDocument
                                    rda = cmd.ExecuteReader
                                    If rda.Read Then
                                        exRateDB = rda("Kurz")
                                    End If
                                    rda.Close()
                                Else
                                    cmd.CommandText = vbNewLine & "SELECT  isnull(ID_Mena_Cizi,-1) as ID_Mena_Cizi , isnull(Kurz,1.0000) as Kurz FROM DOKLADY_Prijemky with (nolock) WHERE ID=" & i_IDPrijemka
                                    rda = cmd.ExecuteReader
                                    If rda.Read Then
                                        exRateDB = rda("Kurz")
                                    End If
                                    rda.Close()
                                End If

                            ' Invoice lines always take Kurz2 from their DOKLADY header, with
                            ' 1.0000 for a missing rate.
                            Case Documents.PriceDetailItemType.IssuedInvoice, Documents.PriceDetailItemType.IssuedInvoiceSubcustomer

                                cmd.CommandText = "SELECT  isnull(ID_Doklad,-1) as IDDocument FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID

                                Dim i_IDDocument As Integer = cmd.ScalarInt32

                                cmd.CommandText = "SELECT  isnull(ID_Mena_Cizi,-1) as ID_Mena_Cizi , isnull(Kurz2,1.0000) as Kurz FROM DOKLADY with (nolock) WHERE ID=" & i_IDDocument

                                rda = cmd.ExecuteReader
                                If rda.Read Then
                                    exRateDB = rda("Kurz")
                                End If
                                rda.Close()
                            ' Baskets keep their rate on the row itself, so a single scalar query
                            ' is enough.
                            Case Documents.PriceDetailItemType.SystemBasket, Documents.PriceDetailItemType.SystemBasketSubcustomer
                                cmd.CommandText = "SELECT  isnull(Kurz,1.00) FROM SKLAD_Kosik with (nolock) WHERE ID=" & Me.ID
                                exRateDB = cmd.ExecuteScalar(2)
                            Case Documents.PriceDetailItemType.EshopBasket, Documents.PriceDetailItemType.EshopBasketSubcustomer
                                cmd.CommandText = "SELECT  isnull(ExRate, 1.00) FROM SHOP_Basket with (nolock) WHERE ID=" & Me.ID
                                exRateDB = cmd.ExecuteScalar(2)
                        End Select
                        ' The rate is replaced only on a difference, so when the item already
                        ' matches its document the ExRate setter does not run.
                        If exRateDB <> ExRate Then
                            ExRate = exRateDB
                        End If
                    End If
                    ' CommandText is emptied so that the write script does not carry the queries
                    ' above. Everything from here is sent as a single batch.
                    cmd.CommandText = ""
                    ' BEGIN TRAN here and COMMIT at the end wrap both the detail-row upsert and
                    ' the source-line update.
                    cmd.CommandText += vbNewLine & "BEGIN TRAN "
                    ' The detail row is created only on the first save. The UPDATE that follows
                    ' then fills it, so the same script serves both new and existing rows.
                    cmd.CommandText += vbNewLine & "IF NOT EXISTS (SELECT * FROM PRICES_ItemPriceDetails WHERE IDType=" & CInt(PriceItemType) & " AND IDItem=" & Me.ID & ") "
                    cmd.CommandText += vbNewLine & "BEGIN "
                    cmd.CommandText += vbNewLine & "    INSERT INTO PRICES_ItemPriceDetails (IDType,IDItem) SELECT " & CInt(PriceItemType) & " ," & ID & " "
                    cmd.CommandText += vbNewLine & "END "
                    cmd.CommandText += vbNewLine & "UPDATE   PRICES_ItemPriceDetails "
                    ' Quantity, ExRate and VATRate are written as held. Every amount after them is
                    ' multiplied by -1 for a negative quantity, which is the inverse of the flip
                    ' applied on load.
                    cmd.CommandText += vbNewLine & "SET     Qty = " & Numeric.ToSQLFormat(Me.Quantity) & ","

                    cmd.CommandText += vbNewLine & "        ExRate = " & Numeric.ToSQLFormat(Me.iExRate) & ","
                    cmd.CommandText += vbNewLine & "        VATRate = " & Numeric.ToSQLFormat(Me.iVATRate) & ","
                    ' DiscountPercent gets the same flip. On a negative-quantity line, -10 in
                    ' memory is stored as 10 and loads back as -10.
                    cmd.CommandText += vbNewLine & "        DiscountPercent = " & Numeric.ToSQLFormat(Me.iDiscountPercent * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitPriceRetail = " & Numeric.ToSQLFormat(Me.iUnitPriceRetail * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitPriceRetailIncVAT = " & Numeric.ToSQLFormat(Me.iUnitPriceRetailIncVAT * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitPriceCustomer = " & Numeric.ToSQLFormat(Me.iUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitPriceCustomerIncVAT = " & Numeric.ToSQLFormat(Me.iUnitPriceCustomerIncVAT * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitDiscountValue = " & Numeric.ToSQLFormat(Me.iUnitDiscountValue * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitDiscountValueIncVAT = " & Numeric.ToSQLFormat(Me.iUnitDiscountValueIncVAT * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalPriceRetail = " & Numeric.ToSQLFormat(Me.iTotalPriceRetail * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalPriceRetailIncVAT = " & Numeric.ToSQLFormat(Me.iTotalPriceRetailIncVAT * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalPriceCustomer = " & Numeric.ToSQLFormat(Me.iTotalPriceCustomer * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalPriceCustomerIncVAT = " & Numeric.ToSQLFormat(Me.iTotalPriceCustomerIncVAT * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalDiscountValue = " & Numeric.ToSQLFormat(Me.iTotalDiscountValue * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalDiscountValueIncVAT = " & Numeric.ToSQLFormat(Me.iTotalDiscountValueIncVAT * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitPriceRetailForeign = " & Numeric.ToSQLFormat(Me.iUnitPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitPriceRetailIncVATForeign = " & Numeric.ToSQLFormat(Me.iUnitPriceRetailIncVATForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitPriceCustomerForeign = " & Numeric.ToSQLFormat(Me.iUnitPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitPriceCustomerIncVATForeign = " & Numeric.ToSQLFormat(Me.iUnitPriceCustomerIncVATForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitDiscountValueForeign = " & Numeric.ToSQLFormat(Me.iUnitDiscountValueForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        UnitDiscountValueIncVATForeign = " & Numeric.ToSQLFormat(Me.iUnitDiscountValueIncVATForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalPriceRetailForeign = " & Numeric.ToSQLFormat(Me.iTotalPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalPriceRetailIncVATForeign = " & Numeric.ToSQLFormat(Me.iTotalPriceRetailIncVATForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalPriceCustomerForeign = " & Numeric.ToSQLFormat(Me.iTotalPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalPriceCustomerIncVATForeign = " & Numeric.ToSQLFormat(Me.iTotalPriceCustomerIncVATForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalDiscountValueForeign = " & Numeric.ToSQLFormat(Me.iTotalDiscountValueForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        TotalDiscountValueIncVATForeign = " & Numeric.ToSQLFormat(Me.iTotalDiscountValueIncVATForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATUnitPriceRetail = " & Numeric.ToSQLFormat(Me.iVATUnitPriceRetail * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATUnitPriceCustomer = " & Numeric.ToSQLFormat(Me.iVATUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATUnitDiscountValue = " & Numeric.ToSQLFormat(Me.iVATUnitDiscountValue * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATTotalPriceRetail = " & Numeric.ToSQLFormat(Me.iVATTotalPriceRetail * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATTotalPriceCustomer = " & Numeric.ToSQLFormat(Me.iVATTotalPriceCustomer * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATTotalDiscountValue = " & Numeric.ToSQLFormat(Me.iVATTotalDiscountValue * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATUnitPriceRetailForeign = " & Numeric.ToSQLFormat(Me.iVATUnitPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATUnitPriceCustomerForeign = " & Numeric.ToSQLFormat(Me.iVATUnitPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATUnitDiscountValueForeign = " & Numeric.ToSQLFormat(Me.iVATUnitDiscountValueForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATTotalPriceRetailForeign = " & Numeric.ToSQLFormat(Me.iVATTotalPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATTotalPriceCustomerForeign = " & Numeric.ToSQLFormat(Me.iVATTotalPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ","
                    cmd.CommandText += vbNewLine & "        VATTotalDiscountValueForeign = " & Numeric.ToSQLFormat(Me.iVATTotalDiscountValueForeign * If(iQuantityNegative, -1, 1)) & " "

                    ' For a negative quantity, and for every type except customer-level issued
                    ' delivery notes and invoices, the absolute value of iUnitPurchasePrice is
                    ' written, so -80 becomes 80. Customer-level issued delivery notes and
                    ' invoices with a non-negative quantity instead copy Cena_MJ_Nakupni from the
                    ' line, using 0.00 when it is null. Subcustomer invoice and delivery-note
                    ' types fall into the first case.
                    If QuantityNegative Or (PriceItemType <> Documents.PriceDetailItemType.IssuedDeliveryNote And PriceItemType <> Documents.PriceDetailItemType.IssuedInvoice) Then
                        'ukládá záporné nákupní ceny
                        cmd.CommandText += vbNewLine & "    , UnitPurchasePrice=" & Numeric.ToSQLFormat(Math.Abs(iUnitPurchasePrice)) & "  "
                    Else
                        'ukládá kladné nákupní ceny u faktur vydaných a vydaných DL
                        cmd.CommandText += vbNewLine & "    , UnitPurchasePrice=isnull((SELECT Cena_MJ_Nakupni FROM DOKLADY_Polozky with (nolock) WHERE ID=" & Me.ID & "),0.00)  "
                    End If
                    ' The unit, last-edited field and last-edited column are stored as integers.
                    ' FillItemsInternal's stored-row branch reads them back.
                    cmd.CommandText += vbNewLine & "        ,IDMeasurmentUnit = " & IDMeasurementUnit & " "
                    cmd.CommandText += vbNewLine & "        ,IDLastField = " & CInt(LastChangedValue) & " "
                    cmd.CommandText += vbNewLine & "        ,IDLastColumn = " & CInt(LastChangedValueColumn) & " "
                    ' The UPDATE targets the same IDType and item ID as the existence test and the
                    ' INSERT above.
                    cmd.CommandText += vbNewLine & "WHERE   IDType=" & CInt(PriceItemType) & " AND IDItem=" & Me.ID & " "


                    ' After the detail row, each type updates its own source line so that both
                    ' hold the same amounts. Subcustomer invoices, subcustomer delivery notes and
                    ' subcustomer system baskets have empty branches, so only the detail row is
                    ' written for them.
                    Select Case PriceItemType
                        ' Writes quantity A and cancelled quantity, retail, customer and discount
                        ' amounts in both currencies, and Kurz from the iExRate field.
                        Case Documents.PriceDetailItemType.CustomerOrder
                            cmd.CommandText += vbNewLine & "UPDATE      OBJEDNAVKY_Polozky "
                            ' Sleva_Procenta takes iDiscountPercent without the negative-quantity
                            ' flip, while the amount columns below are flipped.
                            cmd.CommandText += vbNewLine & "SET         Sleva_Procenta=" & Numeric.ToSQLFormat(Me.iDiscountPercent) & ", "
                            cmd.CommandText += vbNewLine & "            Mnozstvi=" & Numeric.ToSQLFormat(Me.QuantityA) & ", "
                            cmd.CommandText += vbNewLine & "            Mnozstvi_Zruseno=" & Numeric.ToSQLFormat(Me.QuantityCanceled) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ=" & Numeric.ToSQLFormat(Me.iUnitPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem=" & Numeric.ToSQLFormat(Me.iTotalPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_Cizi=" & Numeric.ToSQLFormat(Me.iTotalPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_DPH=" & Numeric.ToSQLFormat(Me.iVATUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_PoSleve=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_PoSleve_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_PoSleve=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_PoSleve_Cizi=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Sleva_Castka=" & Numeric.ToSQLFormat(Me.iTotalDiscountValue * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Sleva_Castka_Cizi=" & Numeric.ToSQLFormat(Me.iTotalDiscountValueForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Kurz=" & Numeric.ToSQLFormat(Me.iExRate) & " "

                            cmd.CommandText += vbNewLine & "WHERE       ID=" & Me.ID

                        ' Only the "2" price columns are written at subcustomer level. Quantities,
                        ' discount percent and rate are left to the customer-level save of the
                        ' same row.
                        Case Documents.PriceDetailItemType.CustomerOrderSubcustomer
                            cmd.CommandText += vbNewLine & "UPDATE      OBJEDNAVKY_Polozky "
                            cmd.CommandText += vbNewLine & "SET         Cena_MJ2=" & Numeric.ToSQLFormat(Me.iUnitPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Cizi2=" & Numeric.ToSQLFormat(Me.iUnitPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem2=" & Numeric.ToSQLFormat(Me.iTotalPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_Cizi2=" & Numeric.ToSQLFormat(Me.iTotalPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_PoSleve2=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_PoSleve_Cizi2=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_PoSleve2=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_PoSleve_Cizi2=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Sleva_Castka2=" & Numeric.ToSQLFormat(Me.iTotalDiscountValue * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Sleva_Castka_Cizi2=" & Numeric.ToSQLFormat(Me.iTotalDiscountValueForeign * If(iQuantityNegative, -1, 1)) & " "

                            cmd.CommandText += vbNewLine & "WHERE       ID=" & Me.ID

                        ' Stores the VAT rate both as the ID that GetDPHIDByValue finds for the
                        ' current CountryModelV2 and as the rate value, alongside the issued
                        ' quantity and discount percent.
                        Case Documents.PriceDetailItemType.IssuedDeliveryNote
                            'UPDATE POLOZEK JINÝCH DOKLADU------------------------------
                            cmd.CommandText += vbNewLine & "UPDATE      DOKLADY_Polozky "
                            cmd.CommandText += vbNewLine & "SET         ID_DPH=" & Accounting.VATRate.GetDPHIDByValue(VATRate, CountryModelV2) & ", "
                            cmd.CommandText += vbNewLine & "            DPHSazba=" & Numeric.ToSQLFormat(VATRate) & ", "
                            cmd.CommandText += vbNewLine & "            Mnozstvi_Vydej=" & Numeric.ToSQLFormat(Quantity) & ", "
                            cmd.CommandText += vbNewLine & "            Sleva_Procenta=" & Numeric.ToSQLFormat(DiscountPercent) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_Pult=" & Numeric.ToSQLFormat(Me.iUnitPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            ' Cena_MJ_Pult and Cena_MJ both receive the unit retail price.
                            cmd.CommandText += vbNewLine & "            Cena_MJ=" & Numeric.ToSQLFormat(Me.iUnitPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem=" & Numeric.ToSQLFormat(Me.iTotalPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_Cizi=" & Numeric.ToSQLFormat(Me.iTotalPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_DPH=" & Numeric.ToSQLFormat(Me.iVATUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_DPH=" & Numeric.ToSQLFormat(Me.iVATTotalPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_DPH_Cizi=" & Numeric.ToSQLFormat(Me.iVATTotalPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_PoSleve=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_PoSleve_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_Celkem_PoSleve=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_PoSleve_Cizi=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Sleva_Castka=" & Numeric.ToSQLFormat(Me.iTotalDiscountValue * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Sleva_Castka_Cizi=" & Numeric.ToSQLFormat(Me.iTotalDiscountValueForeign * If(iQuantityNegative, -1, 1)) & ", "

                            ' Purchase and stock prices are written only for a negative quantity,
                            ' as absolute values. Otherwise the line keeps its own values, which
                            ' the detail row copied above.
                            If QuantityNegative Then
                                cmd.CommandText += vbNewLine & "        Cena_MJ_Nakupni=" & Numeric.ToSQLFormat(Math.Abs(Me.iUnitPurchasePrice)) & ", "
                                cmd.CommandText += vbNewLine & "        Cena_MJ_Skladova=" & Numeric.ToSQLFormat(Math.Abs(Me.iUnitPurchasePrice)) & ", "
                            End If
                            ' Here Kurz comes from the ExRate property, while the order branch
                            ' writes the iExRate field.
                            cmd.CommandText += vbNewLine & "            Kurz=" & Numeric.ToSQLFormat(Me.ExRate) & " "

                            cmd.CommandText += vbNewLine & "WHERE       ID=" & Me.ID

                        ' The delivery-note subcustomer level updates only the detail row.
                        Case Documents.PriceDetailItemType.IssuedDeliveryNoteSubcustomer

                        ' This branch writes the same columns as the delivery-note branch, because
                        ' both line types live in DOKLADY_Polozky.
                        Case Documents.PriceDetailItemType.IssuedInvoice
                            'UPDATE POLOZEK JINÝCH DOKLADU------------------------------
                            cmd.CommandText += vbNewLine & "UPDATE      DOKLADY_Polozky "
                            cmd.CommandText += vbNewLine & "SET         ID_DPH=" & Accounting.VATRate.GetDPHIDByValue(VATRate, CountryModelV2) & ", "
                            cmd.CommandText += vbNewLine & "            DPHSazba=" & Numeric.ToSQLFormat(VATRate) & ", "
                            cmd.CommandText += vbNewLine & "            Mnozstvi_Vydej=" & Numeric.ToSQLFormat(Quantity) & ", "
                            cmd.CommandText += vbNewLine & "            Sleva_Procenta=" & Numeric.ToSQLFormat(DiscountPercent) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_Pult=" & Numeric.ToSQLFormat(Me.iUnitPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ=" & Numeric.ToSQLFormat(Me.iUnitPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem=" & Numeric.ToSQLFormat(Me.iTotalPriceRetail * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_Cizi=" & Numeric.ToSQLFormat(Me.iTotalPriceRetailForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_DPH=" & Numeric.ToSQLFormat(Me.iVATUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_DPH=" & Numeric.ToSQLFormat(Me.iVATTotalPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_DPH_Cizi=" & Numeric.ToSQLFormat(Me.iVATTotalPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_PoSleve=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_PoSleve_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_Celkem_PoSleve=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomer * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_PoSleve_Cizi=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomerForeign * If(iQuantityNegative, -1, 1)) & ", "

                            cmd.CommandText += vbNewLine & "            Sleva_Castka=" & Numeric.ToSQLFormat(Me.iTotalDiscountValue * If(iQuantityNegative, -1, 1)) & ", "
                            cmd.CommandText += vbNewLine & "            Sleva_Castka_Cizi=" & Numeric.ToSQLFormat(Me.iTotalDiscountValueForeign * If(iQuantityNegative, -1, 1)) & ", "

                            If QuantityNegative Then
                                cmd.CommandText += vbNewLine & "        Cena_MJ_Nakupni=" & Numeric.ToSQLFormat(Math.Abs(Me.iUnitPurchasePrice)) & ", "
                                cmd.CommandText += vbNewLine & "        Cena_MJ_Skladova=" & Numeric.ToSQLFormat(Math.Abs(Me.iUnitPurchasePrice)) & ", "
                            End If
                            cmd.CommandText += vbNewLine & "            Kurz=" & Numeric.ToSQLFormat(Me.ExRate) & " "

                            cmd.CommandText += vbNewLine & "WHERE       ID=" & Me.ID

                        Case Documents.PriceDetailItemType.IssuedInvoiceSubcustomer

                        ' System basket amounts are written without the negative-quantity flip,
                        ' unlike the other source tables. Quantity A and quantity B go to the two
                        ' quantity columns that the load reads.
                        Case Documents.PriceDetailItemType.SystemBasket

                            cmd.CommandText += vbNewLine & "UPDATE      SKLAD_Kosik "
                            cmd.CommandText += vbNewLine & "SET         Mnozstvi_Pozadavek=" & Numeric.ToSQLFormat(Me.QuantityA) & ", "
                            cmd.CommandText += vbNewLine & "            Mnozstvi_Objednavka=" & Numeric.ToSQLFormat(Me.QuantityB) & ", "
                            cmd.CommandText += vbNewLine & "            Rabat_Zakladni=" & Numeric.ToSQLFormat(Me.DiscountPercent) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Pult=" & Numeric.ToSQLFormat(Me.iUnitPriceRetail) & " ,"
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Pult_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceRetailForeign) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomer) & " ,"
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomerForeign) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomer) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_Cizi=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomerForeign) & " ,"
                            ' The purchase price goes to Cena_MJ_Nakup as held, with neither an
                            ' absolute value nor a sign flip.
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Nakup=" & Numeric.ToSQLFormat(Me.iUnitPurchasePrice) & " ,"

                            cmd.CommandText += vbNewLine & "            Cena_MJ_DPH=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomerIncVAT) & " ,"
                            cmd.CommandText += vbNewLine & "            Cena_MJ_DPH_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceCustomerIncVATForeign) & " ,"
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_DPH=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomerIncVAT) & ", "
                            cmd.CommandText += vbNewLine & "            Cena_Celkem_DPH_Cizi=" & Numeric.ToSQLFormat(Me.iTotalPriceCustomerIncVATForeign) & ", "

                            cmd.CommandText += vbNewLine & "            Cena_MJ_Pult_DPH=" & Numeric.ToSQLFormat(Me.iUnitPriceRetailIncVAT) & " ,"
                            cmd.CommandText += vbNewLine & "            Cena_MJ_Pult_DPH_Cizi=" & Numeric.ToSQLFormat(Me.iUnitPriceRetailIncVATForeign) & " "

                            cmd.CommandText += vbNewLine & "WHERE       ID=" & Me.ID

                        Case Documents.PriceDetailItemType.SystemBasketSubcustomer

                        ' E-shop values are passed as parameters created by cmd.AddParameter
                        ' rather than as literals, and they are taken from the public properties
                        ' instead of the fields.
                        Case Documents.PriceDetailItemType.EshopBasket

                            cmd.CommandText += vbNewLine & "	UPDATE	SHOP_Basket "
                            cmd.CommandText += vbNewLine & "	SET		MJ_Objednano = " & cmd.AddParameter("MJ_Objednano", SqlDbType.Decimal, Quantity) & ", "
                            cmd.CommandText += vbNewLine & "			DPHSazba = " & cmd.AddParameter("DPHSazba", SqlDbType.Decimal, VATRate) & ", "
                            cmd.CommandText += vbNewLine & "			ExRate = " & cmd.AddParameter("ExRate", SqlDbType.Decimal, ExRate) & ", "
                            cmd.CommandText += vbNewLine & "			Sleva_Procenta = " & cmd.AddParameter("Sleva_Procenta", SqlDbType.Decimal, DiscountPercent) & ", "

                            cmd.CommandText += vbNewLine & "			Cena_MJ = " & cmd.AddParameter("Cena_MJ", SqlDbType.Decimal, UnitPriceRetail) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_sDPH = " & cmd.AddParameter("Cena_MJ_sDPH", SqlDbType.Decimal, UnitPriceRetailIncVAT) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_PoSleve = " & cmd.AddParameter("Cena_MJ_PoSleve", SqlDbType.Decimal, UnitPriceCustomer) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_PoSleve_sDPH = " & cmd.AddParameter("Cena_MJ_PoSleve_sDPH", SqlDbType.Decimal, UnitPriceCustomerIncVAT) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_Celkem = " & cmd.AddParameter("Cena_Celkem", SqlDbType.Decimal, TotalPriceRetail) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_Celkem_sDPH = " & cmd.AddParameter("Cena_Celkem_sDPH", SqlDbType.Decimal, TotalPriceRetailIncVAT) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_Celkem_PoSleve = " & cmd.AddParameter("Cena_Celkem_PoSleve", SqlDbType.Decimal, TotalPriceCustomer) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_Celkem_PoSleve_sDPH = " & cmd.AddParameter("Cena_Celkem_PoSleve_sDPH", SqlDbType.Decimal, TotalPriceCustomerIncVAT) & ", "
                            ' The discount totals are multiplied by -1, the inverse of the flip on
                            ' load, so a round trip keeps the stored sign.
                            cmd.CommandText += vbNewLine & "			Sleva_Castka = " & cmd.AddParameter("Sleva_Castka", SqlDbType.Decimal, TotalDiscountValue * -1) & ", "

                            cmd.CommandText += vbNewLine & "			Cena_MJ_Cizi = " & cmd.AddParameter("Cena_MJ_Cizi", SqlDbType.Decimal, UnitPriceRetailForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_sDPH_Cizi = " & cmd.AddParameter("Cena_MJ_sDPH_Cizi", SqlDbType.Decimal, UnitPriceRetailIncVATForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_PoSleve_Cizi = " & cmd.AddParameter("Cena_MJ_PoSleve_Cizi", SqlDbType.Decimal, UnitPriceCustomerForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_PoSleve_sDPH_Cizi = " & cmd.AddParameter("Cena_MJ_PoSleve_sDPH_Cizi", SqlDbType.Decimal, UnitPriceCustomerIncVATForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_Celkem_Cizi = " & cmd.AddParameter("Cena_Celkem_Cizi", SqlDbType.Decimal, TotalPriceRetailForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_Celkem_sDPH_Cizi = " & cmd.AddParameter("Cena_Celkem_sDPH_Cizi", SqlDbType.Decimal, TotalPriceRetailIncVATForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_Celkem_PoSleve_Cizi = " & cmd.AddParameter("Cena_Celkem_PoSleve_Cizi", SqlDbType.Decimal, TotalPriceCustomerForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_Celkem_PoSleve_sDPH_Cizi = " & cmd.AddParameter("Cena_Celkem_PoSleve_sDPH_Cizi", SqlDbType.Decimal, TotalPriceCustomerIncVATForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Sleva_Castka_Cizi = " & cmd.AddParameter("Sleva_Castka_Cizi", SqlDbType.Decimal, TotalDiscountValueForeign * -1) & " "
                            cmd.CommandText += vbNewLine & "WHERE       ID=" & Me.ID

                        ' The subcustomer level writes only the foreign Cizi2 unit prices and the
                        ' discount. The parameter names repeat those of the customer branch, which
                        ' works because only one branch runs per save.
                        Case Documents.PriceDetailItemType.EshopBasketSubcustomer

                            cmd.CommandText += vbNewLine & "	UPDATE	SHOP_Basket "
                            cmd.CommandText += vbNewLine & "	SET		Cena_MJ_Cizi2 = " & cmd.AddParameter("Cena_MJ_Cizi", SqlDbType.Decimal, UnitPriceRetailForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_sDPH_Cizi2 = " & cmd.AddParameter("Cena_MJ_sDPH_Cizi", SqlDbType.Decimal, UnitPriceRetailIncVATForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_PoSleve_Cizi2 = " & cmd.AddParameter("Cena_MJ_PoSleve_Cizi", SqlDbType.Decimal, UnitPriceCustomerForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Cena_MJ_PoSleve_sDPH_Cizi2 = " & cmd.AddParameter("Cena_MJ_PoSleve_sDPH_Cizi", SqlDbType.Decimal, UnitPriceCustomerIncVATForeign) & ", "
                            cmd.CommandText += vbNewLine & "			Sleva_Cizi2 = " & cmd.AddParameter("Sleva_Castka_Cizi", SqlDbType.Decimal, TotalDiscountValueForeign * -1) & " "
                            cmd.CommandText += vbNewLine & "WHERE       ID=" & Me.ID

                    End Select
                    ' Ends the transaction opened by BEGIN TRAN. The whole script is executed
                    ' once, right after this line.
                    cmd.CommandText += vbNewLine & "COMMIT"
                    cmd.ExecuteNonQuery(3)
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
#End Region

        ''' <summary>
        ''' Packs this item's unit prices into an Entities.Price for the given product. It passes
        ''' the purchase price first, then the eight unit prices twice in the same order, then the
        ''' VAT rate. The eight prices are retail and customer, net and with VAT, in base and
        ''' foreign currency. No totals are passed.
        ''' </summary>
        Public Function ToEshopFormat(productID As Integer) As Entities.Price
            Dim price As New Entities.Price(productID, UnitPurchasePrice, UnitPriceRetail, UnitPriceRetailIncVAT, UnitPriceCustomer, UnitPriceCustomerIncVAT, UnitPriceRetailForeign, UnitPriceRetailIncVATForeign, UnitPriceCustomerForeign, UnitPriceCustomerIncVATForeign, UnitPriceRetail, UnitPriceRetailIncVAT, UnitPriceCustomer, UnitPriceCustomerIncVAT, UnitPriceRetailForeign, UnitPriceRetailIncVATForeign, UnitPriceCustomerForeign, UnitPriceCustomerIncVATForeign, VATRate)
            ' CurrencyID is set to the item's foreign currency, the currency of the foreign prices
            ' passed above.
            price.CurrencyID = IDCurrencyForeign
            Return price
        End Function

        ''' <summary>
        ''' Completes an item filled from raw source columns. It runs the VAT routines
        ''' VATFromNetto(True) and CalculateVAT in that order, re-assigns a retail price through its
        ''' own property when only one side of it is known, and raises events. FillItemsInternal
        ''' calls it for every item rebuilt from its source line, while SuspendCalculation is still
        ''' True.
        ''' </summary>
        Public Sub FinalizeLoadFromItem()
            VATFromNetto(True)
            CalculateVAT()
            ' The self-assignment runs the UnitPriceRetail setter with the value it already holds.
            ' It happens only when the base unit retail is set and the foreign one is 0, for
            ' example base 100 and foreign 0.
            If UnitPriceRetailForeign = 0 And UnitPriceRetail <> 0 Then UnitPriceRetail = UnitPriceRetail
            ' In the same way, the UnitPriceRetailForeign setter runs when a foreign retail total
            ' exists but the base unit retail is 0.
            If TotalPriceRetailForeign <> 0 And UnitPriceRetail = 0 Then UnitPriceRetailForeign = UnitPriceRetailForeign
            RaiseEvents()
        End Sub

        ''' <summary>
        ''' Copies unit prices from the passed product price into either the foreign or the base
        ''' side of this item. The foreign side is used when the price's currency matches
        ''' IDCurrencyForeign, and the base side otherwise. The retail price is copied only when
        ''' Retail is True, while the customer price is always copied. For a negative quantity both
        ''' are negated, so quantity -3 and a foreign retail price of 10 give UnitPriceRetailForeign
        ''' = -10, the same sign rule that load and save use.
        ''' </summary>
        Public Sub UpdateByPrice(p As Prices.Product.Price, Retail As Boolean)
            If p.IDCurrencyForeign = Me.IDCurrencyForeign Then
                ' In a single-line If, the Else belongs to the inner If QuantityNegative, so when
                ' Retail is False neither retail assignment runs.
                If Retail Then If QuantityNegative Then UnitPriceRetailForeign = p.RetailPriceForeign * -1 Else UnitPriceRetailForeign = p.RetailPriceForeign
                If QuantityNegative Then UnitPriceCustomerForeign = p.CustomerPriceForeign * -1 Else UnitPriceCustomerForeign = p.CustomerPriceForeign
            Else
                ' This is the base-side counterpart, used when the price's currency differs from
                ' the item's foreign currency. It follows the same Retail and sign rules.
                If Retail Then If QuantityNegative Then UnitPriceRetail = p.RetailPrice * -1 Else UnitPriceRetail = p.RetailPrice
                If QuantityNegative Then UnitPriceCustomer = p.CustomerPrice * -1 Else UnitPriceCustomer = p.CustomerPrice
            End If
        End Sub
    End Class
End Namespace
