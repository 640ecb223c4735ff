' Builds one merged article list from several lookups: catalogue item IDs, TCD vehicle or article
' queries, a code search across TCD, the internal catalogue and OEM cross data, a full-text
' search, or a UniParts folder. ProcessInternal picks one Process* method by the exact parameter
' type. Each method gathers catalogue item IDs into FoundIDs, loads TCD, connector and OEM data as
' needed, and then calls ProcessData, which loads the catalogue items and rebuilds the list
' through CombineResult. The sort-key and filter properties read the finished items. A root list
' also owns a child list for parts-list lookups.
Imports Ixleza.ERP.Catalogs.OEM
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Catalogs.TecDoc
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC.Articles
Imports Ixleza.ElvaLia.Data.TecDOC.Common


Namespace Catalogs

    ''' <summary>
    ''' Dictionary of CombinedArticle keyed by CombinedArticle.Key. Each entry may pair an internal
    ''' catalogue item with a TCD article and OEM data.
    ''' </summary>
    Public Class CombinedArticleList
        Inherits ParallelList(Of String, CombinedArticle)
        Implements IArticleList

        ''' <summary>
        ''' Parameters chosen at construction. Their runtime type decides which Process* method
        ''' runs, and their Display value decides which connected items CombineResult keeps.
        ''' </summary>
        Public ReadOnly Property Params As CombinedArticleListParamsBase
        ''' <summary>
        ''' When False, ItemsFiltered drops Goods items that have an internal article but no
        ''' products. Items without an internal article are always kept by this check.
        ''' </summary>
        Public Property ViewItemsWithNoSupplier As Boolean = False

        ''' <summary>
        ''' Threshold used in Preffered display. Items whose CombinedArticle.Priority is below it
        ''' are left out of the list and are subtracted from CountPreffered.
        ''' </summary>
        Public Property PrefferedItemPriority As Integer = 0

        ''' <summary>
        ''' Passed unchanged to the CatalogList that loads internal items and to the parts-list
        ''' child.
        ''' </summary>
        Public ReadOnly Property Purpose As ArticleListPurpose = ArticleListPurpose.Standard

        ''' <summary>
        ''' Public entry point. Because no owner is passed, the list is a root list and gets an
        ''' empty parts-list child.
        ''' </summary>
        Public Sub New(Params As CombinedArticleListParamsBase, Purpose As ArticleListPurpose)
            Me.New(Nothing, Params, Purpose)
        End Sub

        ''' <summary>
        ''' Nothing for a root list. Set to the parent for the parts-list child.
        ''' </summary>
        Protected ReadOnly Property Owner As CombinedArticleList = Nothing
        Private Sub New(Owner As CombinedArticleList, Params As CombinedArticleListParamsBase, Purpose As ArticleListPurpose)
            Me.Owner = Owner
            Me.Params = Params
            Me.Purpose = Purpose
            ' Only a root list builds a child, and the child is built with Me as its owner. This
            ' stops the constructor from nesting without end. It also means the child's own
            ' PartsList stays Nothing.
            If Owner Is Nothing Then
                ' The placeholder child has an empty ID list, so ItemsFiltered(Partslist) and
                ' CriteriaFilter(Partslist) have a list to read before PartsListProcessTCDArticle
                ' runs.
                Me.PartsList = New CombinedArticleList(Me, New ArticleListForTCDArticleIDs(Params.Language, New List(Of Integer), True, Params.IDCustomer, Params.IDCustomerBranch, Params.IDBranch, Params.IDWarehouse), Me.Purpose)
            End If
        End Sub

        ''' <summary>
        ''' Copies Values into a new List on each call, so callers get a snapshot that later changes
        ''' to the dictionary do not alter.
        ''' </summary>
        Public ReadOnly Property Articles As IEnumerable(Of IArticle) Implements IArticleList.Articles
            Get
                Return Me.Values.ToList()
            End Get
        End Property

#Region "Partslist feature"

        ''' <summary>
        ''' Holds the child list that answers parts-list queries. It is replaced on each
        ''' PartsListProcessTCDArticle call.
        ''' </summary>
        Private Property PartsList As CombinedArticleList
        ''' <summary>
        ''' Replaces the child with a new list for the given TCD article IDs. It inherits this
        ''' list's customer, branch and warehouse IDs, and processes it at once.
        ''' </summary>
        Public Sub PartsListProcessTCDArticle(IDs As List(Of Integer))
            PartsList = New CombinedArticleList(Me, New ArticleListForTCDArticleIDs(Params.Language, IDs, True, Params.IDCustomer, Params.IDCustomerBranch, Params.IDBranch, Params.IDWarehouse), Purpose)
            ' The child's own parameters start with default Display and preset values. These two
            ' lines give it the parent's choices before Process runs.
            PartsList.Params.Display = Params.Display
            PartsList.Params.CatalogListPreset = Params.CatalogListPreset
            PartsList.Process()
            ' If the preferred view finds nothing, the same child is processed again in Connected
            ' mode. Its TCD list, connector and catalogue list already exist, and the Process*
            ' methods build each of them only while it is Nothing. So the retry mostly changes
            ' which pairs CombineResult keeps.
            If PartsList.Count = 0 And PartsList.Params.Display = DataDisplayOptions.Preffered Then
                PartsList.Params.Display = DataDisplayOptions.Connected
                PartsList.Process()
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Does nothing until ProcessData has loaded the catalogue list. After that it refreshes
        ''' e-commerce data on the loaded items without rebuilding the combined list.
        ''' </summary>
        Public Sub RefreshCachedData()
            If CatalogArtitcles IsNot Nothing Then
                CatalogArtitcles.GetEcommerceSpecificData()
            End If
        End Sub


#Region "Sorting"

        ''' <summary>
        ''' Builds one string key per visible item from the Sort* helpers and lets a SortedList
        ''' order the keys as strings. Each helper adds a labelled, fixed-form segment ending in
        ''' "|". Because the segments are compared left to right, the first one that differs decides
        ''' the order. Ascending order puts "A" before "N", smaller padded numbers first, and all-9
        ''' or large placeholders last.
        ''' </summary>
        Default Public Overloads ReadOnly Property ItemsFilteredAndSorted(Source As ItemsSource,
                                                              p As CombinedArticleListSortingOptions) As List(Of CombinedArticle)
            Get
                Dim OutputSorted As New SortedList(Of String, CombinedArticle)
                Dim KS As String
                For Each Item As CombinedArticle In ItemsFiltered(Source).Values
                    KS = ""
                    Select Case p.Field

                        ' The general order is: items with products first, then search-code match,
                        ' then stock or delivery, then flagged items, then priority, brand and
                        ' code. For example, two items that both have products and stock but
                        ' differ in priority ("007" against "010") are split by the priority
                        ' segment before brand is compared.
                        Case SortingFields.general
                            KS &= SortCrossedString(Item)
                            ' SortSearchCodeString casts Params to ArticleListForCode, so the type
                            ' test has to hold before that segment is added.
                            If p.SearchCodeFirst _
                                And TypeOf Me.Params Is ArticleListForCode Then
                                ' If input matche code from the search, show it first
                                KS &= Me.SortSearchCodeString(Item)
                            End If
                            ' Only one of the two stock views goes into a key: tiered availability
                            ' flags, or the fastest ETA.
                            If p.ConsiderDeliveryTime = False Then
                                KS &= Me.SortAvailabilityString(Item)
                            Else
                                KS &= Me.SortDeliveryTimeString(Item)
                            End If
                            If p.FlaggedProductsOnTop Then
                                KS &= Me.SortFlaggedString(Item)
                            End If
                            KS &= Me.SortPriorityString(Item)
                            KS &= Me.SortBrandString(Item)
                            KS &= Me.SortCodeString(Item)
                        Case SortingFields.Code
                            KS &= Me.SortCodeString(Item)
                        Case SortingFields.Name
                            KS &= Me.SortNameString(Item)
                        Case SortingFields.Brand
                            KS &= Me.SortBrandString(Item)
                        Case SortingFields.Price
                            KS &= Me.SortPriceString(Item)
                        Case SortingFields.Availability
                            If p.ConsiderDeliveryTime = False Then
                                KS &= Me.SortAvailabilityString(Item)
                            Else
                                KS &= Me.SortDeliveryTimeString(Item)
                            End If

                        ' Stock goes first, so price only orders items that have the same
                        ' availability or delivery segment.
                        Case SortingFields.AvailabilityAndPrice
                            If p.ConsiderDeliveryTime = False Then
                                KS &= Me.SortAvailabilityString(Item)
                            Else
                                KS &= Me.SortDeliveryTimeString(Item)
                            End If
                            KS &= Me.SortPriceString(Item)
                    End Select
                    ' Appending Item.Key separates items whose other segments are equal.
                    ' SortedList.Add throws on a duplicate key.
                    KS &= Item.Key
                    ' The built key is stored on the item, so callers can read the string that
                    ' placed it.
                    Item.SortKey = KS

                    OutputSorted.Add(KS, Item)
                Next

                Dim SortedResultList As New List(Of CombinedArticle)
                ' Descending order reverses the whole key order, including the Item.Key tiebreak.
                If p.Direction = SortingDirection.Ascending Then
                    SortedResultList.AddRange(OutputSorted.Values)
                Else
                    SortedResultList.AddRange(OutputSorted.Values.Reverse)
                End If
                Return SortedResultList
            End Get
        End Property

        ''' <summary>
        ''' Returns "SearchCode:A|" when the item code equals the searched code after ToCodePair and
        ''' upper-casing, otherwise "SearchCode:N|". Exact matches therefore sort first in ascending
        ''' order.
        ''' </summary>
        Private Function SortSearchCodeString(Item As CombinedArticle) As String
            Dim s As String
            s = "SearchCode:"
            If Item.Code.ToCodePair.ToUpperInvariant.Equals(CType(Me.Params, ArticleListForCode).SearchCode.ToCodePair.ToUpperInvariant) Then
                s &= "A"
            Else
                s &= "N"
            End If
            Return s & "|"
        End Function

        ''' <summary>
        ''' Marks new, promo or sale internal articles with "A" so they come before others. Items
        ''' without an internal article get "N".
        ''' </summary>
        Private Function SortFlaggedString(Item As CombinedArticle) As String
            Dim s As String
            s = "Flagged:"
            If Not Item.ArticleInternal Is Nothing Then
                If Item.ArticleInternal.IsNew _
                                Or Item.ArticleInternal.IsPromo _
                                Or Item.ArticleInternal.IsSale _
                            Then
                    s &= "A"
                Else
                    s &= "N"
                End If
            Else
                s &= "N"
            End If
            Return s & "|"
        End Function

        ''' <summary>
        ''' "A" only when the internal article has at least one product. Catalogue items with supply
        ''' and no-product or TCD-only entries share "N".
        ''' </summary>
        Private Function SortCrossedString(Item As CombinedArticle) As String
            Dim s As String
            s = "Exists:"
            If Not Item.ArticleInternal Is Nothing Then
                If Item.ArticleInternal.Products.Count > 0 Then
                    s &= "A"
                Else
                    s &= "N"
                End If
            Else
                s &= "N"
            End If
            Return s & "|"
        End Function

        ''' <summary>
        ''' Pads the code-pair form with "0" up to 30 characters, so short codes line up for string
        ''' comparison. Longer codes are not cut.
        ''' </summary>
        Private Function SortCodeString(Item As CombinedArticle) As String
            Dim s As String
            s = "Code:"
            s &= Item.Code.ToCodePair.PadRight(30, "0").ToUpperInvariant
            Return s & "|"
        End Function

        ''' <summary>
        ''' Brand uses the same padding scheme with a width of 45.
        ''' </summary>
        Private Function SortBrandString(Item As CombinedArticle) As String
            Dim s As String
            s = "Brand:"
            s &= Item.BrandName.ToCodePair.PadRight(45, "0").ToUpperInvariant
            Return s & "|"
        End Function

        ''' <summary>
        ''' Name uses the same padding scheme with a width of 45.
        ''' </summary>
        Private Function SortNameString(Item As CombinedArticle) As String
            Dim s As String
            s = "Name:"
            s &= Item.Name.ToCodePair.PadRight(45, "0").ToUpperInvariant
            Return s & "|"
        End Function

        ''' <summary>
        ''' Writes four flags from the nearest stock tier outward. The first positive tier sets its
        ''' own flag and every flag after it to A. For example, main 0 and other 3 gives
        ''' "Qty:AvailOnSite:N|AvailOther:A|AvailExt:A|AvailProd:A|", which sorts ahead of an item
        ''' that has only supplier stock.
        ''' </summary>
        Private Function SortAvailabilityString(Item As CombinedArticle) As String
            Dim s As String
            s = "Qty:"
            If Not Item.ArticleInternal Is Nothing Then
                If Item.ArticleInternal.QtyAvailableMain > 0 Then
                    s &= "AvailOnSite:A|"
                    s &= "AvailOther:A|"
                    s &= "AvailExt:A|"
                    s &= "AvailProd:A|"
                Else
                    s &= "AvailOnSite:N|"
                    If Item.ArticleInternal.QtyAvailableOther > 0 Then
                        s &= "AvailOther:A|"
                        s &= "AvailExt:A|"
                        s &= "AvailProd:A|"
                    Else
                        s &= "AvailOther:N|"
                        If Item.ArticleInternal.QtyAvailableSupplier > 0 Then
                            s &= "AvailExt:A|"
                            s &= "AvailProd:A|"
                        Else
                            s &= "AvailExt:N|"

                            If Item.ArticleInternal.QtyAvailableProduction > 0 Then
                                s &= "AvailProd:A|"
                            Else
                                s &= "AvailProd:N|"
                            End If
                        End If
                    End If
                End If
            Else
                s &= "AvailOnSite:N|"
                s &= "AvailOther:N|"
                s &= "AvailExt:N|"
                s &= "AvailProd:N|"
            End If
            Return s
        End Function

        ''' <summary>
        ''' Combines a flag for main stock of the prioritized product with the fastest ETA as
        ''' 20-digit zero-padded ticks. With no ETA, or no internal article, twenty 9s are used, so
        ''' those items sort after any real date. Examples: "HS_A_000…ticks" comes before "HS_N_…".
        ''' </summary>
        Private Function SortDeliveryTimeString(Item As CombinedArticle) As String
            Dim s As String
            s = "Delivery:"
            Dim DT As String = ""
            If Not Item.ArticleInternal Is Nothing Then
                If Item.ArticleInternal.DeliveryTimes.FastestETA.Ticks > 0 Then
                    DT = Item.ArticleInternal.DeliveryTimes.FastestETA.Ticks.ToString.PadLeft(20, "0")
                Else
                    DT = "9".PadLeft(20, "9")
                End If
            Else
                DT = "9".PadLeft(20, "9")
            End If

            ' ProductPriorized is read only after Products.Count has been checked, so items
            ' without products always get the HS_N flag.
            If Not Item.ArticleInternal Is Nothing AndAlso Item.ArticleInternal.Products.Count > 0 Then

                If Item.ArticleInternal.ProductPriorized.QtyAvailableMain > 0 Then

                    s &= "HS_A_" & DT
                Else
                    s &= "HS_N_" & DT
                End If

            Else

                s &= "HS_N_" & DT

            End If
            Return s & "|"
        End Function

        ''' <summary>
        ''' Formats the prioritized product's customer price with "0#.00" and left-pads it to 14
        ''' characters. For example, 12.5 becomes "00000000012.50". A zero price or no product uses
        ''' 10000000, "00010000000.00", which places such items after lower prices.
        ''' </summary>
        Private Function SortPriceString(Item As CombinedArticle) As String
            Dim s As String
            s = "Price:"
            If Not Item.ArticleInternal Is Nothing AndAlso Item.ArticleInternal.Products.Count > 0 Then
                Dim SortPrice As Double = Item.ArticleInternal.ProductPriorized.Price.CustomerPriceForeign
                If SortPrice > 0 Then
                    s &= "Price:" & SortPrice.ToString("0#.00").PadLeft(14, "0")
                Else
                    s &= "Price:" & 10000000.ToString("0#.00").PadLeft(14, "0")
                End If
            Else
                s &= "Price:" & 10000000.ToString("0#.00").PadLeft(14, "0")
            End If
            Return s & "|"
        End Function

        ''' <summary>
        ''' Turns higher priority into a smaller string: priority 3 gives "007" and priority 10
        ''' gives "000". Priority -1 gives "010", the same as 0. Items without an internal article
        ''' get "100" and sort after those.
        ''' </summary>
        Private Function SortPriorityString(Item As CombinedArticle) As String
            Dim s As String
            s = "Priority:"
            Dim PRI As String = ""
            If Not Item.ArticleInternal Is Nothing Then
                If Item.ArticleInternal.Priority = -1 Then
                    PRI = 10.ToString.PadLeft(3, "0")
                Else
                    PRI = (10 - Item.ArticleInternal.Priority).ToString.PadLeft(3, "0")
                End If
            Else
                PRI = "100"
            End If
            s &= PRI
            Return s & "|"
        End Function

#End Region

#Region "Sorting"
        ''' <summary>
        ''' Chooses whether filters and sorting read this list's own items or the parts-list child's
        ''' items.
        ''' </summary>
        Public Enum ItemsSource
            General = 0
            Partslist = 1
        End Enum

        ''' <summary>
        ''' Returns the items that pass the supplier check and the four Hidden flags, keyed by
        ''' Item.Key. The result is therefore ordered by key, not by insertion.
        ''' </summary>
        Public ReadOnly Property ItemsFiltered(Source As ItemsSource) As SortedList(Of String, CombinedArticle)
            Get
                Dim Output As New SortedList(Of String, CombinedArticle)
                Select Case Source
                    Case ItemsSource.General
                        For Each Item As CombinedArticle In Me.Values
                            'If The supplier does not have any item this code is skipped
                            If Not ViewItemsWithNoSupplier Then
                                ' A Goods internal article with no products is skipped unless
                                ' ViewItemsWithNoSupplier is set.
                                If Not Item.ArticleInternal Is Nothing AndAlso Item.ArticleInternal.Type = CatalogItemTypes.Goods AndAlso Item.ArticleInternal.Products.Count = 0 Then
                                    Continue For
                                End If
                            End If
                            ' An item appears only if none of the brand, criteria, availability or
                            ' condition filters has hidden it.
                            If Not Item.HiddenByBrand _
                                And Not Item.HiddenByCriteria _
                                    And Not Item.HiddenByAvailability _
                                        And Not Item.HiddenByConditions Then

                                Output.Add(Item.Key, Item)
                            End If
                        Next
                    Case ItemsSource.Partslist
                        ' The parts-list branch reads the child's items, but the supplier check
                        ' uses this list's ViewItemsWithNoSupplier flag.
                        For Each Item As CombinedArticle In PartsList.Values
                            'If The supplier does not have any item this code is skipped
                            If Not ViewItemsWithNoSupplier Then
                                If Not Item.ArticleInternal Is Nothing AndAlso Item.ArticleInternal.Type = CatalogItemTypes.Goods AndAlso Item.ArticleInternal.Products.Count = 0 Then
                                    Continue For
                                End If
                            End If
                            If Not Item.HiddenByBrand _
                                And Not Item.HiddenByCriteria _
                                    And Not Item.HiddenByAvailability _
                                        And Not Item.HiddenByConditions Then

                                Output.Add(Item.Key, Item)
                            End If
                        Next
                End Select
                Return Output
            End Get
        End Property

        ''' <summary>
        ''' Shortcut for the criteria filter of this list's own items.
        ''' </summary>
        Public Overloads ReadOnly Property CriteriaFilter As CriteriaFilter
            Get
                Return Me.CriteriaFilter(ItemsSource.General)
            End Get
        End Property

        ''' <summary>
        ''' Parts-list requests return the child's filter. Any other value falls back to this list's
        ''' filter.
        ''' </summary>
        Public Overloads ReadOnly Property CriteriaFilter(Source As ItemsSource) As CriteriaFilter
            Get
                Select Case Source
                    Case ItemsSource.General
                        Return Me.iCriteriaFilter
                    Case ItemsSource.Partslist
                        Return Me.PartsList.iCriteriaFilter
                End Select
                Return Me.iCriteriaFilter
            End Get
        End Property

        ''' <summary>
        ''' Bound to this list when it is created. ProcessInternal fills its criteria after each
        ''' run.
        ''' </summary>
        Protected iCriteriaFilter As New CriteriaFilter(Me)

#End Region

#Region "Callback"

        ''' <summary>
        ''' Base-class hook that runs one lookup. Processed is set in Finally, so it becomes True
        ''' even when a lookup throws. After that, count updates in ProcessData are skipped.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            Try
                ' Clearing keeps IDs from an earlier run from mixing into this run's catalogue
                ' load.
                Me.FoundIDs.Clear()

                ' Matching is on the exact runtime type. A subclass of one of these parameter
                ' types matches no case, and only the criteria step runs.
                Select Case Params.GetType
                    Case GetType(ArticleListForCatalogItemIDs)
                        Me.ProcessCatalogItems(Me.Params)
                    Case GetType(ArticleListForTCDVehicleAssemblies)
                        Me.ProcessTCDVehicleAssemblies(Me.Params)
                    Case GetType(ArticleListForTCDVehicleGenericArticles)
                        Me.ProcessTCDVehicleGenericArticles(Me.Params)
                    Case GetType(ArticleListForCode)
                        Me.ProcessCodeSearch(Me.Params)
                    Case GetType(ArticleListForTCDArticle)
                        Me.ProcessTCDArticle(Me.Params)
                    Case GetType(ArticleListForTCDArticleIDs)
                        Me.ProcessTCDArticleIDs(Me.Params)
                    Case GetType(ArticleListForFullText)
                        Me.ProcessFullText(Me.Params)
                    Case GetType(ArticleListForUniParts)
                        Me.ProcessUniParts(Me.Params)
                End Select

                ' Runs after the list has been rebuilt, so the criteria reflect the combined
                ' items.
                Me.iCriteriaFilter.PopulateCriteria()
            Catch ex As Exception
                ' The bare Throw passes the exception on with its original stack trace.
                Throw
            Finally
                Me.Processed = True
            End Try
        End Sub

        ''' <summary>
        ''' Remembers which lookup first reported a catalogue item ID. Every add site checks
        ''' ContainsKey first, so the first source wins for duplicates.
        ''' </summary>
        Private Class FoundID
            Public ReadOnly Property ID As Integer = -1
            Public ReadOnly Property Source As ArticleSource = ArticleSource.Unknown
            Public Sub New(ID As Integer, Source As ArticleSource)
                Me.ID = ID
                Me.Source = Source
            End Sub
        End Class

        ''' <summary>
        ''' False until the first ProcessInternal ends. It gates the count logic in ProcessData.
        ''' </summary>
        Private Processed As Boolean = False

        ''' <summary>
        ''' Each lookup result below is created once and then reused. The Process* and Connect*
        ''' methods build a field only while it is Nothing.
        ''' </summary>
        Private OEMArticles As OEMArticleList = Nothing
        Private OEMSearch As OEM.Search = Nothing
        Private CatalogArtitcles As CatalogList = Nothing
        Private CatalogSearch As SearchCode = Nothing
        Private TCDConnector As Connector = Nothing
        Private TCDArticles As ArticleList = Nothing
        ''' <summary>
        ''' Catalogue item IDs gathered by the active lookup, sorted by ID. FillCatalogItems loads
        ''' exactly these keys, so they must be complete before ProcessData runs.
        ''' </summary>
        Private FoundIDs As New SortedList(Of Integer, FoundID)

        ''' <summary>
        ''' The raw TCD result. It is Nothing when the lookup made no TCD query.
        ''' </summary>
        Public ReadOnly Property ArticlesOriginal As Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleList
            Get
                Return Me.TCDArticles
            End Get
        End Property

        ''' <summary>
        ''' Queries TCD articles for a vehicle engine and assembly groups. It first loads them with
        ''' the basic preset, so the connector can map them to catalogue items before details are
        ''' fetched.
        ''' </summary>
        Private Sub ProcessTCDVehicleAssemblies(Params As ArticleListForTCDVehicleAssemblies)
            Dim P As New ArticleList.ParamsByVehicle("", Params.Language, Params.Engine, Params.Assemblies, ArticleList.IDsType.AssemblyGroups, Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.detail)
            ' Only the first run creates and loads the list. Later runs keep the loaded articles.
            If Me.TCDArticles Is Nothing Then
                Me.TCDArticles = New ArticleList(P)
                With Me.TCDArticles
                    ' The basic preset replaces the detail preset given in P for this first load.
                    ' FillTCDArticleDetails switches to detail later, once it knows which articles
                    ' are needed.
                    .Options.ApplyPreset(Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.basic)
                    .Process()
                End With
            End If
            ' The connector has to exist before ProcessData, because FillTCDArticleDetails reads
            ' its article IDs and CombineResult enumerates its pairs.
            Me.ConnectTCDResult()
            Me.ProcessData()
        End Sub

        ''' <summary>
        ''' Same two-phase flow as the assembly lookup, keyed by generic article IDs instead of
        ''' assembly groups.
        ''' </summary>
        Private Sub ProcessTCDVehicleGenericArticles(Params As ArticleListForTCDVehicleGenericArticles)
            Dim P As New ArticleList.ParamsByVehicle("", Params.Language, Params.Engine, Params.GenericArticles, ArticleList.IDsType.GenericArticles, Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.detail)
            If Me.TCDArticles Is Nothing Then
                Me.TCDArticles = New ArticleList(P)
                With Me.TCDArticles
                    .Options.ApplyPreset(Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.basic)
                    .Process()
                End With
            End If
            Me.ConnectTCDResult()
            Me.ProcessData()
        End Sub

        ''' <summary>
        ''' Loads the parts of one TCD article through ArticlePartsList, then connects and combines
        ''' them like the other TCD lookups.
        ''' </summary>
        Private Sub ProcessTCDArticle(Params As ArticleListForTCDArticle)
            Dim P As New ArticlePartsList.ArticlePartsListParams("", Params.Language, Params.Article)
            If Me.TCDArticles Is Nothing Then
                Me.TCDArticles = New ArticlePartsList(P)
                With Me.TCDArticles
                    .Options.ApplyPreset(Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.basic)
                    .Process()
                End With
            End If
            Me.ConnectTCDResult()
            Me.ProcessData()
        End Sub

        ''' <summary>
        ''' Loads given TCD article IDs. The parts-list child uses this path.
        ''' </summary>
        Private Sub ProcessTCDArticleIDs(Params As ArticleListForTCDArticleIDs)
            Dim P As New ArticleList.ParamsByArticleIDs("", Params.Language, Params.ArticleIDs, Params.Replacements, Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.detail)
            If Me.TCDArticles Is Nothing Then
                Me.TCDArticles = New ArticleList(P)
                With Me.TCDArticles
                    .Options.ApplyPreset(Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.basic)
                    .Process()
                End With
            End If
            Me.ConnectTCDResult()
            Me.ProcessData()
        End Sub

        ''' <summary>
        ''' Queues up to three independent searches for the same code, in TCD, the internal
        ''' catalogue and OEM cross data. It runs them, then connects the TCD and OEM results in a
        ''' second batch, because both need the first results.
        ''' </summary>
        Private Sub ProcessCodeSearch(Params As ArticleListForCode)
            If Params.SearchTCD Then
                Dim P As New ArticleList.ParamsByCode("", Params.Language, Params.SearchCode, Params.SearchIDName, -1, "", Ixleza.ElvaLia.Catalogs.TecDOC.CodeSearchType.Complete, Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.detail)
                If Me.TCDArticles Is Nothing Then
                    Me.TCDArticles = New ArticleList(P)
                    With Me.TCDArticles
                        .Options.ApplyPreset(Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.basic)
                        ' Only the Process call is queued. The list itself and its basic preset
                        ' are set up at once, so ConnectTCDResult finds TCDArticles set after
                        ' RunActions.
                        Me.AddAction(Sub()
                                         .Process()
                                     End Sub, "Search for code in TecDOC")
                    End With
                End If
            End If

            If Params.SearchProducts Then
                If Me.CatalogSearch Is Nothing Then
                    Me.CatalogSearch = New SearchCode(Params.SearchCode, Params.SearchProductsParams)
                    With Me.CatalogSearch
                        Me.AddAction(Sub()
                                         .Process()
                                     End Sub, "Search for code in system")
                    End With
                End If
            End If

            ' OEM search matches the phrase using the Kdekoli direction. Its hits are turned into
            ' OEM articles later by ConnectOEMResult.
            If Params.SearchOEMCross Then
                If Me.OEMSearch Is Nothing Then
                    Me.OEMSearch = New OEM.Search
                    With Me.OEMSearch
                        .Options.Phrase = Params.SearchCode
                        .Options.Method = ElvaLia.General.TextSearchDirection.Kdekoli
                        Me.AddAction(Sub()
                                         .Process()
                                     End Sub, "Search for code in OEM articles")
                    End With
                End If
            End If

            ' All queued searches finish here. That is needed before their IDs are read below.
            Me.RunActions()

            ' Internal code hits are recorded with source Fulltext. When the connector later
            ' reports the same ID, the Fulltext source stays.
            If Not Me.CatalogSearch Is Nothing Then
                For Each ID In Me.CatalogSearch.IDs
                    If Not Me.FoundIDs.ContainsKey(ID) Then
                        Me.FoundIDs.Add(ID, New FoundID(ID, ArticleSource.Fulltext))
                    End If
                Next
            End If

            ' Second batch: both steps use the searches' results, and neither uses the other's
            ' output.
            Me.AddAction(Sub()
                             Me.ConnectTCDResult()
                         End Sub, "ConnectTCDResult")
            Me.AddAction(Sub()
                             Me.ConnectOEMResult()
                         End Sub, "ConnectOEMResult")

            Me.RunActions()

            Me.ProcessData()
        End Sub

        ''' <summary>
        ''' Runs the full-text engine with the phrase, result limit, stock-only flag and warehouse,
        ''' and then loads the returned catalogue items.
        ''' </summary>
        Private Sub ProcessFullText(Params As ArticleListForFullText)
            Dim Started As Date = Date.Now
            Dim FT As New Fulltext.Engine
            Dim R As Fulltext.Engine.SearchResult = FT.Search(Params.Language, Params.SearchPhrase, Params.ResultLimit, Params.OnStockOnly, Params.IDWarehouse, False)

            ' A failed search stops processing with the engine's error text. Finally in
            ' ProcessInternal still marks the list as processed.
            If R.SearchError Then
                Throw New Exception(R.SearchErrorText)
            End If

            ' Duplicate IDs in the result are added only once.
            For Each ID In R.IDs
                If Not Me.FoundIDs.ContainsKey(ID) Then
                    Me.FoundIDs.Add(ID, New FoundID(ID, ArticleSource.Fulltext))
                End If
            Next
            Me.ProcessData()
        End Sub

        ''' <summary>
        ''' Loads the catalogue items listed for a UniParts folder. A Nothing list is treated as an
        ''' error, while an empty list gives an empty result.
        ''' </summary>
        Private Sub ProcessUniParts(Params As ArticleListForUniParts)
            Dim IDs As List(Of Integer) = Uniparts.List.CatalogItems(Params.IDFolder)
            If IDs Is Nothing Then
                Throw New Exception("No items loaded")
            End If
            For Each ID In IDs
                If Not Me.FoundIDs.ContainsKey(ID) Then
                    Me.FoundIDs.Add(ID, New FoundID(ID, ArticleSource.Uniparts))
                End If
            Next
            Me.ProcessData()

            ' With UnifyNameByFolder, items without their own unified name get the folder name.
            ' Otherwise only items that have one of their own get it.
            If Params.UnifyNameByFolder Then
                Dim CommonName As String = Uniparts.Folder.Name(Params.IDFolder)
                For Each Item As CombinedArticle In Me.Values
                    If Not Item.ArticleInternal Is Nothing AndAlso Item.ArticleInternal.NameUnified.Length > 0 Then
                        Item.NameUnified = Item.ArticleInternal.NameUnified
                    Else
                        Item.NameUnified = CommonName
                    End If
                Next
            Else
                For Each Item As CombinedArticle In Me.Values
                    If Not Item.ArticleInternal Is Nothing AndAlso Item.ArticleInternal.NameUnified.Length > 0 Then
                        Item.NameUnified = Item.ArticleInternal.NameUnified
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Loads catalogue items by the given IDs. A Nothing list throws, and duplicates are
        ''' collapsed.
        ''' </summary>
        Private Sub ProcessCatalogItems(Params As ArticleListForCatalogItemIDs)
            Dim IDs As List(Of Integer) = Params.IDs
            If IDs Is Nothing Then
                Throw New Exception("No items loaded")
            End If
            For Each ID In IDs
                If Not Me.FoundIDs.ContainsKey(ID) Then
                    Me.FoundIDs.Add(ID, New FoundID(ID, ArticleSource.Internal))
                End If
            Next
            Me.ProcessData()
        End Sub

        ''' <summary>
        ''' Shared final step of every lookup. It sets counts on the first run, loads TCD details
        ''' and catalogue items, corrects the preferred count, rebuilds the combined list and runs
        ''' the backward TCD cross.
        ''' </summary>
        Private Sub ProcessData()
            ' Counts are computed only while Processed is False. CountConnected adds every
            ' catalogue code hit without a priority check, and CountPreffered leaves out loaded
            ' hits below PrefferedItemPriority. For ID, full-text and
            ' UniParts lists all three counts stay 0, because neither a connector nor a code
            ' search exists.
            If Me.Processed = False Then


                Me.CountConnected = 0
                Me.CountPreffered = 0
                Me.CountAll = 0
                ' Preferred counts the connector pairs at or above PrefferedItemPriority.
                ' Connected counts all pairs.
                If Not Me.TCDConnector Is Nothing Then
                    Me.CountPreffered = Me.TCDConnector.Count(Me.PrefferedItemPriority)
                    Me.CountConnected = Me.TCDConnector.Count
                End If
                If Not Me.CatalogSearch Is Nothing Then
                    Me.CountConnected += Me.CatalogSearch.Count
                    Me.CountPreffered += Me.CatalogSearch.Count
                    Me.CountAll += Me.CatalogSearch.Count
                End If
                If Not Me.TCDArticles Is Nothing Then
                    Me.CountAll += Me.TCDArticles.Count
                End If

            End If

            ' Detail loading is queued only when a TCD query exists. It runs in the same batch as
            ' the catalogue load because neither depends on the other.
            If Not Me.TCDArticles Is Nothing Then
                Me.AddAction(Sub()
                                 Me.FillTCDArticleDetails()
                             End Sub, "FillTCDArticleDetails")
            End If

            ' Always queued, so CatalogArtitcles is set before CombineResult uses it. With an
            ' empty FoundIDs it is created from an empty ID list.
            Me.AddAction(Sub()
                             Me.FillCatalogItems()
                         End Sub, "FillCatalogItems")

            Me.RunActions()
            ' The priority of a code hit is known only once its catalogue item is loaded, so this
            ' correction runs after RunActions. Each hit whose CombinedArticle priority is below
            ' the threshold lowers CountPreffered by one.
            If Me.Processed = False AndAlso Not Me.CatalogSearch Is Nothing Then
                For Each Current In Me.CatalogSearch.Items
                    If Me.CatalogArtitcles.ContainsKey(Current.ID) Then
                        Dim CR As New CombinedArticle(InformationSourcePrefference.TecDoc)
                        CR.SetItemInternal(Me.CatalogArtitcles(Current.ID))
                        If CR.Priority < Me.PrefferedItemPriority Then
                            Me.CountPreffered -= 1
                        End If
                    End If
                Next
            End If
            ' CombineResult clears the list first, so each ProcessData call rebuilds it from the
            ' loaded sources.
            Me.CombineResult()


            ' Runs on the freshly combined items. With the None setting it does nothing.
            Me.BackwardTCDCross(Me.Params.BackwardTCDCross)
        End Sub

        ''' <summary>
        ''' Builds the OEM article list once from the OEM search IDs, including sub-items. Without
        ''' an OEM search, OEMArticles stays Nothing and CombineResult adds no OEM data.
        ''' </summary>
        Private Sub ConnectOEMResult()
            If Me.OEMArticles Is Nothing And Not Me.OEMSearch Is Nothing Then
                Me.OEMArticles = New OEMArticleList
                With Me.OEMArticles
                    .IDs = Me.OEMSearch.IDs
                    .Options.GetSubitems = True
                    .Process()
                End With
            End If
        End Sub

        ''' <summary>
        ''' Builds the connector once from each TCD article's ID, code and brand. It then adds the
        ''' catalogue items the connector found to FoundIDs, so FillCatalogItems loads them.
        ''' </summary>
        Private Sub ConnectTCDResult()
            If Me.TCDConnector Is Nothing And Not Me.TCDArticles Is Nothing Then
                Dim ConnectorPairs As New List(Of ConnectorPair)
                ' One pair per loaded TCD article. An empty TCD result gives a connector with no
                ' pairs.
                For Each tcditem In Me.TCDArticles.Values
                    ConnectorPairs.Add(New ConnectorPair(tcditem.ID, tcditem.Code, tcditem.IDBrand))
                Next

                Me.TCDConnector = New Connector(ConnectorPairs)
                With Me.TCDConnector
                    .Process()
                End With

                'Add Catalog Items IDs which are used to load CatalogItems objects
                For Each ID In Me.TCDConnector.CatalogItemIDs
                    ' IDs already found by another lookup keep their earlier source.
                    If Not Me.FoundIDs.ContainsKey(ID) Then
                        Me.FoundIDs.Add(ID, New FoundID(ID, ArticleSource.TecDOC))
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Loads detailed data only for the TCD articles the current display shows. This relies on
        ''' ConnectTCDResult having built the connector before it.
        ''' </summary>
        Private Sub FillTCDArticleDetails()
            If Not Me.TCDArticles Is Nothing Then
                With Me.TCDArticles
                    ' Preffered limits the articles to those connected at or above the threshold,
                    ' and Connected to all connected ones. AllItems clears the filter so every
                    ' loaded article gets details.
                    Select Case Me.Params.Display
                        Case DataDisplayOptions.Preffered
                            .Options.FilterArticleIDs = Me.TCDConnector.ArticleIDs(Me.PrefferedItemPriority)
                        Case DataDisplayOptions.Connected
                            .Options.FilterArticleIDs = Me.TCDConnector.ArticleIDs
                        Case DataDisplayOptions.AllItems
                            .Options.FilterArticleIDs.Clear()
                    End Select
                    ' The detail preset replaces the basic one from the first load, then the same
                    ' list is processed again.
                    .Options.ApplyPreset(Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.detail)
                    .Process()
                End With
            End If
        End Sub

        ''' <summary>
        ''' Loads all FoundIDs keys as catalogue items once, with attributes and images and without
        ''' services. A later ProcessData reuses the items already loaded.
        ''' </summary>
        Private Sub FillCatalogItems()
            If Me.CatalogArtitcles Is Nothing Then
                Me.CatalogArtitcles = New CatalogList(CatalogListTypes.CatalogItems, Me.Purpose, Me.FoundIDs.Keys.ToList, Me.Params.IDBranch, Me.Params.IDWarehouse, Me.Params.IDCustomer, Me.Params.IDCustomerBranch, Me.Params.CatalogListPreset)
                With Me.CatalogArtitcles
                    With .Options
                        .GetCatalogItemAttributes = True
                        ' DecisionTime comes from the parameters and is passed to the catalogue
                        ' load unchanged.
                        .DecisionTime = Me.Params.DeliveryOptionDecisionTime
                        .GetCatalogItemImages = True
                        .GetServices = False
                    End With

                    .Process()
                End With
            End If
        End Sub

#End Region


#Region "After Instantiation"

        ''' <summary>
        ''' Applies the backward cross to every key currently in the list.
        ''' </summary>
        Public Sub BackwardTCDCross(Type As BackwardTCDCrossType)
            Me.BackwardTCDCross(Type, Me.Keys.ToList)
        End Sub

        ''' <summary>
        ''' Looks up TCD articles for internal items that have no TCD link, using each item's
        ''' CodeTecDoc and brand, and attaches matches to those items. Keys not in the list are
        ''' ignored.
        ''' </summary>
        Public Sub BackwardTCDCross(Type As BackwardTCDCrossType, Keys As List(Of String))
            If Type <> BackwardTCDCrossType.None Then
                Dim KeysReal As New SortedList(Of String, ArticleList.ParamsByCodePair.CodePair)
                Dim Key As String
                Dim Item As CombinedArticle
                For Each K In Keys
                    If Me.ContainsKey(K) Then
                        Item = Me.Item(K)
                        ' Only internal items without a TCD ID are candidates.
                        If Item.IDCatalogItem > 0 And Item.IDTecDOCItem < 1 Then
                            ' Code and brand form one query key. For example, code AB12 with brand
                            ' 30 gives "AB12_30", so items sharing both are queried once.
                            Key = Item.ArticleInternal.CodeTecDoc & "_" & Item.ArticleInternal.IDBrand
                            If Not KeysReal.ContainsKey(Key) Then
                                KeysReal.Add(Key, New ArticleList.ParamsByCodePair.CodePair(Item.ArticleInternal.CodeTecDoc, Item.ArticleInternal.IDBrand))
                            End If

                        End If

                    End If
                Next
                ' With no candidates, no TCD query is made.
                If KeysReal.Count > 0 Then
                    Dim P As New ArticleList.ParamsByCodePair("", Me.Params.Language, KeysReal.Values.ToList, ElvaLia.Data.TecDOC.Articles.ArticleListParams.Presets.detail)

                    Using TCD As New ArticleList(P)
                        With TCD
                            .Process()
                        End With


                        ' Every TCD result is compared with every item, so the work grows with
                        ' results times list size. Items that got a TCD article from an earlier
                        ' result are skipped by the ArticleTecDoc check.
                        For Each tcditem In TCD.Values
                            For Each item In Me.Values
                                If Not item.ArticleInternal Is Nothing AndAlso item.ArticleTecDoc Is Nothing Then
                                    Select Case Type
                                        ' Exact mode compares the item's own Code, while Extended
                                        ' mode compares CodeTecDoc. Both compare in code-pair,
                                        ' upper-case form and need the same brand ID.
                                        Case BackwardTCDCrossType.Exact
                                            If item.ArticleInternal.Code.ToCodePair.ToUpperInvariant.Equals(tcditem.Code.ToCodePair.ToUpperInvariant) And item.ArticleInternal.IDBrand = tcditem.IDBrand Then
                                                item.SetItemTCD(tcditem, True)
                                            End If
                                        Case BackwardTCDCrossType.Extended
                                            If item.ArticleInternal.CodeTecDoc.ToCodePair.ToUpperInvariant.Equals(tcditem.Code.ToCodePair.ToUpperInvariant) And item.ArticleInternal.IDBrand = tcditem.IDBrand Then
                                                item.SetItemTCD(tcditem, True)
                                            End If
                                    End Select
                                End If
                            Next
                        Next
                    End Using
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the first item in Values order whose IDs equal every ID that has a value.
        ''' Nothing arguments match anything, and Nothing is returned when no item matches.
        ''' </summary>
        Public Function FindCombination(
                                                IDCatalogItem As System.Nullable(Of Integer),
                                                IDTecDocArticle As System.Nullable(Of Integer),
                                                IDOEMCrossItem As System.Nullable(Of Integer)) As CombinedArticle
            For Each Item As CombinedArticle In Me.Values
                If (IDCatalogItem.HasValue AndAlso Item.IDCatalogItem <> IDCatalogItem) Then Continue For
                If (IDTecDocArticle.HasValue AndAlso Item.IDTecDOCItem <> IDTecDocArticle) Then Continue For
                If (IDOEMCrossItem.HasValue AndAlso Item.IDOEMCrossItem <> IDOEMCrossItem) Then Continue For
                Return Item
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the first item whose code and brand both match in code-pair, upper-case form, or
        ''' Nothing. CombineResult uses it to attach OEM data to items already present.
        ''' </summary>
        Public Function FindArticle(Code As String, Brand As String) As CombinedArticle
            For Each Item As CombinedArticle In Me.Values
                If Item.Code.ToCodePair.ToUpperInvariant.Equals(Code.ToCodePair.ToUpperInvariant) And Item.BrandName.ToCodePair.ToUpperInvariant.Equals(Brand.ToCodePair.ToUpperInvariant) Then
                    Return Item
                End If
            Next
            Return Nothing
        End Function
#End Region


#Region "Combine result"

        ''' <summary>
        ''' Counts for the three display modes. ProcessData sets them only on the first run, so
        ''' later runs with another Display keep the first values.
        ''' </summary>
        Public Property CountPreffered As Integer = 0
        Public Property CountConnected As Integer = 0
        Public Property CountAll As Integer = 0
        ''' <summary>
        ''' Returns -1 for a display value outside the three handled cases.
        ''' </summary>
        Public ReadOnly Property ItemCount(Display As DataDisplayOptions) As Integer
            Get
                Select Case Display
                    Case DataDisplayOptions.Preffered
                        Return Me.CountPreffered
                    Case DataDisplayOptions.Connected
                        Return Me.CountConnected
                    Case DataDisplayOptions.AllItems
                        Return Me.CountAll
                End Select
                Return -1
            End Get
        End Property

        ''' <summary>
        ''' Clears the list and rebuilds it from the connector, code-search hits or loaded catalogue
        ''' items. The Display mode decides which entries qualify. OEM articles are then merged onto
        ''' matching items or added as their own items.
        ''' </summary>
        Private Sub CombineResult()
            Me.Clear()
            If Not Me.TCDConnector Is Nothing Then
                ' Connected pairs need both sides loaded. A pair whose catalogue item or TCD
                ' article was not loaded, or whose ID combination is already present, is skipped.
                Select Case Me.Params.Display
                    Case DataDisplayOptions.Preffered
                        If Not Me.TCDConnector Is Nothing Then
                            For Each Current In Me.TCDConnector(Me.PrefferedItemPriority)
                                If Me.FindCombination(Current.IDCatalogItem, Current.IDArticle, Nothing) Is Nothing AndAlso (Me.CatalogArtitcles.ContainsKey(Current.IDCatalogItem) And Me.TCDArticles.ContainsKey(Current.IDArticle)) Then

                                    Dim CR As New CombinedArticle(InformationSourcePrefference.TecDocThanSystem)
                                    With CR
                                        .SetItemTCD(Me.TCDArticles(Current.IDArticle), False)
                                        .SetItemInternal(Me.CatalogArtitcles(Current.IDCatalogItem))
                                        .Source = ArticleSource.TecDOC
                                    End With
                                    ' The pair is at or above the threshold in the connector, but
                                    ' the combined item's own Priority is checked again before it
                                    ' is added.
                                    If CR.Priority >= Me.PrefferedItemPriority Then
                                        Me.TryAdd(CR.Key, CR)
                                    End If

                                End If
                            Next
                        End If

                        ' Code-search hits the connector already covers are skipped, so each
                        ' catalogue item comes in once, either paired or alone.
                        If Not Me.CatalogSearch Is Nothing Then
                            For Each Current In Me.CatalogSearch.Items
                                If Not Me.TCDConnector Is Nothing Then
                                    If Me.TCDConnector.ContainsCatalogItem(Current.ID) Then
                                        Continue For
                                    End If
                                End If

                                If Me.CatalogArtitcles.ContainsKey(Current.ID) Then

                                    Dim CR As New CombinedArticle(InformationSourcePrefference.TecDoc)
                                    With CR
                                        .SetItemInternal(Me.CatalogArtitcles(Current.ID))
                                        .Source = ArticleSource.Fulltext
                                    End With

                                    If CR.Priority >= Me.PrefferedItemPriority Then
                                        Me.TryAdd(CR.Key, CR)
                                    End If

                                End If
                            Next
                        End If
                    ' Connected takes every pair without a priority limit, then the code hits that
                    ' are not connected.
                    Case DataDisplayOptions.Connected
                        If Not Me.TCDConnector Is Nothing Then
                            For Each Current In Me.TCDConnector.Items(-1)
                                If Me.FindCombination(Current.IDCatalogItem, Current.IDArticle, Nothing) Is Nothing AndAlso (Me.CatalogArtitcles.ContainsKey(Current.IDCatalogItem) And Me.TCDArticles.ContainsKey(Current.IDArticle)) Then

                                    Dim CR As New CombinedArticle(InformationSourcePrefference.TecDocThanSystem)
                                    With CR
                                        .SetItemTCD(Me.TCDArticles(Current.IDArticle), False)
                                        .SetItemInternal(Me.CatalogArtitcles(Current.IDCatalogItem))
                                        .Source = ArticleSource.TecDOC
                                    End With
                                    Me.TryAdd(CR.Key, CR)

                                End If
                            Next
                        End If
                        If Not Me.CatalogSearch Is Nothing Then
                            For Each Current In Me.CatalogSearch.Items
                                If Not Me.TCDConnector Is Nothing Then
                                    If Me.TCDConnector.ContainsCatalogItem(Current.ID) Then
                                        Continue For
                                    End If
                                End If

                                If Me.CatalogArtitcles.ContainsKey(Current.ID) Then

                                    Dim CR As New CombinedArticle(InformationSourcePrefference.TecDoc)
                                    With CR
                                        .SetItemInternal(Me.CatalogArtitcles(Current.ID))
                                        .Source = ArticleSource.Fulltext
                                    End With
                                    Me.TryAdd(CR.Key, CR)

                                End If
                            Next
                        End If


                    ' AllItems also adds TCD articles that have no catalogue connection as
                    ' TCD-only items.
                    Case DataDisplayOptions.AllItems
                        If Not Me.TCDConnector Is Nothing Then
                            For Each Current In Me.TCDConnector.Items(-1)
                                If Me.FindCombination(Current.IDCatalogItem, Current.IDArticle, Nothing) Is Nothing AndAlso (Me.CatalogArtitcles.ContainsKey(Current.IDCatalogItem) And Me.TCDArticles.ContainsKey(Current.IDArticle)) Then

                                    Dim CR As New CombinedArticle(InformationSourcePrefference.TecDocThanSystem)
                                    With CR
                                        .SetItemTCD(Me.TCDArticles(Current.IDArticle), False)
                                        .SetItemInternal(Me.CatalogArtitcles(Current.IDCatalogItem))
                                        .Source = ArticleSource.TecDOC
                                    End With
                                    Me.TryAdd(CR.Key, CR)

                                End If
                            Next

                            ' The TCD list here holds all loaded articles, because
                            ' FillTCDArticleDetails cleared its filter in AllItems mode.
                            For Each Current In Me.TCDArticles.Values
                                If Not Me.TCDConnector.ContainsArticle(Current.ID) Then
                                    Dim CR As New CombinedArticle(InformationSourcePrefference.TecDocThanSystem)
                                    With CR
                                        .SetItemTCD(Current, False)
                                        .Source = ArticleSource.TecDOC
                                    End With
                                    Me.TryAdd(CR.Key, CR)
                                End If
                            Next
                        End If

                        If Not Me.CatalogSearch Is Nothing Then
                            For Each Current In Me.CatalogSearch.Items
                                If Not Me.TCDConnector Is Nothing Then
                                    If Me.TCDConnector.ContainsCatalogItem(Current.ID) Then
                                        Continue For
                                    End If
                                End If

                                If Me.CatalogArtitcles.ContainsKey(Current.ID) Then

                                    Dim CR As New CombinedArticle(InformationSourcePrefference.TecDoc)
                                    With CR
                                        .SetItemInternal(Me.CatalogArtitcles(Current.ID))
                                        .Source = ArticleSource.Fulltext
                                    End With
                                    Me.TryAdd(CR.Key, CR)

                                End If
                            Next
                        End If
                End Select
            Else
                ' Without a connector, each loaded catalogue item becomes its own entry. In
                ' Preffered mode only items at or above the threshold are kept.
                Select Case Me.Params.Display
                    Case DataDisplayOptions.Preffered
                        For Each Current In Me.CatalogArtitcles.Values
                            Dim Item As CatalogItem = Current
                            Dim CR As New CombinedArticle(InformationSourcePrefference.TecDocThanSystem)
                            With CR
                                .SetItemInternal(Item)
                                ' The source recorded in FoundIDs is copied. An item missing from
                                ' it keeps the default Source.
                                If Me.FoundIDs.ContainsKey(Item.ID) Then
                                    .Source = Me.FoundIDs(Item.ID).Source
                                End If
                            End With

                            If CR.Priority >= Me.PrefferedItemPriority Then

                                Me.TryAdd(CR.Key, CR)
                            End If

                        Next

                    Case Else
                        For Each Current In Me.CatalogArtitcles.Values
                            Dim Item As CatalogItem = Current
                            Dim CR As New CombinedArticle(InformationSourcePrefference.TecDocThanSystem)
                            With CR
                                .SetItemInternal(Item)
                                If Me.FoundIDs.ContainsKey(Item.ID) Then
                                    .Source = Me.FoundIDs(Item.ID).Source
                                End If
                            End With

                            Me.TryAdd(CR.Key, CR)

                        Next
                End Select

            End If


            ' OEM articles come last, so they can attach to items built above by code and brand.
            If Not Me.OEMArticles Is Nothing Then
                For Each Current In Me.OEMArticles.Values
                    Dim Item As OEM.OEMArticle = Current
                    ' A code and brand match reuses the existing item instead of adding a second
                    ' entry for the same part.
                    Dim CR As CombinedArticle = Me.FindArticle(Item.Code, Item.BrandName)

                    If Not CR Is Nothing Then
                        CR.SetItemOEM(item)
                    Else
                        ' Unmatched OEM articles become OEM-only items with the Combined source
                        ' preference.
                        CR = New CombinedArticle(InformationSourcePrefference.Combined)

                        CR.SetItemOEM(item)

                        CR.Source = ArticleSource.OEM
                        Me.TryAdd(CR.Key, CR)
                    End If

                Next
            End If


        End Sub


#End Region

    End Class

End Namespace
