' Creates, loads and describes customer order lines stored in OBJEDNAVKY_Polozky. Create picks a
' path from the runtime type of its parameter object and hands it to CreateServiceInternal or
' CreateItem. Each path inserts an empty row with Database.Table.AddRow, fills it with an UPDATE,
' and saves two price amounts for the row, one at the Customer level and one at the Subcustomer
' level. It then links any system or e-shop basket item, points purchase and promotion reward to
' the new ID. For goods lines, CreateItem may call AddChainedItems, which creates child lines by
' calling CreateItem again with ParentID set and chaining off. The nested classes carry the inputs
' and results of these calls.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Crossroads
Imports Ixleza.ERP.Culture.ExRates
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ERP.Documents.Orders
Imports Ixleza.ERP.Documents.Orders.Customer.OrderItem
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Security
Imports Ixleza.ElvaLia.Projects
Imports Ixleza.ERP.Marketing.Promotions
Imports Ixleza.ERP.Catalogs
Imports Ixleza.ERP.Marketing.Bonuses
Imports Ixleza.ElvaLia.Catalogs.Products
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Documents
Imports Ixleza.ERP.Documents.SystemBasket

Namespace Documents.Orders.Customer

	''' <summary>
	''' The fixed GUID gives the class a stable identity when it is exposed through COM interop, so
	''' it must not change once clients depend on it.
	''' </summary>
	<Guid("9BE0BF1A-32CA-4672-9BD6-85CBBEFB74B2")>
	Public Class OrderItem

	#Region "Constructors"

		Inherits Orders.OrderItem
		Implements ICustomerOrderItem

        ''' <summary>
        ''' Passes -1 to the base constructor, the same value the ID-typed fields below use for "not
        ''' set", so a new instance stands for a line that has no database row yet.
        ''' </summary>
        Public Sub New()
            MyBase.New(-1)

        End Sub

		''' <summary>
		''' Wraps an existing row ID without reading anything; Load is the path that fills the
		''' properties from the database.
		''' </summary>
		Public Sub New(ByVal ID As Integer)
			MyBase.New(ID)

		End Sub


#End Region

#Region "Properties"


        ''' <summary>
        ''' Reference fields default to -1, matching the -1 defaults used by the creation parameters
        ''' and the -1 fallbacks of the shared column readers.
        ''' </summary>
        Public Property OrderID As Integer = -1
        Public Property ParentID As Integer = -1
        Public Property SupplierOrderID As Integer = -1
        Public Property CatalogSubItemID As Integer = -1
        Public Property CatalogItemID As Integer = -1
        Public Property UnitOfMeasureID As Integer = -1
        Public Property StockSubItemID As Integer = -1
        Public Property IsClosed As Boolean = False

        ''' <summary>
        ''' Quantities start at 0 on an instance built without loading.
        ''' </summary>
        Public Property QtyOrdered As Double = 0
        Public Property QtyIssued As Double = 0
        Public Property QtyCanceled As Double = 0
        Public Property QtyRemains As Double = 0

        Public Property DoNotReserve As Boolean = False
        Public Property DoNotOrder As Boolean = False

        Public Property VehicleID As Integer = -1
        Public Property IsProformaDL As Boolean = False
        Public Property CustomerInfo1 As String = ""
        Public Property CustomerInfo2 As String = ""
        Public Property CustomerInfo3 As String = ""
        Public Property CustomerCode As String = ""
        Public Property CustomerCodeBrand As String = ""


        Public Property SolvingUserID As Integer = -1
        Public Property ForceRelease As Boolean = False

        ''' <summary>
        ''' Both collections are keyed by the related record's integer ID; LoadParams decides
        ''' whether they are filled.
        ''' </summary>
        Public Property ReleaseItems As New Dictionary(Of Integer, ReleaseItem)
        Public Property OrderItemJoins As New Dictionary(Of Integer, OrderItemJoin)

#End Region

#Region "Methods"

		''' <summary>
		''' Loads through an OrderItemList of one ID, so a single line is read the same way as a
		''' batch. If the list does not hold the ID after Process, the caller still gets an object,
		''' a fresh OrderItem with that ID and all defaults, never Nothing.
		''' </summary>
		Public Shared Function Load(ByVal ID As Integer, ByVal p As LoadParams) As OrderItem
			Dim IDs As New List(Of Integer)
			IDs.Add(ID)
			Using List As New OrderItemList(IDs)
				List.Process()
				If List.ContainsKey(ID) Then
					Return List.Item(ID)
				Else
					Return New OrderItem(ID)
				End If
			End Using
		End Function


        ''' <summary>
        ''' Checks CreateServiceParams before CreateItemParams. Any other subclass of CreateParams
        ''' falls through to an empty CreateResult whose ID stays -1, which callers must treat as
        ''' "nothing created".
        ''' </summary>
        Public Shared Function Create(ByVal p As CreateParams) As CreateResult
            If TypeOf p Is CreateServiceParams Then
                Return CreateServiceInternal(DirectCast(p, CreateServiceParams))

            ElseIf TypeOf p Is CreateItemParams Then
                Return CreateItem(DirectCast(p, CreateItemParams))


            Else
                Return New CreateResult
            End If
        End Function

        ''' <summary>
        ''' Creates a service line in three steps. It inserts the row to get an ID, writes the row's
        ''' columns, then saves the Customer and Subcustomer amounts under that ID. The amount
        ''' objects are keyed by the row ID, so the row must exist before they are built.
        ''' </summary>
        Private Shared Function CreateServiceInternal(ByVal p As CreateServiceParams) As CreateResult
            Try
                ' AddRow returns the new row's ID; every later write in this method targets that
                ' ID.
                Dim ID As Integer = Database.Table.AddRow("OBJEDNAVKY_Polozky")
                Dim IDOrderCurrencyForeign = Order.ForeignCurrencyID(p.IDOrder)
                Dim PartnerID = Order.PartnerID(p.IDOrder)
                ' The rate comes from ExchangeRate for the order's foreign currency with the
                ' SellInvoice purpose, not from the order's own stored rate that CreateItem uses.
                Dim ExRate = ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.SellInvoice, IDOrderCurrencyForeign, -1).exRate
                ' The unit is the service's base unit, so the same ID feeds both the ID_MJednotka
                ' column and the amount data below.
                Dim IDUnit = CatalogItem.IDUnitBase(p.IDService)
                Using cmdItem As New SQLCommand
                    ' The quantity columns besides Mnozstvi are written as 0 through ToSQLFormat
                    ' so the number is rendered in SQL syntax. Only the note is sent as a
                    ' parameter, capped at 400 characters.
                    cmdItem.CommandText = "
	UPDATE		OBJEDNAVKY_Polozky 
	SET			ID_Objednavka=" & p.IDOrder & ", 
				ID_Produkt=" & p.IDService & ", 
				ID_MJednotka=" & IDUnit & ", 
				ID_TypPolozky=" & p.TypeID & ", 
				SystemBasketItemID=" & p.SystemBasketItemID & ", 
				EshopBasketItemID=" & p.EshopBasketItemID & ", 
				ID_Pripad=" & p.BusinessCaseID & ", 
				Neobjednavat=" & IIf(p.DoNotOrder, 1, 0) & ", 
				Mnozstvi=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(p.Qty) & ", 
				Mnozstvi_Dodano=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(0) & ", 
				Mnozstvi_Zruseno=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(0) & ", 
				Mnozstvi_Expedovat=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(0) & ", 
				Poznamka=" & cmdItem.AddParameter("Poznamka", SqlDbType.NVarChar, p.Note, 400) & ", 
				Cizi_Kod='', 
				CustomerItemID=" & -1 & ", 
				IDParent = " & -1 & " 
	WHERE		ID=" & ID
                    ' The argument 5 is handed to ExecuteNonQuery as given; its meaning lies in
                    ' the SQLCommand wrapper.
                    cmdItem.ExecuteNonQuery(5)

                    ' Home currency, order currency, rate, VAT rate for the session's centre and
                    ' unit together form the defaults both price levels start from.
                    Dim DocCompData As New DocumentItemData(Culture.Currency.Info.ID, IDOrderCurrencyForeign, ExRate, CatalogItem.VAT(p.IDService, Session.Info.IDStredisko).Sazba, IDUnit)

                    ' The Customer level takes the unsuffixed prices from the parameters.
                    Dim itemAmount As New DocumentItemAmount(Of OrderItem)(ID, PriceLevels.Customer)
                    With itemAmount
                        .LoadDefaults(DocCompData)

                        .Quantity = p.Qty

                        ' Prices are stored on the side that matches UnitPriceCurrency. If it
                        ' equals the order's foreign currency they go into the Foreign fields; if
                        ' it equals the base currency they go into the base fields. If it matches
                        ' neither, both branches are skipped and only LoadDefaults and the
                        ' quantity shape the amount.
                        If .IDCurrencyForeign = p.UnitPriceCurrency Then
                            .UnitPriceRetailForeign = p.UnitPriceRetailForeign
                            .UnitPriceCustomerForeign = p.UnitPriceCustomerForeign
                            ' An including-VAT price of 0 is taken as "not given", so the amount
                            ' keeps the value it derives itself. For example, a retail price of
                            ' 100 with an including-VAT price of 0 leaves the including-VAT value
                            ' to the amount object.
                            If p.UnitPriceRetailIncludeVATForeign <> 0.0 Then .UnitPriceRetailIncVATForeign = p.UnitPriceRetailIncludeVATForeign
                            If p.UnitPriceCustomerIncludeVATForeign <> 0.0 Then .UnitPriceCustomerIncVATForeign = p.UnitPriceCustomerIncludeVATForeign
                        ElseIf .IDCurrencyBase = p.UnitPriceCurrency Then
                            .UnitPriceRetail = p.UnitPriceRetailForeign
                            .UnitPriceCustomer = p.UnitPriceCustomerForeign
                            If p.UnitPriceRetailIncludeVATForeign <> 0.0 Then .UnitPriceRetailIncVAT = p.UnitPriceRetailIncludeVATForeign
                            If p.UnitPriceCustomerIncludeVATForeign <> 0.0 Then .UnitPriceCustomerIncVAT = p.UnitPriceCustomerIncludeVATForeign


                        End If

                        .SaveItem()
                    End With

                    ' The Subcustomer level repeats the same rules but reads the prices with the
                    ' suffix 2. CreateServiceParams never sets those, so unless the caller does,
                    ' this level gets 0 prices whenever a currency branch is taken.
                    Dim itemSubcustomerAmount As New DocumentItemAmount(Of OrderItem)(ID, PriceLevels.Subcustomer)
                    With itemSubcustomerAmount
                        .LoadDefaults(DocCompData)

                        .Quantity = p.Qty

                        If .IDCurrencyForeign = p.UnitPriceCurrency Then
                            .UnitPriceRetailForeign = p.UnitPriceRetailForeign2
                            .UnitPriceCustomerForeign = p.UnitPriceCustomerForeign2
                            If p.UnitPriceRetailIncludeVATForeign2 <> 0.0 Then .UnitPriceRetailIncVATForeign = p.UnitPriceRetailIncludeVATForeign2
                            If p.UnitPriceCustomerIncludeVATForeign2 <> 0.0 Then .UnitPriceCustomerIncVATForeign = p.UnitPriceCustomerIncludeVATForeign2
                        ElseIf .IDCurrencyBase = p.UnitPriceCurrency Then
                            .UnitPriceRetail = p.UnitPriceRetailForeign2
                            .UnitPriceCustomer = p.UnitPriceCustomerForeign2
                            If p.UnitPriceRetailIncludeVATForeign2 <> 0.0 Then .UnitPriceRetailIncVAT = p.UnitPriceRetailIncludeVATForeign2
                            If p.UnitPriceCustomerIncludeVATForeign2 <> 0.0 Then .UnitPriceCustomerIncVAT = p.UnitPriceCustomerIncludeVATForeign2
                        End If

                        .SaveItem()
                    End With

                    ' Basket links are only touched for positive IDs, since -1 means the line did
                    ' not come from that basket. A system basket item is marked Zpracovano and
                    ' pointed at the order; an e-shop basket item only gets the order ID.
                    If p.SystemBasketItemID > 0 Then
                        SystemBasketItem.Status(p.SystemBasketItemID) = SystemBasketItem.BasketItemStates.Zpracovano
                        SystemBasketItem.OrderID(p.SystemBasketItemID) = p.IDOrder
                    End If
                    If p.EshopBasketItemID > 0 Then
                        EshopBasket.EshopBasketItem.OrderID(p.EshopBasketItemID) = p.IDOrder
                    End If

                    ' Points are only recorded when the basket items were bought with points. The
                    ' new line ID is passed so the points use is tied to this line.
                    If Points.PurchaseByPointsBasket(p.SystemBasketItemID, p.EshopBasketItemID) > 0 Then
                        Points.UpdateUsedPointsFromBasket(p.SystemBasketItemID, p.EshopBasketItemID, ID, -1, PartnerID)
                    End If

                    ' The reward is applied after the row exists because ApplyExhaustion needs
                    ' both the order ID and the new line ID.
                    If p.RewardItemInfo IsNot Nothing Then
                        Promotion.ApplyExhaustion(p.RewardItemInfo.RewardItem,
                                                  p.IDOrder,
                                                  ID,
                                                  p.RewardItemInfo.RewardQty,
                                                  p.RewardItemInfo.PromoItemQty,
                                                  p.RewardItemInfo.TotalAmount)
                    End If
                End Using

                Return New CreateResult() With {.ID = ID}
            Catch ex As Exception
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                Return New CreateResult
            End Try
        End Function

        ''' <summary>
        ''' Creates a goods or other catalog line. It inserts the row, writes every column through
        ''' parameters, prepares or adopts the two price amounts, and saves them. It then adds
        ''' chained lines and updates basket, points and promotion records. Nothing after AddRow
        ''' runs unless AddRow returned a positive ID; otherwise the result carries AddRow's value
        ''' as it came back.
        ''' </summary>
        Private Shared Function CreateItem(ByVal Params As CreateItemParams) As CreateResult
            Using Cmd As New SQLCommand
                Try

                    Dim result As New CreateResult
                    result.ID = Database.Table.AddRow("OBJEDNAVKY_Polozky")

                    If result.ID > 0 Then

                        Dim IDMJ As Integer = -1

                        ' For goods, IDCatalogSubItem names a product under a catalog item, so the
                        ' base unit is read from that parent catalog item. For other types the ID
                        ' is passed straight to IDUnitBase.
                        If Params.TypeID = DocumentItemType.Zbozi Then
                            IDMJ = CatalogItem.IDUnitBase(CatalogItemProduct.IDCatalogItem(Params.IDCatalogSubItem))
                        Else
                            IDMJ = CatalogItem.IDUnitBase(Params.IDCatalogSubItem)
                        End If

                        Dim PartnerID As Integer = Order.PartnerID(Params.IDOrder)

                        ' Besides Mnozstvi, Mnozstvi_Zruseno takes the requested canceled quantity
                        ' while Mnozstvi_Dodano and Mnozstvi_Expedovat start at 0. WorkstateID is
                        ' -2 only when the line is paused and DoNotOrder is off, else 0.
                        Cmd.CommandText = "
	UPDATE		OBJEDNAVKY_Polozky 
	SET			ID_Objednavka			=	" & Cmd.AddParameter("ID_Objednavka", SqlDbType.Int, Params.IDOrder) & ", 
				ID_Produkt				=	" & Cmd.AddParameter("ID_Produkt", SqlDbType.Int, Params.IDCatalogSubItem) & ", 
				ID_MJednotka			=	" & Cmd.AddParameter("ID_MJednotka", SqlDbType.Int, IDMJ) & ", 
				ID_SkladKarta			=	" & Cmd.AddParameter("ID_SkladKarta", SqlDbType.Int, Params.IDStockSubItem) & ", 
				ID_TypPolozky			=	" & Cmd.AddParameter("ID_TypPolozky", SqlDbType.Int, Params.TypeID) & ", 
				SystemBasketItemID		=	" & Cmd.AddParameter("SystemBasketItemID", SqlDbType.Int, Params.SystemBasketItemID) & ", 
				EshopBasketItemID		=	" & Cmd.AddParameter("EshopBasketItemID", SqlDbType.Int, Params.EshopBasketItemID) & ", 
				ID_Pripad				=	" & Cmd.AddParameter("ID_Pripad", SqlDbType.Int, Params.BusinessCaseID) & ", 
				Mnozstvi				=	" & Cmd.AddParameter("Mnozstvi", SqlDbType.Decimal, Params.Qty) & ", 
				Mnozstvi_Dodano			=	" & Cmd.AddParameter("Mnozstvi_Dodano", SqlDbType.Decimal, 0) & ", 
				Mnozstvi_Zruseno		=	" & Cmd.AddParameter("Mnozstvi_Zruseno", SqlDbType.Decimal, Params.QtyCanceled) & ", 
				Mnozstvi_Expedovat		=	" & Cmd.AddParameter("Mnozstvi_Expedovat", SqlDbType.Decimal, 0) & ", 
				CustomerItemID			=	" & Cmd.AddParameter("CustomerItemID", SqlDbType.Int, Params.CustomerOrderItemID) & ", 
				Cizi_Kod				=	" & Cmd.AddParameter("Cizi_Kod", SqlDbType.NVarChar, Params.CustomerCatalogItemCode) & ", 
				Cizi_Nazev				=	" & Cmd.AddParameter("Cizi_Nazev", SqlDbType.NVarChar, Params.CustomerCatalogItemName) & ", 
				CustomerInfo1			=	" & Cmd.AddParameter("CustomerInfo1", SqlDbType.NVarChar, Params.CustomerInfo1, 50) & ", 
				CustomerInfo2			=	" & Cmd.AddParameter("CustomerInfo2", SqlDbType.NVarChar, Params.CustomerInfo2, 50) & ", 
				CustomerInfo3			=	" & Cmd.AddParameter("CustomerInfo3", SqlDbType.NVarChar, Params.CustomerInfo3, 50) & ", 
				CustomerCode			=	" & Cmd.AddParameter("CustomerCode", SqlDbType.NVarChar, Params.CustomerCatalogItemCode, 50) & ", 
				CustomerCodeBrand		=	" & Cmd.AddParameter("CustomerCodeBrand", SqlDbType.NVarChar, Params.CustomerCatalogItemBrandName, 50) & ", 
				HistoryInfo				=	'', 
				Polozka_Text			=	" & Cmd.AddParameter("Polozka_Text", SqlDbType.NVarChar, "", 450) & ", 
				IDParent				=	" & Cmd.AddParameter("IDParent", SqlDbType.Int, Params.ParentID) & ", 
				Neobjednavat			=	" & Cmd.AddParameter("Neobjednavat", SqlDbType.Int, If(Params.DoNotOrder, 1, 0)) & ", 
				Nerezervovat			=	" & Cmd.AddParameter("Nerezervovat", SqlDbType.Int, If(Params.DoNotReserve, 1, 0)) & ", 
				ID_Vozidlo				=	" & Cmd.AddParameter("ID_Vozidlo", SqlDbType.Int, Params.VehicleID) & ", 
				Poznamka				=	" & Cmd.AddParameter("Poznamka", SqlDbType.NVarChar, Params.Note, 150) & ", 
				ActionPrice				=	" & Cmd.AddParameter("ActionPrice", SqlDbType.Int, If(Params.IsActionPrice, 1, 0)) & ", 
				Vychystano				=	" & Cmd.AddParameter("Vychystano", SqlDbType.Int, If(Params.Vychystano, 1, 0)) & ", 
				WorkstateID				=	" & Cmd.AddParameter("WorkstateID", SqlDbType.Int, If(Params.IsPaused And Not Params.DoNotOrder, -2, 0)) & " 
	WHERE		ID=" & result.ID

                        Cmd.ExecuteNonQuery(5)

                        ' The purchase price is read once and stamped on both amounts, whether
                        ' they are built here or supplied by the caller.
                        Dim nakupniCena As Double = CatalogItemProduct.NakupniCena(Params.IDCatalogSubItem)

                        ' If either amount is missing, the shared defaults are built once from the
                        ' order's foreign currency and its stored rate (Order.Kurz), then used
                        ' only for the missing ones.
                        If (Params.ItemAmount Is Nothing OrElse Params.ItemAmountSubcustomer Is Nothing) Then

                            Dim IDForeignCurrency As Integer = Order.ForeignCurrencyID(Params.IDOrder)
                            Dim exRate As Double = Order.Kurz(Params.IDOrder)

                            Dim vat As VATRate = Catalogs.Products.CatalogItem.VAT(Params.IDCatalogSubItem, Session.Info.IDStredisko)

                            Dim data As New Ixleza.ElvaLia.Documents.DocumentItemData(Ixleza.ERP.Culture.Currency.Info.ID, IDForeignCurrency, exRate, vat.Sazba, IDMJ)

                            ' A new amount gets the ordered and canceled quantities. For example,
                            ' Qty 3 with QtyCanceled 1 calls QuantityComplex(3, 0, 1).
                            If (Params.ItemAmount Is Nothing) Then
                                Params.ItemAmount = New DocumentItemAmount(Of OrderItem)(result.ID, PriceLevels.Customer)

                                Params.ItemAmount.LoadDefaults(data)
                                Params.ItemAmount.ID = result.ID
                                Params.ItemAmount.IDCurrencyForeign = IDForeignCurrency
                                Params.ItemAmount.UnitPurchasePrice = nakupniCena
                                Params.ItemAmount.QuantityComplex(Params.Qty, 0, Params.QtyCanceled)

                                ' Here the unsuffixed prices are always treated as
                                ' foreign-currency prices. Unlike the service path, no currency
                                ' check is made. A zero including-VAT price again leaves the
                                ' derived value.
                                Params.ItemAmount.UnitPriceRetailForeign = Params.UnitPriceRetailForeign
                                Params.ItemAmount.UnitPriceCustomerForeign = Params.UnitPriceCustomerForeign
                                If Params.UnitPriceRetailIncludeVATForeign <> 0.0 Then Params.ItemAmount.UnitPriceRetailIncVATForeign = Params.UnitPriceRetailIncludeVATForeign
                                If Params.UnitPriceCustomerIncludeVATForeign <> 0.0 Then Params.ItemAmount.UnitPriceCustomerIncVATForeign = Params.UnitPriceCustomerIncludeVATForeign
                            Else
                                ' A supplied amount is rebound to the new row ID. Its quantity is
                                ' reset only when it differs from Qty, and then with 0 canceled.
                                ' For example, a supplied quantity of 2 with Qty 3 becomes
                                ' QuantityComplex(3, 0, 0).
                                Params.ItemAmount.ID = result.ID
                                Params.ItemAmount.UnitPurchasePrice = nakupniCena
                                If Params.Qty <> Params.ItemAmount.Quantity Then
                                    Params.ItemAmount.QuantityComplex(Params.Qty, 0, 0)
                                End If
                            End If

                            ' Same handling for the Subcustomer level, using the prices with the
                            ' suffix 2.
                            If (Params.ItemAmountSubcustomer Is Nothing) Then
                                Params.ItemAmountSubcustomer = New DocumentItemAmount(Of OrderItem)(result.ID, PriceLevels.Subcustomer)

                                Params.ItemAmountSubcustomer.LoadDefaults(data)
                                Params.ItemAmountSubcustomer.ID = result.ID
                                Params.ItemAmountSubcustomer.IDCurrencyForeign = IDForeignCurrency
                                Params.ItemAmountSubcustomer.UnitPurchasePrice = nakupniCena
                                Params.ItemAmountSubcustomer.QuantityComplex(Params.Qty, 0, Params.QtyCanceled)

                                Params.ItemAmountSubcustomer.UnitPriceRetailForeign = Params.UnitPriceRetailForeign2
                                Params.ItemAmountSubcustomer.UnitPriceCustomerForeign = Params.UnitPriceCustomerForeign2
                                If Params.UnitPriceRetailIncludeVATForeign2 <> 0.0 Then Params.ItemAmountSubcustomer.UnitPriceRetailIncVATForeign = Params.UnitPriceRetailIncludeVATForeign2
                                If Params.UnitPriceCustomerIncludeVATForeign2 <> 0.0 Then Params.ItemAmountSubcustomer.UnitPriceCustomerIncVATForeign = Params.UnitPriceCustomerIncludeVATForeign2
                            Else
                                Params.ItemAmountSubcustomer.ID = result.ID
                                Params.ItemAmountSubcustomer.UnitPurchasePrice = nakupniCena
                                If Params.Qty <> Params.ItemAmountSubcustomer.Quantity Then
                                    Params.ItemAmountSubcustomer.QuantityComplex(Params.Qty, 0, 0)
                                End If
                            End If
                        Else
                            ' Both amounts were supplied, so only the ID, the purchase price and,
                            ' if needed, the quantity are adjusted. Their prices stay as the
                            ' caller set them.
                            Params.ItemAmount.ID = result.ID
                            Params.ItemAmount.UnitPurchasePrice = nakupniCena
                            If Params.Qty <> Params.ItemAmount.Quantity Then
                                Params.ItemAmount.QuantityComplex(Params.Qty, 0, 0)
                            End If

                            Params.ItemAmountSubcustomer.ID = result.ID
                            Params.ItemAmountSubcustomer.UnitPurchasePrice = nakupniCena
                            If Params.Qty <> Params.ItemAmountSubcustomer.Quantity Then
                                Params.ItemAmountSubcustomer.QuantityComplex(Params.Qty, 0, 0)
                            End If
                        End If

                        ' SaveItemAs writes each amount under the new ID and its own price level.
                        ' Both saves must come after the ID rebinding above.
                        Params.ItemAmount.SaveItemAs(Of OrderItem)(result.ID, PriceLevels.Customer)
                        Params.ItemAmountSubcustomer.SaveItemAs(Of OrderItem)(result.ID, PriceLevels.Subcustomer)

                        ' Chained children are created with ParentID set to this item and with
                        ' chaining switched off, so the ParentID <= 0 test stops them from
                        ' chaining again and keeps AddChainedItems from recursing. Only goods
                        ' lines (DocumentItemType.Zbozi) get chained lines.
                        If Params.TypeID = DocumentItemType.Zbozi And (Params.AddChainedGoods Or Params.AddChainedServices) And Params.ParentID <= 0 Then
                            ' Chained lines use the Customer amount's rate, so their converted
                            ' prices match the parent's currency. The returned list is kept on the
                            ' result for the caller.
                            result.ChainedItems = AddChainedItems(result.ID, Params.IDOrder, Params.IDCatalogSubItem, Params.Qty, Params.QtyCanceled, Params.ItemAmount.ExRate, Params.AddChainedServices, Params.AddChainedGoods)
                        End If

                        ' These side effects mirror the service path and run after the chained
                        ' lines have been created.
                        If Params.SystemBasketItemID > 0 Then
                            SystemBasketItem.Status(Params.SystemBasketItemID) = SystemBasketItem.BasketItemStates.Zpracovano
                            SystemBasketItem.OrderID(Params.SystemBasketItemID) = Params.IDOrder
                        End If

                        If Params.EshopBasketItemID > 0 Then
                            EshopBasket.EshopBasketItem.OrderID(Params.EshopBasketItemID) = Params.IDOrder
                        End If

                        If Points.PurchaseByPointsBasket(Params.SystemBasketItemID, Params.EshopBasketItemID) > 0 Then
                            Points.UpdateUsedPointsFromBasket(Params.SystemBasketItemID, Params.EshopBasketItemID, result.ID, -1, PartnerID)
                        End If

                        If Params.RewardItemInfo IsNot Nothing Then
                            Promotion.ApplyExhaustion(Params.RewardItemInfo.RewardItem,
                                                      Params.IDOrder,
                                                      result.ID,
                                                      Params.RewardItemInfo.RewardQty,
                                                      Params.RewardItemInfo.PromoItemQty,
                                                      Params.RewardItemInfo.TotalAmount)
                        End If

                    End If

                    Return result

                Catch ex As Exception
                    ' Failures are logged and reported as an empty result with ID -1; chained
                    ' lines made before the failure are not listed in that result.
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    Return New CreateResult
                End Try
            End Using


        End Function

        ''' <summary>
        ''' Creates one child line per chained item of the parent product and returns new line ID
        ''' mapped to ordered quantity. Each child is created through CreateItem with ParentID set
        ''' to the parent line and both chaining flags off, so the children never chain further.
        ''' Chained items of any type other than service or product are ignored, and a child whose
        ''' creation returns ID 0 or less is left out of the result.
        ''' </summary>
        Public Shared Function AddChainedItems(ParentOrderItemID As Integer, ParentOrderID As Integer, ParentProductID As Integer, ParentQuantityToOrder As Double, ParentQuantityCanceled As Double, ExRate As Double, AddChainedServices As Boolean, AddChainedGoods As Boolean) As SortedList(Of Integer, Double)
            Try
                Dim result As New SortedList(Of Integer, Double)
                If CatalogItemBase.HasChainedItems(ParentProductID, False) Then
                    ' The chained list is fetched for the order's partner, so the prices in Cena
                    ' come from that lookup.
                    Dim chainItems As SortedList(Of Integer, ChainedItem) = Catalogs.Products.CatalogItemBase.ChainedItems(ParentProductID, False, Order.PartnerID(ParentOrderID), False)

                    For Each chainItem As ChainedItem In chainItems.Values
                        Dim chainedItemPriceForeign As Double = 0
                        ' RateDivide decides the direction of the conversion from the catalog
                        ' price. For example, with Cena 100 and ExRate 25 the result is 2500 when
                        ' RateDivide is set and 4 when it is not, rounded to CurrencyDigits either
                        ' way.
                        If Config.Configuration(Of Config.[Global].Currencies.ExchangeRate).O.RateDivide Then
                            chainedItemPriceForeign = Math.Round(chainItem.Cena * ExRate, Config.Configuration(Of Config.[Global].Localization.Rounding).O.CurrencyDigits)
                        Else
                            chainedItemPriceForeign = Math.Round(chainItem.Cena / ExRate, Config.Configuration(Of Config.[Global].Localization.Rounding).O.CurrencyDigits)
                        End If

                        ' Chained quantities scale with the parent's quantities. For example, a
                        ' chained item with Mnozstvi 2 under a parent ordered at 3 with 1 canceled
                        ' gets 6 ordered and 2 canceled.
                        Dim ordered As Double = chainItem.Mnozstvi * ParentQuantityToOrder
                        Dim canceled As Double = chainItem.Mnozstvi * ParentQuantityCanceled

                        Select Case chainItem.IDTyp
                            Case TypKarty.Sluzba
                                If AddChainedServices Then
                                    ' Retail and customer prices are both set to the converted
                                    ' price, and DoNotOrder is forced on after the constructor
                                    ' runs.
                                    Dim itm As New CreateItemParams(ParentOrderID, chainItem.IDProdukt, ordered, canceled, chainedItemPriceForeign, chainedItemPriceForeign, -1, ParentOrderItemID, DocumentItemType.Sluzba, False, False) With {.DoNotOrder = True} 'parent order item id must be set BEFORE customer amounts are calculated => and BEFORE the item is saved into the DB
                                    Dim IDOrderItem As Integer = CreateItem(itm).ID
                                    If IDOrderItem > 0 Then result.Add(IDOrderItem, ordered)
                                End If
                            Case TypKarty.Produkt
                                If AddChainedGoods Then
                                    Dim IDGoodToOrder As Integer = chainItem.IDProdukt
                                    Dim IDPreferredSupplier As Integer = -1
                                    ' Items chained to a supplier skip the stock search and go
                                    ' straight to the supplier lookup below.
                                    If Not chainItem.ChainedToSupplier Then
                                        'lets find items in stock first
                                        Dim splitter As New AutoSplitter(chainItem.IDProdukt, Order.IDSklad(ParentOrderID), ordered, AutoSplitter.NotAvailableBehaviaor.ExcludeNotAvailableQty, False, AutoSplitter.StockLimitations.NoLimitation, New List(Of Integer))
                                        ' Only items available in the order's stock are
                                        ' considered, and the first split item's product ID is
                                        ' taken.
                                        If splitter.SplittedItems.Count > 0 Then
                                            'choose first possible stock item as it is the cheapest one or pick up most common stock available for this item (if we are mixing items from various stocks in one order)
                                            IDPreferredSupplier = splitter.SplittedItems(0).IDProdukt
                                        End If
                                    End If
                                    ' With nothing chosen from stock, the good is resolved to the
                                    ' product variant that matches the supplier of the parent
                                    ' product.
                                    If IDPreferredSupplier = -1 Then
                                        'there was no item in stock so we are going to find suplier instead
                                        'but first, we need to know who is supplier of main product. In autoSplitter, SplittedItems are already ordered by price (first item is cheapest one)
                                        Dim IDMainProductPreferredSupplier As Integer = CatalogItemProduct.IDDodavatel(ParentProductID)
                                        IDPreferredSupplier = CatalogItemProduct.GetID(IDGoodToOrder, IDMainProductPreferredSupplier, True)
                                    End If
                                    ' The goods line uses the resolved product ID, not the chained
                                    ' item's own ID.
                                    Dim itm As New CreateItemParams(ParentOrderID, IDPreferredSupplier, ordered, canceled, chainedItemPriceForeign, chainedItemPriceForeign, -1, ParentOrderItemID, DocumentItemType.Zbozi, False, False) With {.DoNotOrder = True}
                                    Dim IDOrderItem As Integer = CreateItem(itm).ID
                                    If IDOrderItem > 0 Then result.Add(IDOrderItem, ordered)

                                End If
                        End Select
                    Next
                End If
                Return result

            Catch ex As Exception
                ' On failure the caller gets an empty list even if some chained lines were already
                ' created.
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                Return New SortedList(Of Integer, Double)
            End Try
        End Function

        ''' <summary>
        ''' Builds "code brand - name" for the product the line describes. If IDSkupina returns a
        ''' positive ID that ID is described, otherwise the line's ID_Produkt column. When asked, it
        ''' appends the order number and customer name in the fixed format below. Returns "" if any
        ''' lookup throws.
        ''' </summary>
        Public Shared ReadOnly Property ItemText(ByVal ID As Integer, ByVal WithParentOrderInfo As Boolean) As String
            Get
                Try
                    Dim result As String = ""

                    Dim IDParentItem As Integer = Orders.OrderItem.IDSkupina(ID)
                    If IDParentItem > 0 Then
                        result = CatalogItemBase.Code(IDParentItem) & " " & CatalogItem.BrandName(IDParentItem) & " - " & CatalogItem.Nazev(IDParentItem)
                    Else
                        Dim IDProductItem As Integer = Values.DBValue_Integer(ID, TablesForValues.OBJEDNAVKY_Polozky, "ID_Produkt", -1, True)
                        result = CatalogItemBase.Code(IDProductItem) & " " & CatalogItem.BrandName(IDProductItem) & " - " & CatalogItem.Nazev(IDProductItem)
                    End If

                    If WithParentOrderInfo Then
                        Dim OrderID As Integer = Orders.OrderItem.IDObjednavka(ID)
                        Dim OrderNumber As String = Order.Number(OrderID)
                        Dim OrderCustomer As String = Order.OdberatelNazev(OrderID)
                        result = result & " (objednávka: " & OrderNumber & ", " & OrderCustomer & ")"
                    End If

                    Return result
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    Return ""
                End Try
            End Get
        End Property

#End Region

#Region "Data"

        ''' <summary>
        ''' Single-order form; it passes a one-element list to GetIDsByOrderIDs.
        ''' </summary>
        Public Shared Function GetIDsByOrderID(ByVal OrderID As Integer) As List(Of Integer)
            Return GetIDsByOrderIDs(New List(Of Integer) From {OrderID})
        End Function

        ''' <summary>
        ''' The order IDs are sent as a one-column bulk table and matched with IN, so any number of
        ''' orders needs one query. The read uses nolock, and an error yields an empty list.
        ''' </summary>
        Public Shared Function GetIDsByOrderIDs(ByVal OrderIDs As List(Of Integer)) As List(Of Integer)
            Try
                Using Cmd As New SQLCommand
                    Dim Query As New Database.Query
                    Query.Append("	SELECT		ID ")
                    Query.Append("	FROM		OBJEDNAVKY_Polozky		with (nolock) ")
                    Query.Append("	WHERE		ID_Objednavka IN (SELECT ID FROM " & Cmd.Bulk.Add1ColumnTable("IDs", "ID", OrderIDs) & ") ")

                    Cmd.CommandText = Query.Text

                    Return Cmd.ExecuteList
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                Return New List(Of Integer)
            End Try
        End Function

        ''' <summary>
        ''' Reads ID_Objednavka straight from the row with -1 as the fallback. It is independent of
        ''' the instance OrderID property, which is only an in-memory value.
        ''' </summary>
        Public Shared ReadOnly Property OrderID(ByVal ID As Integer) As Integer
            Get
                Return Values.DBValue_Integer(ID, TablesForValues.OBJEDNAVKY_Polozky, "ID_Objednavka", -1, True)
            End Get
        End Property


        ''' <summary>
        ''' Reads and writes the Nerezervovat column of one line, with False as the read fallback.
        ''' </summary>
        Public Shared Property DoNotReserveItem(ByVal ID As Integer) As Boolean
            Get
                Return Values.DBValue_Boolean(ID, TablesForValues.OBJEDNAVKY_Polozky, "Nerezervovat", False)
            End Get
            Set(ByVal Value As Boolean)
                ' The log entry is written after the column update and includes ItemText with
                ' order info, so each change records which line and order it touched.
                Values.DBValue_Boolean(ID, TablesForValues.OBJEDNAVKY_Polozky, "Nerezervovat", False) = Value
                Security.Logger.WriteLog(ID, RecordTypes.ORDER_CUSTOMER_ITEM, RecordChangeTypes.Edit, "Nastaveno nerezervovat (neblokovat sklad) položku objednávky: " & ItemText(ID, True))
            End Set
        End Property

#End Region

#Region "Data Containers"


        ''' <summary>
        ''' Holds the common inputs for creating a line. Create chooses the creation path by the
        ''' concrete subclass, so this base is never passed alone.
        ''' </summary>
        Public MustInherit Class CreateParams
            Public Property GUID As String = ""
            Public Property TypeID As DocumentItemType = DocumentItemType._NA
            Public Property IDOrder As Integer = -1
            ''' <summary>
            ''' Read by the service path; the goods path reads IDCatalogSubItem instead.
            ''' </summary>
            Public Property IDService As Integer = -1 'id sluzby (use CatalogItemSubItemID for products)
            Public Property IDCatalogSubItem As Integer = -1 'id produktu
            Public Property IDStockSubItem As Integer = -1 'id sklad. karty
            Public Property IDCurrency As Integer = -1
            Public Property IDCurrencyForeign As Integer = -1
            ''' <summary>
            ''' Ordered quantity; QtyCanceled is only applied to amounts built during creation and
            ''' to the Mnozstvi_Zruseno column.
            ''' </summary>
            Public Property Qty As Double = 0 ' quantity to order
            Public Property QtyCanceled As Double = 0

            ''' <summary>
            ''' When left as Nothing, CreateItem builds the Customer-level amount from the
            ''' unsuffixed prices below; when set, its prices are kept.
            ''' </summary>
            Public Property ItemAmount As DocumentItemAmount

            Public Property UnitPriceRetailForeign As Double = 0
            Public Property UnitPriceRetailIncludeVATForeign As Double = 0
            Public Property UnitPriceCustomerForeign As Double = 0
            Public Property UnitPriceCustomerIncludeVATForeign As Double = 0
            ''' <summary>
            ''' Used by the service path to decide whether the prices are foreign or base currency.
            ''' </summary>
            Public Property UnitPriceCurrency As Currencies = Currencies._notset

            ''' <summary>
            ''' The Subcustomer-level counterpart of ItemAmount, paired with the prices ending in 2.
            ''' </summary>
            Public Property ItemAmountSubcustomer As DocumentItemAmount

            Public Property UnitPriceRetailForeign2 As Double = 0
            Public Property UnitPriceRetailIncludeVATForeign2 As Double = 0
            Public Property UnitPriceCustomerForeign2 As Double = 0
            Public Property UnitPriceCustomerIncludeVATForeign2 As Double = 0
            Public Property UnitPriceCurrency2 As Currencies = Currencies._notset

            Public Property CustomerOrderItemID As Integer = -1
            Public Property CustomerInfo1 As String = ""
            Public Property CustomerInfo2 As String = ""
            Public Property CustomerInfo3 As String = ""
            Public Property CustomerCatalogItemCode As String = ""
            Public Property CustomerCatalogItemBrandName As String = ""
            Public Property CustomerCatalogItemName As String = ""
            ''' <summary>
            ''' A positive ParentID stops CreateItem from adding chained lines; AddChainedItems sets
            ''' it to the parent line.
            ''' </summary>
            Public Property ParentID As Integer = -1
            ''' <summary>
            ''' Chaining is on by default, so a plain goods line gets its chained services and goods
            ''' unless a caller turns these off.
            ''' </summary>
            Public Property AddChainedGoods As Boolean = True
            Public Property AddChainedServices As Boolean = True
            Public Property DoNotOrder As Boolean = False
            Public Property DoNotReserve As Boolean = False
            ''' <summary>
            ''' Combined with DoNotOrder to decide the WorkstateID written for the line.
            ''' </summary>
            Public Property IsPaused As Boolean = False
            Public Property VehicleID As Integer = -1
            Public Property Note As String = ""
            Public Property IsActionPrice As Boolean = False
            Public Property Vychystano As Boolean = False
            Public Property IDAction As Integer = -1
            Public Property IDActionItem As Integer = -1
            Public Property BusinessCaseID As Integer = -1
            Public Property SystemBasketItemID As Integer = -1
            Public Property EshopBasketItemID As Integer = -1
            ''' <summary>
            ''' When set, the promotion reward is applied against the new line after creation.
            ''' </summary>
            Public Property RewardItemInfo As RewardItemInfo = Nothing
            Public Property FilteredAlternativeProductIDs As New List(Of Integer)
            Public Sub New(ByVal TypeID As DocumentItemType)
                Me.TypeID = TypeID
            End Sub

            Public Sub New()
                TypeID = DocumentItemType._NA
            End Sub

        End Class

        ''' <summary>
        ''' Bundles the arguments that Promotion.ApplyExhaustion receives once the line ID is known.
        ''' </summary>
        Public Class RewardItemInfo
            Public Property RewardItem As Marketing.Promotions.ItemConditioned.Reward
            Public Property RewardQty As Double = 0
            Public Property PromoItemQty As Double = 0
            Public Property TotalAmount As Double = 0
            Public Sub New(ByVal RewardItem As Marketing.Promotions.ItemConditioned.Reward, ByVal RewardQty As Double, ByVal PromoItemQty As Double, ByVal TotalAmount As Double)
                Me.RewardItem = RewardItem
                Me.RewardQty = RewardQty
                Me.PromoItemQty = PromoItemQty
                Me.TotalAmount = TotalAmount
            End Sub
        End Class

        ''' <summary>
        ''' Result of a create call; an ID of -1 means nothing was created.
        ''' </summary>
        Public Class CreateResult

            Public Property ID As Integer = -1

            ''' <summary>
            ''' Key = ID of Chained items SubItem, Value = Ordered quantity (not supplied)
            ''' </summary>
            Public Property ChainedItems As New SortedList(Of Integer, Double)
        End Class

        ''' <summary>
        ''' Options for loading lines; the Include flags choose which related collections are
        ''' filled.
        ''' </summary>
        Public Class LoadParams
            Public Property Lang As Languages = Languages._NA
            Public Property IncludePrices As Boolean = False
            Public Property IncludeOrderItemJoins As Boolean = False
            Public Property OrderItemJoinsParams As New OrderItemJoin.LoadParams
            Public Property IncludeReleaseItems As Boolean = False
            Public Property ReleaseItemsParams As New ReleaseItem.LoadParams

            ''' <summary>
            ''' Defaults the language to the current session's language; everything else stays off.
            ''' </summary>
            Public Sub New()
                Lang = Session.Info.Language
            End Sub

            ''' <summary>
            ''' The language and IncludeTransportPrepareItems are passed on to the release-item
            ''' options, so release items load in the same language.
            ''' </summary>
            Public Sub New(ByVal Lang As Languages, ByVal IncludePrices As Boolean, ByVal IncludeOrderItemJoins As Boolean, ByVal IncludeReleaseItems As Boolean, ByVal IncludeTransportPrepareItems As Boolean)
                Me.Lang = Lang
                Me.IncludePrices = IncludePrices
                Me.IncludeOrderItemJoins = IncludeOrderItemJoins
                Me.OrderItemJoinsParams = New OrderItemJoin.LoadParams
                Me.IncludeReleaseItems = IncludeReleaseItems
                Me.ReleaseItemsParams = New ReleaseItem.LoadParams(Lang, IncludeTransportPrepareItems)
            End Sub

        End Class

        ''' <summary>
        ''' Service line input. Its constructor fixes the type to Sluzba and fills only the
        ''' Customer-level prices and their currency.
        ''' </summary>
        Public Class CreateServiceParams : Inherits CreateParams

            ''' <summary>
            ''' UnitPriceCurrency chooses whether CreateServiceInternal stores the prices as foreign
            ''' or base values.
            ''' </summary>
            Public Sub New(ByVal IDOrder As Integer, ByVal IDService As Integer, ByVal Qty As Double, ByVal UnitPriceRetail As Double, ByVal UnitPriceCustomer As Double, ByVal UnitPriceCurrency As Currencies)
                MyBase.New(DocumentItemType.Sluzba)
                Me.IDOrder = IDOrder
                Me.IDService = IDService
                Me.Qty = Qty
                Me.UnitPriceRetailForeign = UnitPriceRetail
                Me.UnitPriceCustomerForeign = UnitPriceCustomer
                Me.UnitPriceCurrency = UnitPriceCurrency
            End Sub

        End Class

        ''' <summary>
        ''' Goods or typed line input for CreateItem. Most constructors chain down to the last one,
        ''' which sets every field.
        ''' </summary>
        Public Class CreateItemParams : Inherits CreateParams

            ''' <summary>
            ''' Takes a prepared amount and leaves both chaining flags on.
            ''' </summary>
            Public Sub New(ByVal IDOrder As Integer, ByVal TypeID As DocumentItemType, ByVal IDCatalogSubItem As Integer, ByVal Qty As Double, ByVal ItemAmount As IDocumentItemAmount)
                MyBase.New(TypeID)
                Me.IDOrder = IDOrder
                Me.IDCatalogSubItem = IDCatalogSubItem
                Me.Qty = Qty
                Me.ItemAmount = ItemAmount
                Me.AddChainedGoods = True
                Me.AddChainedServices = True
            End Sub

            ''' <summary>
            ''' Shortest goods form: no cancellation, no customer line link, no parent, chaining on.
            ''' </summary>
            Public Sub New(
					ByVal IDOrder As Integer,
					ByVal IDCatalogSubItem As Integer,
					ByVal Qty As Double,
					ByVal UnitPriceRetail As Double,
					ByVal UnitPriceCustomer As Double
    )
                Me.New(IDOrder, IDCatalogSubItem, Qty, 0, UnitPriceRetail, UnitPriceCustomer, -1, -1, DocumentItemType.Zbozi, True, True)
            End Sub

            ''' <summary>
            ''' Same as above but links the line to a customer order line.
            ''' </summary>
            Public Sub New(ByVal IDOrder As Integer, ByVal IDCatalogSubItem As Integer, ByVal Qty As Double, ByVal UnitPriceRetail As Double, ByVal UnitPriceCustomer As Double, ByVal CustomerOrderItemID As Integer)
                Me.New(IDOrder, IDCatalogSubItem, Qty, 0, UnitPriceRetail, UnitPriceCustomer, CustomerOrderItemID, -1, DocumentItemType.Zbozi, True, True)
            End Sub

            ''' <summary>
            ''' Passes 0 as the issued quantity and Nothing as the amount, so CreateItem builds both
            ''' amounts itself.
            ''' </summary>
            Public Sub New(
					ByVal IDOrder As Integer,
					ByVal IDCatalogSubItem As Integer,
					ByVal Qty As Double,
					ByVal QtyCanceled As Double,
					ByVal UnitPriceRetail As Double,
					ByVal UnitPriceCustomer As Double,
					ByVal CustomerOrderItemID As Integer,
					ByVal ParentID As Integer,
					ByVal TypeID As DocumentItemType,
					ByVal AddChainedGoods As Boolean,
					ByVal AddChainedServices As Boolean
				)
                Me.New(IDOrder, IDCatalogSubItem, Qty, 0, QtyCanceled, Nothing, UnitPriceRetail, UnitPriceCustomer, CustomerOrderItemID, ParentID, TypeID, AddChainedGoods, AddChainedServices)
            End Sub

            ''' <summary>
            ''' Sets the prices as foreign unit prices. QtyIssued is accepted here but not stored.
            ''' </summary>
            Public Sub New(
											ByVal IDOrder As Integer,
											ByVal IDCatalogSubItem As Integer,
											ByVal Qty As Double,
											ByVal QtyIssued As Double,
											ByVal QtyCanceled As Double,
											ByVal ItemAmount As DocumentItemAmount,
											ByVal UnitPriceRetail As Double,
											ByVal UnitPriceCustomer As Double,
											ByVal CustomerOrderItemID As Integer,
											ByVal ParentID As Integer,
											ByVal TypeID As DocumentItemType,
											ByVal AddChainedGoods As Boolean,
											ByVal AddChainedServices As Boolean
										)
                MyBase.New(TypeID)
                Me.IDOrder = IDOrder
                Me.IDCatalogSubItem = IDCatalogSubItem
                Me.Qty = Qty
                Me.QtyCanceled = QtyCanceled
                Me.ItemAmount = ItemAmount
                Me.UnitPriceRetailForeign = UnitPriceRetail
                Me.UnitPriceCustomerForeign = UnitPriceCustomer
                Me.CustomerOrderItemID = CustomerOrderItemID
                Me.ParentID = ParentID
                Me.AddChainedGoods = AddChainedGoods
                Me.AddChainedServices = AddChainedServices
            End Sub


        End Class

#End Region

    End Class
End Namespace
