Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.General.Instance

Imports Ixleza.ElvaLia.Prices
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.Products

    ''' <summary>
    ''' Class retrieving Lists of products and offers from DB with required "Information" level for loaded lists
    ''' </summary>
    Public Class CatalogList
        Inherits ParallelList(Of Integer, CatalogItemBase)
        Implements ElvaLia.Catalogs.IArticleList


        ''' <summary>
        ''' Used only to implement
        ''' </summary>
        Public ReadOnly Property Articles As System.Collections.Generic.IEnumerable(Of ElvaLia.Catalogs.IArticle) Implements ElvaLia.Catalogs.IArticleList.Articles
            Get
                ' Returns a new list, so items added to or removed from this list later are not
                ' reflected in it.
                Return Me.Values.ToList
            End Get
        End Property

        ''' <summary>
        ''' Criteria for list content filtering
        ''' </summary>
        Property CriteriaFilter As New ElvaLia.Catalogs.CriteriaFilter(Me)

        ''' <summary>
        ''' List of IDs
        ''' </summary>
        Property IDs As List(Of Integer) = Nothing

        ''' <summary>
        ''' Items type of list
        ''' </summary>
        Public ReadOnly Property ListType As CatalogListTypes = CatalogListTypes.CatalogItems

        ''' <summary>
        ''' Purpose of List (Standard, presented to the customer / API materials / old ecommerce system)
        ''' </summary>
        Public ReadOnly Property Purpose As ArticleListPurpose = ArticleListPurpose.Standard

        ''' <summary>
        ''' Set once by each constructor and read by every loader. It carries the branch,
        ''' warehouses, customer, language, currency, exchange rate and decision time, plus the
        ''' Get... switches that decide which loaders ProcessInternal schedules.
        ''' </summary>
        Public ReadOnly Property Options As CatalogListParams

#Region "Delivery times related objects"
        ''' <summary>
        ''' Minutes added to the fastest departure to give the order threshold for main-warehouse
        ''' stock.
        ''' </summary>
        Private LocalWarehouseTransportTimeOffset As Integer = 0
        ''' <summary>
        ''' Copied from Options in DeliveryTimesPrepare and used by every delivery calculation.
        ''' </summary>
        Private DecisionTime As Date

        ''' <summary>
        ''' Filled by DeliveryTimesPrepare and read by DeliveryTimesCalculate. It holds a list of
        ''' transports per weekday, which also supplies the transport IDs for TransportsDelivery.
        ''' </summary>
        Private CustomerTransports As Partners.Customer.CustomerTransports
        ''' <summary>
        ''' Created in DeliveryTimesPrepare. DeliveryTimesCalculate asks it for candidate
        ''' deliveries, both branch to branch for internal stock and from supplier warehouses for
        ''' supplier stock.
        ''' </summary>
        Private SupplierDelivery As DeliveryTimes.SupplierDeliveryTimes
        ''' <summary>
        ''' Built from the transport IDs of CustomerTransports. DeliveryTimesCalculate enumerates it
        ''' to produce one delivery entry per transport for each stock line that qualifies.
        ''' </summary>
        Private TransportsDelivery As DeliveryTimes.TransportDeliveryTimes
        ''' <summary>
        ''' Opening times of Options.IDBranch. Each stock line's nearest personal pickup is computed
        ''' from them, either from the decision time or from the supplier delivery time.
        ''' </summary>
        Private BranchOpening As DeliveryTimes.BranchOpeningTimes
#End Region

        ''' <summary>
        ''' New list for UserCurrent Info
        ''' </summary>
        Public Sub New(ByVal Type As CatalogListTypes, Purpose As ArticleListPurpose)
            ' Uses the session's branch and warehouse, with -1 for partner and partner branch and
            ' no preset. IDs stays Nothing.
            Options = New CatalogListParams(Session.Info.IDStredisko, Session.Info.IDSklad, -1, -1, CatalogListPresets.none)
            ' ListType is read-only, so it is set here through its backing field. It fixes what
            ' the list keys mean (catalog item ID or product ID) for the list's whole lifetime.
            _ListType = Type
            ' Purpose decides which hidden goods and services the CatalogItems loader keeps. It
            ' cannot change after construction.
            _Purpose = Purpose
        End Sub

        ''' <summary>
        ''' New list for UserCurrent Info
        ''' </summary>
        Public Sub New(ByVal Type As CatalogListTypes, Purpose As ArticleListPurpose, ByVal IDs As List(Of Integer), IDBranch As Integer, IDWarehouse As Integer, _
                       IDPartner As Integer, IDPartnerBranch As Integer, Preset As CatalogListPresets)
            ' Partner and partner branch are passed as plain IDs. CatalogListParams derives the
            ' customer data used by prices, baskets and bonus points from them.
            Options = New CatalogListParams(IDBranch, IDWarehouse, IDPartner, IDPartnerBranch, Preset)
            _ListType = Type
            _Purpose = Purpose
            ' Me is needed because the IDs parameter hides the property of the same name. The list
            ' is stored as passed, not copied, so later changes by the caller are seen by the next
            ' processing.
            Me.IDs = IDs
        End Sub

        ''' <summary>
        ''' New list for specified Info
        ''' </summary>
        Public Sub New(ByVal Type As CatalogListTypes, Purpose As ArticleListPurpose, ByVal IDs As List(Of Integer), IDBranch As Integer, IDWarehouse As Integer, _
                Partner As Partners.Authentication, Preset As CatalogListPresets)
            ' Here the partner comes from an authentication object instead of IDs. Everything else
            ' matches the previous constructor.
            Options = New CatalogListParams(IDBranch, IDWarehouse, Partner, Preset)
            _ListType = Type
            ' Set the same way as in the other constructors, so every loader sees the same purpose
            ' whichever constructor was used.
            _Purpose = Purpose
            ' The ID list is stored by reference, as in the previous constructor.
            Me.IDs = IDs
        End Sub

        ''' <summary>
        ''' Returns list od defined type
        ''' </summary>
        ''' <typeparam name="ItemType"></typeparam>
        Public Function ItemsOfType(Of ItemType As CatalogItemBase)() As List(Of ItemType)
            ' Filters by the runtime type. The result is empty when no item matches.
            Dim l As New List(Of ItemType)
            ' Walks the current values in list order. In a Products list the values are
            ' CatalogItemProduct instances, so asking for CatalogItem returns nothing there.
            For Each Item As CatalogItemBase In Me.Values
                ' TypeOf also matches subclasses of ItemType. DirectCast cannot fail once the test
                ' has passed.
                If TypeOf Item Is ItemType Then l.Add(DirectCast(Item, ItemType))
            Next
            ' A new list is returned on each call, so adding to it does not change this
            ' collection.
            Return l
        End Function

        ''' <summary>
        ''' Returns count of products in goods items
        ''' </summary>
        Public ReadOnly Property CountProducts As Integer
            Get
                ' Only goods items count. Services add nothing.
                Dim Count As Integer = 0
                ' The count is recomputed on every read of the property, never cached.
                For Each Item As CatalogItemBase In Me.Values
                    ' The cast relies on Goods items being CatalogItem instances, which is how the
                    ' CatalogItems loader creates them. An item with two products and another with
                    ' three give 5.
                    If Item.Type = CatalogItemTypes.Goods Then Count += DirectCast(Item, CatalogItem).Products.Count
                Next
                ' For a Products list the result depends on how the product items report their
                ' Type.
                Return Count
            End Get
        End Property

#Region "Loading"


        ''' <summary>
        ''' The list key depends on ListType. For CatalogItems the key is the catalog item ID and
        ''' products hang below it; for Products the key is the product ID itself. Every loader
        ''' branches on ListType to look items up with the right key.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            ' Everything from the ID upload to the bonus points runs inside this block, so a
            ' failure in any loader aborts the whole load.
            Try

                ' Clears the previous content so that processing the same list again starts from
                ' empty, rather than merging into the old items.
                Me.Clear()
                ' With no IDs the list stays empty and no query is sent. IDs must be assigned
                ' before processing, because the first constructor leaves it Nothing.
                If IDs.Count = 0 Then Return

                ' The command is disposed only after RunActions, the delivery times and the bonus
                ' points have finished. The loaders open their own commands and do not use this
                ' one.
                Using SQL As New SQLCommand
                    Dim SQLBuilder As String = ""
                    ' Start of the timing for the ID upload. Ticks are 100-nanosecond units, so
                    ' the difference converts directly into a TimeSpan.
                    Dim time As Long = Date.Now.Ticks

                    ' Creates a bulk table named IDs with the key column ID. Each requested ID
                    ' becomes one row, in the order of the IDs list.
                    With SQL.Bulk.Add("IDs", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        For Each IDProduct In IDs
                            With .Rows.Add()
                                ' A repeated ID in the list gives repeated rows here, which the
                                ' following queries return more than once.
                                .Item("ID") = IDProduct
                            End With
                        Next
                    End With
                    ' The IDs must be committed before any query refers to the table alias.
                    SQL.Bulk("IDs").Commit()

                    ' Records how long building and committing the ID table took, under a fixed
                    ' label.
                    AddProcessingTime(New TimeSpan(Date.Now.Ticks - time), "List of IDs creation")

                    ' The timer is restarted, so the next measurement covers only the list-loading
                    ' queries.
                    time = Date.Now.Ticks
                    ' Maps each product ID to the ID of its parent catalog item. It is the only
                    ' input of every product-level loader, so products left out of it never get
                    ' prices, stock or deposits. SortedList.Add throws on a repeated key, so a
                    ' product returned twice, for example because IDs holds the same value twice,
                    ' fails the whole load.
                    Dim IDsSubitems As New SortedList(Of Integer, Integer)

                    ' Only the two known list types load anything. Any other ListType leaves the
                    ' list and IDsSubitems empty, so the product loaders get empty input.
                    Select Case ListType
                        Case CatalogListTypes.CatalogItems
                            ' The item query and the read loop share one With block. Each Read
                            ' advances through the result of the CommandText set just above.
                            With SQL
                                ' CommandText is reset before being rebuilt, because the same
                                ' command is reused for the service query below.
                                .CommandText = ""
                                ' Each result row pairs a requested goods item with one of its
                                ' products. An item with three active products gives three rows
                                ' but only one CatalogItem.
                                .CommandText += vbNewLine & "SELECT            " & "Produkty.ID             as ID" & ", "
                                .CommandText += vbNewLine & "                  " & "Skupiny.ID              as IDCatalogItem" & ", "
                                .CommandText += vbNewLine & "                  " & "Skupiny.Eshop_Hide      as Eshop_Hide" & " "
                                ' The table alias generated for the committed IDs table is used
                                ' instead of a fixed name.
                                .CommandText += vbNewLine & "FROM              " & SQL.Bulk("IDs").TableAlias & " "
                                ' Inner join on the item itself, so IDs with no row in
                                ' SKLAD_Produkty give no result row and never enter the list.
                                .CommandText += vbNewLine & "                  " & "JOIN SKLAD_Produkty Skupiny with (nolock) ON " & SQL.Bulk("IDs").TableAlias & ".ID = " & "Skupiny.ID" & " "
                                ' LEFT JOIN so that a goods item with no active level-2 product
                                ' still returns one row, with a NULL product ID read as -1. The
                                ' item is then listed without products.
                                .CommandText += vbNewLine & "                  " & "LEFT JOIN SKLAD_Produkty Produkty with (nolock) ON " & SQL.Bulk("IDs").TableAlias & ".ID = " & "Produkty.ID_Parent"
                                ' Only level-2 rows count as products. These conditions sit in the
                                ' ON clause, so they do not turn the LEFT JOIN into an inner join.
                                .CommandText += vbNewLine & "                  " & "And Produkty.ID_Level = 2 "
                                ' Archived products are left out in the same way as rows of
                                ' another level.
                                .CommandText += vbNewLine & "                  " & "And Produkty.Archivace = 0 "
                                ' Service and other item types give no row here. Services are
                                ' loaded only by the optional query below.
                                .CommandText += vbNewLine & "WHERE             " & "Skupiny.ID_Typ=" & CatalogItemTypes.Goods
                                ' The loop runs once per item and product pair. An item's first
                                ' row creates the item, and later rows only add products.
                                While .Read
                                    ' -1 is the fallback when the LEFT JOIN found no product and
                                    ' the column is NULL.
                                    Dim IDProduct As Integer = .ReadInt32("ID", -1)
                                    ' The item ID comes from the inner-joined table and is always
                                    ' present for a returned row.
                                    Dim IDCatalogItem As Integer = .ReadInt32("IDCatalogItem")
                                    ' Checked first so that repeated rows for one item never try
                                    ' to add it twice.
                                    If Not ContainsKey(IDCatalogItem) Then
                                        ' Standard and Ecommerce lists skip goods hidden in the
                                        ' e-shop, while API lists include them. Any other purpose
                                        ' adds nothing.
                                        Select Case Me.Purpose
                                            Case ArticleListPurpose.Standard
                                                ' The hidden flag defaults to False when NULL, so an
                                                ' item without the flag is shown.
                                                If Not .ReadBoolean("Eshop_Hide", False) Then TryAdd(IDCatalogItem, New CatalogItem(Me, IDCatalogItem))
                                            Case ArticleListPurpose.API
                                                ' API lists keep every goods item whatever its
                                                ' e-shop visibility.
                                                TryAdd(IDCatalogItem, New CatalogItem(Me, IDCatalogItem))
                                            Case ArticleListPurpose.Ecommerce
                                                ' Same rule as Standard. The two purposes differ
                                                ' only for services in the query below.
                                                If Not .ReadBoolean("Eshop_Hide", False) Then TryAdd(IDCatalogItem, New CatalogItem(Me, IDCatalogItem))
                                        End Select
                                    End If
                                    ' Hidden items were never added, so the ContainsKey test also
                                    ' keeps their products out of IDsSubitems.
                                    If IDProduct <> -1 AndAlso ContainsKey(IDCatalogItem) Then
                                        ' The product is created empty under its item and filled
                                        ' later by the product loaders. The ContainsKey test
                                        ' absorbs repeated rows for the same product.
                                        If Not DirectCast(Me.Item(IDCatalogItem), CatalogItem).Products.ContainsKey(IDProduct) Then DirectCast(Me.Item(IDCatalogItem), CatalogItem).Products.Add(IDProduct, New CatalogItemProduct(IDProduct))
                                        ' The stored value is the parent item ID. The product
                                        ' loaders upload it as the IDCatalogItem column so rows
                                        ' can be routed back to their item.
                                        IDsSubitems.Add(IDProduct, IDCatalogItem)
                                    End If
                                End While
                            End With
                            ' Services are only added when the same option later schedules
                            ' GetCatalogItemServices.
                            If Options.GetServices Then
                                With SQL
                                    .CommandText = ""
                                    ' Only the ID and the hidden flag are needed here. Names and
                                    ' VAT rates come later from GetCatalogItemGeneral.
                                    .CommandText += vbNewLine & "SELECT            " & "Skupiny.ID             as ID" & ", "
                                    .CommandText += vbNewLine & "                  " & "Skupiny.Eshop_Hide     as Eshop_Hide" & " "
                                    ' Reuses the committed IDs table, so the service query sees
                                    ' the same requested IDs as the goods query.
                                    .CommandText += vbNewLine & "FROM              " & SQL.Bulk("IDs").TableAlias & " "
                                    ' Inner join, so unknown IDs give no rows.
                                    .CommandText += vbNewLine & "                  " & "JOIN SKLAD_Produkty Skupiny with (nolock) ON " & SQL.Bulk("IDs").TableAlias & ".ID = " & "Skupiny.ID" & " "
                                    ' Only level-1 service items are loaded. Unlike goods,
                                    ' services hidden in the e-shop stay in Standard lists and are
                                    ' dropped only for Ecommerce. Services have no products, so
                                    ' they add nothing to IDsSubitems.
                                    .CommandText += vbNewLine & "WHERE             " & "Skupiny.ID_Level=1 And Skupiny.ID_Typ=" & CatalogItemTypes.Service
                                    ' One row per requested service item, since no products are
                                    ' joined.
                                    While .Read
                                        ' The ID column is taken from the item row and is never
                                        ' NULL for a returned row.
                                        Dim IDCatalogItem As Integer = .ReadInt32("ID")
                                        ' Guards against IDs requested twice, which return the
                                        ' same service twice.
                                        If Not ContainsKey(IDCatalogItem) Then
                                            Select Case Me.Purpose
                                                Case ArticleListPurpose.Standard
                                                    ' Unlike CatalogItem, a service item is created
                                                    ' without a reference to this list.
                                                    TryAdd(IDCatalogItem, New CatalogItemService(IDCatalogItem))
                                                Case ArticleListPurpose.API
                                                    ' API lists keep every service item, whatever its
                                                    ' visibility.
                                                    TryAdd(IDCatalogItem, New CatalogItemService(IDCatalogItem))
                                                Case ArticleListPurpose.Ecommerce
                                                    ' Only here does the hidden flag remove a service. A
                                                    ' NULL flag counts as visible.
                                                    If Not .ReadBoolean("Eshop_Hide", False) Then TryAdd(IDCatalogItem, New CatalogItemService(IDCatalogItem))
                                            End Select
                                        End If
                                    End While
                                End With
                            End If
                        ' In a Products list the requested IDs are product IDs, and each becomes a
                        ' top-level entry keyed by its own ID.
                        Case CatalogListTypes.Products
                            With SQL
                                .CommandText = ""
                                ' The parent ID is read so the product loaders can still join
                                ' catalog-item data by it.
                                .CommandText += vbNewLine & "SELECT            " & "ID as ID" & " , "
                                .CommandText += vbNewLine & "                  " & "ID_Parent as IDCatalogItem" & " "
                                ' The ID table is used only through IN, so repeated requested IDs
                                ' do not repeat result rows here.
                                .CommandText += vbNewLine & "FROM              " & "SKLAD_Produkty with (nolock)" & " "
                                ' In a Products list only non-archived level-2 IDs survive. Any
                                ' other ID passed in IDs is dropped without notice.
                                .CommandText += vbNewLine & "WHERE             " & "ID in (Select ID from " & SQL.Bulk("IDs").TableAlias & ") And ID_Level = 2 And Archivace = 0 "

                                While .Read
                                    ' Read without a fallback, because the column is the table's
                                    ' own ID.
                                    Dim IDProduct As Integer = .ReadInt32("ID")
                                    ' ID_Parent becomes the value in IDsSubitems, the parent item
                                    ' for later loaders.
                                    Dim IDCatalogItem As Integer = .ReadInt32("IDCatalogItem")

                                    ' The entry is a CatalogItemProduct. Every product loader
                                    ' casts list values to this type in a Products list.
                                    If Not ContainsKey(IDProduct) Then TryAdd(IDProduct, New CatalogItemProduct(IDProduct))
                                    ' Mirrors the goods branch and records the product with its
                                    ' parent for the product loaders.
                                    If IDProduct <> -1 Then IDsSubitems.Add(IDProduct, IDCatalogItem)
                                End While
                            End With

                    End Select
                    ' Covers the item and service queries, or the product query, of the branch
                    ' that ran.
                    AddProcessingTime(New TimeSpan(Date.Now.Ticks - time), "List of products loading")

                    ' Catalog-item loaders only make sense when the list is keyed by catalog item.
                    ' The product loaders below run for both list types, using IDsSubitems.
                    If ListType = CatalogListTypes.CatalogItems Then

                        ' Always scheduled for CatalogItems lists. It fills Description, which
                        ' GetProductsGeneral copies into products, and the service VATRate, which
                        ' GetCatalogItemServices reads.
                        AddAction(Sub() Me.GetCatalogItemGeneral(), "GetCatalogItemGeneral")

                        ' Loads the preferred information sources and the description preference
                        ' of goods items.
                        If Options.GetCatalogAdditional Then AddAction(Sub() Me.GetCatalogItemAdditional(), "GetCatalogItemAdditional")
                        ' Appends OE numbers with their manufacturer to goods items.
                        If Options.GetCatalogItemOECode Then AddAction(Sub() Me.GetCatalogItemOECodes(), "GetCatalogItemOECodes")
                        ' Appends barcodes to goods items.
                        If Options.GetCatalogItemEANCode Then AddAction(Sub() Me.GetCatalogItemEAN(), "GetCatalogItemEAN")

                        ' Appends attributes recorded for goods.
                        If Options.GetCatalogItemAttributes Then AddAction(Sub() Me.GetCatalogItemAttributes(), "GetCatalogItemAttributes")
                        ' Adds gallery documents for every image row.
                        If Options.GetCatalogItemImages Then AddAction(Sub() Me.GetCatalogItemImages(), "GetCatalogItemImages")
                        ' Loads the HTML description, the compare flag and basket quantities for
                        ' the customer branch in Options.
                        If Options.GetEcommerceSpecificData Then AddAction(Sub() Me.GetEcommerceSpecificData(), "GetEcommerceSpecificData")
                        ' Loads sitemap indexability and SEO page texts.
                        If Options.GetEcommerceSEOData Then AddAction(Sub() Me.GetEcommerceSEOData(), "GetEcommerceSEOData")
                        ' Service prices are loaded only under the same option that added the
                        ' service items above, so the two must stay in step.
                        If Options.GetServices Then AddAction(Sub() Me.GetCatalogItemServices(), "GetCatalogItemServices")

                        ' Loads sales bonus values of goods items from the bonus table.
                        If Options.GetCatalogItemBonusInfo Then AddAction(Sub() GetCatalogItemBonusInfo(), "GetCatalogItemBonusInfo")
                        ' Loads country, transport, branch and category conditions.
                        If Options.GetCatalogItemConditions Then AddAction(Sub() GetCatalogItemConditions(), "GetCatalogItemConditions")

                    End If
                    ' The product loaders get the map built above as their argument instead of the
                    ' ID list. With an empty map they upload an empty table and change nothing.
                    If Options.GetProducts Then AddAction(Sub() GetProductsGeneral(IDsSubitems), "GetProductsGeneral")
                    ' Fills per-warehouse stock and adds a zero entry for the main warehouse where
                    ' none was read.
                    If Options.GetProductsAvailabilityInternal Then AddAction(Sub() GetProductAvailabilityInternal(IDsSubitems), "GetProductAvailabilityInternal")
                    ' Fills stock of supplier warehouses whose status in
                    ' Options.WarehousesExternal is Allowed.
                    If Options.GetProductsAvailabilitySupplier Then AddAction(Sub() GetProductAvailabilitySupplier(IDsSubitems), "GetProductAvailabilitySupplier")
                    ' Attaches deposits and surcharges, with prices, for the customer's country.
                    If Options.GetProductsDeposits Then AddAction(Sub() GetProductDeposits(IDsSubitems), "GetProductDeposits")
                    ' Appends cashback values from the bonus price table.
                    If Options.GetProductsCashBack Then AddAction(Sub() GetProductCashbacks(IDsSubitems), "GetProductCashbacks")
                    ' Sets the supplier code of each product from the supplier cross-reference.
                    If Options.GetProductsSupplierDetails Then AddAction(Sub() GetProductsSupplierDetails(IDsSubitems), "GetProductsSupplierDetails")

                    ' The preparation has to run before the loaders. The calculation has to run
                    ' after RunActions because it reads AvailabilityInternal and
                    ' AvailabilitySupplier, which the availability loaders fill. Both steps are
                    ' gated by the same option, since the calculation uses the fields the
                    ' preparation sets.
                    If Options.GetProductsDeliveryTimes Then DeliveryTimesPrepare()

                    ' Runs the actions queued by AddAction. Everything after this line can rely on
                    ' what the loaders stored.
                    RunActions()

                    If Options.GetProductsDeliveryTimes Then DeliveryTimesCalculate()
                    ' Runs after RunActions because the profile mode reads PurchasePrice, Price
                    ' and BrandName, which GetProductsGeneral and GetCatalogItemGeneral fill in.
                    ' Profile bonus points therefore need those loaders enabled as well.
                    If Options.GetProductsBonusPoints Then GetBonusPoints(IDsSubitems)

                End Using
            Catch ex As Exception
                ' Rethrows the caught exception to the caller, so a failed load is never reported
                ' as success.
                Throw ex
            End Try
        End Sub


#Region "Catalogitems"

        ''' <summary>
        ''' Loads the base data of every listed item with one query over a fresh upload of IDs.
        ''' Goods and services are filled differently, according to the type stored in the database.
        ''' </summary>
        Private Sub GetCatalogItemGeneral()
            ' Each loader opens its own command and uploads its own ID table, so it does not
            ' depend on the temporary table of ProcessInternal.
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' All requested IDs are uploaded again, not just the keys in the list. The read
                ' loop below drops the extra rows.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                SQLBuilder = ""
                ' Each selected column has an alias that the read loop uses by name. Renaming one
                ' side without the other makes the read fall back to its default.
                SQLBuilder += vbNewLine & "SELECT		CatalogItems.ID						        as CatalogItemID, "
                SQLBuilder += vbNewLine & "			CatalogItems.ID_Typ					        as CatalogItemType, "
                ' The item code is shared by goods and services. Both branches of the read loop
                ' set Code from it.
                SQLBuilder += vbNewLine & "			CatalogItems.Kod_Zbozi				        as CatalogItemCode, "
                ' The brand name is later compared with the brand list of a bonus points profile
                ' in GetBonusPoints.
                SQLBuilder += vbNewLine & "			CatalogItems.TecDoc_BrandName		        as CatalogItemBrand, "
                SQLBuilder += vbNewLine & "			CatalogItems.TecDoc_BrandID		            as CatalogItemBrandID, "
                SQLBuilder += vbNewLine & "			CatalogItems.TecDoc_Kod_Pair		        as CatalogItemTecDocCode, "

                SQLBuilder += vbNewLine & "			CatalogItems.Popis					        as CatalogItemDesc, "
                ' The e-shop description is stored as Ecommerce.DescriptionPlain, next to the HTML
                ' description that GetEcommerceSpecificData loads.
                SQLBuilder += vbNewLine & "			CatalogItems.Eshop_Popis					as EcommerceCatalogItemDesc, "

                ' The base measure unit is looked up twice in a_Ciselnik: Val_3 gives the unit
                ' text and Val_6 the unit ID, stored as text.
                SQLBuilder += vbNewLine & "			(SELECT Val_3 FROM a_Ciselnik with (nolock) WHERE ID=CatalogItems.ID_MJ_Zakladni)	as MeasureUnit, "
                ' Val_6 is read as a string and converted to Int32 in the loop, with -1 for
                ' missing or non-numeric values.
                SQLBuilder += vbNewLine & "			(SELECT Val_6 FROM a_Ciselnik with (nolock) WHERE ID=CatalogItems.ID_MJ_Zakladni)	as IDMeasureUnit, "
                ' NULL becomes 1.0. The loop also replaces a stored 0, since a zero order multiple
                ' would be meaningless.
                SQLBuilder += vbNewLine & "            isnull(CatalogItems.MinOrderMJ,1.0)         as QtyMultiply, "
                ' NULL becomes 1.0, but unlike QtyMultiply a stored 0 is kept.
                SQLBuilder += vbNewLine & "            isnull(CatalogItems.QuantityMJ,1.0)         as QtyPackage, "
                ' NULL weight becomes 0.0. The value is stored as WeightKg.
                SQLBuilder += vbNewLine & "            isnull(CatalogItems.DINFO_Vaha,0.0)         as Weight, "
                ' The customs code is read back as a string, so a NULL code arrives as the text
                ' form of the zero fallback.
                SQLBuilder += vbNewLine & "            isnull(CatalogItems.CelniKod,0.0)           as IntrastatCode, "
                SQLBuilder += vbNewLine & "            CatalogItems.IdentifA                       as I1,"
                SQLBuilder += vbNewLine & "            CatalogItems.IdentifB                       as I2,"
                ' The three identifier columns are copied to IdentifierA, B and C without change.
                SQLBuilder += vbNewLine & "            CatalogItems.IdentifC                       as I3, "

                ' NULL counts as not new, so the IsNewDate check below is skipped.
                SQLBuilder += vbNewLine & "            isnull(CatalogItems.IsNew,0)                as IsNew, "
                ' Only consulted when IsNew is set. A NULL date makes the item count as new.
                SQLBuilder += vbNewLine & "            CatalogItems.IsNewDate                      as IsNewDate, "
                ' NULL counts as not on sale.
                SQLBuilder += vbNewLine & "            isnull(CatalogItems.Vyprodej,0)             as IsSale, "
                ' NULL counts as visible. Hidden goods reach this loader only in API lists, where
                ' they were not filtered out.
                SQLBuilder += vbNewLine & "            isnull(CatalogItems.Eshop_Hide,0)           as EcommerceHidden, "

                ' The first non-zero value wins, in the order assortment, subgroup, group. Zero
                ' counts as unset: assortment 0, subgroup 5, group 3 gives 5.
                SQLBuilder += vbNewLine & "			CASE WHEN isnull(Sortimenty.Priority,0) <> 0 THEN isnull(Sortimenty.Priority,0) ELSE CASE WHEN isnull(PPodskupiny.Priority,0) <> 0 THEN isnull(PPodskupiny.Priority,0) ELSE isnull(PSkupiny.Priority,0) END END as ItemPriority,   "
                ' Quality uses the same first-non-zero cascade as priority. For example,
                ' assortment 2 with subgroup 4 gives 2, because assortment is checked first.
                SQLBuilder += vbNewLine & "			CASE WHEN isnull(Sortimenty.Quality,0) <> 0 THEN isnull(Sortimenty.Quality,0) ELSE CASE WHEN isnull(PPodskupiny.Quality,0) <> 0 THEN isnull(PPodskupiny.Quality,0) ELSE isnull(PSkupiny.Quality,0) END END as ItemQuality,   "

                ' When ID_Typ is 2, the name comes from the item's own Nazev_2. Otherwise it comes
                ' from the shared names table through ID_Nazev.
                SQLBuilder += vbNewLine & "			CASE WHEN CatalogItems.ID_Typ = 2 THEN "
                ' TSQLDynamic returns the SQL expression for the column in Options.Language, so
                ' every name column below follows the list language.
                SQLBuilder += vbNewLine & "                " & Culture.Translation.SQLTranslator.TSQLDynamic("CatalogItems.Nazev_2", Me.Options.Language) & "  "
                SQLBuilder += vbNewLine & "			ELSE "
                SQLBuilder += vbNewLine & "                " & Culture.Translation.SQLTranslator.TSQLDynamic("Names.Nazev", Me.Options.Language) & "  "
                SQLBuilder += vbNewLine & "			END								as CatalogItemName, "
                ' The extended name always comes from Nazev_2, whatever the item type, so for type
                ' 2 it equals CatalogItemName.
                SQLBuilder += vbNewLine & "            " & Culture.Translation.SQLTranslator.TSQLDynamic("CatalogItems.Nazev_2", Me.Options.Language) & " as CatalogItemName2,  "
                ' The unified name comes from the assortment. It is NULL when the item has no
                ' assortment, since that join is a LEFT JOIN.
                SQLBuilder += vbNewLine & "            " & Culture.Translation.SQLTranslator.TSQLDynamic("Sortimenty.Nazev", Me.Options.Language) & "  as CatalogItemNameUnified, "

                ' This column exists only when the option is set. The read further down is guarded
                ' by the same option and must stay in step with it, or it would read a missing
                ' column.
                If Options.GetCatalogItemAvailabilityProduction Then
                    ' The production function is called per row with the item ID, the main
                    ' warehouse ID written as text and 0. As a scalar subquery it must return at
                    ' most one row.
                    SQLBuilder += vbNewLine & "                (SELECT availQty FROM dbo.fn_ProductionAvailability(CatalogItems.ID," & CStr(Options.Warehouses.IDMainWhs) & ",0)) as QtyProduction, "
                End If


                ' Items without a matching VAT rate row fall back to the configured default rate.
                SQLBuilder += vbNewLine & "		    CONVERT(decimal(19,2),isnull(VATRateVirtualTable.Value, " & Config.Configuration(Of Config.Global.Products.General).O.KartaProduktuDPHSazba.ToSQLFormat & "))			VATRate "
                ' The committed ID table gets the alias IDs, which the LEFT JOIN below refers to.
                SQLBuilder += vbNewLine & "FROM		" & SQL.Bulk("IDs").TableAlias & "  IDs "
                SQLBuilder += vbNewLine & "			LEFT JOIN "
                ' LEFT JOIN, so an unknown ID still returns a row, but with a NULL CatalogItemID.
                ' That reads as -1 and matches no list key.
                SQLBuilder += vbNewLine & "			SKLAD_Produkty CatalogItems with (nolock) ON CatalogItems.ID = IDs.ID  "
                SQLBuilder += vbNewLine & "			LEFT JOIN "
                ' Names are joined through ID_Nazev and used for every type except 2.
                SQLBuilder += vbNewLine & "			SKLAD_CIS_Nazvy Names with (nolock) on CatalogItems.ID_Nazev = Names.ID "
                ' The VAT table comes from Accounting.SQLVat and is joined on the item's VAT rate
                ' ID. Unmatched rows fall back to the configured default.
                SQLBuilder += vbNewLine & "	        LEFT JOIN	(" & Accounting.SQLVat.VATRateVirtualTable(Nothing) & ") VATRateVirtualTable ON VATRateVirtualTable.ID = CatalogItems.ID_SazbaDPH  "
                SQLBuilder += vbNewLine & "            LEFT JOIN "
                ' Group row for the priority and quality cascade, matched by ID_Skupina.
                SQLBuilder += vbNewLine & "            SKLAD_CIS_ProduktoveSkupiny PSkupiny with (nolock) ON PSkupiny.ID = CatalogItems.ID_Skupina "
                SQLBuilder += vbNewLine & "            LEFT JOIN "
                ' The same table joined again for the subgroup, by ID_Podskupina.
                SQLBuilder += vbNewLine & "            SKLAD_CIS_ProduktoveSkupiny PPodskupiny with (nolock) ON PPodskupiny.ID = CatalogItems.ID_Podskupina "
                SQLBuilder += vbNewLine & "            LEFT JOIN "
                ' Assortment row, checked first in the cascade and also the source of the unified
                ' name.
                SQLBuilder += vbNewLine & "            SKLAD_CIS_Sortimenty Sortimenty with (nolock) ON Sortimenty.ID = CatalogItems.ID_Sortiment "
                ' The string built above becomes the command text. The first Read below runs it.
                SQL.CommandText = SQLBuilder
                While SQL.Read
                    ' A NULL type becomes -1, which matches neither case below, so the item keeps
                    ' its defaults.
                    Dim Type As CatalogItemTypes = SQL.ReadInt32("CatalogItemType", -1)
                    ' Rows for unknown IDs carry NULL here and are dropped by the ContainsKey
                    ' test.
                    Dim IDCatalogItem As Integer = SQL.ReadInt32("CatalogItemID", -1)
                    ' IDs is uploaded in full, so rows for IDs that were filtered out (hidden or
                    ' of another type) come back too and are skipped here.
                    If ContainsKey(IDCatalogItem) Then
                        ' The branch follows the stored type. The DirectCast below relies on that
                        ' type matching the class that ProcessInternal created for the item.
                        Select Case Type
                            Case CatalogItemTypes.Goods
                                ' Goods get the full set of fields, services only four.
                                With DirectCast(Me.Item(IDCatalogItem), CatalogItem)
                                    .Code = SQL.ReadString("CatalogItemCode")
                                    .BrandName = SQL.ReadString("CatalogItemBrand")
                                    ' A missing brand ID becomes -1.
                                    .IDBrand = SQL.ReadInt32("CatalogItemBrandID", -1)
                                    ' TecDoc pair code, stored as CodeTecDoc.
                                    .CodeTecDoc = SQL.ReadString("CatalogItemTecDocCode")
                                    ' This name came from Nazev_2 or the names table, depending on
                                    ' the type, as chosen in the query.
                                    .Name = SQL.ReadString("CatalogItemName")
                                    .NameExtended = SQL.ReadString("CatalogItemName2")
                                    .NameUnified = SQL.ReadString("CatalogItemNameUnified")
                                    .Description = SQL.ReadString("CatalogItemDesc")
                                    ' Kept apart from Description, which holds the internal
                                    ' description.
                                    .Ecommerce.DescriptionPlain = SQL.ReadString("EcommerceCatalogItemDesc")
                                    ' The rate arrives as decimal(19,2) and is stored as a double.
                                    ' GetProductsGeneral reads it again separately.
                                    .VATRate = SQL.ReadDouble("VATRate")
                                    .QtyMultiply = SQL.ReadDouble("QtyMultiply", 1.0)
                                    ' ISNULL in the query only covers NULL, so a stored 0 is also
                                    ' replaced by 1 here.
                                    If .QtyMultiply = 0 Then .QtyMultiply = 1.0
                                    ' Package quantity, with 1.0 when NULL.
                                    .QtyPackage = SQL.ReadDouble("QtyPackage", 1.0)
                                    .WeightKg = SQL.ReadDouble("Weight")
                                    ' Stored as text even though the query falls back to a numeric
                                    ' zero.
                                    .IntrastatCode = SQL.ReadString("IntrastatCode")
                                    ' An IsNew flag of 0 or NULL always gives False, whatever the
                                    ' date.
                                    If SQL.ReadBoolean("IsNew", False) Then
                                        ' An item stays new until IsNewDate has passed. A new flag
                                        ' without a date defaults to tomorrow, so it always reads
                                        ' as new.
                                        If Date.Now.Ticks > SQL.ReadDateTime("IsNewDate", Date.Now.AddDays(1)).Ticks Then
                                            .IsNew = False
                                        Else
                                            .IsNew = True
                                        End If
                                    Else
                                        .IsNew = False
                                    End If
                                    ' NULL counts as not on sale.
                                    .IsSale = SQL.ReadBoolean("IsSale", False)
                                    ' Kept on the item so callers can tell hidden goods apart in
                                    ' API lists.
                                    .EcommerceHidden = SQL.ReadBoolean("EcommerceHidden", False)

                                    ' The unit ID is read from a text column and converted.
                                    ' Non-numeric or missing values become -1.
                                    .IDMeasureUnit = SQL.ReadString("IDMeasureUnit", "-1").ToInt32(-1)
                                    ' An empty string when the unit lookup finds nothing.
                                    .MeasureUnit = SQL.ReadString("MeasureUnit", "")
                                    If Options.GetCatalogItemAvailabilityProduction Then
                                        ' Read only under the same option that added the column to
                                        ' the query.
                                        .QtyAvailableProduction = SQL.ReadDouble("QtyProduction")
                                    End If
                                    .IdentifierA = SQL.ReadString("I1")
                                    .IdentifierB = SQL.ReadString("I2")
                                    .IdentifierC = SQL.ReadString("I3")

                                    ' Priority from the assortment, subgroup and group cascade. It
                                    ' is 0 when no level sets it.
                                    .Priority = SQL.ReadInt32("ItemPriority")
                                    ' Quality level from the same cascade as priority.
                                    .QualityLevel = SQL.ReadInt32("ItemQuality")
                                End With
                            ' Services take only code, name, description and VAT rate. Their
                            ' prices come later from GetCatalogItemServices.
                            Case CatalogItemTypes.Service
                                With DirectCast(Me.Item(IDCatalogItem), CatalogItemService)
                                    ' Services also get the name chosen by the type-2 rule in the
                                    ' query.
                                    .Code = SQL.ReadString("CatalogItemCode")
                                    .Name = SQL.ReadString("CatalogItemName")
                                    .Description = SQL.ReadString("CatalogItemDesc")
                                    ' The VAT rate of the service, which GetCatalogItemServices
                                    ' later passes into its price.
                                    .VATRate = SQL.ReadDouble("VATRate")
                                End With
                        End Select
                    End If
                End While
            End Using
        End Sub

        ''' <summary>
        ''' Reads the per-item preferences for where general information, images, attributes and the
        ''' e-shop description come from. Only goods items are updated.
        ''' </summary>
        Private Sub GetCatalogItemAdditional()
            Using SQL As New SQLCommand
                ' A fresh upload of all requested IDs for this loader's own command.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                ' Default description preference of the branch in Options, chosen before the query
                ' runs.
                Dim DescriptionPrefference As CatalogItemDescriptionPrefference
                ' The branch setting gives the default description preference. It is used only for
                ' items whose stored preference is _default.
                If Config.Configuration(Of Config.Global.Internet.EshopV9).O(Me.Options.IDBranch).IsLongDescriptionInProductsPreffered Then
                    ' The branch prefers long descriptions, so HTML text is the default.
                    DescriptionPrefference = CatalogItemDescriptionPrefference.HtmlText
                Else
                    ' Without that branch setting, plain text is the default.
                    DescriptionPrefference = CatalogItemDescriptionPrefference.PlainText
                End If

                ' Database.Query collects the SQL text through Append, and Comma adds the
                ' separator between columns.
                Dim SQLQuery As New Database.Query
                With SQLQuery
                    ' The ID is taken from the uploaded table, so every requested ID gets a row
                    ' even without a CustomInfo record.
                    .Append("SELECT     IDs.ID as IDCatalogItem").Comma()
                    ' Items without a CustomInfo row come back with -1 in every preference column.
                    .Append("           isnull(PreferredDescription,-1)                 as DescriptionPreffering").Comma()
                    ' Preference for general information, with -1 when not stored.
                    .Append("           isnull(CustomInfo.EshopZdrojInformace, -1)      As InformationsPreffering").Comma()
                    .Append("		    isnull(CustomInfo.EshopZdrojObrazky,-1)         As ImagesPreffering").Comma()
                    .Append("		    isnull(CustomInfo.EshopZdrojAtributy,-1)        As AttributesPreffering ")
                    ' The uploaded table is aliased IDs so the LEFT JOIN can refer to it.
                    .Append("FROM		" & SQL.Bulk("IDs").TableAlias & "  IDs ")
                    .Append("		    LEFT JOIN  ")
                    ' LEFT JOIN keeps items without a CustomInfo row. Their preference columns
                    ' hold -1.
                    .Append("		    SKLAD_Produkty_CustomInfo CustomInfo With (nolock) On CustomInfo.ID_SkladProdukty = IDs.ID  ")
                End With

                ' The assembled text becomes the command. The first Read below runs it.
                SQL.CommandText = SQLQuery.Text
                While SQL.Read
                    ' Returns -1 when the ID is missing, and no list key is -1.
                    Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                    If ContainsKey(IDCatalogItem) Then
                        ' Services and other types are skipped, since only CatalogItem has these
                        ' properties.
                        If Me.Item(IDCatalogItem).Type = CatalogItemTypes.Goods Then
                            With DirectCast(Me.Item(IDCatalogItem), CatalogItem)
                                ' ReadEnum is given UseDefault as the fallback for the general
                                ' information source.
                                .PrefferedSourceOfGeneral = SQL.ReadEnum(Of PrefferedInformationSource)("InformationsPreffering", PrefferedInformationSource.UseDefault)
                                ' The image source uses the same fallback.
                                .PrefferedSourceOfImages = SQL.ReadEnum(Of PrefferedInformationSource)("ImagesPreffering", PrefferedInformationSource.UseDefault)
                                ' The attribute source uses the same fallback.
                                .PrefferedSourceOfAttributes = SQL.ReadEnum(Of PrefferedInformationSource)("AttributesPreffering", PrefferedInformationSource.UseDefault)

                                ' _default is the fallback, which the next line replaces.
                                .Ecommerce.DescriptionPrefference = SQL.ReadEnum(Of CatalogItemDescriptionPrefference)("DescriptionPreffering", CatalogItemDescriptionPrefference._default)
                                ' Only the _default value is replaced by the branch default, so an
                                ' explicit per-item choice always wins.
                                If .Ecommerce.DescriptionPrefference = CatalogItemDescriptionPrefference._default Then .Ecommerce.DescriptionPrefference = DescriptionPrefference

                            End With
                        End If
                    End If
                End While
            End Using
        End Sub

        ''' <summary>
        ''' Sets the bonus point value of goods items that have a row in the bonus table.
        ''' </summary>
        Private Sub GetCatalogItemBonusInfo()
            Using SQL As New SQLCommand
                ' A fresh upload of all requested IDs for this loader.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                Dim AdditionalQuery As New Database.Query

                With AdditionalQuery
                    .Append("SELECT     IDs.ID as IDCatalogItem").Comma()
                    ' A NULL bonus value is read as 0 points.
                    .Append("           isnull(Bonuses.BonusHodnotaProdej, 0)    As BonusValue").Comma()
                    ' The bonus price column is selected, but only BonusValue is stored below.
                    .Append("		    isnull(Bonuses.BonusOutPrice,-1)         As BonusPrice")
                    .Append("FROM		" & SQL.Bulk("IDs").TableAlias & "  IDs ")
                    .Append("		    JOIN  ")
                    ' Inner JOIN on ID_Skupina, so items without a bonus row are not returned and
                    ' keep their current value.
                    .Append("		    SKLAD_Produkty_Bonusy Bonuses With (nolock) On Bonuses.ID_Skupina = IDs.ID  ")
                End With

                SQL.CommandText = AdditionalQuery.Text
                While SQL.Read
                    ' -1 is the fallback and matches no list key.
                    Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                    If ContainsKey(IDCatalogItem) Then
                        ' Only goods items carry a Bonus object, so services are skipped.
                        If Me.Item(IDCatalogItem).Type = CatalogItemTypes.Goods Then
                            With DirectCast(Me.Item(IDCatalogItem), CatalogItem)
                                ' When several bonus rows exist for one item, the last row read
                                ' wins.
                                .Bonus.ValuePoints = SQL.ReadDouble("BonusValue")
                            End With
                        End If
                    End If
                End While
            End Using
        End Sub

        ''' <summary>
        ''' Builds the customer price of each service item through the database price function, with
        ''' the same currency and exchange rate as products.
        ''' </summary>
        Private Sub GetCatalogItemServices()
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' A fresh upload of all requested IDs.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                SQLBuilder = ""
                ' Declares a table variable of the dbo.IDsList type, which the price function
                ' takes as its ID input.
                SQLBuilder += vbNewLine & "Declare         @IDs dbo.IDsList "
                ' The price function receives only the IDs that are service items. The exchange
                ' rate goes in as a decimal parameter, while the other values are concatenated as
                ' numbers.
                SQLBuilder += vbNewLine & "INSERT INTO     @IDs (ID) Select ID FROM SKLAD_Produkty WHERE ID In (Select ID from " & SQL.Bulk("IDs").TableAlias & ") And ID_Typ=" & CatalogItemTypes.Service
                ' NULL prices become 0.00, so a service without a price row gets zero prices
                ' rather than an error.
                SQLBuilder += vbNewLine & "Select          " & "isnull(Prices.EndPrice,0.00)" & "                As EndPrice, "
                SQLBuilder += vbNewLine & "                " & "isnull(Prices.Price,0.00)" & "                   As Price, "
                ' Base-currency prices sit next to the customer-currency prices, and both go into
                ' the Price object.
                SQLBuilder += vbNewLine & "                " & "isnull(Prices.EndPriceBaseCurrency,0.00)" & "    As EndPriceBaseCurrency , "
                SQLBuilder += vbNewLine & "                " & "isnull(Prices.PriceBaseCurrency,0.00)" & "       As PriceBaseCurrency, "
                ' The discount also falls back to 0.00.
                SQLBuilder += vbNewLine & "                " & "isnull(Prices.Discount,0.00)" & "                As Discount, "
                ' The service ID comes from the joined item row, so price rows without an item
                ' give NULL, read as -1.
                SQLBuilder += vbNewLine & "                " & "Services.ID" & "                                 As IDServiceItem, "
                SQLBuilder += vbNewLine & "                " & "Services.Kod_Zbozi                          As ProductCode, "
                ' The purchase price is selected but not stored for services.
                SQLBuilder += vbNewLine & "                " & "isnull(Services.Cena_Nakupni,0.00)          As PurchasePrice "
                ' AddParameter returns the placeholder that is written into the text, so the
                ' exchange rate reaches the server as a decimal and is never formatted into the
                ' SQL.
                SQLBuilder += vbNewLine & "FROM            dbo.fn_PriceList(@IDs, " & Options.IDCustomerBranch & ", " & CStr(Options.IDCurrencyCustomer) & ", " & SQL.AddParameter("ExRate", SqlDbType.Decimal, Options.ExRate.exRate) & ",0) Prices "
                SQLBuilder += vbNewLine & "                " & "LEFT JOIN "
                ' LEFT JOIN from the price rows to the items, so every row the function returns is
                ' read.
                SQLBuilder += vbNewLine & "                " & "SKLAD_Produkty Services With (nolock) On Services.ID=Prices.ID "
                SQL.CommandText = SQLBuilder
                While SQL.Read
                    ' -1 is the fallback for a missing service ID and is not a list key.
                    Dim IDCatalogItem As Integer = SQL.ReadInt32("IDServiceItem", -1)
                    If ContainsKey(IDCatalogItem) Then
                        ' The same ID is read a second time to look up the list entry.
                        Dim ListItem As CatalogItemBase = Me.Item(SQL.ReadInt32("IDServiceItem", -1))
                        ' Checked again, because a listed ID whose entry is not a service must not
                        ' be cast below.
                        If ListItem.Type = CatalogItemTypes.Service Then
                            With DirectCast(ListItem, CatalogItemService)
                                ' The VAT rate is taken from the service item, which
                                ' GetCatalogItemGeneral fills, not from this query.
                                .Price = New Prices.Product.Price(SQL.ReadInt32("IDServiceItem"), Options.IDCurrencyCustomer, SQL.ReadDouble("EndPriceBaseCurrency"), SQL.ReadDouble("EndPrice"), SQL.ReadDouble("PriceBaseCurrency"), SQL.ReadDouble("Price"), SQL.ReadDouble("Discount"), .VATRate, Options.ExRate.exRate)
                            End With
                        End If
                    End If
                End While
            End Using
        End Sub

        ''' <summary>
        ''' Appends the OE numbers linked to each listed item, each with its manufacturer.
        ''' </summary>
        Private Sub GetCatalogItemOECodes()
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' A fresh upload of all requested IDs.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                SQLBuilder = ""
                ' Inner joins, so an OE number whose list entry or manufacturer is missing is not
                ' returned. Each row is appended, with no duplicate check.
                SQLBuilder += vbNewLine & "Select      " & "OEConnection.ID_Skupina" & " , "
                ' OE number text, stored as the code of the CatalogItemOEcode.
                SQLBuilder += vbNewLine & "            " & "OENumbers.OE" & " , "
                SQLBuilder += vbNewLine & "            " & "OEManufacturer.Manufacturer" & ",   "
                ' Manufacturer ID, with -1 when it cannot be read.
                SQLBuilder += vbNewLine & "            " & "OEManufacturer.ID As IDManufacturer "
                SQLBuilder += vbNewLine & "FROM		" & SQL.Bulk("IDs").TableAlias & "  IDs "
                SQLBuilder += vbNewLine & "			JOIN "
                ' Links between item and OE number are matched on ID_Skupina, the listed catalog
                ' item.
                SQLBuilder += vbNewLine & "            " & "SKLAD_Produkty_OE_Connection OEConnection with (nolock) On OEConnection.ID_Skupina=IDs.ID "
                SQLBuilder += vbNewLine & "            " & "Join "
                SQLBuilder += vbNewLine & "            " & "SKLAD_Produkty_OE_List OENumbers with (nolock) On OENumbers.ID = OEConnection.ID_OE  "
                SQLBuilder += vbNewLine & "            " & "Join "
                ' The last inner join to the manufacturer list completes each row.
                SQLBuilder += vbNewLine & "            " & "SKLAD_Produkty_OE_Manufacturers OEManufacturer with (nolock) On OEManufacturer.ID = OENumbers.ID_Man    "

                ' Each Read below advances through one OE link row.
                SQL.CommandText = SQLBuilder
                While SQL.Read
                    ' ID_Skupina is read under its plain column name, since the query gives it no
                    ' alias.
                    Dim IDCatalogItem As Integer = SQL.ReadInt32("ID_Skupina", -1)
                    If ContainsKey(IDCatalogItem) Then
                        ' The code object stores the item ID, the OE text, the manufacturer ID and
                        ' its name. The cast assumes the listed entry is a goods item.
                        DirectCast(Me.Item(IDCatalogItem), CatalogItem).OECodes.Add(New CatalogItemOEcode(IDCatalogItem, SQL.ReadString("OE"), SQL.ReadInt32("IDManufacturer", -1), SQL.ReadString("Manufacturer")))
                    End If
                End While
            End Using
        End Sub

        ''' <summary>
        ''' Appends every barcode stored for each listed item.
        ''' </summary>
        Private Sub GetCatalogItemEAN()
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' A fresh upload of all requested IDs.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                SQLBuilder = ""
                ' Column names are used without aliases, and the loop reads them as they are.
                SQLBuilder += vbNewLine & "Select      " & "ID_Skupina" & " , "
                SQLBuilder += vbNewLine & "            " & "BarCode " & " "
                SQLBuilder += vbNewLine & "FROM		" & SQL.Bulk("IDs").TableAlias & "  IDs "
                SQLBuilder += vbNewLine & "			JOIN "
                ' Inner JOIN, so items without barcodes return no rows and keep an empty list.
                SQLBuilder += vbNewLine & "            " & "SKLAD_Produkty_EAN with (nolock) On SKLAD_Produkty_EAN.ID_Skupina=IDs.ID "
                SQL.CommandText = SQLBuilder
                While SQL.Read
                    ' -1 for a missing ID matches no key.
                    Dim IDCatalogItem As Integer = SQL.ReadInt32("ID_Skupina", -1)
                    ' Every barcode row is appended, with no duplicate check.
                    If ContainsKey(IDCatalogItem) Then DirectCast(Me.Item(IDCatalogItem), CatalogItem).BarCodes.Add(SQL.ReadString("BarCode"))
                End While
            End Using
        End Sub

        ''' <summary>
        ''' Appends attribute name, text value, numeric value and unit name for each listed item.
        ''' </summary>
        Private Sub GetCatalogItemAttributes()
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' A fresh upload of all requested IDs.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                Dim SQLQuery As New Database.Query
                With SQLQuery
                    ' The table alias is written out in full in every column and join, because no
                    ' short alias is given.
                    .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID As IDCatalogItem").Comma()
                    ' The link row ID is selected but not passed to the attribute.
                    .Append("           CROSS_Vlastnosti.ID,")
                    ' The numeric value becomes the third constructor argument below.
                    .Append("           Hodnota_Cislo, ")
                    ' The attribute name is translated into Options.Language.
                    .Append("			" & Culture.Translation.SQLTranslator.TSQLDynamic("SKLAD_CIS_Vlastnosti.Nazev", Me.Options.Language) & " As AttributeName , ")
                    .Append("			CROSS_Vlastnosti.Hodnota_Text, ")
                    ' Unit text from a_Ciselnik. The unit enum itself is passed as unknown.
                    .Append("			MerneJednotky.Val_3 As UnitName  ")
                    .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                    .Append("           JOIN")
                    ' Inner join on the link table, so items without attributes return nothing.
                    .Append("           CROSS_Vlastnosti With (nolock) On CROSS_Vlastnosti.ID_Produkt=" & SQL.Bulk("IDs").TableAlias + ".ID ")
                    .Append("			LEFT JOIN  ")
                    ' LEFT JOIN keeps a link whose attribute definition is missing, with a NULL
                    ' name.
                    .Append("           SKLAD_CIS_Vlastnosti With (nolock) On CROSS_Vlastnosti.ID_Vlastnost = SKLAD_CIS_Vlastnosti.ID ")
                    .Append("			LEFT JOIN ")
                    ' LEFT JOIN keeps attributes without a unit.
                    .Append("			a_Ciselnik MerneJednotky With (nolock) On MerneJednotky.ID = CROSS_Vlastnosti.ID_MernaJednotka ")
                    ' Only attribute rows recorded for goods are returned.
                    .Append("WHERE		CROSS_Vlastnosti.ID_Produkt_Typ=" & CatalogItemTypes.Goods)

                    ' The command text is set while the builder's With block is still open, and
                    ' the read loop runs inside it too.
                    SQL.CommandText = SQLQuery.Text
                    While SQL.Read
                        ' -1 when the ID cannot be read.
                        Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                        If ContainsKey(IDCatalogItem) Then
                            ' Each row becomes a General attribute with an unknown unit enum, the
                            ' unit text from the query and False as the last flag.
                            Dim Attr As New ElvaLia.Catalogs.ArticleAttribute(SQL.ReadString("AttributeName"), SQL.ReadString("Hodnota_Text"), SQL.ReadDouble("Hodnota_Cislo"), ElvaLia.General.Units.unknown, SQL.ReadString("UnitName"), ElvaLia.Catalogs.AttributeType.General, False)
                            ' Appended with no duplicate check, in the order the rows arrive.
                            DirectCast(Me.Item(IDCatalogItem), CatalogItem).Attributes.Add(Attr)
                        End If
                    End While
                End With

            End Using
        End Sub

        ''' <summary>
        ''' Turns each image row of a listed item into gallery documents.
        ''' </summary>
        Private Sub GetCatalogItemImages()
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' A fresh upload of all requested IDs.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                Dim SQLQuery As New Database.Query
                With SQLQuery
                    ' The item ID is taken from the uploaded table.
                    .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID As IDCatalogItem").Comma()
                    ' The image ID is shared by the thumb, main and spin documents of one row.
                    .Append("           Imagelist.ID                as IDImage,")
                    .Append("           Imagelist.Obrazek_Nazev     as ImageName, ")
                    .Append("           Imagelist.ImageSize         as ImageSize, ")
                    .Append("			Imagelist.Obrazek_URL       as ImageURL, ")
                    .Append("			Imagelist.Spin_URL          as ImageSpinURL, ")
                    .Append("			Imagelist.IsFeedImage       as IsFeedImage, ")
                    ' The sort index goes into each document, so the documents of one image share
                    ' the same position.
                    .Append("			Imagelist.SortIndex         as ImageSort ")
                    .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                    .Append("           JOIN")
                    ' Inner join on ID_Produkt, so items without images return no rows.
                    .Append("           SKLAD_Produkty_Obrazky Imagelist With (nolock) On Imagelist.ID_Produkt=" & SQL.Bulk("IDs").TableAlias + ".ID ")
                    .Append("")

                    ' The command is set and read inside the builder's With block.
                    SQL.CommandText = SQLQuery.Text
                    While SQL.Read
                        ' -1 when the ID is missing.
                        Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                        If ContainsKey(IDCatalogItem) Then
                            ' Each image gives a thumb and a main document with the same URL. A
                            ' non-blank spin URL adds a third, GalleryMain document, so one image
                            ' can produce three entries.
                            Dim ImageThumb As New CatalogItemDocument(SQL.ReadInt32("IDImage", -1), ElvaLia.Catalogs.DocumentCategory.GalleryThumb, SQL.ReadString("ImageName"), SQL.ReadInt32("ImageSort"), SQL.ReadBoolean("IsFeedImage"), SQL.ReadString("ImageURL"))
                            ' Me(IDCatalogItem) goes through the default indexer, so services are
                            ' also reached here.
                            Me(IDCatalogItem).Documents.Add(ImageThumb)

                            ' Same ID, name, sort and feed flag as the thumb, but in the
                            ' GalleryMain category.
                            Dim ImageMain As New CatalogItemDocument(SQL.ReadInt32("IDImage", -1), ElvaLia.Catalogs.DocumentCategory.GalleryMain, SQL.ReadString("ImageName"), SQL.ReadInt32("ImageSort"), SQL.ReadBoolean("IsFeedImage"), SQL.ReadString("ImageURL"))
                            ' Added after the thumb, so documents keep the order thumb, main, spin
                            ' for each row.
                            Me(IDCatalogItem).Documents.Add(ImageMain)

                            ' The spin URL is trimmed first, so a URL of only spaces adds no
                            ' document.
                            If SQL.ReadString("ImageSpinURL").Trim.Length > 0 Then
                                ' The spin document takes the spin URL instead of the image URL.
                                Dim ImageSpin As New CatalogItemDocument(SQL.ReadInt32("IDImage", -1), ElvaLia.Catalogs.DocumentCategory.GalleryMain, SQL.ReadString("ImageName"), SQL.ReadInt32("ImageSort"), SQL.ReadBoolean("IsFeedImage"), SQL.ReadString("ImageSpinURL"))
                                ' For example, an image with a non-blank spin URL adds three
                                ' documents, and one without adds two.
                                Me(IDCatalogItem).Documents.Add(ImageSpin)
                            End If

                        End If
                    End While
                End With

            End Using
        End Sub


        ''' <summary>
        ''' Loads four kinds of conditions per item, one after another on the same command and
        ''' uploaded table: country, transport, branch and category.
        ''' </summary>
        Private Sub GetCatalogItemConditions()
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' A fresh upload of all requested IDs. All four queries below use this single
                ' table.
                With SQL.Bulk.Add("IDs", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    For Each IDCatalogItem In IDs
                        With .Rows.Add()
                            .Item("ID") = IDCatalogItem
                        End With
                    Next
                    .Commit()
                End With

                Dim SQLQuery As New Database.Query
                With SQLQuery
                    ' The builder's With block covers the first query and its read loop.
                    .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID    as IDCatalogItem").Comma()
                    ' Country of the condition, read as a Countries enum.
                    .Append("           Conditions.IDCountry                    as IDCountry").Comma()
                    .Append("           Conditions.Condition                    as Condition ")
                    .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                    .Append("           JOIN")
                    ' Inner JOIN on IDCatalogItem, so items without country conditions get
                    ' nothing.
                    .Append("           SKLAD_Produkty_Conditions_Countries Conditions With (nolock) On Conditions.IDCatalogItem=" & SQL.Bulk("IDs").TableAlias + ".ID ")
                    .Append("")

                    ' The command text is replaced for each of the four queries in turn.
                    SQL.CommandText = SQLQuery.Text
                    ' Overwritten on every row. A missing or unknown condition reads as Unknown.
                    Dim Condition As CatalogItemConditionsType = CatalogItemConditionsType.Unknown
                    ' One country condition is added per row.
                    While SQL.Read
                        ' Read before the ID check, so it is evaluated even for rows that are then
                        ' dropped.
                        Condition = SQL.ReadEnum(Of CatalogItemConditionsType)("Condition", CatalogItemConditionsType.Unknown)
                        ' -1 when the ID is missing.
                        Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                        ' A missing country becomes _notset.
                        Dim IDCountry As ElvaLia.Culture.Countries = SQL.ReadEnum(Of ElvaLia.Culture.Countries)("IDCountry", ElvaLia.Culture.Countries._notset)
                        ' Only items in the list receive the condition.
                        If ContainsKey(IDCatalogItem) Then
                            With Me(IDCatalogItem)
                                ' Appended with no duplicate check, in row order.
                                .Conditions.Countries.Add(New CatalogItemConditionsCountry(IDCountry, Condition))
                            End With
                        End If
                    End While
                End With

                ' The builder is cleared and reused for the transport conditions.
                With SQLQuery
                    ' Clear empties the text, while the uploaded ID table remains on the command.
                    .Clear()
                    .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID    as IDCatalogItem").Comma()
                    ' The transport ID is later checked against Options.AvailableTransports.
                    .Append("           Conditions.IDTransport                  as IDTransport").Comma()
                    ' The transport name is translated into Options.Language.
                    .Append("           " & Culture.Translation.SQLTranslator.TSQLDynamic("NazevDopravy", Me.Options.Language) & " as TransportName").Comma()
                    .Append("           Conditions.Condition                    as Condition ")
                    .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                    .Append("           JOIN")
                    ' Inner join, so only items with transport conditions are returned.
                    .Append("           SKLAD_Produkty_Conditions_Transport Conditions With (nolock) On Conditions.IDCatalogItem=" & SQL.Bulk("IDs").TableAlias & ".ID ")
                    .Append("           LEFT JOIN")
                    ' LEFT JOIN keeps a condition whose transport group is missing, with a NULL
                    ' name.
                    .Append("           DOPRAVA_CIS_SkupinyDoprav Transports With (nolock) ON Transports.ID=Conditions.IDTransport ")

                    ' Runs the transport query.
                    SQL.CommandText = SQLQuery.Text
                    While SQL.Read
                        ' -1 when the ID is missing.
                        Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                        If ContainsKey(IDCatalogItem) Then
                            ' A missing or unreadable condition becomes Unknown.
                            Dim TransportCondition As CatalogItemConditionsType = SQL.ReadEnum(Of CatalogItemConditionsType)("Condition", CatalogItemConditionsType.Unknown)
                            ' -1 for a missing transport ID, which never matches an available
                            ' transport.
                            Dim IDTransport As Integer = SQL.ReadInt32("IDTransport", -1)
                            ' A transport condition is marked usable only when the transport is in
                            ' Options.AvailableTransports.
                            Me(IDCatalogItem).Conditions.Transport.Add(New CatalogItemConditionsTransport(IDTransport, SQL.ReadString("TransportName"), TransportCondition, Options.AvailableTransports.Contains(IDTransport)))
                        End If
                    End While
                End With

                ' Third query: branch restrictions taken from prohibited categories.
                With SQLQuery
                    ' The builder is emptied again, while the uploaded IDs stay.
                    .Clear()
                    ' The item ID comes from the uploaded table.
                    .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID    as IDCatalogItem").Comma()
                    ' Restrictions cascade from assortment (level 3) through subgroup (level 2) to
                    ' group (level 1). IDBranch and Enabled each fall back independently, and
                    ' Enabled defaults to 1 when no level has a row.
                    .Append("           isnull(CatSortiment.IDBranch, isnull(CatSubgroup.IDBranch, isnull(CatGroup.IDBranch, -1))) as IDBranch").Comma()
                    ' For example, an Enabled of 0 on the subgroup with no assortment row gives 0,
                    ' so the branch condition is Excluded.
                    .Append("           isnull(CatSortiment.Enabled, isnull(CatSubgroup.Enabled, isnull(CatGroup.Enabled, 1))) as Enabled")
                    ' The uploaded table is named by its full alias.
                    .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                    .Append("           JOIN")
                    ' Inner join to the item row to reach its group, subgroup and assortment IDs.
                    .Append("           SKLAD_Produkty CatalogItems With (nolock) On CatalogItems.ID=" & SQL.Bulk("IDs").TableAlias + ".ID ")
                    .Append("			LEFT JOIN ")
                    ' Level 1 matches the item's group.
                    .Append("			SKLAD_SHOP_ProhibitedCategories CatGroup with (nolock) ON CatGroup.IDGroup = CatalogItems.ID_Skupina And CatGroup.IDLevel=1  ")
                    .Append("			LEFT JOIN ")
                    ' Level 2 matches the subgroup.
                    .Append("           SKLAD_SHOP_ProhibitedCategories CatSubgroup with (nolock) ON CatSubgroup.IDGroup = CatalogItems.ID_podskupina And CatSubgroup.IDLevel=2 ")
                    .Append("			LEFT JOIN ")
                    ' Level 3 matches the assortment, which the cascade checks first.
                    .Append("           SKLAD_SHOP_ProhibitedCategories CatSortiment with (nolock) ON CatSortiment.IDGroup = CatalogItems.ID_Sortiment And CatSortiment.IDLevel=3 ")
                    ' Runs the branch restriction query.
                    SQL.CommandText = SQLQuery.Text
                    While SQL.Read
                        ' -1 when no level has a branch, as the query already supplies.
                        Dim IDBranch As Integer = SQL.ReadInt32("IDBranch", -1)
                        ' Items with no restriction at any level come back with -1 and get no
                        ' branch condition.
                        If IDBranch > 0 Then
                            ' Only read for rows that pass the branch test.
                            Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                            ' IDs not in the list are skipped.
                            If ContainsKey(IDCatalogItem) Then
                                ' Enabled comes from the cascade and is 1 when no level set it.
                                Dim Enabled As Boolean = SQL.ReadBoolean("Enabled")
                                ' The Unknown start value is always replaced on the next line.
                                Dim ConditionsType As CatalogItemConditionsType = CatalogItemConditionsType.Unknown
                                ' A true Enabled gives Included, anything else Excluded.
                                If Enabled Then ConditionsType = CatalogItemConditionsType.Included Else ConditionsType = CatalogItemConditionsType.Excluded
                                ' One branch condition per returned row.
                                Me(IDCatalogItem).Conditions.Branches.Add(New CatalogItemConditionsBranch(IDBranch, ConditionsType))
                            End If

                        End If
                    End While
                End With

                ' Fourth query: category conditions with their names and behaviour.
                With SQLQuery
                    ' The builder is emptied before the category query.
                    .Clear()

                    .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID    as IDCatalogItem").Comma()
                    ' Category ID, with -1 when missing.
                    .Append("           Conditions.IDCategory                   as IDCategory").Comma()
                    ' The name and description come from the category table and are empty when not
                    ' found.
                    .Append("           Categories.CategoryName                 as CategoryName").Comma()
                    .Append("           Categories.CategoryDesc                 as CategoryDesc").Comma()
                    ' The behaviour is read as an enum, with Hide as the fallback.
                    .Append("           Categories.Behavior                     as Behavior")
                    .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                    .Append("           JOIN")
                    ' Inner join, so only items with category links are returned.
                    .Append("           SKLAD_Produkty_Conditions_Categories Conditions With (nolock) On Conditions.IDCatalogItem=" & SQL.Bulk("IDs").TableAlias & ".ID ")
                    .Append("           LEFT JOIN ")
                    ' LEFT JOIN keeps a link whose category definition is missing. It then reads
                    ' with empty texts and Hide.
                    .Append("           SKLAD_Produkty_Categories Categories with (nolock) ON Categories.ID=Conditions.IDCategory ")

                    ' Runs the category query.
                    SQL.CommandText = SQLQuery.Text
                    While SQL.Read
                        ' -1 when the ID is missing.
                        Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                        ' -1 for a missing category ID.
                        Dim IDCategory As Integer = SQL.ReadInt32("IDCategory", -1)
                        ' An empty string when NULL.
                        Dim CategoryName As String = SQL.ReadString("CategoryName", "")
                        ' An empty string when NULL.
                        Dim CategoryDesc As String = SQL.ReadString("CategoryDesc", "")
                        ' A category without a stored behaviour is treated as Hide.
                        Dim CategoryBehavior As ConditionsCategoryBehavior = SQL.ReadEnum(Of ConditionsCategoryBehavior)("Behavior", ConditionsCategoryBehavior.Hide)
                        ' Values are read before this check, so they are evaluated for dropped
                        ' rows as well.
                        If ContainsKey(IDCatalogItem) Then
                            With Me(IDCatalogItem)
                                ' Appended with no duplicate check.
                                .Conditions.Categories.Add(New CatalogItemConditionsCategory(IDCategory, CategoryName, CategoryDesc, CategoryBehavior))
                            End With
                        End If
                    End While
                End With


            End Using
        End Sub

        ''' <summary>
        ''' Public, so it can also be called on a list that is already loaded. It fills the HTML
        ''' description, the compare flag and two basket quantities for the customer branch in
        ''' Options.
        ''' </summary>
        Public Sub GetEcommerceSpecificData()
            ' Errors are rethrown with Throw, which keeps the original stack trace.
            Try
                Using SQL As New SQLCommand
                    Dim SQLBuilder As String = ""
                    ' A fresh upload of all requested IDs, shared by all four queries of this
                    ' method.
                    With SQL.Bulk.Add("IDs", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        For Each IDCatalogItem In IDs
                            With .Rows.Add()
                                .Item("ID") = IDCatalogItem
                            End With
                        Next
                        .Commit()
                    End With

                    Dim SQLQuery As New Database.Query
                    With SQLQuery
                        ' The first query reads the HTML descriptions.
                        .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID    as IDCatalogItem").Comma()
                        .Append("           HtmlDescriptions.HTMLDesc               as HtmlDescription ")
                        .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                        .Append("           JOIN")
                        ' Inner join on IDProdukt, so items without HTML text are not returned.
                        .Append("           SKLAD_Produkty_HTMLDesc HtmlDescriptions With (nolock) On HtmlDescriptions.IDProdukt=" & SQL.Bulk("IDs").TableAlias + ".ID ")
                        .Append("")

                        ' Runs the HTML description query.
                        SQL.CommandText = SQLQuery.Text
                        While SQL.Read
                            ' -1 when the ID is missing.
                            Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                            If ContainsKey(IDCatalogItem) Then
                                ' If an item has several HTML rows, the last one read is kept.
                                Me.Item(IDCatalogItem).Ecommerce.DescriptionHtml = SQL.ReadString("HtmlDescription")
                            End If
                        End While
                    End With
                    'CompareGroups
                    With SQLQuery
                        ' The builder is cleared before the compare query.
                        SQLQuery.Clear()
                        ' The item ID is taken from the uploaded table.
                        .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID    as IDCatalogItem").Comma()
                        .Append("           ProductCompare.GroupID               as GroupID ")
                        .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                        .Append("           JOIN")
                        ' Compare entries are matched on the catalog item ID and are limited to
                        ' the customer branch of the options.
                        .Append("           SHOP_ProductsCompare ProductCompare With (nolock) On ProductCompare.GroupID=" & SQL.Bulk("IDs").TableAlias + ".ID ")
                        ' The customer branch ID is written into the text as a number. Entries for
                        ' other customers are not returned.
                        .Append("WHERE      ProductCompare.CustomerID=" & CStr(Options.IDCustomerBranch))

                        ' Runs the compare query.
                        SQL.CommandText = SQLQuery.Text
                        While SQL.Read
                            Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                            ' Only set to True here, never reset, so a flag set earlier on the
                            ' item is kept.
                            If ContainsKey(IDCatalogItem) Then Me.Item(IDCatalogItem).Ecommerce.IsInCompare = True
                        End While
                    End With

                    'Basket info
                    With SQLQuery
                        ' The builder is cleared before the basket query.
                        SQLQuery.Clear()
                        ' The customer branch is written into a SQL variable that both basket
                        ' subqueries use.
                        .Append("Declare    @IDCustomer int = " & Options.IDCustomerBranch & " ")
                        ' Only the customer's selected basket counts. Without one, @IDBasket is -1
                        ' and no row matches.
                        .Append("Declare    @IDBasket int = ISNULL((Select ID FROM SHOP_Baskets with (nolock) WHERE CustomerID = @IDCustomer And IsSelected = 1),-1)")
                        ' Sums the ordered quantity over all open lines of one item and product
                        ' pair. For example, two lines of 2 and 3 give 5.
                        .Append("Select     Sum(SHOP_Basket.MJ_Objednano)		as  QtyBasket").Comma()
                        ' Basket lines carry the catalog item in ID_Skupina, which routes the
                        ' quantity to the list entry.
                        .Append("           SHOP_Basket.ID_Skupina				as	IDCatalogItem").Comma()
                        ' ID_Produkt selects the product under that item.
                        .Append("           SHOP_Basket.ID_Produkt				as	IDCatalogSubitem")
                        .Append("FROM		SHOP_Basket With (nolock) ")
                        ' Only basket lines for requested items are joined.
                        .Append("           JOIN " & SQL.Bulk("IDs").TableAlias & " ON " & SQL.Bulk("IDs").TableAlias & ".ID=SHOP_Basket.ID_Skupina ")
                        .Append("			LEFT JOIN")
                        ' LEFT JOIN, so the Points.ID test below can tell lines paid with points
                        ' apart.
                        .Append("			SYSTEM_Kontakty_BonusPointsUsing Points with (nolock) On Points.ID_EshopBasketItem = SHOP_Basket.ID")
                        ' Limits the lines to the customer set above.
                        .Append("WHERE		ID_Zakaznik = @IDCustomer")
                        ' Only basket lines not yet ordered are counted, summed per catalog item
                        ' and product. Lines paid with bonus points are excluded here and counted
                        ' by the next query.
                        .Append("			And Isnull(ID_Objednavka, -1) = -1 ")
                        ' Lines of a basket other than the selected one are ignored.
                        .Append("			And BasketID = @IDBasket ")
                        ' Keeps only lines without a points payment.
                        .Append("			And Points.ID Is null")
                        ' One row per item and product pair, so each product gets one summed
                        ' quantity.
                        .Append("GROUP BY	SHOP_Basket.ID_Skupina, SHOP_Basket.ID_Produkt ")

                        ' Runs the first basket query.
                        SQL.CommandText = SQLQuery.Text
                        While SQL.Read
                            ' -1 when the ID is missing.
                            Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                            ' -1 when no product is recorded on the line. That matches no product
                            ' key.
                            Dim IDCatalogSubitem As Integer = SQL.ReadInt32("IDCatalogSubitem", -1)
                            ' Only goods items have products to hold a basket quantity.
                            If ContainsKey(IDCatalogItem) AndAlso Me.Item(IDCatalogItem).Type = CatalogItemTypes.Goods Then
                                ' The assignment converts the base-type entry to CatalogItem,
                                ' which the Goods test above allows.
                                Dim GoodsItem As CatalogItem = Me.Item(IDCatalogItem)
                                ' Quantities are stored only for products already present under
                                ' the item.
                                If GoodsItem.Products.ContainsKey(IDCatalogSubitem) Then GoodsItem.Products(IDCatalogSubitem).Ecommerce.BasketQty = SQL.ReadDouble("QtyBasket")
                            End If
                        End While

                        'Basket info
                        SQLQuery.Clear()
                        ' The second basket query repeats the customer and basket declarations
                        ' because the builder was cleared.
                        .Append("Declare    @IDCustomer int = " & Options.IDCustomerBranch & " ")
                        ' The same selected-basket rule as in the first query.
                        .Append("Declare    @IDBasket int = ISNULL((Select ID FROM SHOP_Baskets with (nolock) WHERE CustomerID = @IDCustomer And IsSelected = 1),-1)")
                        ' Same summation, applied only to lines paid with points.
                        .Append("Select     Sum(SHOP_Basket.MJ_Objednano)		as  QtyBasket").Comma()
                        .Append("           SHOP_Basket.ID_Skupina				as	IDCatalogItem").Comma()
                        .Append("           SHOP_Basket.ID_Produkt				as	IDCatalogSubitem")
                        .Append("FROM		SHOP_Basket With (nolock) ")
                        ' Joined to the requested items in the same way.
                        .Append("           JOIN " & SQL.Bulk("IDs").TableAlias & " ON " & SQL.Bulk("IDs").TableAlias & ".ID=SHOP_Basket.ID_Skupina ")
                        .Append("			LEFT JOIN")
                        ' Here the join must find a points row, as required by the test below.
                        .Append("			SYSTEM_Kontakty_BonusPointsUsing Points with (nolock) On Points.ID_EshopBasketItem = SHOP_Basket.ID")
                        .Append("WHERE		ID_Zakaznik = @IDCustomer")
                        ' Lines already ordered are excluded here too.
                        .Append("			And Isnull(ID_Objednavka, -1) = -1 ")
                        ' Only the selected basket counts.
                        .Append("			And BasketID = @IDBasket ")
                        ' The same query, but only for basket lines paid with bonus points; their
                        ' total goes to BasketQtyInPoints.
                        .Append("			And Points.ID Is Not null")
                        ' Grouped per item and product, as in the first query.
                        .Append("GROUP BY	SHOP_Basket.ID_Skupina, SHOP_Basket.ID_Produkt ")

                        ' Runs the points basket query.
                        SQL.CommandText = SQLQuery.Text
                        While SQL.Read
                            ' -1 when the ID is missing.
                            Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                            ' -1 when the product is missing.
                            Dim IDCatalogSubitem As Integer = SQL.ReadInt32("IDCatalogSubitem", -1)
                            ' Only goods items are updated.
                            If ContainsKey(IDCatalogItem) AndAlso Me.Item(IDCatalogItem).Type = CatalogItemTypes.Goods Then
                                ' Converted the same way as in the first basket loop.
                                Dim GoodsItem As CatalogItem = Me.Item(IDCatalogItem)
                                ' A product absent from the item gets no quantity.
                                If GoodsItem.Products.ContainsKey(IDCatalogSubitem) Then GoodsItem.Products(IDCatalogSubitem).Ecommerce.BasketQtyInPoints = SQL.ReadDouble("QtyBasket")
                            End If
                        End While
                    End With
                End Using
            Catch ex As Exception
                ' Throw without an argument rethrows the caught exception with its stack trace
                ' intact.
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Public, like GetEcommerceSpecificData. It loads sitemap indexability and the SEO and
        ''' social page texts of each listed item.
        ''' </summary>
        Public Sub GetEcommerceSEOData()
            ' Errors are rethrown to the caller unchanged.
            Try
                Using SQL As New SQLCommand
                    Dim SQLBuilder As String = ""
                    ' A fresh upload of all requested IDs for both queries.
                    With SQL.Bulk.Add("IDs", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        For Each IDCatalogItem In IDs
                            With .Rows.Add()
                                .Item("ID") = IDCatalogItem
                            End With
                        Next
                        .Commit()
                    End With

                    Dim SQLQuery As New Database.Query
                    With SQLQuery
                        ' The item ID is taken from the uploaded table.
                        .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID    as IDCatalogItem").Comma()
                        ' The sitemap value is read as an integer in the loop.
                        .Append("           STSort.Indexace                         as Indexace ")
                        .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                        .Append("           JOIN")
                        ' Inner join on ID_Skupina, so items without a sitemap row keep their
                        ' current value.
                        .Append("           SKLAD_Produkty_Sitemap_Sort STSort With (nolock) On STSort.ID_Skupina=" & SQL.Bulk("IDs").TableAlias + ".ID ")
                        .Append("")

                        ' Runs the sitemap query.
                        SQL.CommandText = SQLQuery.Text
                        While SQL.Read
                            ' -1 when the ID is missing.
                            Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                            ' A missing indexability value becomes -1.
                            If ContainsKey(IDCatalogItem) Then Me.Item(IDCatalogItem).Ecommerce.SEOIndexability = SQL.ReadInt32("Indexace", -1)
                        End While
                    End With

                    'SEO page Info
                    With SQLQuery
                        ' The builder is cleared before the SEO page query.
                        .Clear()
                        ' The item ID is taken from the uploaded table.
                        .Append("Select		" & SQL.Bulk("IDs").TableAlias & ".ID    as IDCatalogItem").Comma()
                        .Append("           ShopSEO.PageTitle       as PageTitle").Comma()
                        .Append("           ShopSEO.PageThumbURL    as PageThumbURL").Comma()
                        .Append("           ShopSEO.PageContent     as PageContent").Comma()
                        ' The Facebook fields come from the same row as the page fields.
                        .Append("           ShopSEO.FBPageTitle     as FBPageTitle").Comma()
                        .Append("           ShopSEO.FBPageThumbURL  as FBPageThumbURL").Comma()
                        .Append("           ShopSEO.FBPageContent   as FBPageContent")
                        .Append("FROM		" & SQL.Bulk("IDs").TableAlias)
                        .Append("           JOIN")
                        ' Inner join on IDProduct, which holds the catalog item ID in this table.
                        .Append("           SHOP_SEO_Products ShopSEO With (nolock) On ShopSEO.IDProduct=" & SQL.Bulk("IDs").TableAlias + ".ID ")
                        .Append("")

                        ' Runs the SEO page query.
                        SQL.CommandText = SQLQuery.Text
                        While SQL.Read
                            ' -1 when the ID is missing.
                            Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                            ' With several SEO rows for one item, the last row read wins.
                            If ContainsKey(IDCatalogItem) Then
                                With Me.Item(IDCatalogItem).Ecommerce
                                    ' Every text falls back to an empty string when NULL.
                                    .SEOPageTitle = SQL.ReadString("PageTitle", "")
                                    .SEOPageThumbURL = SQL.ReadString("PageThumbURL", "")
                                    .SEOPageContent = SQL.ReadString("PageContent", "")
                                    .FBPageTitle = SQL.ReadString("FBPageTitle", "")
                                    .FBPageThumbUrl = SQL.ReadString("FBPageThumbURL", "")
                                    ' The last of the six texts, all stored under Ecommerce.
                                    .FBPageContent = SQL.ReadString("FBPageContent", "")
                                End With
                            End If
                        End While
                    End With

                End Using
            Catch ex As Exception
                Throw
            End Try
        End Sub




#End Region
#Region "Products"
        ''' <summary>
        ''' Builds product prices, codes and supplier data from the product-to-parent map, for both
        ''' list types.
        ''' </summary>
        Private Sub GetProductsGeneral(ByVal IDsProducts As SortedList(Of Integer, Integer))
            ' Errors are rethrown unchanged.
            Try
                Using SQL As New SQLCommand
                    Dim SQLBuilder As String = ""
                    ' The bulk table IDsProducts has two columns, so the product's parent item
                    ' travels with each product.
                    With SQL.Bulk.Add("IDsProducts", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        .Columns.Add("IDCatalogItem", GetType(Integer))
                        ' SortedList keys are enumerated in ascending order, so rows are uploaded
                        ' sorted by product ID.
                        For Each IDProduct In IDsProducts.Keys
                            With .Rows.Add()
                                .Item("ID") = IDProduct
                                ' The parent item ID is looked up in the same map.
                                .Item("IDCatalogItem") = IDsProducts(IDProduct)
                            End With
                        Next
                        ' Committed before the query that reads #IDsProducts.
                        .Commit()
                    End With

                    SQLBuilder = ""
                    ' A table variable of the type the price function expects.
                    SQLBuilder += vbNewLine & "Declare         @IDsProducts dbo.IDsList "
                    ' The query names the table #IDsProducts directly. It has to match the table
                    ' created by Bulk.Add("IDsProducts", ...), unlike the other queries, which use
                    ' TableAlias.
                    SQLBuilder += vbNewLine & "INSERT INTO     @IDsProducts (ID) Select ID FROM #IDsProducts "
                    ' NULL prices become 0.00, so a product without a price row gets zero prices.
                    SQLBuilder += vbNewLine & "Select          " & "isnull(Prices.EndPrice,0.00)" & "                As EndPrice, "
                    SQLBuilder += vbNewLine & "                " & "isnull(Prices.Price,0.00)" & "                   As Price, "
                    SQLBuilder += vbNewLine & "                " & "isnull(Prices.EndPriceBaseCurrency,0.00)" & "    As EndPriceBaseCurrency , "
                    SQLBuilder += vbNewLine & "                " & "isnull(Prices.PriceBaseCurrency,0.00)" & "       As PriceBaseCurrency, "
                    ' The discount falls back to 0.00.
                    SQLBuilder += vbNewLine & "                " & "isnull(Prices.Discount,0.00)" & "                As Discount, "
                    ' -1 when the product has no supplier.
                    SQLBuilder += vbNewLine & "                " & "isnull(Products.ID_Dodavatel,-1)" & "            As IDSupplier, "
                    ' The supplier's short name from SYSTEM_Kontakty, empty when not found. The
                    ' extra vbNewLine only adds a blank line.
                    SQLBuilder += vbNewLine & "                " & "isnull((Select JeDodavatel_Zkratka FROM SYSTEM_Kontakty WHERE ID=Products.ID_Dodavatel),'') as SupplierShort , " & vbNewLine
                    ' The parent ID routes the row to its catalog item in a CatalogItems list.
                    SQLBuilder += vbNewLine & "                " & "Products.ID_Parent" & "                          as IDCatalogItem, "
                    ' The product ID routes the row directly in a Products list.
                    SQLBuilder += vbNewLine & "                " & "Products.ID" & "                                 as IDProduct, "
                    ' The product's own code, which differs from the item code.
                    SQLBuilder += vbNewLine & "                " & "Products.Kod_Zbozi                          as ProductCode, "
                    ' The purchase price falls back to 0.00. GetBonusPoints compares it with the
                    ' customer price.
                    SQLBuilder += vbNewLine & "                " & "isnull(Products.Cena_Nakupni,0.00)          as PurchasePrice, "
                    ' Selected but not stored below.
                    SQLBuilder += vbNewLine & "                " & "isnull(Products.Archivace,0)                as Archived, "
                    ' The return note is empty when NULL and is only stored in CatalogItems lists.
                    SQLBuilder += vbNewLine & "                " & "isnull(Products.Info_VraceniZbozi,'')       as ReturnNote, "
                    ' The VAT rate comes from the parent catalog item, not from the product row.
                    SQLBuilder += vbNewLine & "		        CONVERT(decimal(19,2),isnull(VATRateVirtualTable.Value, " & Config.Configuration(Of Config.Global.Products.General).O.KartaProduktuDPHSazba.ToSQLFormat & "))			VATRate "

                    ' The same price function and parameters as for services: customer branch,
                    ' customer currency and the exchange rate as a decimal parameter.
                    SQLBuilder += vbNewLine & "FROM            dbo.fn_PriceList(@IDsProducts, " & Options.IDCustomerBranch & ", " & CStr(Options.IDCurrencyCustomer) & ", " & SQL.AddParameter("ExRate", SqlDbType.Decimal, Options.ExRate.exRate) & ",0) Prices "
                    SQLBuilder += vbNewLine & "                " & "LEFT JOIN "
                    ' LEFT JOIN from the price rows to the product rows.
                    SQLBuilder += vbNewLine & "                " & "SKLAD_Produkty Products with (nolock) ON Products.ID=Prices.ID "
                    SQLBuilder += vbNewLine & "                " & "LEFT JOIN "
                    ' The parent row supplies the VAT rate ID.
                    SQLBuilder += vbNewLine & "                " & "SKLAD_Produkty CatalogItems with (nolock) ON Products.ID_Parent=CatalogItems.ID "
                    ' VAT rates are joined on the parent's ID_SazbaDPH.
                    SQLBuilder += vbNewLine & "	            LEFT JOIN	(" & Accounting.SQLVat.VATRateVirtualTable(Nothing) & ") VATRateVirtualTable ON VATRateVirtualTable.ID = CatalogItems.ID_SazbaDPH  "

                    ' Runs the price query.
                    SQL.CommandText = SQLBuilder
                    While SQL.Read
                        ' ListType is checked on every row to choose the lookup key.
                        Select Case ListType
                            Case CatalogListTypes.CatalogItems
                                ' -1 when the parent ID is missing.
                                Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                                ' Products of items not in the list are dropped.
                                If ContainsKey(IDCatalogItem) Then
                                    Dim CatalogueItem As CatalogItemBase = Me.Item(IDCatalogItem)
                                    ' Only goods items hold products.
                                    If CatalogueItem.Type = CatalogItemTypes.Goods Then
                                        With DirectCast(CatalogueItem, CatalogItem)
                                            ' -1 when the product ID is missing.
                                            Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                                            ' A product not yet under the item is created here, so
                                            ' prices can add products the first query did not
                                            ' list.
                                            If Not .Products.ContainsKey(IDProduct) Then .Products.Add(IDProduct, New CatalogItemProduct(IDProduct))
                                            With .Products(IDProduct)
                                                ' Purchase price used later by the profile bonus
                                                ' points.
                                                .PurchasePrice = SQL.ReadDouble("PurchasePrice")
                                                ' Overwrites the code on every row of the same
                                                ' product.
                                                .Code = SQL.ReadString("ProductCode")
                                                ' The description is copied from the parent item,
                                                ' which GetCatalogItemGeneral fills. Products lists
                                                ' get no description and no return note.
                                                .Description = CatalogueItem.Description
                                                ' The Price is built from the product ID, the
                                                ' customer currency, the end and base prices in both
                                                ' currencies, the discount, the parent's VAT rate
                                                ' and the exchange rate.
                                                .Price = New Prices.Product.Price(SQL.ReadInt32("IDProduct"), Options.IDCurrencyCustomer, SQL.ReadDouble("EndPriceBaseCurrency"), SQL.ReadDouble("EndPrice"), SQL.ReadDouble("PriceBaseCurrency"), SQL.ReadDouble("Price"), SQL.ReadDouble("Discount"), SQL.ReadDouble("VATRate"), Options.ExRate.exRate)
                                                ' -1 when there is no supplier.
                                                .IDSupplier = SQL.ReadInt32("IDSupplier", -1)
                                                ' Empty when the supplier has no short name.
                                                .SupplierShort = SQL.ReadString("SupplierShort")
                                                ' Stored only here. The Products branch below skips
                                                ' it.
                                                .ReturnNote = SQL.ReadString("ReturnNote")
                                            End With
                                        End With
                                    End If
                                End If
                            ' In a Products list the row is routed by the product ID itself.
                            Case CatalogListTypes.Products
                                ' -1 when the ID is missing.
                                Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                                ' Products not in the list are skipped.
                                If ContainsKey(IDProduct) Then
                                    ' The cast relies on Products lists holding CatalogItemProduct
                                    ' entries only.
                                    With DirectCast(Me.Item(IDProduct), CatalogItemProduct)
                                        ' Purchase price, as in the CatalogItems branch.
                                        .PurchasePrice = SQL.ReadDouble("PurchasePrice")
                                        ' The product code.
                                        .Code = SQL.ReadString("ProductCode")
                                        ' Built the same way as in the CatalogItems branch, with
                                        ' the parent's VAT rate.
                                        .Price = New Prices.Product.Price(SQL.ReadInt32("IDProduct"), Options.IDCurrencyCustomer, SQL.ReadDouble("EndPriceBaseCurrency"), SQL.ReadDouble("EndPrice"), SQL.ReadDouble("PriceBaseCurrency"), SQL.ReadDouble("Price"), SQL.ReadDouble("Discount"), SQL.ReadDouble("VATRate"), Options.ExRate.exRate)
                                        ' -1 when there is no supplier.
                                        .IDSupplier = SQL.ReadInt32("IDSupplier", -1)
                                        ' The short supplier name, without description or return
                                        ' note.
                                        .SupplierShort = SQL.ReadString("SupplierShort")
                                    End With
                                End If
                        End Select
                    End While
                End Using
            Catch ex As Exception
                ' Rethrows with the original stack trace.
                Throw
            End Try
        End Sub


        ''' <summary>
        ''' Fills per-warehouse stock of each product from stock cards, limited to the customer's
        ''' relevant warehouses, then ensures a main warehouse entry exists.
        ''' </summary>
        Private Sub GetProductAvailabilityInternal(ByVal IDsProducts As SortedList(Of Integer, Integer))

            ' Errors are rethrown unchanged.
            Try
                Using SQL As New SQLCommand
                    ' Product IDs are uploaded with their parent item IDs, as in the other product
                    ' loaders.
                    With SQL.Bulk.Add("IDsProducts", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        .Columns.Add("IDCatalogItem", GetType(Integer))
                        For Each IDProduct In IDsProducts.Keys
                            With .Rows.Add()
                                .Item("ID") = IDProduct
                                ' The parent item ID for the row.
                                .Item("IDCatalogItem") = IDsProducts(IDProduct)
                            End With
                        Next
                        ' Committed before the query refers to #IDsProducts.
                        .Commit()
                    End With

                    ' A second bulk table holds the warehouse IDs that the stock-card join is
                    ' limited to.
                    With SQL.Bulk.Add("Warehouses", "ID")
                        .Columns.Add("ID", GetType(Integer))
                        ' Walks every warehouse assigned in Options.
                        For Each Warehouse As Partners.Customer.AssignedWarehousesItem In Options.Warehouses.Values
                            ' A warehouse is queried when it is main, enabled or visible, and only
                            ' when its ID is positive.
                            If (Warehouse.IsMain Or Warehouse.Enabled Or Warehouse.Visible) And Warehouse.ID > 0 Then
                                ' Each selected warehouse gets one row.
                                With .Rows.Add()
                                    .Item("ID") = Warehouse.ID
                                End With
                            End If
                        Next
                        ' An empty warehouse table returns no stock rows, so only the main
                        ' warehouse entry added below appears.
                        .Commit()
                    End With

                    Dim SQLQuery As New Database.Query
                    With SQLQuery
                        ' The product ID routes rows in a Products list.
                        .Append("Select      Products.ID as IDProduct, ")
                        ' The parent item ID routes rows in a CatalogItems list.
                        .Append("            Products.IDCatalogItem, ")
                        ' Available quantity is FIFO stock minus reservations and can go negative.
                        ' For example, 5 in stock with 7 reserved gives -2, which becomes 0 when
                        ' NegativeAsZero is set.
                        .Append("            isnull(WhsCards.MJ_FIFO, 0.00) - isnull(WhsCards.MJ_Rezervace, 0.00) as Qty, ")
                        ' The warehouse ID keys AvailabilityInternal.
                        .Append("            WhsCards.ID_Sklad                                   as IDWarehouse,  ")
                        ' Number and name are joined with a hyphen. The result is NULL when the
                        ' warehouse row is missing.
                        .Append("            WarehouseInfo.Number + '-' + WarehouseInfo.Name     as Name, ")
                        ' E-shop name, empty when NULL.
                        .Append("            isnull(WarehouseInfo.NameEshop,'')                  as NameEshop, ")
                        ' The warehouse's branch, -1 when missing, later used to find
                        ' branch-to-branch deliveries.
                        .Append("            isnull(WarehouseInfo.ID_Stredisko,-1)               as IDBranch ")
                        ' The uploaded product table is read under its temporary table name.
                        .Append("FROM        #IDsProducts Products ")
                        .Append("            JOIN ")
                        ' Only stock cards in the uploaded warehouses are joined. Products without
                        ' cards return no rows.
                        .Append("            SKLAD_Karty WhsCards with (nolock) on WhsCards.ID_Produkt = Products.ID And WhsCards.ID_Sklad in (SELECT ID FROM #Warehouses) ")
                        .Append("            LEFT JOIN ")
                        ' LEFT JOIN keeps stock of a warehouse without an info row.
                        .Append("            PROVOZOVNY_CIS_Sklady WarehouseInfo with (nolock) on WhsCards.ID_Sklad = WarehouseInfo.ID  ")
                    End With
                    ' Runs the stock query.
                    SQL.CommandText = SQLQuery.Text
                    While SQL.Read
                        ' ListType decides the lookup key for each row.
                        Select Case ListType
                            Case CatalogListTypes.CatalogItems
                                ' -1 when the parent ID is missing.
                                Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                                ' Products of items not in the list are dropped.
                                If ContainsKey(IDCatalogItem) Then
                                    Dim CatalogueItem As CatalogItemBase = Me.Item(IDCatalogItem)
                                    ' Only goods items hold products.
                                    If CatalogueItem.Type = CatalogItemTypes.Goods Then
                                        With DirectCast(CatalogueItem, CatalogItem)
                                            ' -1 when the product ID is missing.
                                            Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                                            ' Creates the product when the list did not have it
                                            ' yet.
                                            If Not .Products.ContainsKey(IDProduct) Then .Products.Add(IDProduct, New CatalogItemProduct(IDProduct))
                                            With .Products(IDProduct)
                                                ' -1 when the warehouse ID is missing.
                                                Dim IDWarehouse As Integer = SQL.ReadInt32("IDWarehouse", -1)
                                                ' The quantity is already FIFO stock minus
                                                ' reservations.
                                                Dim Qty As Double = SQL.ReadDouble("Qty")
                                                ' With NegativeAsZero, a negative row counts as 0
                                                ' before summing.
                                                If Options.NegativeAsZero AndAlso Qty < 0 Then Qty = 0
                                                ' A warehouse can have several stock-card rows for
                                                ' one product. Their quantities are summed, while
                                                ' the names and branch come from the first row.
                                                If Not .AvailabilityInternal.ContainsKey(IDWarehouse) Then
                                                    ' The name, e-shop name and branch are taken only
                                                    ' from the first row of a warehouse.
                                                    Dim NameInternal As String = SQL.ReadString("Name")
                                                    Dim NameEshop As String = SQL.ReadString("NameEshop")
                                                    Dim IDBranch As Integer = SQL.ReadInt32("IDBranch", -1)
                                                    ' The warehouse configuration from Options goes with
                                                    ' the entry. DeliveryTimesCalculate reads its IsMain
                                                    ' flag.
                                                    Dim WhsAvb As New CatalogItemAvailabilityInternal(IDWarehouse, IDBranch, NameInternal, NameEshop, Qty, Options.Warehouses.Item(IDWarehouse))
                                                    ' Keyed by warehouse ID, so the next row of the same
                                                    ' warehouse takes the summing branch.
                                                    .AvailabilityInternal.Add(IDWarehouse, WhsAvb)
                                                Else
                                                    With .AvailabilityInternal(IDWarehouse)
                                                        ' For example, two cards of 3 and -1 sum to 2, or to
                                                        ' 3 with NegativeAsZero.
                                                        .Qty += Qty
                                                    End With
                                                End If
                                            End With
                                        End With
                                    End If
                                End If
                            ' In a Products list the row is routed by the product ID.
                            Case CatalogListTypes.Products
                                ' -1 when the ID is missing.
                                Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                                ' Products not in the list are skipped.
                                If ContainsKey(IDProduct) Then
                                    ' The cast relies on Products lists holding CatalogItemProduct
                                    ' entries only.
                                    With DirectCast(Me.Item(IDProduct), CatalogItemProduct)
                                        Dim IDWarehouse As Integer = SQL.ReadInt32("IDWarehouse", -1)
                                        Dim Qty As Double = SQL.ReadDouble("Qty")
                                        ' The same NegativeAsZero rule as above.
                                        If Options.NegativeAsZero AndAlso Qty < 0 Then Qty = 0
                                        ' The first row of a warehouse creates the entry, and
                                        ' later rows add to it.
                                        If Not .AvailabilityInternal.ContainsKey(IDWarehouse) Then
                                            Dim NameInternal As String = SQL.ReadString("Name")
                                            Dim NameEshop As String = SQL.ReadString("NameEshop")
                                            Dim IDBranch As Integer = SQL.ReadInt32("IDBranch", -1)
                                            ' Built with the warehouse configuration from Options,
                                            ' as in the CatalogItems branch.
                                            Dim WhsAvb As New CatalogItemAvailabilityInternal(IDWarehouse, IDBranch, NameInternal, NameEshop, Qty, Options.Warehouses.Item(IDWarehouse))
                                            .AvailabilityInternal.Add(IDWarehouse, WhsAvb)
                                        Else
                                            With .AvailabilityInternal(IDWarehouse)
                                                ' Later rows of the same warehouse only add their
                                                ' quantity.
                                                .Qty += Qty
                                            End With
                                        End If
                                    End With
                                End If
                        End Select
                    End While

                    ' FAKE availability for mainwhs
                    Dim IDMainWarehouse As Integer = Options.Warehouses.IDMainWhs
                    ' Skipped when no main warehouse is configured, so such lists get no zero
                    ' entry.
                    If IDMainWarehouse > 0 Then
                        ' Branch and names come from Company.Warehouse, not from the stock query,
                        ' because the main warehouse may have had no rows.
                        Dim IDBranch As Integer = Company.Warehouse.IDStredisko(IDMainWarehouse)
                        Dim NameInternal As String = Company.Warehouse.Name(IDMainWarehouse, True)
                        Dim NameEshop As String = Company.Warehouse.NameToShow(IDMainWarehouse)
                        Select Case ListType
                            Case CatalogListTypes.CatalogItems
                                ' Walks every listed item, including products no stock row
                                ' touched.
                                For Each Item As CatalogItemBase In Me.Values
                                    ' Only goods items have products.
                                    If Item.Type = CatalogItemTypes.Goods Then
                                        Dim GoodsItem As CatalogItem = CType(Item, CatalogItem)
                                        ' Every product of the item is checked.
                                        For Each _product In GoodsItem.Products.Values
                                            ' Only products without a main warehouse row get a
                                            ' zero entry. Because delivery times need a quantity
                                            ' above zero, these entries produce no delivery times.
                                            If Not _product.AvailabilityInternal.ContainsKey(IDMainWarehouse) Then _product.AvailabilityInternal.Add(Options.Warehouses.IDMainWhs, New CatalogItemAvailabilityInternal(IDMainWarehouse, IDBranch, NameInternal, NameEshop, 0, Options.Warehouses.Item(IDMainWarehouse)))
                                        Next
                                    End If
                                Next
                            Case CatalogListTypes.Products
                                ' In a Products list every value is a product.
                                For Each Item As CatalogItemBase In Me.Values
                                    ' CType of each value to CatalogItemProduct, as the Products
                                    ' loader created them.
                                    Dim Product As CatalogItemProduct = CType(Item, CatalogItemProduct)
                                    ' The same zero entry as in the CatalogItems branch.
                                    If Not Product.AvailabilityInternal.ContainsKey(IDMainWarehouse) Then Product.AvailabilityInternal.Add(Options.Warehouses.IDMainWhs, New CatalogItemAvailabilityInternal(IDMainWarehouse, IDBranch, NameInternal, NameEshop, 0, Options.Warehouses.Item(IDMainWarehouse)))
                                Next

                        End Select
                    End If

                End Using
            Catch ex As Exception
                ' Rethrows with the original stack trace.
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Sets each product's supplier code from the supplier cross-reference of its parent item
        ''' and its own supplier.
        ''' </summary>
        Private Sub GetProductsSupplierDetails(ByVal IDsProducts As SortedList(Of Integer, Integer))
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' Product IDs are uploaded with their parent item IDs.
                With SQL.Bulk.Add("IDsProducts", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    .Columns.Add("IDCatalogItem", GetType(Integer))
                    For Each IDProduct In IDsProducts.Keys
                        With .Rows.Add()
                            .Item("ID") = IDProduct
                            ' The parent ID is needed because cross-references are stored per
                            ' catalog item.
                            .Item("IDCatalogItem") = IDsProducts(IDProduct)
                        End With
                    Next
                    ' Committed before the query refers to #IDsProducts.
                    .Commit()
                End With

                Dim SQLQuery As New Database.Query
                With SQLQuery
                    ' Parent item ID, used to route rows in CatalogItems lists.
                    .Append("Select          IDs.IDCatalogItem                       as IDCatalogItem, ")
                    .Append("                IDs.ID                                  as IDProduct, ")
                    ' An empty string when no cross-reference matched.
                    .Append("                isnull(SupplierCross.Cizi_Kod, '')      as SupplierCode, ")
                    ' Is_True marks the authoritative code, 0 when missing.
                    .Append("                isnull(SupplierCross.Is_True,0)         as PrefferedCode")
                    ' The uploaded product table under its temporary name.
                    .Append("FROM            #IDsProducts IDs ")
                    .Append("                JOIN ")
                    ' Inner join to the product row for its ID_Dodavatel.
                    .Append("                SKLAD_Produkty Products with (nolock) ON Products.ID=IDs.ID ")
                    .Append("                LEFT JOIN ")
                    ' The supplier cross-reference is matched on the parent catalog item and on
                    ' the product's own supplier, so a code stored for another supplier of the
                    ' same item is not picked up.
                    .Append("                SYSTEM_Kontakty_Cross SupplierCross with (nolock) ON SupplierCross.ID_Produkt=IDs.IDCatalogItem And SupplierCross.ID_Kontakt=Products.ID_Dodavatel ")
                End With

                ' Runs the cross-reference query.
                SQL.CommandText = SQLQuery.Text
                While SQL.Read
                    ' ListType decides the lookup key for each row.
                    Select Case ListType
                        Case CatalogListTypes.CatalogItems
                            ' -1 when the parent ID is missing.
                            Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                            ' Products of items not in the list are dropped.
                            If ContainsKey(IDCatalogItem) Then
                                Dim CatalogueItem As CatalogItemBase = Me.Item(IDCatalogItem)
                                ' Only goods items hold products.
                                If CatalogueItem.Type = CatalogItemTypes.Goods Then
                                    With DirectCast(CatalogueItem, CatalogItem)
                                        ' -1 when the product ID is missing.
                                        Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                                        ' Unlike the price and stock loaders, this one never
                                        ' creates a product that is absent.
                                        If .Products.ContainsKey(IDProduct) Then
                                            With .Products(IDProduct)
                                                ' Reads the Is_True flag of the row.
                                                Dim AuthoritySupplierCode As Boolean = SQL.ReadBoolean("PrefferedCode")
                                                ' Several cross-reference rows can exist per
                                                ' product. The first non-empty code is kept, and a
                                                ' row flagged Is_True always overwrites. Example:
                                                ' rows "A" (not flagged) then "B" (flagged) give
                                                ' "B"; rows "B" (flagged) then "A" (not flagged)
                                                ' also give "B", because "A" neither finds an empty
                                                ' code nor is flagged.
                                                If .SupplierCode.Length = 0 Or AuthoritySupplierCode Then .SupplierCode = SQL.ReadString("SupplierCode")
                                            End With

                                        End If
                                    End With
                                End If
                            End If
                        Case CatalogListTypes.Products
                            ' In a Products list the row is routed by the product ID.
                            Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                            ' Products not in the list are skipped.
                            If ContainsKey(IDProduct) Then
                                With DirectCast(Me.Item(IDProduct), CatalogItemProduct)
                                    ' The same authority flag as in the CatalogItems branch.
                                    Dim AuthoritySupplierCode As Boolean = SQL.ReadBoolean("PrefferedCode")
                                    ' The same first-non-empty-or-flagged rule as the CatalogItems
                                    ' branch.
                                    If .SupplierCode.Length = 0 Or AuthoritySupplierCode Then .SupplierCode = SQL.ReadString("SupplierCode")
                                End With
                            End If
                    End Select
                End While
            End Using
        End Sub
        ''' <summary>
        ''' Loads stock held in supplier warehouses, filtered by the allowed status of each supplier
        ''' warehouse in Options.
        ''' </summary>
        Private Sub GetProductAvailabilitySupplier(ByVal IDsProducts As SortedList(Of Integer, Integer))
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' Product IDs are uploaded with their parent item IDs.
                With SQL.Bulk.Add("IDsProducts", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    .Columns.Add("IDCatalogItem", GetType(Integer))
                    For Each IDProduct In IDsProducts.Keys
                        With .Rows.Add()
                            .Item("ID") = IDProduct
                            .Item("IDCatalogItem") = IDsProducts(IDProduct)
                        End With
                    Next
                    ' Committed before the query refers to #IDsProducts.
                    .Commit()
                End With

                SQLBuilder = ""
                ' One row per product and supplier warehouse.
                SQLBuilder += vbNewLine & "SELECT   IDs.ID							as IDProduct "
                SQLBuilder += vbNewLine & "		,IDs.IDCatalogItem				as IDCatalogItem "
                SQLBuilder += vbNewLine & "		,SupplierWarehouse.ID_Partner   as IDSupplier "
                ' Supplier stock quantity, with no reservation adjustment.
                SQLBuilder += vbNewLine & "		,SupplierWarehouse.MJ_Skladem	as Qty "
                SQLBuilder += vbNewLine & "		,SupplierWarehouse.IDPobocka	as IDWarehouse "
                ' Warehouse description, stored with the entry.
                SQLBuilder += vbNewLine & "		,SupplierWarehouse.Pobocka		as Warehouse "
                SQLBuilder += vbNewLine & "FROM	#IDsProducts IDs "
                SQLBuilder += vbNewLine & "		JOIN "
                ' Inner join, so products without supplier stock return no rows.
                SQLBuilder += vbNewLine & "		SYSTEM_Kontakty_Dodavatele_StavSkladu SupplierWarehouse with (nolock) ON SupplierWarehouse.ID_Produkt = IDs.ID  "

                ' Runs the supplier stock query.
                SQL.CommandText = SQLBuilder
                While SQL.Read
                    ' -1 when the product ID is missing.
                    Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                    ' -1 when the parent ID is missing.
                    Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                    ' The supplier ID is the first half of the status lookup.
                    Dim IDSupplier As Integer = SQL.ReadInt32("IDSupplier", -1)
                    ' -1 when the warehouse ID is missing.
                    Dim IDWarehouse As Integer = SQL.ReadInt32("IDWarehouse", -1)
                    ' A warehouse ID of 0 and a missing one are both turned into -1, so they share
                    ' one key in AvailabilitySupplier and in the status lookup.
                    If IDWarehouse = 0 Then IDWarehouse = -1
                    ' The warehouse description of the row.
                    Dim WarehouseDesc As String = SQL.ReadString("Warehouse")
                    ' Only quantities above 0 later lead to delivery times.
                    Dim Qty As Double = SQL.ReadDouble("Qty")

                    ' Only stock from supplier warehouses with Allowed status is added. Denied and
                    ' Merged rows are dropped without any entry.
                    Select Case Options.WarehousesExternal.GetStatus(IDSupplier, IDWarehouse)
                        ' Only this case stores anything.
                        Case Partners.Supplier.SupplierWarehouseStatus.Allowed
                            ' ListType decides the lookup key.
                            Select Case ListType
                                Case CatalogListTypes.CatalogItems
                                    ' Products of items not in the list, or of non-goods items,
                                    ' are dropped.
                                    If ContainsKey(IDCatalogItem) AndAlso Me.Item(IDCatalogItem).Type = CatalogItemTypes.Goods Then
                                        With DirectCast(Me.Item(IDCatalogItem), CatalogItem)
                                            ' Products absent from the item are not created here.
                                            If .Products.ContainsKey(IDProduct) Then
                                                With .Products(IDProduct)
                                                    ' Supplier stock is keyed by warehouse ID only. A
                                                    ' later row with the same warehouse ID is ignored,
                                                    ' even when it comes from another supplier.
                                                    If Not .AvailabilitySupplier.ContainsKey(IDWarehouse) Then
                                                        ' The entry keeps the supplier ID, which
                                                        ' DeliveryTimesCalculate uses to find supplier
                                                        ' deliveries.
                                                        Dim WhsAvb As New CatalogItemAvailabilitySupplier(IDSupplier, IDWarehouse, WarehouseDesc, Qty)
                                                        ' Keyed by the warehouse ID stored in the new entry.
                                                        .AvailabilitySupplier.Add(WhsAvb.IDWarehouse, WhsAvb)
                                                    End If
                                                End With
                                            End If
                                        End With
                                    End If
                                ' In a Products list the row is routed by the product ID.
                                Case CatalogListTypes.Products
                                    ' Products not in the list are skipped.
                                    If ContainsKey(IDProduct) Then
                                        With DirectCast(Me.Item(IDProduct), CatalogItemProduct)
                                            ' The same first-row-wins rule per warehouse ID.
                                            If Not .AvailabilitySupplier.ContainsKey(IDWarehouse) Then
                                                Dim WhsAvb As New CatalogItemAvailabilitySupplier(IDSupplier, IDWarehouse, WarehouseDesc, Qty)
                                                ' Added under the entry's warehouse ID.
                                                .AvailabilitySupplier.Add(WhsAvb.IDWarehouse, WhsAvb)
                                            End If
                                        End With
                                    End If
                            End Select

                        ' Denied supplier warehouses add nothing.
                        Case Partners.Supplier.SupplierWarehouseStatus.Denied
                        ' Merged supplier warehouses also add nothing here.
                        Case Partners.Supplier.SupplierWarehouseStatus.Merged

                    End Select
                End While
            End Using
        End Sub

        ''' <summary>
        ''' Attaches deposits and surcharges to products, combining each product's own links with
        ''' those inherited from its parent catalog item.
        ''' </summary>
        Private Sub GetProductDeposits(ByVal IDsProducts As SortedList(Of Integer, Integer))
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""

                ' Decides whether a catalog item's surcharges are added only when its products
                ' have none; see the conditional block below.
                Dim WayOfAddingChainedItems As WaysOfAddingChainedItems = Config.Configuration(Of Config.Global.Products.General).O.WayOfAddingChainedItems
                ' Declared at method level. The upload loop and the read loop below both reuse
                ' this variable.
                Dim IDProduct As Integer

                ' Product IDs are uploaded with their parent item IDs.
                With SQL.Bulk.Add("IDsProducts", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    .Columns.Add("IDCatalogItem", GetType(Integer))
                    ' For Each over an existing variable assigns each key to it, leaving the last
                    ' key in it after the loop.
                    For Each IDProduct In IDsProducts.Keys
                        With .Rows.Add()
                            .Item("ID") = IDProduct
                            .Item("IDCatalogItem") = IDsProducts(IDProduct)
                        End With
                    Next
                    ' Committed before the query refers to #IDsProducts.
                    .Commit()
                End With

                ' The whole batch of statements is built into one command text.
                SQLBuilder = ""
                ' Surcharges with ID_StatPrijemce -1 apply to every destination country; the
                ' others apply only to the customer's country.
                SQLBuilder += vbNewLine & "DECLARE     @IDDestinationCountry int = " & CStr(Options.IDCustomerCountry)
                ' The table variable collects both kinds of surcharges before the final select
                ' joins names and VAT.
                SQLBuilder += vbNewLine & "DECLARE     @Surcharges table (ID int, IDProduct int, IDCatalogItem int, IDDepositCatalogItem int, DepositType int, Price decimal (18,2), Qty decimal (18,2), IsGroupItem int) "
                ' The first insert holds the product's own surcharges.
                SQLBuilder += vbNewLine & "INSERT INTO @Surcharges (ID, IDProduct, IDCatalogItem, IDDepositCatalogItem, DepositType, Price ,Qty, IsGroupItem) "

                ' The surcharge row ID becomes the deposit's ID.
                SQLBuilder += vbNewLine & "SELECT      Priplatky.ID                    as ID, "
                SQLBuilder += vbNewLine & "            IDs.ID                          as IDProdukt, "
                SQLBuilder += vbNewLine & "            IDs.IDCatalogItem               as IDCatalogItem, "
                ' The linked item whose code, brand and name describe the deposit.
                SQLBuilder += vbNewLine & "            Priplatky.ID_Produkt_Vazany     as IDDepositCatalogItem ,"
                ' The surcharge type, later read as CatalogItemDepositType.
                SQLBuilder += vbNewLine & "            Priplatky.ID_Typ                as DepositType ,  "
                ' For type 0, or when the type is missing, a zero or missing surcharge price is
                ' replaced by the linked item's price row with ID_Hladina 0 and ID_Area -1. Other
                ' types always use the stored price.
                SQLBuilder += vbNewLine & "            CASE WHEN isnull(ID_Typ,0)=0 THEN   "
                ' Only a zero or NULL price is replaced, and only for type 0.
                SQLBuilder += vbNewLine & "                CASE WHEN isnull(Priplatky.Cena,0.00) = 0 THEN  "
                ' TOP 1 takes a single price row when several match.
                SQLBuilder += vbNewLine & "                    (SELECT top 1 Cena_Prodejni FROM SKLAD_Produkty_Ceny with (nolock) WHERE SKLAD_Produkty_Ceny.ID_Produkt=Priplatky.ID_Produkt_Vazany AND ID_Hladina=0 AND ID_Area=-1)  "
                SQLBuilder += vbNewLine & "                ELSE Priplatky.Cena END "
                SQLBuilder += vbNewLine & "            ELSE Priplatky.Cena  END,  "
                ' The quantity of the linked item per product.
                SQLBuilder += vbNewLine & "            Mnozstvi, "
                ' IsGroupItem is 0 for surcharges defined on the product itself and 1 for those
                ' inherited from its parent catalog item.
                SQLBuilder += vbNewLine & "            0 as IsGroupItem "
                ' The uploaded product table.
                SQLBuilder += vbNewLine & "FROM        #IDsProducts IDs "
                SQLBuilder += vbNewLine & "			JOIN "
                ' Own surcharges are matched on the product ID.
                SQLBuilder += vbNewLine & "			SKLAD_Produkty_VazaneProdukty Priplatky  with (nolock) ON Priplatky.ID_Produkt = IDs.ID  "
                ' Keeps surcharges for every country (-1) or the customer's country.
                SQLBuilder += vbNewLine & "WHERE       ID_StatPrijemce in (-1, @IDDestinationCountry) "

                ' The second insert holds the surcharges inherited from the parent catalog item.
                SQLBuilder += vbNewLine & "INSERT INTO @Surcharges (ID, IDProduct, IDCatalogItem, IDDepositCatalogItem, DepositType, Price ,Qty, IsGroupItem) "

                ' Same columns as the first insert.
                SQLBuilder += vbNewLine & "SELECT      Priplatky.ID                    as ID, "
                SQLBuilder += vbNewLine & "            IDs.ID                          as IDProduct, "
                SQLBuilder += vbNewLine & "            IDs.IDCatalogItem               as IDCatalogItem, "
                SQLBuilder += vbNewLine & "            Priplatky.ID_Produkt_Vazany     as IDDepositCatalogItem, "
                SQLBuilder += vbNewLine & "            Priplatky.ID_Typ                as DepositType ,  "
                ' The same price fallback rule for type 0.
                SQLBuilder += vbNewLine & "            CASE WHEN isnull(Priplatky.ID_Typ,0) = 0 THEN   "
                SQLBuilder += vbNewLine & "                CASE WHEN isnull(Priplatky.Cena,0.00) = 0 THEN  "
                SQLBuilder += vbNewLine & "                    (SELECT top 1 Cena_Prodejni FROM SKLAD_Produkty_Ceny with (nolock) WHERE SKLAD_Produkty_Ceny.ID_Produkt=Priplatky.ID_Produkt_Vazany AND ID_Hladina=0 AND ID_Area=-1)  "
                SQLBuilder += vbNewLine & "                ELSE Priplatky.Cena END "
                SQLBuilder += vbNewLine & "            ELSE Priplatky.Cena  END,  "
                SQLBuilder += vbNewLine & "            Mnozstvi,  "
                ' Marked 1, the inherited kind.
                SQLBuilder += vbNewLine & "            1 as IsGroupItem "
                SQLBuilder += vbNewLine & "FROM        #IDsProducts IDs "
                SQLBuilder += vbNewLine & "		    JOIN "
                ' Joined to the product row to reach its ID_Parent.
                SQLBuilder += vbNewLine & "			SKLAD_Produkty  Skupiny with (nolock) On Skupiny.ID = IDs.ID  "
                SQLBuilder += vbNewLine & "			JOIN  "
                ' Surcharges of the parent catalog item.
                SQLBuilder += vbNewLine & "			SKLAD_Produkty_VazaneProdukty Priplatky with (nolock) on Priplatky.ID_Produkt = Skupiny.ID_Parent  "
                ' The same country rule as for own surcharges.
                SQLBuilder += vbNewLine & "WHERE       ID_StatPrijemce in (-1, @IDDestinationCountry) "
                ' A parent-level surcharge is skipped when the same product already links that item.
                SQLBuilder += vbNewLine & "            and ID_Produkt_Vazany not in (SELECT S.IDDepositCatalogItem from @Surcharges S where S.IDProduct = IDs.ID) "
                ' In this mode the parent-level surcharges are added only to products without their own.
                If WayOfAddingChainedItems = WaysOfAddingChainedItems.CatalogItemIfNotCatalogSubItem Then SQLBuilder += vbNewLine & "            and not exists(SELECT * from @Surcharges S where S.IDProduct = IDs.ID) "


                ' A blank line separates the inserts from the final select.
                SQLBuilder += vbNewLine
                ' The final select reads the combined table.
                SQLBuilder += vbNewLine & "SELECT      Deposits.ID, "
                SQLBuilder += vbNewLine & "            Deposits.IDProduct, "
                SQLBuilder += vbNewLine & "            Deposits.IDCatalogItem, "
                SQLBuilder += vbNewLine & "            Deposits.IDDepositCatalogItem, "
                SQLBuilder += vbNewLine & "            Deposits.DepositType, "
                SQLBuilder += vbNewLine & "            Deposits.Price , "
                SQLBuilder += vbNewLine & "            Deposits.Qty, "
                ' IsGroupItem is selected but not stored on the deposit.
                SQLBuilder += vbNewLine & "            IsGroupItem, "
                ' Code of the linked item.
                SQLBuilder += vbNewLine & "            CatalogItemsDeposit.Kod_Zbozi as Code, "
                SQLBuilder += vbNewLine & "            CatalogItemsDeposit.TecDOC_BrandName as Brand, "
                ' The name rule by type 2 matches the one in GetCatalogItemGeneral.
                SQLBuilder += vbNewLine & "			CASE WHEN CatalogItemsDeposit.ID_Typ = 2 THEN "
                SQLBuilder += vbNewLine & "                " & Culture.Translation.SQLTranslator.TSQLDynamic("CatalogItemsDeposit.Nazev_2", Me.Options.Language) & "  "
                SQLBuilder += vbNewLine & "			ELSE "
                SQLBuilder += vbNewLine & "                " & Culture.Translation.SQLTranslator.TSQLDynamic("DepositNames.Nazev", Me.Options.Language) & "  "
                SQLBuilder += vbNewLine & "			 END		as DepositItemName, "
                ' The VAT rate is the owning catalog item's rate, not the deposit item's.
                SQLBuilder += vbNewLine & "		     CONVERT(decimal(19,2),isnull(VATRateVirtualTable.Value, " & Config.Configuration(Of Config.Global.Products.General).O.KartaProduktuDPHSazba.ToSQLFormat & "))			VATRate "

                ' Each collected surcharge gives one row.
                SQLBuilder += vbNewLine & "FROM         @Surcharges Deposits "
                ' The owning catalog item supplies the VAT rate ID.
                SQLBuilder += vbNewLine & "             LEFT JOIN SKLAD_Produkty CatalogItems with (nolock) ON Deposits.IDCatalogItem = CatalogItems.ID "
                ' VAT is joined on the owning item's ID_SazbaDPH, with the configured default as
                ' fallback.
                SQLBuilder += vbNewLine & "	         LEFT JOIN	(" & Accounting.SQLVat.VATRateVirtualTable(Nothing) & ") VATRateVirtualTable ON VATRateVirtualTable.ID = CatalogItems.ID_SazbaDPH  "
                ' The linked item supplies code, brand and name.
                SQLBuilder += vbNewLine & "             LEFT JOIN SKLAD_Produkty CatalogItemsDeposit with (nolock) ON Deposits.IDDepositCatalogItem = CatalogItemsDeposit.ID "
                SQLBuilder += vbNewLine & "			 LEFT JOIN "
                ' Names are joined for linked items other than type 2.
                SQLBuilder += vbNewLine & "			 SKLAD_CIS_Nazvy DepositNames with (nolock) on CatalogItemsDeposit.ID_Nazev = DepositNames.ID "

                ' Runs all the statements in one round trip.
                SQL.CommandText = SQLBuilder
                ' Holds the row's parent ID for routing.
                Dim IDCatalogItem As Integer
                While SQL.Read
                    ' Overwrites the method-level variable on every row.
                    IDProduct = SQL.ReadInt32("IDProduct")
                    ' The parent ID of the row.
                    IDCatalogItem = SQL.ReadInt32("IDCatalogItem")

                    ' -1 when the type is missing, cast to the enum.
                    Dim DepositType As CatalogItemDepositType = SQL.ReadInt32("DepositType", -1)
                    ' The deposit takes its surcharge ID, linked item ID, code, brand, type,
                    ' quantity and name.
                    Dim deposit As New CatalogItemDeposit(SQL.ReadInt32("ID"), SQL.ReadInt32("IDDepositCatalogItem"), SQL.ReadString("Code"), SQL.ReadString("Brand"), DepositType, SQL.ReadDouble("Qty"), SQL.ReadString("DepositItemName"))
                    ' The price resolved in the insert, including the type-0 fallback.
                    Dim DepositPrice As Double = SQL.ReadDouble("Price")
                    ' The owning item's VAT rate.
                    Dim DepositVATRate As Double = SQL.ReadDouble("VATRate")
                    ' The Price is set before the deposit is attached.
                    With deposit
                        ' The deposit price is used as both the end price and the base price, with
                        ' no discount.
                        .Price = New Prices.Product.Price(IDProduct, Options.IDCurrencyCustomer, Options.ExRate, DepositPrice, DepositPrice, 0.0, DepositVATRate)
                    End With

                    ' ListType decides how the deposit is routed.
                    Select Case ListType
                        Case CatalogListTypes.CatalogItems
                            ' Deposits of items not in the list are dropped.
                            If ContainsKey(IDCatalogItem) Then
                                With DirectCast(Me.Item(IDCatalogItem), CatalogItem)
                                    ' A deposit is attached only to products already present under
                                    ' the item.
                                    If .Products.ContainsKey(IDProduct) Then .Products(IDProduct).Deposits.Add(deposit)
                                End With
                            End If
                        ' In a Products list the deposit goes straight to the product.
                        Case CatalogListTypes.Products
                            ' Products not in the list are skipped.
                            If ContainsKey(IDProduct) Then
                                With DirectCast(Me.Item(IDProduct), CatalogItemProduct)
                                    ' Appended with no duplicate check.
                                    .Deposits.Add(deposit)
                                End With
                            End If
                    End Select

                End While
            End Using
        End Sub

        ''' <summary>
        ''' Appends the two cashback values of each product from the bonus price table.
        ''' </summary>
        Private Sub GetProductCashbacks(ByVal IDsProducts As SortedList(Of Integer, Integer))
            Using SQL As New SQLCommand
                Dim SQLBuilder As String = ""
                ' Product IDs are uploaded with their parent item IDs.
                With SQL.Bulk.Add("IDsProducts", "ID")
                    .Columns.Add("ID", GetType(Integer))
                    .Columns.Add("IDCatalogItem", GetType(Integer))
                    For Each IDProduct In IDsProducts.Keys
                        With .Rows.Add()
                            .Item("ID") = IDProduct
                            .Item("IDCatalogItem") = IDsProducts(IDProduct)
                        End With
                    Next
                    ' Committed before the query refers to #IDsProducts.
                    .Commit()
                End With

                SQLBuilder = ""
                SQLBuilder += vbNewLine & "SELECT      IDs.ID                      as IDProduct, "
                SQLBuilder += vbNewLine & "            IDs.IDCatalogItem           as IDCatalogItem, "
                ' The first bonus is 0.00 when NULL.
                SQLBuilder += vbNewLine & "            isnull(Price_Bonus,0.00)    as Bonus1 , "
                ' The second bonus is 0.00 when NULL.
                SQLBuilder += vbNewLine & "            isnull(Price_Bonus2,0.00)   as Bonus2   "
                SQLBuilder += vbNewLine & "FROM		#IDsProducts  IDs "
                SQLBuilder += vbNewLine & "			JOIN "
                ' Inner join, so products without a bonus price row get no cashback.
                SQLBuilder += vbNewLine & "            Sklad_Produkty_Bonus_Price Bonus with (nolock) ON Bonus.ID_Produkt=IDs.ID "

                ' Runs the cashback query.
                SQL.CommandText = SQLBuilder
                While SQL.Read
                    ' -1 when the parent ID is missing.
                    Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                    ' Stays Nothing when the parent is not a list key.
                    Dim ListItem As CatalogItemBase = Nothing
                    ' Only set when the parent is listed, which is only possible in a CatalogItems
                    ' list.
                    If ContainsKey(IDCatalogItem) Then ListItem = Me.Item(IDCatalogItem)
                    Select Case ListType
                        Case CatalogListTypes.CatalogItems
                            ' Requires a listed goods parent.
                            If ListItem IsNot Nothing AndAlso ListItem.Type = CatalogItemTypes.Goods Then
                                ' -1 when the product ID is missing.
                                Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                                With DirectCast(ListItem, CatalogItem)
                                    ' Every cashback row is appended. Missing bonus values are 0.
                                    If .Products.ContainsKey(IDProduct) Then .Products(IDProduct).Cashbacks.Add(New CatalogItemCashback(SQL.ReadDouble("Bonus1"), SQL.ReadDouble("Bonus2")))
                                End With
                            End If
                        Case CatalogListTypes.Products
                            ' In a Products list the row is routed by the product ID.
                            Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                            ' Products not in the list are skipped.
                            If ContainsKey(IDProduct) Then
                                With DirectCast(Me.Item(IDProduct), CatalogItemProduct)
                                    ' Appended with no duplicate check.
                                    .Cashbacks.Add(New CatalogItemCashback(SQL.ReadDouble("Bonus1"), SQL.ReadDouble("Bonus2")))
                                End With
                            End If
                    End Select
                End While

            End Using
        End Sub

        ''' <summary>
        ''' Sets each product's bonus points from a profile, from system values or not at all,
        ''' depending on the customer's setting.
        ''' </summary>
        Private Sub GetBonusPoints(ByVal IDsProducts As SortedList(Of Integer, Integer))
            ' Start of the timing recorded in the Finally block.
            Dim time As Date = Date.Now
            Try
                ' The customer's setting chooses between the profile calculation, the system
                ' values and no bonus points.
                Select Case Partners.Customer.BonusPointsType(Me.Options.IDCustomer)
                    ' Profile mode computes points in memory from already loaded prices.
                    Case Partners.BonusPointsTypes.UseProfil
                        ' The profile ID configured for the customer.
                        Dim IDBonusPointsProfil As Integer = Partners.Customer.BonusPointsProfilID(Me.Options.IDCustomer)
                        ' A non-positive profile ID leaves all points untouched.
                        If IDBonusPointsProfil > 0 Then
                            ' Loads the bonus points profile.
                            Dim Profil As Marketing.Bonuses.BonusPointsProfile = Marketing.Bonuses.Points.Profile(IDBonusPointsProfil)
                            ' An invalid profile leaves all points untouched.
                            If Profil.isValid Then
                                ' Only CatalogItem entries are walked, so a Products list gets no
                                ' profile points.
                                For Each Item As CatalogItem In Me.ItemsOfType(Of CatalogItem)
                                    ' With brand selection on, only items whose BrandName is in
                                    ' the profile's list earn points.
                                    If Profil.SelectedBrands = True And Profil.SelectedBrandsList.Contains(Item.BrandName) = False Then Continue For

                                    ' Every product of the item is considered.
                                    For Each newitem As CatalogItemProduct In Item.Products.Values
                                        ' Trading margin in percent from the purchase price and
                                        ' the customer price, as MarginCalculator computes it.
                                        Dim Margin As Double = (New Prices.Margin.MarginCalculator(newitem.PurchasePrice, newitem.Price.CustomerPrice)).ValueInPercent(Prices.MarginCalculatorModes.TradingMargin)
                                        ' Products whose trading margin is below the profile
                                        ' minimum are skipped and keep their current BonusPoints.
                                        If Profil.MinimumProfit = True And Profil.MinimumProfitValue > Margin Then Continue For
                                        ' Points are the customer price divided by the value per
                                        ' point: a price of 260 with 50 per point gives 5.2
                                        ' points.
                                        newitem.BonusPoints = newitem.Price.CustomerPrice / Profil.ValuePerPoint
                                    Next
                                Next
                            End If
                        End If


                    ' System mode reads the bonus settings of the parent catalog items.
                    Case Partners.BonusPointsTypes.UseSystem
                        ' When the bonus system is disabled in configuration, nothing is set.
                        If Config.Configuration(Of Config.Global.BonusPoints.BonusPoints).O.BonusSystemEnabled Then
                            Using SQL As New SQLCommand
                                Dim SQLBuilder As String = ""
                                ' Product IDs are uploaded with their parent item IDs.
                                With SQL.Bulk.Add("IDsProducts", "ID")
                                    .Columns.Add("ID", GetType(Integer))
                                    .Columns.Add("IDCatalogItem", GetType(Integer))
                                    For Each IDProduct In IDsProducts.Keys
                                        With .Rows.Add()
                                            .Item("ID") = IDProduct
                                            .Item("IDCatalogItem") = IDsProducts(IDProduct)
                                        End With
                                    Next
                                    .Commit()
                                End With

                                SQLBuilder = ""
                                ' One row per product with its parent's bonus settings.
                                SQLBuilder += vbNewLine & "SELECT      IDs.ID                                      as IDProduct, "
                                SQLBuilder += vbNewLine & "            IDs.IDCatalogItem                           as IDCatalogItem, "
                                ' The individual bonus flag, 0 when NULL.
                                SQLBuilder += vbNewLine & "            isnull(CatalogItems.BonusSystem_Individual, 0)           as BonusEnabled, "
                                ' Points per sale, 0.00 when NULL.
                                SQLBuilder += vbNewLine & "            isnull(CatalogItems.BonusSystem_HodnotaFaktura, 0.00)    as BonusPoinsSell, "
                                SQLBuilder += vbNewLine & "            isnull(CatalogItems.BonusSystem_HodnotaDobropis, 0.00)   as BonusPoinsReturn, "
                                ' The top-bonus columns read the same source columns as the
                                ' individual ones.
                                SQLBuilder += vbNewLine & "            isnull(CatalogItems.BonusSystem_Individual, 0)           as TopBonusEnabled, "
                                SQLBuilder += vbNewLine & "            isnull(CatalogItems.BonusSystem_HodnotaFaktura, 0.00)    as TopBonusPoinsSell, "
                                SQLBuilder += vbNewLine & "            isnull(CatalogItems.BonusSystem_HodnotaDobropis, 0.00)   as TopBonusPoinsReturn "
                                SQLBuilder += vbNewLine & "FROM		#IDsProducts  IDs "
                                SQLBuilder += vbNewLine & "			JOIN "
                                ' Inner join to the product row.
                                SQLBuilder += vbNewLine & "            Sklad_Produkty CatalogSubitems with (nolock) ON CatalogSubitems.ID=IDs.ID "
                                SQLBuilder += vbNewLine & "			JOIN "
                                ' Bonus settings are read from the parent catalog item, not from
                                ' the product row.
                                SQLBuilder += vbNewLine & "            Sklad_Produkty CatalogItems with (nolock) ON CatalogItems.ID=IDs.IDCatalogItem "

                                ' Runs the bonus query.
                                SQL.CommandText = SQLBuilder
                                ' The global points per sale, used when neither item flag is set.
                                Dim BonusPoinstForSell As Double = Config.Configuration(Of Config.Global.BonusPoints.BonusPoints).O.PointValueForSell
                                While SQL.Read
                                    ' -1 when the parent ID is missing.
                                    Dim IDCatalogItem As Integer = SQL.ReadInt32("IDCatalogItem", -1)
                                    ' Stays Nothing when the parent is not listed.
                                    Dim ListItem As CatalogItemBase = Nothing
                                    ' Only a listed parent is looked up.
                                    If ContainsKey(IDCatalogItem) Then ListItem = Me.Item(IDCatalogItem)
                                    ' The individual bonus flag.
                                    Dim BonusEnabled As Boolean = SQL.ReadBoolean("BonusEnabled")
                                    ' The top-bonus flag.
                                    Dim TopBonusEnabled As Boolean = SQL.ReadBoolean("TopBonusEnabled")
                                    ' Read as a Boolean but not used below.
                                    Dim TopBonusPoinsForSell As Boolean = SQL.ReadBoolean("TopBonusPoinsSell")

                                    ' When neither flag is set and the global value is 0, the
                                    ' product is left untouched.
                                    If BonusEnabled = True Or TopBonusEnabled = True Or BonusPoinstForSell <> 0 Then
                                        ' ListType decides how the points are routed.
                                        Select Case ListType
                                            Case CatalogListTypes.CatalogItems
                                                ' Requires a listed goods parent.
                                                If ListItem IsNot Nothing AndAlso ListItem.Type = CatalogItemTypes.Goods Then
                                                    ' -1 when the product ID is missing.
                                                    Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                                                    With DirectCast(ListItem, CatalogItem)
                                                        ' Products absent from the item are skipped.
                                                        If .Products.ContainsKey(IDProduct) Then
                                                            ' Precedence: the item's own value, then the
                                                            ' top-bonus value, then the global points per sale.
                                                            If BonusEnabled = True Then
                                                                ' For example, an item flag with 3 points per sale
                                                                ' gives 3, whatever the global value.
                                                                .Products(IDProduct).BonusPoints = SQL.ReadDouble("BonusPoinsSell")
                                                            Else
                                                                If TopBonusEnabled = True Then
                                                                    .Products(IDProduct).BonusPoints = SQL.ReadDouble("TopBonusPoinsSell")
                                                                Else
                                                                    ' Without either flag, the global value is used, for
                                                                    ' example 1 point per sale.
                                                                    .Products(IDProduct).BonusPoints = BonusPoinstForSell
                                                                End If
                                                            End If
                                                        End If
                                                    End With
                                                End If
                                            ' In a Products list the row is routed by the product
                                            ' ID.
                                            Case CatalogListTypes.Products
                                                Dim IDProduct As Integer = SQL.ReadInt32("IDProduct", -1)
                                                ' Products not in the list are skipped.
                                                If ContainsKey(IDProduct) Then
                                                    With DirectCast(Me.Item(IDProduct), CatalogItemProduct)
                                                        If BonusEnabled = True Then
                                                            ' The same precedence as in the CatalogItems branch.
                                                            .BonusPoints = SQL.ReadDouble("BonusPoinsSell")
                                                        Else
                                                            If TopBonusEnabled = True Then
                                                                .BonusPoints = SQL.ReadDouble("TopBonusPoinsSell")
                                                            Else
                                                                ' The global points per sale.
                                                                .BonusPoints = BonusPoinstForSell
                                                            End If
                                                        End If
                                                    End With
                                                End If
                                        End Select
                                    End If
                                End While
                            End Using
                        End If


                    ' Disabled customers get no bonus points, and products keep their current
                    ' value.
                    Case Partners.BonusPointsTypes.Disabled

                End Select
            Catch ex As Exception
                Throw
            Finally
                ' The timing is recorded even when the calculation throws.
                AddProcessingTime(New TimeSpan(Date.Now.Ticks - time.Ticks), "GetBonusPoints")
            End Try
        End Sub

#End Region


        ''' <summary>
        ''' Settles the decision time, the customer's transports per weekday and the delivery and
        ''' opening helpers before the loaders run.
        ''' </summary>
        Private Sub DeliveryTimesPrepare()
            ' Start of the preparation timing.
            Dim time = Date.Now.Ticks
            Try
                ' The decision time is copied once so every stock line uses the same reference
                ' moment.
                DecisionTime = Options.DecisionTime

                ' Customer-specific transports are loaded only for a positive customer branch.
                If Options.IDCustomerBranch > 0 Then CustomerTransports = Partners.Customer.GetTransportList(Options.IDCustomerBranch) Else CustomerTransports = New Partners.Customer.CustomerTransports
                ' Without a customer branch or with no transports, the branch's default e-shop
                ' transport is used on all seven weekdays. The same list instance is shared by
                ' every day.
                If Options.IDCustomerBranch <= 0 Or CustomerTransports.Count = 0 Then
                    'Generic transport
                    Dim IDTransportEshop As Integer = Config.Configuration(Of Config.Global.Internet.EshopV9B2CSpecific).O(Options.IDBranch).DefaultTransportService
                    ' A single transport with the e-shop default ID, its name and 1 as the third
                    ' argument.
                    Dim Transport As New Partners.Customer.CustomerTransport(IDTransportEshop, Transportation.TransportService.Name(IDTransportEshop), 1)


                    ' A one-entry list keyed by the transport ID.
                    Dim TransportsList As New SortedList(Of Integer, Partners.Customer.CustomerTransport)
                    ' The transport ID is the key.
                    TransportsList.Add(Transport.ID, Transport)
                    With CustomerTransports
                        ' The same instance goes into each of the seven days that follow.
                        .Add(DayOfWeek.Monday, TransportsList)
                        .Add(DayOfWeek.Tuesday, TransportsList)
                        .Add(DayOfWeek.Wednesday, TransportsList)
                        .Add(DayOfWeek.Thursday, TransportsList)
                        .Add(DayOfWeek.Friday, TransportsList)
                        .Add(DayOfWeek.Saturday, TransportsList)
                        ' Sunday completes the week, so every DayOfWeek has an entry.
                        .Add(DayOfWeek.Sunday, TransportsList)
                    End With
                End If

                ' Created without arguments. The delivery candidates are asked for later per stock
                ' line.
                SupplierDelivery = New DeliveryTimes.SupplierDeliveryTimes
                ' Built after the transport list is settled, because it takes the transport IDs
                ' from it.
                TransportsDelivery = New DeliveryTimes.TransportDeliveryTimes(CustomerTransports.IDs)
                ' Opening times of the list's branch, used for all pickup times.
                BranchOpening = New DeliveryTimes.BranchOpeningTimes(Options.IDBranch)

            Catch ex As Exception
                ' Rethrows the caught exception to ProcessInternal.
                Throw ex
            Finally
                ' The timing is recorded even when preparation fails.
                AddProcessingTime(New TimeSpan(Date.Now.Ticks - time), "Delivery times preparation")
            End Try

        End Sub


        ''' <summary>
        ''' Turns loaded stock into order thresholds, pickup times and per-transport departures and
        ''' ETAs, and tracks the fastest ETA of each goods item.
        ''' </summary>
        Private Sub DeliveryTimesCalculate()
            ' Start of the calculation timing.
            Dim time = Date.Now.Ticks

            Try
                ' Walks every listed entry.
                For Each Item As CatalogItemBase In Me.Values
                    ' Reset for each entry and set only for goods.
                    Dim currentItem As CatalogItem = Nothing
                    ' Only goods catalog items get delivery times.
                    If Item.Type <> CatalogItemTypes.Goods Then Continue For
                    ' The cast follows from the Goods test above.
                    currentItem = CType(Item, CatalogItem)

                    ' The item's decision time comes straight from Options, the same value as the
                    ' DecisionTime field.
                    currentItem.DeliveryTimes.DecissionTime = Options.DecisionTime
                    ' Each product's internal and then supplier stock is processed.
                    For Each product As CatalogItemProduct In currentItem.Products.Values
                        ' Every internal warehouse entry, including the zero main warehouse entry.
                        For Each avbInt In product.AvailabilityInternal.Values

                            ' Each stock line records the decision time it was computed for.
                            avbInt.DecissionTime = DecisionTime
                            ' Stock in the main warehouse ships directly, so every transport
                            ' departs from the decision time. ETA is departure plus the transport
                            ' duration: a departure at 14:00 with a delivery time of 18 h 30 min
                            ' gives an ETA of 08:30 the next day.
                            If avbInt.Configuration.IsMain And avbInt.Qty > 0 Then


                                ' The default Date clears the threshold before it is recomputed
                                ' from the fastest departure.
                                avbInt.NearestOrderTreshold = New Date
                                ' Stock already in the main warehouse needs no supplier delivery.
                                avbInt.NearestSupplierDelivery = New Date
                                ' Pickup is possible from the decision time, subject to the branch
                                ' opening times.
                                avbInt.NearestPersonalPickup = BranchOpening.NearestPickup(DecisionTime)

                                ' One delivery entry per transport.
                                For Each Transport In TransportsDelivery
                                    Dim NewDelivery As New CatalogItemProductDeliveryTime
                                    With NewDelivery
                                        ' The nearest departure of this transport after the
                                        ' decision time.
                                        .DepartureTime = Transport.NearestDeparture(DecisionTime)
                                        ' Delivery hours and minutes are added separately.
                                        .ETA = .DepartureTime.AddHours(Transport.Delivery.Hours).AddMinutes(Transport.Delivery.Minutes)
                                        .IDTransport = Transport.ID
                                        .TransportName = Transport.Name
                                        .TransportVariantName = Transport.VariantName
                                    End With

                                    ' Every transport's delivery is kept, not just the fastest.
                                    avbInt.DeliveryTimes.Add(NewDelivery)
                                    ' SetFastestETA is offered every ETA and is given the whole
                                    ' item's stock lines.
                                    currentItem.DeliveryTimes.SetFastestETA(NewDelivery.ETA)
                                Next
                                ' The order threshold is the fastest departure plus
                                ' LocalWarehouseTransportTimeOffset minutes. With the offset at 0
                                ' it equals the departure.
                                If Not avbInt.FastestDeliveryTime Is Nothing Then avbInt.NearestOrderTreshold = avbInt.FastestDeliveryTime.DepartureTime.AddMinutes(LocalWarehouseTransportTimeOffset)

                            ElseIf Not avbInt.Configuration.IsMain And avbInt.Qty > 0 Then
                                ' Branch-to-branch candidates from the warehouse's branch to the
                                ' list's branch. For example, candidate thresholds of 10:00 and
                                ' then 09:00 leave 09:00.
                                For Each SupplierDeliveryTime In SupplierDelivery.GetPotentialDeliveryTimes(Options.IDBranch, avbInt.IDBranch, -1, DeliveryTimes.SupplierType.branch)
                                    ' Ticks = 0 marks a threshold not set yet, so the first
                                    ' candidate is always taken and later ones replace it only
                                    ' when they depart earlier.
                                    If avbInt.NearestOrderTreshold > SupplierDeliveryTime.NearestOrderTreshold(DecisionTime) Or avbInt.NearestOrderTreshold.Ticks = 0 Then
                                        ' A threshold earlier than the stored one replaces it.
                                        avbInt.NearestOrderTreshold = SupplierDeliveryTime.NearestOrderTreshold(DecisionTime)
                                        ' The supplier delivery is taken from the same candidate
                                        ' as the threshold.
                                        avbInt.NearestSupplierDelivery = SupplierDeliveryTime.NearestSupplierDelivery(DecisionTime)
                                        ' Pickup follows the arrival at the branch.
                                        avbInt.NearestPersonalPickup = BranchOpening.NearestPickup(avbInt.NearestSupplierDelivery)
                                    End If
                                Next

                                ' As for supplier stock, no departures without a branch delivery.
                                If avbInt.NearestSupplierDelivery.Ticks > 0 Then
                                    ' Departures are counted from the arrival of the stock at the
                                    ' branch.
                                    For Each Transport In TransportsDelivery
                                        Dim NewDelivery As New CatalogItemProductDeliveryTime
                                        With NewDelivery
                                            ' The nearest departure after the branch delivery.
                                            .DepartureTime = Transport.NearestDeparture(avbInt.NearestSupplierDelivery)
                                            ' ETA is the departure plus the transport duration.
                                            .ETA = .DepartureTime.AddHours(Transport.Delivery.Hours).AddMinutes(Transport.Delivery.Minutes)
                                            .IDTransport = Transport.ID
                                            .TransportName = Transport.Name
                                            .TransportVariantName = Transport.VariantName
                                        End With

                                        ' Every transport's delivery is kept.
                                        avbInt.DeliveryTimes.Add(NewDelivery)
                                        ' The item's fastest ETA also considers internal stock
                                        ' from other branches.
                                        currentItem.DeliveryTimes.SetFastestETA(NewDelivery.ETA)
                                    Next
                                End If
                            End If
                        Next
                        ' Supplier stock lines are processed after the internal ones.
                        For Each avbSup In product.AvailabilitySupplier.Values

                            ' The same decision time as the internal lines.
                            avbSup.DecissionTime = DecisionTime
                            ' Supplier stock of zero or less gets no delivery times.
                            If avbSup.Qty > 0 Then
                                ' Candidates for the line's supplier and warehouse, delivered to
                                ' the list's branch.
                                For Each SupplierDeliveryTime In SupplierDelivery.GetPotentialDeliveryTimes(Options.IDBranch, avbSup.IDSupplier, avbSup.IDWarehouse, DeliveryTimes.SupplierType.supplier)
                                    ' The earliest threshold wins, and a zero-tick threshold is
                                    ' always replaced.
                                    If avbSup.NearestOrderTreshold > SupplierDeliveryTime.NearestOrderTreshold(DecisionTime) Or avbSup.NearestOrderTreshold.Ticks = 0 Then
                                        ' The threshold from the winning candidate.
                                        avbSup.NearestOrderTreshold = SupplierDeliveryTime.NearestOrderTreshold(DecisionTime)
                                        ' The supplier delivery from the same candidate.
                                        avbSup.NearestSupplierDelivery = SupplierDeliveryTime.NearestSupplierDelivery(DecisionTime)
                                        ' Pickup follows the supplier delivery.
                                        avbSup.NearestPersonalPickup = BranchOpening.NearestPickup(avbSup.NearestSupplierDelivery)
                                    End If
                                Next

                                ' Transport times are only built when a supplier delivery was
                                ' found. The default DateTime has 0 ticks, and departures computed
                                ' from it would be meaningless.
                                If avbSup.NearestSupplierDelivery.Ticks > 0 Then
                                    ' One departure per transport after the supplier delivery.
                                    For Each Transport In TransportsDelivery
                                        Dim NewDelivery As New CatalogItemProductDeliveryTime
                                        With NewDelivery
                                            ' The nearest departure after the supplier delivery
                                            ' reaches the branch.
                                            .DepartureTime = Transport.NearestDeparture(avbSup.NearestSupplierDelivery)
                                            ' ETA is the departure plus the transport duration.
                                            .ETA = .DepartureTime.AddHours(Transport.Delivery.Hours).AddMinutes(Transport.Delivery.Minutes)
                                            .IDTransport = Transport.ID
                                            .TransportName = Transport.Name
                                            .TransportVariantName = Transport.VariantName
                                        End With
                                        ' Every transport's delivery is kept.
                                        avbSup.DeliveryTimes.Add(NewDelivery)
                                        ' Supplier ETAs also compete for the item's fastest ETA.
                                        currentItem.DeliveryTimes.SetFastestETA(NewDelivery.ETA)
                                    Next
                                End If

                            End If
                        Next
                    Next
                Next
            Catch ex As Exception
                ' Rethrows with the original stack trace.
                Throw
            Finally
                ' The timing is recorded even when the calculation throws.
                AddProcessingTime(New TimeSpan(Date.Now.Ticks - time), "Delivery times calculation")
            End Try
        End Sub

#End Region
    End Class

End Namespace
