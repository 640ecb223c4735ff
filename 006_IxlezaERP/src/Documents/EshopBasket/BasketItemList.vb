' Loads e-shop basket rows for a list of IDs into EshopBasketItem objects and turns them into
' parameters for creating order items. The constructors store the IDs and load options.
' ProcessInternal first creates one empty item per ID, then fills them all from a single bulk
' query keyed by Keys. It then queues the alternative-product lookup and, when
' Options.IncludePrices is set, the price lookup, and runs both through RunActions.
' ConvertToOrderItemCreateParams reads only the state those steps filled, so it gives complete
' data only after loading. Each method logs and swallows its own exceptions instead of passing
' them to the caller.
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.EshopBasket

    Public Class BasketItemList
        Inherits Documents.DocumentItemList(Of EshopBasketItem, EshopBasketItem.LoadParams)

        ''' <summary>
        ''' Uses a fresh LoadParams, so whether prices are loaded depends on that type's default for
        ''' IncludePrices.
        ''' </summary>
        Public Sub New(IDs As List(Of Integer))
            MyBase.New()
            Me.IDs = IDs
            Options = New EshopBasketItem.LoadParams()
        End Sub

        ''' <summary>
        ''' The caller's options decide, among other things, whether GetPrices is queued during
        ''' ProcessInternal.
        ''' </summary>
        Public Sub New(IDs As List(Of Integer), p As EshopBasketItem.LoadParams)
            MyBase.New()
            Me.IDs = IDs
            Options = p
        End Sub

        ''' <summary>
        ''' Načtení
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            ' Any exception is logged and swallowed. Items keep whatever was filled before the
            ' failure, and the caller gets no exception.
            Try
                '#############################################################
                '### NAČTENÍ POLOŽEK
                '#############################################################

                For Each ID As Integer In IDs
                    ' Every requested ID gets an empty item first. The query below only fills
                    ' items that already exist, so an ID with no SHOP_Basket row stays as a bare
                    ' item.
                    TryAdd(ID,
                        New EshopBasketItem(ID)
                    )
                Next

                ' provedení přímo načtění dílce a ceny
                Using sqlComm = New SQLCommand()
                    ' The query starts from a one-column table of the loaded Keys and left-joins
                    ' SHOP_Basket, so every key yields a row. When no basket row matches, the
                    ' selected SHOP_Basket.ID is NULL.
                    Dim queryBase = New Query()
                    queryBase.Append("	SELECT		SHOP_Basket.ID																ID,")
                    queryBase.Append("				SHOP_Basket.GUID														GUID,")
                    queryBase.Append("				SHOP_Basket.SessionGUID													SessionGUID,")
                    queryBase.Append("				SHOP_Basket.ID_Zakaznik														PartnerID,  ")
                    queryBase.Append("				SHOP_Basket.ID_Zakaznik_Provozovna											PartnerBranchID,  ")
                    queryBase.Append("				SHOP_Basket.ID_Produkt														CatalogSubItemID,  ")
                    queryBase.Append("				SHOP_Basket.ID_Skupina														CatalogItemID, ")
                    queryBase.Append("				SHOP_Basket.ID_TypPolozky												    ID_TypPolozky, ")
                    ' ID_Mena is not read from the table; it is always the configured system
                    ' currency, written into the SQL as an integer literal.
                    queryBase.Append("				" & CInt(Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency) & "					ID_Mena, ")
                    ' Foreign currency order: the row's own ID_Mena_Cizi if > 0, otherwise the
                    ' parent contact's currency, otherwise the branch's, otherwise the system
                    ' currency. isnull takes the parent's value whenever it is not NULL, even 0.
                    ' Example: parent ID_Mena 0 and branch ID_Mena 5 gives the system currency,
                    ' not 5. With no parent row and branch ID_Mena 5, the result is 5.
                    queryBase.Append("				CASE	WHEN SHOP_Basket.ID_Mena_Cizi > 0 ")
                    queryBase.Append("							THEN SHOP_Basket.ID_Mena_Cizi ")
                    queryBase.Append("						ELSE	CASE	WHEN isnull(Materska.ID_Mena, CentralaNeboPodrizeny.ID_Mena) > 0 ")
                    queryBase.Append("											THEN isnull(Materska.ID_Mena, CentralaNeboPodrizeny.ID_Mena) ")
                    queryBase.Append("										ELSE " & CInt(Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency) & " ")
                    queryBase.Append("								END ")
                    queryBase.Append("				END																			ID_Mena_Cizi, ")
                    queryBase.Append("				SHOP_Basket.Kod_Skupiny														CatalogItemCode, ")
                    queryBase.Append("				SHOP_Basket.Znacka															CatalogItemBrandName, ")
                    queryBase.Append("				SHOP_Basket.Popis															CatalogItemName, ")
                    queryBase.Append("				SHOP_Basket.Kod_Produktu													CatalogSubItemCode,  ")
                    queryBase.Append("				SHOP_Basket.Poznamka														Note,  ")
                    queryBase.Append("				SHOP_Basket.MJ_Objednano													Quantity, ")
                    queryBase.Append("				SHOP_Basket.Cena_Priplatky													Cena_Priplatky, ")
                    queryBase.Append("				SHOP_Basket.Cena_Priplatky_Cizi												Cena_Priplatky_Cizi, ")
                    queryBase.Append("				SHOP_Basket.Cena_Priplatky_sDPH												Cena_Priplatky_sDPH, ")
                    queryBase.Append("				SHOP_Basket.Cena_Priplatky_sDPH_Cizi										Cena_Priplatky_sDPH_Cizi, ")
                    queryBase.Append("				SHOP_Basket.ActionPrice														IsActionPrice, ")
                    queryBase.Append("				SHOP_Basket.LicensePlateID													VehicleID, ")
                    queryBase.Append("				SHOP_Basket.CustomerInfo1													CustomerInfo1, ")
                    queryBase.Append("				SHOP_Basket.CustomerInfo2													CustomerInfo2, ")
                    queryBase.Append("				SHOP_Basket.CustomerInfo3													CustomerInfo3, ")
                    queryBase.Append("				SHOP_Basket.CustomerCode													CustomerCode, ")
                    queryBase.Append("				SHOP_Basket.CustomerCodeBrand												CustomerCodeBrand ")
                    ' The ID table is registered on this same command through Bulk, so the query
                    ' must run on sqlComm and not on another command.
                    queryBase.Append("	FROM		(SELECT ID FROM " & sqlComm.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList) & ") IDs  ")
                    ' with (nolock) reads without shared locks, so the rows may include changes
                    ' that are not yet committed.
                    queryBase.Append("	LEFT JOIN	SHOP_Basket								with (nolock)	ON	SHOP_Basket.ID = IDs.ID ")
                    ' CentralaNeboPodrizeny is the branch contact, and Materska is that contact's
                    ' parent found through ID_Materska. Both are left joins, so their currencies
                    ' can be NULL.
                    queryBase.Append("	LEFT JOIN	SYSTEM_Kontakty		CentralaNeboPodrizeny	with (nolock)	ON	CentralaNeboPodrizeny.ID = SHOP_Basket.ID_Zakaznik_Provozovna ")
                    queryBase.Append("	LEFT JOIN	SYSTEM_Kontakty		Materska				with (nolock)	ON	Materska.ID = CentralaNeboPodrizeny.ID_Materska ")
                    sqlComm.CommandText = queryBase.Text

                    While sqlComm.Read()
                        Dim id = sqlComm.ReadInt32("ID", -1)
                        ' A NULL ID from an unmatched left join reads as -1 and is skipped. The
                        ' ContainsKey check also guards against rows for IDs that were never
                        ' added.
                        If id > 0 AndAlso ContainsKey(id) Then
                            With Me(id)
                                .GUID = sqlComm.ReadString("GUID")
                                .SessionGUID = sqlComm.ReadString("SessionGUID")
                                .PartnerID = sqlComm.ReadInt32("PartnerID", -1)
                                .PartnerBranchID = sqlComm.ReadInt32("PartnerBranchID", -1)
                                .CatalogSubItemID = sqlComm.ReadInt32("CatalogSubItemID", -1)
                                .CatalogItemID = sqlComm.ReadInt32("CatalogItemID", -1)
                                .CatalogItemCode = sqlComm.ReadString("CatalogItemCode")
                                .CatalogItemBrandName = sqlComm.ReadString("CatalogItemBrandName")
                                .CatalogItemName = sqlComm.ReadString("CatalogItemName")
                                .CatalogSubItemCode = sqlComm.ReadString("CatalogSubItemCode")
                                .Note = sqlComm.ReadString("Note")
                                .Quantity = sqlComm.ReadDouble("Quantity")
                                .Cena_Priplatky = sqlComm.ReadDouble("Cena_Priplatky")
                                .Cena_Priplatky_Cizi = sqlComm.ReadDouble("Cena_Priplatky_Cizi")
                                .Cena_Priplatky_sDPH = sqlComm.ReadDouble("Cena_Priplatky_sDPH")
                                .Cena_Priplatky_sDPH_Cizi = sqlComm.ReadDouble("Cena_Priplatky_sDPH_Cizi")
                                .IsActionPrice = sqlComm.ReadBoolean("IsActionPrice")
                                .VehicleID = sqlComm.ReadInt32("VehicleID", -1)
                                .CustomerInfo1 = sqlComm.ReadString("CustomerInfo1")
                                .CustomerInfo2 = sqlComm.ReadString("CustomerInfo2")
                                .CustomerInfo3 = sqlComm.ReadString("CustomerInfo3")
                                .CustomerCode = sqlComm.ReadString("CustomerCode")
                                .CustomerCodeBrand = sqlComm.ReadString("CustomerCodeBrand")
                                ' The raw type number is cast straight to DocumentItemType. A NULL
                                ' becomes -1 without any check that the value is a defined member.
                                .TypeID = CType(sqlComm.ReadInt32("ID_TypPolozky", -1), DocumentItemType)
                                .CurrencyID = sqlComm.ReadInt32("ID_Mena", -1)
                                .CurrencyForeignID = sqlComm.ReadInt32("ID_Mena_Cizi", -1)
                            End With
                        End If
                    End While
                End Using

                '###################################################################
                '### Načtení cen k dílcům
                '###################################################################

                ' Zobrazení nabídnutých katalogových položek
                AddAction(Sub() GetFilteredAlternativeProductIDs, NameOf(GetFilteredAlternativeProductIDs))
                ' Alternative products are always queued, but prices only when requested. Without
                ' prices, Amount and AmountSubcustomer keep whatever the item held before.
                If Options.IncludePrices Then AddAction(Sub() GetPrices, NameOf(GetPrices))
                ' Runs the queued actions. Each one writes different properties of the items, and
                ' both rely on the items created above.
                RunActions()
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub

        ''' <summary>
        ''' Fills FilteredAlternativeProductIDs for each loaded item. The CROSS APPLY function turns
        ''' a basket row's product ID and preselected-ID text into one row per alternative. A basket
        ''' row for which it returns nothing produces no output.
        ''' </summary>
        Public Sub GetFilteredAlternativeProductIDs()
            Try
                Using comm = New SQLCommand()
                    Dim query = New Query()
                    query.Append("	SELECT			SHOP_Basket.ID				ID, ")
                    query.Append("					AlternativeProducts.ID		AlternativeProductID ")
                    query.Append("	FROM			(SELECT ID FROM " & comm.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList) & ") IDs  ")
                    query.Append("	LEFT JOIN		SHOP_Basket		with (nolock)	ON	SHOP_Basket.ID = IDs.ID ")
                    query.Append("	CROSS APPLY		fn_PreselectedProductIDsToTable(SHOP_Basket.ID_Produkt, SHOP_Basket.PreselectedProductIDs) AlternativeProducts ")
                    query.Append("")
                    comm.CommandText = query.Text

                    While comm.Read()
                        ' One basket item can receive several rows. Each row is appended, so
                        ' running this again adds the IDs a second time instead of replacing them.
                        Me(comm.ReadInt32("ID")).FilteredAlternativeProductIDs.Add(comm.ReadInt32("AlternativeProductID"))
                    End While
                End Using
            Catch ex As Exception
                ' A failure part way through leaves some items with partial alternative lists; the
                ' error is only logged.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub

        ''' <summary>
        ''' Načtení cen
        ''' </summary>
        Public Sub GetPrices()
            Try
                ' Načtení cen pro zákazníka
                Dim amountCustomer = DocumentItemAmount.LoadItems(Of EshopBasketItem)(Keys.ToList, PriceLevels.Customer)
                For Each amountCust In amountCustomer
                    Me(amountCust.ID).Amount = amountCust
                Next

                ' Načtení cen pro podřízeného (vypočtení vychází z načtení ceny zákazníka)
                Dim amountSubcustomer = DocumentItemAmount.LoadItems(Of EshopBasketItem)(Keys.ToList, PriceLevels.Subcustomer)
                For Each amountSubcust In amountSubcustomer
                    Me(amountSubcust.ID).AmountSubcustomer = amountSubcust
                Next
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Sub

        ''' <summary>
        ''' Instance shortcut for converting this list's own loaded items.
        ''' </summary>
        Public Function ConvertToOrderItemCreateParams() As List(Of OrderItem.CreateParams)
            Return ConvertToOrderItemCreateParams(Me)
        End Function

        ''' <summary>
        ''' Builds one CreateItemParams per loaded basket item in dictionary order. The new item
        ''' always gets ID -1, and its customer amount comes from basketItem.Amount. Items that were
        ''' never filled, or loaded without prices, pass on their default values.
        ''' </summary>
        Public Shared Function ConvertToOrderItemCreateParams(BasketItems As BasketItemList) As List(Of OrderItem.CreateParams)
            Try
                Dim items As New List(Of OrderItem.CreateParams)
                For Each basketItem In BasketItems.Values
                    Dim item As OrderItem.CreateParams = Nothing

                    '  pro pôdvodní ID a typ se vždycky nastaví položka
                    item = New OrderItem.CreateItemParams(-1, basketItem.TypeID, basketItem.CatalogSubItemID, basketItem.Quantity, basketItem.Amount)

                    ' nastavení ceny pro podřízeného zákazníka
                    item.ItemAmountSubcustomer = basketItem.AmountSubcustomer
                    ' Copies vehicle, action-price flag, customer info and codes, currencies and
                    ' alternatives. EshopBasketItemID keeps the link back to the source basket
                    ' row.
                    item.VehicleID = basketItem.VehicleID
                    item.IsActionPrice = basketItem.IsActionPrice
                    item.CustomerInfo1 = basketItem.CustomerInfo1
                    item.CustomerInfo2 = basketItem.CustomerInfo2
                    item.CustomerInfo3 = basketItem.CustomerInfo3
                    item.CustomerCatalogItemCode = basketItem.CustomerCode
                    item.CustomerCatalogItemBrandName = basketItem.CustomerCodeBrand
                    item.EshopBasketItemID = basketItem.ID
                    ' TypeID was already passed to the constructor and is assigned again here, so
                    ' both places must be changed together.
                    item.TypeID = basketItem.TypeID
                    item.IDCurrency = basketItem.CurrencyID
                    item.IDCurrencyForeign = basketItem.CurrencyForeignID
                    ' The item's own FilteredAlternativeProductIDs reference is assigned, not a
                    ' new list.
                    item.FilteredAlternativeProductIDs = basketItem.FilteredAlternativeProductIDs
                    items.Add(item)
                Next
                Return items
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                ' On any exception the error is logged and an empty list is returned, so an empty
                ' result can mean an empty basket or a logged failure.
                Return New List(Of OrderItem.CreateParams)
            End Try
        End Function

    End Class

End Namespace
