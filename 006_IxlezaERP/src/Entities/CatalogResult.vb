' Holds one catalog search result: the product items, a per-manufacturer count list and the TecDoc
' filter tree, plus views derived from them on each read. Callers fill it through the
' constructors, Combine and the AddOtherBlankTecDocArticles overloads, enrich it with
' IncludeTecDocArticleIDs and AddTecDocDetails, and reshape it with Filter, Sort and
' DistinctQuality. Most of these reassign or reorder Items, so the order in which they are called
' decides which items survive and where they end up. SetPosition and the analytics setters then
' stamp the final order onto each item. Filter and Combine keep Manufacturers in step with Items.
Imports System.Runtime.Serialization
Imports Ixleza.ERP.Entities.TecDoc
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Data.TecDOC.Articles
Imports Ixleza.ElvaLia.VehiclesByCriteria

Namespace Entities

    ''' <summary>
    ''' Only members marked DataMember are serialized, so IsValid, IsLastPage, IsFiltrated,
    ''' PageItemsCountOffset and LoadPerformance are not carried across serialization.
    ''' </summary>
    <DataContract>
    Public Class CatalogResult

        ''' <summary>
        ''' _NA makes Sort leave the current order of Items unchanged before it promotes code
        ''' matches.
        ''' </summary>
        Enum Sorting
            _NA = -1
            [Default] = 0
            Code = 1
            Manufacturer = 2
            Name = 3
            OnStock = 4
            OnStockPriceAsc = 5
            PriceAsc = 6
            PriceDesc = 7
        End Enum

        Enum ViewModes
            _NA = -1
            Catalog = 0
            List = 1
            Tiles = 2
            CompareTiles = 3
        End Enum

        ''' <summary>
        ''' The initializer runs for both constructors, so a result is valid unless a caller clears
        ''' this.
        ''' </summary>
        Public Property IsValid As Boolean = True

        <DataMember>
        Public Property SortedBy As Sorting

        Public Property IsLastPage As Boolean

        Public Property IsFiltrated As Boolean

        <DataMember>
        Public Property OverlimitSearchItemsCount As Integer

        <DataMember>
        Public Property MaxItemsLimit As Integer

        <DataMember>
        Public Property AreThereHiddenGroups As Boolean

        Public Property IsDistinctQualityApplied As Boolean

        <DataMember>
        Public Property OriginalItemsCount As Integer

        Public Property PageItemsCountOffset As Integer

        ''' <summary>
        ''' Page size is fixed at 16 here; the result is whatever remains when fewer than 16 items
        ''' are left.
        ''' </summary>
        Public ReadOnly Property NextPageItemCount As Integer
            Get
                ' Example: offset 32 with 40 original items gives 48 > 40, so 40 - 32 = 8; offset
                ' 0 with 40 items gives 16.
                Return If(PageItemsCountOffset + 16 > OriginalItemsCount, OriginalItemsCount - PageItemsCountOffset, 16)
            End Get
        End Property

        <DataMember>
        Public Property Manufacturers As List(Of ProductsManufacturers)
        ''' <summary>
        ''' Builds a new list ordered by name on every read; Manufacturers itself keeps its order.
        ''' </summary>
        Public ReadOnly Property SortedManufacturers As List(Of ProductsManufacturers)
            Get
                Return Manufacturers.OrderBy(Function(x) x.Name).ToList()
            End Get
        End Property


        <DataMember>
        Public Property Items As List(Of CatalogItem)
        ''' <summary>
        ''' Flattens the SortedProductIDs of every item in the current item order, keeping
        ''' duplicates, so the result follows whatever Sort last did.
        ''' </summary>
        Public ReadOnly Property AllProductIDs As List(Of Integer)
            Get
                Dim output = New List(Of Integer)

                For Each item In Items
                    For Each sortedID In item.SortedProductIDs
                        output.Add(sortedID.ID)
                    Next
                Next

                Return output
            End Get
        End Property

        Public Property LoadPerformance As List(Of CatalogLoadPerformanceItem)
        ''' <summary>
        ''' Only GroupID -1 is excluded; the synthetic TecDoc items with GroupIDs of -2 and lower
        ''' are included.
        ''' </summary>
        Public ReadOnly Property ItemsWithGroupID As List(Of CatalogItem)
            Get
                Return Items.FindAll(Function(x) x.GroupID <> -1)
            End Get
        End Property

        ''' <summary>
        ''' The private field carries DataMember so the filters serialize although the public
        ''' property is read-only; it changes only in the parameterless constructor and
        ''' SetTecDocFilters.
        ''' </summary>
        <DataMember>
        Private _tecDocFilters As Filters
        Public ReadOnly Property TecDocFilters As Filters
            Get
                Return _tecDocFilters
            End Get
        End Property

        ''' <summary>
        ''' Recomputed on each read: one group per distinct pair of OE and manufacturer name, taken
        ''' from the first item with that pair, and its count is the number of items with a GroupID
        ''' other than -1 that share that item's Allstar ID.
        ''' </summary>
        Public ReadOnly Property AllstarOEGroups As Allstar.OEGroups
            Get
                Dim output = New Allstar.OEGroups

                For Each item In Items
                    If output.Items.Exists(Function(x) x.OE = item.AllstarItem.OE AndAlso x.ManufacturerName = item.AllstarItem.ManufacturerName) Then Continue For
                    output.Items.Add(New Allstar.OEGroupItem(item.AllstarItem.ID, item.GroupID, item.AllstarItem.OE, item.Name, item.AllstarItem.ManufacturerName, ItemsWithGroupID.FindAll(Function(x) x.AllstarItem.ID = item.AllstarItem.ID).Count))
                Next

                Return output
            End Get
        End Property

        ''' <summary>
        ''' MaxItemsLimit starts at -1, and every collection, including the TecDoc filters, is
        ''' created empty, so the list-based members can be read at once.
        ''' </summary>
        Public Sub New()
            SortedBy = Sorting.Default
            AreThereHiddenGroups = False
            IsFiltrated = False
            Manufacturers = New List(Of ProductsManufacturers)
            Items = New List(Of CatalogItem)
            LoadPerformance = New List(Of CatalogLoadPerformanceItem)
            _tecDocFilters = New Filters
            IsDistinctQualityApplied = False
            MaxItemsLimit = -1
        End Sub

        ''' <summary>
        ''' Only Manufacturers and Items are filled from the service result; LoadPerformance and the
        ''' TecDoc filters stay Nothing, and SortedBy keeps its zero value, Sorting.Default.
        ''' </summary>
        Public Sub New(catalogResult As WS.CatalogResult)
            Manufacturers = catalogResult.Manufacturers.Select(Function(x) New ProductsManufacturers(x.ID, x.Name, x.ProductsCount)).ToList()
            ' Each item is built with Nothing for two arguments, and the service's cross source is
            ' cast straight to the local CrossSources enum, so their numeric values must match.
            Items = catalogResult.Items.Select(Function(x) New CatalogItem(x.GroupID, x.GroupCode, x.ProductCode, x.Name, x.Manufacturer, x.ShortDescription, x.MinimumOrder, x.IsAction, x.IsNew, x.IsSale, Nothing, CType(x.CrossSource, CatalogItem.CrossSources), Nothing)).ToList()
        End Sub

#Region "Functions"


        ''' <summary>
        ''' Works in two phases: it orders Items by the key chain of the chosen mode, then, when a
        ''' search phrase is given, moves the items whose code matches it to the top. LINQ ordering
        ''' is stable, so items that tie on every key keep their earlier relative order.
        ''' </summary>
        Public Sub Sort(sortBy As Sorting, areDeliveryTimesEnabled As Boolean, searchedBy As String, preferProductsWithCodeStartingWithSearchedPhrase As Boolean,
                        groupPriorityTakePrecedenceOverDistributionStockStateInSorting As Boolean, areFlaggedProductsOnTop As Boolean)

            Select Case sortBy

                Case Sorting._NA

                ' Boolean keys sorted descending put True first. A missing DeliveryTimes counts as
                ' Integer.MaxValue hours and a missing Stocks counts as no stock, so items without
                ' data sink within their tie group.
                Case Sorting.Default
                    'default sorting
                    If areDeliveryTimesEnabled Then
                        'relative to delivery times
                        If areFlaggedProductsOnTop Then
                            'flagged - new, action, sale - on top
                            Items = Items _
                                .OrderByDescending(Function(x) x.IsNew Or x.IsAction Or x.IsSale) _
                                .ThenBy(Function(x) If(x.DeliveryTimes IsNot Nothing, x.DeliveryTimes.GetFastersHours, Integer.MaxValue)) _
                                .ThenByDescending(Function(x) x.GroupPriority) _
                                .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.DistributionAmount > 0, False)) _
                                .ThenByDescending(Function(x) x.Stocks IsNot Nothing) _
                                .ToList()
                        Else
                            'flagged - no - on top
                            Items = Items _
                                .OrderBy(Function(x) If(x.DeliveryTimes IsNot Nothing, x.DeliveryTimes.GetFastersHours, Integer.MaxValue)) _
                                .ThenByDescending(Function(x) x.GroupPriority) _
                                .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.DistributionAmount > 0, False)) _
                                .ThenByDescending(Function(x) x.Stocks IsNot Nothing) _
                                .ToList()
                        End If
                    Else
                        'not relative to delivery times
                        If groupPriorityTakePrecedenceOverDistributionStockStateInSorting Then

                            ' Main stock and other stocks come first; group priority is placed
                            ' before distribution stock, and this is the only point that separates
                            ' this branch from the one below.
                            If areFlaggedProductsOnTop Then
                                Items = Items _
                                    .OrderByDescending(Function(x) x.IsNew Or x.IsAction Or x.IsSale) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.MainStock.Amount > 0, False)) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.OtherStocksTotalAmount > 0, False)) _
                                    .ThenByDescending(Function(x) x.GroupPriority) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.DistributionAmount > 0, False)) _
                                    .ThenByDescending(Function(x) x.Stocks IsNot Nothing) _
                                    .ToList()
                            Else
                                Items = Items _
                                    .OrderByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.MainStock.Amount > 0, False)) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.OtherStocksTotalAmount > 0, False)) _
                                    .ThenByDescending(Function(x) x.GroupPriority) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.DistributionAmount > 0, False)) _
                                    .ThenByDescending(Function(x) x.Stocks IsNot Nothing) _
                                    .ToList()
                            End If
                        Else
                            ' Here distribution stock outranks group priority, the reverse of the
                            ' branch above.
                            If areFlaggedProductsOnTop Then
                                Items = Items _
                                    .OrderByDescending(Function(x) x.IsNew Or x.IsAction Or x.IsSale) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.MainStock.Amount > 0, False)) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.OtherStocksTotalAmount > 0, False)) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.DistributionAmount > 0, False)) _
                                    .ThenByDescending(Function(x) x.GroupPriority) _
                                    .ThenByDescending(Function(x) x.Stocks IsNot Nothing) _
                                    .ToList()
                            Else
                                Items = Items _
                                    .OrderByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.MainStock.Amount > 0, False)) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.OtherStocksTotalAmount > 0, False)) _
                                    .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.DistributionAmount > 0, False)) _
                                    .ThenByDescending(Function(x) x.GroupPriority) _
                                    .ThenByDescending(Function(x) x.Stocks IsNot Nothing) _
                                    .ToList()
                            End If

                        End If
                    End If
                Case Sorting.Code
                    Items = Items.OrderBy(Function(x) x.GroupCode).ToList()
                Case Sorting.Manufacturer
                    Items = Items.OrderBy(Function(x) x.Manufacturer).ToList()
                Case Sorting.Name
                    Items = Items.OrderBy(Function(x) x.Name).ToList()
                ' Sorts by the stock amounts themselves, not by whether they are above zero; items
                ' without Stocks get Double.MinValue and so come after every item that has stock
                ' data.
                Case Sorting.OnStock
                    Items = Items _
                        .OrderByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.MainStock.Amount, Double.MinValue)) _
                        .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.OtherStocksTotalAmount, Double.MinValue)) _
                        .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.DistributionAmount, Double.MinValue)) _
                        .ToList()
                ' Items in main stock come first, then those with the fastest delivery, then those
                ' with other or distribution stock, and finally the lowest per-piece purchase
                ' price; a missing price counts as Double.MaxValue.
                Case Sorting.OnStockPriceAsc
                    Items = Items _
                        .OrderByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.MainStock.Amount > 0, False)) _
                        .ThenBy(Function(x) If(x.DeliveryTimes IsNot Nothing, x.DeliveryTimes.GetFastersHours, Integer.MaxValue)) _
                        .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.OtherStocksTotalAmount > 0, False)) _
                        .ThenByDescending(Function(x) If(x.Stocks IsNot Nothing, x.Stocks.DistributionAmount > 0, False)) _
                        .ThenBy(Function(x) If(x.LowestPrice IsNot Nothing, x.LowestPrice.PerPiecePurchase, Double.MaxValue)) _
                        .ToList

                ' Items without a LowestPrice use Double.MaxValue, so they land at the end.
                Case Sorting.PriceAsc
                    'cheapest first
                    Items = Items.OrderBy(Function(x) If(x.LowestPrice IsNot Nothing, x.LowestPrice.PerPiecePurchase, Double.MaxValue)).ToList()

                ' Uses HighestPrice rather than LowestPrice; items without it use Double.MinValue
                ' and land at the end.
                Case Sorting.PriceDesc
                    'expensive first
                    Items = Items.OrderByDescending(Function(x) If(x.HighestPrice IsNot Nothing, x.HighestPrice.PerPiecePurchase, Double.MinValue)).ToList()
            End Select


            'set items starting with the code to start of the items

            If searchedBy <> "" Then

                ' Two match kinds are checked: the item's own GroupCode and its TecDoc CodePair,
                ' both lowercased and run through ToCodePair. Both use a prefix match when
                ' preferProductsWithCodeStartingWithSearchedPhrase is set and an exact match
                ' otherwise.
                Dim containsFullProductCodePair As Boolean
                Dim containsFullProductCodePairByTecDoc As Boolean

                If preferProductsWithCodeStartingWithSearchedPhrase Then
                    containsFullProductCodePair = Items.Exists(Function(x) ToCodePair(x.GroupCode.ToLower()).StartsWith(ToCodePair(searchedBy.ToLower())))
                    ' Only items with a CodePair are tested; the CodePair is lowercased but not
                    ' passed through ToCodePair, unlike GroupCode above.
                    containsFullProductCodePairByTecDoc = Items.FindAll(Function(x) x.TecDocItem.CodePair IsNot Nothing).Exists(Function(x) x.TecDocItem.CodePair.ToLower().StartsWith(ToCodePair(searchedBy.ToLower())))
                Else
                    containsFullProductCodePair = Items.Exists(Function(x) ToCodePair(x.GroupCode.ToLower()) = ToCodePair(searchedBy.ToLower()))
                    containsFullProductCodePairByTecDoc = Items.FindAll(Function(x) x.TecDocItem.CodePair IsNot Nothing).Exists(Function(x) x.TecDocItem.CodePair.ToLower() = ToCodePair(searchedBy.ToLower()))
                End If


                ' A GroupCode match takes precedence; TecDoc CodePair matches are promoted only
                ' when no GroupCode matches at all.
                If containsFullProductCodePair Then
                    Dim hiddenFvList As New List(Of CatalogItem)
                    Dim foundFvs As List(Of CatalogItem)

                    If preferProductsWithCodeStartingWithSearchedPhrase Then
                        foundFvs = Items.FindAll(Function(x) ToCodePair(x.GroupCode.ToLower()).StartsWith(ToCodePair(searchedBy.ToLower())))
                        ' Exact matches go before prefix-only matches; note that the test compares
                        ' the normalized GroupCode with the lowercased search text as typed, not
                        ' with its ToCodePair form.
                        foundFvs = foundFvs.OrderByDescending(Function(x) ToCodePair(x.GroupCode.ToLower()) = searchedBy.ToLower()).ToList
                    Else
                        foundFvs = Items.FindAll(Function(x) ToCodePair(x.GroupCode.ToLower()) = ToCodePair(searchedBy.ToLower()))
                    End If

                    ' Each match is removed from Items by GroupID and pushed to the front of
                    ' hiddenFvList, and the Reverse restores the order of foundFvs. Example:
                    ' foundFvs A, B gives hiddenFvList B, A, then A, B, so Items becomes A, B and
                    ' then the rest in sorted order.
                    For Each fv As CatalogItem In foundFvs
                        Dim index As Integer = Items.FindIndex(Function(x) x.GroupID = fv.GroupID)
                        Dim item = Items(index)
                        Items.RemoveAt(index)
                        hiddenFvList.Insert(0, item)
                    Next
                    hiddenFvList.Reverse()

                    Items.InsertRange(0, hiddenFvList)

                ElseIf containsFullProductCodePairByTecDoc Then
                    Dim hiddenFvList As New List(Of CatalogItem)
                    Dim foundFvs As List(Of CatalogItem)


                    If preferProductsWithCodeStartingWithSearchedPhrase Then
                        foundFvs = Items.FindAll(Function(x) x.TecDocItem.CodePair IsNot Nothing AndAlso x.TecDocItem.CodePair.ToLower().StartsWith(ToCodePair(searchedBy.ToLower())))
                        ' As with GroupCode, exact CodePair matches are ranked first by comparing
                        ' against the lowercased search text without ToCodePair.
                        foundFvs = foundFvs.OrderByDescending(Function(x) x.TecDocItem.CodePair.ToLower() = searchedBy.ToLower()).ToList
                    Else
                        foundFvs = Items.FindAll(Function(x) x.TecDocItem.CodePair IsNot Nothing AndAlso x.TecDocItem.CodePair.ToLower() = ToCodePair(searchedBy.ToLower()))
                    End If


                    ' Same move-to-front as above, using FindIndex by GroupID, so the first item
                    ' with that GroupID is the one that is moved.
                    For Each fv As CatalogItem In foundFvs

                        Dim index As Integer = Items.FindIndex(Function(x) x.GroupID = fv.GroupID)
                        Dim item = Items(index)

                        Items.RemoveAt(index)
                        hiddenFvList.Insert(0, item)
                    Next
                    hiddenFvList.Reverse()

                    Items.InsertRange(0, hiddenFvList)
                End If
            End If
            ' Recorded after promotion, including _NA, so SortedBy reflects the last requested
            ' mode even when the order did not change.
            SortedBy = sortBy
        End Sub

        ''' <summary>
        ''' Applies the stock and supplier filters to Items, then rebuilds Manufacturers from the
        ''' items that remain. Each entry takes its BrandID from the first item of that manufacturer
        ''' and its count from all remaining items of that manufacturer. Items whose Stocks is
        ''' Nothing count as not on stock. Only the stock filter sets IsFiltrated.
        ''' </summary>
        Public Sub Filter(onStockOnly As Boolean, showProductsWithoutSuppliers As Boolean)
            If onStockOnly Then Items = Items.FindAll(Function(x) If(x.Stocks?.IsOnStock, False))
            If Not showProductsWithoutSuppliers Then Items = Items.FindAll(Function(x) x.SortedProductIDs.Count > 0)

            Manufacturers.Clear()
            For Each gr In Items.GroupBy(Function(x) x.Manufacturer).Select(Function(g) g.First())
                ' Convert.ToInt32 requires every remaining item to have a TecDocItem whose BrandID
                ' converts to an Int32.
                Manufacturers.Add(New ProductsManufacturers(Convert.ToInt32(gr.TecDocItem.BrandID), gr.Manufacturer, Items.FindAll(Function(x) x.Manufacturer = gr.Manufacturer).Count))
            Next

            If onStockOnly Then IsFiltrated = True
        End Sub

        ''' <summary>
        ''' Manufacturer counts are taken after the supplier filter but before the stock and
        ''' manufacturer filters narrow Items. The list therefore still shows manufacturers that are
        ''' not selected. With onStockOnly, a manufacturer with 5 items, 2 of them on stock, is
        ''' listed with count 2, and one with none on stock is listed with count 0.
        ''' </summary>
        Public Sub Filter(onStockOnly As Boolean, showProductsWithoutSuppliers As Boolean, manufacturers As List(Of String))
            If Not showProductsWithoutSuppliers Then Items = Items.FindAll(Function(x) x.SortedProductIDs.Count > 0)

            Me.Manufacturers.Clear()
            For Each gr In Items.GroupBy(Function(x) x.Manufacturer)
                Dim count As Integer
                If onStockOnly Then
                    count = gr.Where(Function(x) If(x.Stocks?.IsOnStock, False)).Count()
                Else
                    count = gr.Count()
                End If
                Me.Manufacturers.Add(New ProductsManufacturers(Convert.ToInt32(gr.First().TecDocItem.BrandID), gr.First().Manufacturer, count))
            Next

            ' Items without Stocks are dropped first, so IsOnStock is read only where Stocks
            ' exists.
            If onStockOnly Then Items = Items.Where(Function(x) x.Stocks IsNot Nothing).ToList().FindAll(Function(x) x.Stocks.IsOnStock)

            ' Requested manufacturer names are URL-decoded before the exact, case-sensitive match
            ' against each item's Manufacturer; an empty or Nothing list leaves Items unfiltered
            ' by manufacturer.
            If manufacturers IsNot Nothing AndAlso manufacturers.Count > 0 Then
                Dim encodedManufacturers = New List(Of String)
                For Each m In manufacturers
                    encodedManufacturers.Add(Ixleza.ERP.Ecommerce.Utils.SafeUrlDecode(m, False))
                Next
                Items = Items.FindAll(Function(x) encodedManufacturers.Contains(x.Manufacturer))
            End If
            ' IsFiltrated is set only when a stock or manufacturer filter actually applied; the
            ' supplier filter alone does not set it.
            If onStockOnly Or (manufacturers IsNot Nothing AndAlso manufacturers.Count > 0) Then IsFiltrated = True
        End Sub

        ''' <summary>
        ''' Keeps the first item for each pair of QualityLevel and GenericArticleID, so the current
        ''' order of Items decides which one survives. Every kept item is flagged
        ''' IsQualityAsManufacturer, and IsDistinctQualityApplied records that the reduction ran.
        ''' </summary>
        Public Sub DistinctQuality()
            Dim uniqueQualityItems = New List(Of CatalogItem)
            For Each item In Items
                If uniqueQualityItems.Exists(Function(x) x.QualityLevel = item.QualityLevel AndAlso x.TecDocItem.GenericArticleID = item.TecDocItem.GenericArticleID) Then Continue For
                item.IsQualityAsManufacturer = True
                uniqueQualityItems.Add(item)
            Next
            IsDistinctQualityApplied = True
            Items = uniqueQualityItems
        End Sub

        ''' <summary>
        ''' Positions are 1-based: the first item gets 1.
        ''' </summary>
        Public Sub SetPosition()
            For index = 1 To Items.Count
                Items.Item(index - 1).Position = index
            Next
        End Sub

        ''' <summary>
        ''' startIndex must be at least 1. Items before startIndex - 1 keep their Position; with 5
        ''' items and startIndex 3, the items at indexes 2 to 4 get positions 3 to 5.
        ''' </summary>
        Public Sub SetPosition(startIndex As Integer)
            For index = startIndex To Items.Count
                Items.Item(index - 1).Position = index
            Next
        End Sub

        ''' <summary>
        ''' Each item gets its own one-item list for the GA items code. The event text is appended
        ''' to any AddToCart code already on the item, and existing ConversionCodes are kept.
        ''' newItemList holds the same item objects in the same order.
        ''' </summary>
        Public Sub SetGAAddToCartCode(category As String, listName As String)
            'for GA analytics
            Dim newItemList = New List(Of CatalogItem)
            For Each item In Items
                Dim module_ = New Seo.Modul
                Dim itemList As New List(Of CatalogItem)
                itemList.Add(item)
                If (item.ConversionCodes Is Nothing) Then item.ConversionCodes = New Seo.ConversionCodesObject

                item.ConversionCodes.AddToCart += module_.GetGAEvent("add_to_cart", "", "", "", module_.GetGAItemsCode(itemList, category, listName, True, item.HasSurcharge))
                newItemList.Add(item)
            Next
            Items = newItemList
        End Sub

        ''' <summary>
        ''' Positions start at the given value, raised to 1 when it is zero or negative, and go up
        ''' by one per item in the current order. The caller's variable is not changed because the
        ''' parameter is passed by value.
        ''' </summary>
        Public Sub SetGTMAddToCartCode(userSettings As UserSettings, language As String, pageCategory As String, productList As String, productCategory As String, position As Integer, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean)
            'for GTM analytics
            If position <= 0 Then position = 1
            For Each item In Items
                item.SetGTMAddToCartCode(userSettings, language, pageCategory, productList, productCategory, position, currencyCode, isProductVolumeFromIdentifierAEnabled)
                position += 1
            Next
        End Sub

        ''' <summary>
        ''' Same numbering as the add-to-cart variant, with the same amount passed to every item.
        ''' </summary>
        Public Sub SetGTMRemoveFromCartCode(userSettings As UserSettings, language As String, pageCategory As String, productList As String, productCategory As String, position As Integer, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean, amount As Double)
            'for GTM analytics
            If position <= 0 Then position = 1
            For Each item In Items
                item.SetGTMRemoveFromCartCode(userSettings, language, pageCategory, productList, productCategory, position, currencyCode, isProductVolumeFromIdentifierAEnabled, amount)
                position += 1
            Next
        End Sub

        ''' <summary>
        ''' Unlike SetGAAddToCartCode, this replaces ConversionCodes with a new object, so any
        ''' AddToCart code set earlier on the item is discarded.
        ''' </summary>
        Public Sub SetRemoveFromCartCode(category As String, listName As String)
            'for GA analytics
            Dim newItemList = New List(Of CatalogItem)
            For Each item In Items
                Dim module_ = New Seo.Modul
                Dim itemList As New List(Of CatalogItem)
                itemList.Add(item)
                item.ConversionCodes = New Seo.ConversionCodesObject

                item.ConversionCodes.RemoveFromCart = module_.GetGAEvent("remove_from_cart", "", "", "", module_.GetGAItemsCode(itemList, category, listName, True, item.HasSurcharge))
                newItemList.Add(item)
            Next
            Items = newItemList
        End Sub

        ''' <summary>
        ''' An article matches when its CodePair is equal ignoring case and its BrandID is equal;
        ''' the first match is used. Items without a CodePair are skipped, and items with no match
        ''' keep their current IDs.
        ''' </summary>
        Public Sub IncludeTecDocArticleIDs(articles As TecDoc.Articles)
            For Each item In Items
                Dim article = articles.Items.Find(Function(x) item.TecDocItem.CodePair IsNot Nothing AndAlso x.CodePair.ToLower = item.TecDocItem.CodePair.ToLower AndAlso x.BrandID = item.TecDocItem.BrandID)
                If article IsNot Nothing Then
                    item.TecDocItem.GenericArticleID = article.GenericID
                    item.TecDocItem.ArticleID = article.ID
                End If
            Next
        End Sub

        ''' <summary>
        ''' With distinctOnly, an incoming item is added only when its GroupID is new, and its
        ''' manufacturer count is updated or added with count 1. An item already present is marked
        ''' with ReplacementSource Both instead, and the incoming copy is dropped. Without
        ''' distinctOnly, every item is appended and Manufacturers is not touched.
        ''' </summary>
        Public Sub Combine(cr As CatalogResult, distinctOnly As Boolean)
            If distinctOnly Then
                For Each item In cr.Items
                    If Not Items.Exists(Function(x) x.GroupID = item.GroupID) Then
                        Items.Add(item)
                        If Not Manufacturers.Exists(Function(x) x.Name = item.Manufacturer) Then
                            Manufacturers.Add(New ProductsManufacturers(Convert.ToInt32(item.TecDocItem.BrandID), item.Manufacturer, 1))
                        Else
                            Manufacturers.Find(Function(x) x.Name = item.Manufacturer).ProductsCount += 1
                        End If
                    Else
                        Items.Find(Function(x) x.GroupID = item.GroupID).ReplacementSource = CatalogItem.ReplacementSources.Both
                    End If
                Next
            Else
                Items.AddRange(cr.Items)
            End If

        End Sub

        ''' <summary>
        ''' Copies the selection state from appliedFilters onto the matching entries of allFilters,
        ''' matched by GenericArticleID, then attribute ID, then value. Every applied entry must
        ''' exist in allFilters, because each Find result is used directly. ArticleIDs are copied
        ''' whether or not the filter is selected. The merged tree is sorted by article name and
        ''' becomes TecDocFilters.
        ''' </summary>
        Public Sub SetTecDocFilters(allFilters As Filters, appliedFilters As Filters)
            If Not appliedFilters.AreEmpty Then
                For Each appliedFilter In appliedFilters.Items
                    If appliedFilter.IsSelected Then allFilters.Items.Find(Function(x) x.GenericArticleID = appliedFilter.GenericArticleID).IsSelected = True
                    allFilters.Items.Find(Function(x) x.GenericArticleID = appliedFilter.GenericArticleID).ArticleIDs = appliedFilter.ArticleIDs
                    For Each attribute In appliedFilter.Items
                        For Each value In attribute.Values
                            If value.IsSelected Then allFilters.Items.Find(Function(x) x.GenericArticleID = appliedFilter.GenericArticleID).Items.Find(Function(y) y.ID = attribute.ID).Values.Find(Function(z) z.Value = value.Value).IsSelected = True
                        Next
                    Next
                Next
            End If

            allFilters.Items = allFilters.Items.OrderBy(Function(x) x.GenericArticleName).ToList
            _tecDocFilters = allFilters
        End Sub

        ''' <summary>
        ''' Adds a placeholder item for each article not already present by CodePair and BrandID.
        ''' The placeholders get synthetic GroupIDs -2, -3 and so on, apart from real IDs and from
        ''' -1; three new articles get -2, -3 and -4. The counter restarts at -2 on each call.
        ''' </summary>
        Public Sub AddOtherBlankTecDocArticles(articles As TecDoc.Articles, crossSettings As CrossSettings)
            Dim id As Integer = -2
            For Each article In articles.Items
                If Not Items.Exists(Function(x) x.TecDocItem.CodePair = article.CodePair AndAlso x.TecDocItem.BrandID = article.BrandID) Then
                    Dim item As New CatalogItem(id, article.Code, 1)
                    item.SystemItem = New CatalogSystemItem
                    item.TecDocItem = New CatalogTecDocItem(article.ID, article.LinkID, article.Code, article.CodePair, article.BrandID, article.NumberType, article.GenericID)
                    item.TecDocItem.Manufacturer = article.BrandName
                    item.TecDocItem.Name = article.Name
                    item.SystemItem.Name = article.Name
                    item.SystemItem.Manufacturer = article.BrandName
                    item.CrossSettings = crossSettings
                    item.CrossSource = CatalogItem.CrossSources.TecDoc
                    Items.Add(item)
                    id -= 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Only articles not hidden by criteria are used, and the code is normalized with
        ''' NxNormalize, so it is compared against and stored as the item's CodePair in that form.
        ''' </summary>
        Public Sub AddOtherBlankTecDocArticles(articles As Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleList, crossSettings As CrossSettings)
            Dim id As Integer = -2
            For Each article In articles.Items.FindAll(Function(x) x.HiddenByCriteria = False)
                Dim codePair As String = NxNormalize(article.Code)
                If Not Items.Exists(Function(x) x.TecDocItem.CodePair = codePair AndAlso x.TecDocItem.BrandID = article.IDBrand) Then
                    Dim item As New CatalogItem(id, article.Code, 1)
                    item.SystemItem = New CatalogSystemItem
                    item.TecDocItem = New CatalogTecDocItem(article.ID, article.ArticleLinkID, article.Code, codePair, article.IDBrand, article.SearchedByCodeType, article.IDName)
                    item.TecDocItem.Manufacturer = article.BrandName
                    item.TecDocItem.Name = article.Name
                    item.SystemItem.Name = article.Name
                    item.SystemItem.Manufacturer = article.BrandName
                    item.CrossSettings = crossSettings
                    item.CrossSource = CatalogItem.CrossSources.TecDoc
                    Items.Add(item)
                    id -= 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' For each visible article, every item with the same TecDoc ArticleID gets a new
        ''' CatalogTecDocItem, which replaces its earlier TecDoc data. The new item is then filled
        ''' with the article's image documents and attributes. Items whose ArticleID was never set,
        ''' for example before IncludeTecDocArticleIDs, are not matched.
        ''' </summary>
        Public Sub AddTecDocDetails(articles As Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleList, dynamicAPIKey As String)
            For Each article In articles.Items.FindAll(Function(x) x.HiddenByCriteria = False)
                Dim codePair As String = NxNormalize(article.Code)
                If Items.Exists(Function(x) x.TecDocItem.ArticleID = article.ID) Then
                    Dim foundItems As List(Of CatalogItem) = Items.FindAll(Function(x) x.TecDocItem.ArticleID = article.ID)
                    For Each item In foundItems
                        item.TecDocItem = New CatalogTecDocItem(article.ID, article.ArticleLinkID, article.Code, codePair, article.IDBrand, article.SearchedByCodeType, article.IDName)
                        item.TecDocItem.Manufacturer = article.BrandName
                        item.TecDocItem.Name = article.Name
                        For Each document In article.Documents.FindAll(Function(x) x.Category = DocumentCategory.Images)
                            ' The API key is appended as a query string starting with "?", so
                            ' image URLs are used as they are plus that parameter.
                            item.TecDocItem.Images.Add(New ProductImage(String.Concat(document.URL, "?api_key=", dynamicAPIKey), ""))
                        Next
                        For Each attribute In article.Attributes
                            item.TecDocItem.Attributes.Add(New ProductAttribute(attribute.Name, attribute.Value, attribute.UnitName))
                        Next
                    Next
                End If
            Next
        End Sub

#End Region

    End Class

End Namespace
