' Declares the single contract the web layer uses to reach its data store, covering sign-in,
' customer and settings lookups, catalog search and pricing, baskets and order submission,
' customer documents, and configurable site texts. Settings objects flow back in as inputs.
' GetEshopSettings yields the EshopSettings that GetCustomerDetails, GetMainMenu and the search
' members require, and GetStockSettings yields the StockSettings that GetBasket and GetOrderBasket
' need, so those calls follow their producers. Many catalog members take a CatalogResult and
' return one, which lets a caller run a search and then pass its result through several enrichment
' calls in turn. Basket members follow the same shape with BasketContent.
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia


Namespace Entities
    ''' <summary>
    ''' Members of a VB interface are implicitly public. Adding, removing or reshaping a member here
    ''' breaks every implementing class until it matches, and also breaks every caller that binds to
    ''' the changed signature.
    ''' </summary>
    Public Interface IConnector
        ''' <summary>
        ''' Initialize is the only member that receives the main connection string. A second
        ''' database can also reach an implementation per call: GetProductPrices takes an
        ''' externalDbConnectionString, and GetDbDownload takes its own connectionToAnotherDB.
        ''' </summary>
        Sub Initialize(connectionString As String, externalDbConnectionString As String)

        ''' <summary>
        ''' Returns a LoginStates enum value rather than a Boolean, so callers can tell different
        ''' outcomes apart. validateCPU and cpuID are optional trailing parameters. VB compiles
        ''' optional defaults into each call site, so changing a default takes effect only after
        ''' callers are rebuilt.
        ''' </summary>
        Function ValidateUser(userName As String, password As String, enableChildContacts As Boolean, isBranchLoginPermissionRequired As Boolean, eshopBranchID As Integer, isIPBlackListUsed As Boolean, ipAddress As String, Optional validateCPU As Boolean = False, Optional cpuID As String = "") As UserSettings.LoginStates
        ''' <summary>
        ''' Uses the same result type and login flags as ValidateUser but has no CPU parameters, so
        ''' a caller that signs in by email cannot request that check.
        ''' </summary>
        Function ValidateUserByEmail(email As String, password As String, enableChildContacts As Boolean, isBranchLoginPermissionRequired As Boolean, eshopBranchID As Integer, isIPBlackListUsed As Boolean, ipAddress As String) As UserSettings.LoginStates

        ''' <summary>
        ''' The returned EshopSettings is a required argument of GetCustomerDetails,
        ''' GetAnonymousCustomerDetails, GetMainMenu, GetCarouselActions, SearchInSystem and more,
        ''' so it must be obtained before any of them.
        ''' </summary>
        Function GetEshopSettings(branchID As Integer, isSeoPremiumEnabled As Boolean) As EshopSettings
        ''' <summary>
        ''' This overload finds the customer by login name. The other overload takes numeric
        ''' customer and previous-customer ids. Both return UserSettings and need the same
        ''' EshopSettings and LicenseSettings.
        ''' </summary>
        Function GetCustomerDetails(userName As String, areOtherTecDocNumbersUsed As Boolean, isPurchasePricePriorizedToDisplay As Boolean, eshopSettings As EshopSettings, licenseSettings As LicenseSettings) As UserSettings
        ''' <summary>
        ''' Takes two Integer ids where the other overload takes a user name. Passing them in the
        ''' wrong order still compiles, because both are Integer.
        ''' </summary>
        Function GetCustomerDetails(customerID As Integer, customerPrevID As Integer, areOtherTecDocNumbersUsed As Boolean, isPurchasePricePriorizedToDisplay As Boolean, eshopSettings As EshopSettings, licenseSettings As LicenseSettings) As UserSettings
        ''' <summary>
        ''' Pairs with AddBankInformationToCustomer below. RegisterCustomer also accepts a
        ''' BankAccountInformation, so bank data can be set either at registration or afterwards.
        ''' </summary>
        Function GetCustomerBankinformation(customer As Integer) As BankAccountInformation
        Sub AddBankInformationToCustomer(customerID As Integer, bankAccountInformation As BankAccountInformation)
        Function GetBanksInformation() As List(Of BankInformation)
        ''' <summary>
        ''' customerID defaults to -1 when omitted, so implementations receive -1 unless the caller
        ''' passes an id. Unlike the logged-in lookup, no LicenseSettings is taken, yet the result
        ''' is the same UserSettings type that downstream members accept.
        ''' </summary>
        Function GetAnonymousCustomerDetails(defaultBranchID As Integer, defaultMainStockID As Integer, areOtherTecDocNumbersUsed As Boolean, isPurchasePricePriorizedToDisplay As Boolean, eshopSettings As EshopSettings, Optional customerID As Integer = -1) As UserSettings
        ''' <summary>
        ''' The returned StockSettings is consumed by GetBasket, GetOrderBasket and
        ''' GetProductsByLaximoCross. Both a branch id and a default branch id are passed, so the
        ''' caller picks the fallback rather than the implementation.
        ''' </summary>
        Function GetStockSettings(customerID As Integer, branchID As Integer, defaultBranchID As Integer, defaultMainStockID As Integer) As StockSettings
        ''' <summary>
        ''' GetAllTransportDeadlines returns the same DeliveryTimesToCustomer type but with no
        ''' customer, transport, payment or branch arguments.
        ''' </summary>
        Function GetDeliveryTimesToCustomer(customerID As Integer, defaultTransportID As Integer, orderType As Orders.PaymentTypes, branchID As Integer) As DeliveryTimesToCustomer
        ''' <summary>
        ''' An image is identified by three values together: its type, a numeric id and a language.
        ''' The same id with another language or type is a different lookup.
        ''' </summary>
        Function GetDbImage(imageType As Image.ImageTypes, id As Integer, lang As ElvaLia.Culture.Languages) As Image
        Function GetTecDocCustomTreeNodeName(id As Integer, isShortcut As Boolean) As String
        Function GetSlideshow(customerID As Integer, branchID As Integer, isLogged As Boolean, lang As ElvaLia.Culture.Languages) As Slideshow
        ''' <summary>
        ''' Keyed by a headquarters id rather than a customer id, unlike SetPreferredLanguage just
        ''' below.
        ''' </summary>
        Sub SetCustomerSubscriberEmail(headquarterID As Integer, email As String)
        Sub SetCustomerSubscriberPhone(haedquarterID As Integer, phone As String)
        Sub SetPreferredLanguage(customerID As Integer, lang As ElvaLia.Culture.Languages)
        ''' <summary>
        ''' Takes the same branch, language and menu category as GetCustomMenu, so a caller can test
        ''' for content before building that menu.
        ''' </summary>
        Function HasCustomMenuArticles(branchID As Integer, lang As ElvaLia.Culture.Languages, menuCategory As Integer) As Boolean
        Function HasBlogArticles(branchID As Integer, lang As ElvaLia.Culture.Languages) As Boolean
        Function GetCustomMenu(customerID As Integer, branchID As Integer, lang As ElvaLia.Culture.Languages, menuCategory As Integer) As Menu
        ''' <summary>
        ''' Each optional catalog module arrives as its own Boolean argument, and the interface
        ''' keeps no feature flags. Enabling a new module in the menu means adding a parameter here
        ''' and updating every implementation and caller. The long run of Booleans is easy to
        ''' misorder, and named arguments avoid that.
        ''' </summary>
        Function GetMainMenu(customerID As Integer, branchID As Integer, eshopSettings As EshopSettings, isTecDocPersonalEnabled As Boolean, isTecDocCommercialEnabled As Boolean, isTecDocMotorcyclesEnabled As Boolean, isLaximoEnabled As Boolean, isLevamEnabled As Boolean, isAciEmbeddedEnabled As Boolean, areUniversalPartsEnabled As Boolean, areServiceDataEnabled As Boolean, lang As ElvaLia.Culture.Languages) As Menu
        Function GetSelectedCategories(customerID As Integer, branchID As Integer, lang As ElvaLia.Culture.Languages) As List(Of Menu)

        Function GetBranch(branchID As Integer) As Branch
        Function GetBranches() As Branches

        ''' <summary>
        ''' The order code String is the only key. The result is a plain Integer customer id, so
        ''' callers must check its value themselves.
        ''' </summary>
        Function GetAnonymousOrderCustomerID(orderCode As String) As Integer

        Function GetBasketSummary(customerID As Integer, basketID As Integer, language As ElvaLia.Culture.Languages) As BasketContent
        ''' <summary>
        ''' Needs StockSettings from GetStockSettings. The readyToNewOrderOnly Boolean narrows the
        ''' request. GetOrderBasket below builds the same BasketContent type from a stored order id
        ''' instead.
        ''' </summary>
        Function GetBasket(customerID As Integer, stockSettings As StockSettings, basketID As Integer, readyToNewOrderOnly As Boolean) As BasketContent
        Function GetOrderBasket(stockSettings As StockSettings, orderID As Integer) As BasketContent
        ''' <summary>
        ''' The currency and the default currency are both Integer ids, so callers must pass them in
        ''' the declared order. The compiler cannot catch a swap.
        ''' </summary>
        Function GetBankAccount(branchID As Integer, currency As Integer, defaultCurrency As Integer) As Banking.BankAccount

        ''' <summary>
        ''' Takes both branchID and eshopBranchID as separate Integers. The same pair appears on
        ''' SearchInSystem, the GetProductsByTecDocArticles overloads, GetProductReplacements and
        ''' GetProductDetails, and mixing them up compiles silently.
        ''' </summary>
        Function GetCarouselActions(branchID As Integer, lang As ElvaLia.Culture.Languages, eshopSettings As EshopSettings, userSettings As UserSettings, crossSettings As CrossSettings, eshopBranchID As Integer) As CarouselActions

        Function GetTextActions(customerID As Integer, branchID As Integer, lang As ElvaLia.Culture.Languages) As TextActions
        Function GetTextActionDetail(id As Integer, customerID As Integer, lang As ElvaLia.Culture.Languages) As TextActionItem
        ''' <summary>
        ''' Returns a list of Integer ids for one text action, so a caller can look up the related
        ''' groups itself.
        ''' </summary>
        Function GetTextActionGroupIds(id As Integer) As List(Of Integer)

        ''' <summary>
        ''' Optional defaults when omitted: numberFulltextResults 500, maxProductGroupsResults -1,
        ''' productID -1 and originalCodeContactID -1. The three visibility Booleans sit side by
        ''' side and are easy to transpose, and named arguments avoid that. The CatalogResult
        ''' returned is the usual input for the price and attribute members below.
        ''' </summary>
        Function SearchInSystem(searchPhrase As String, searchType As Search.SearchTypes, searchSubType As Search.SearchByNumberTypes, eshopSettings As EshopSettings, userSettings As UserSettings, crossSettings As CrossSettings, areHiddenGroupsVisible As Boolean, areHiddenProductsVisible As Boolean, areArchivedProductsVisible As Boolean, customerID As Integer, lang As ElvaLia.Culture.Languages, eshopBranchID As Integer, Optional manufacturer As String = "", Optional productID As Integer = -1, Optional numberFulltextResults As Integer = 500, Optional maxProductGroupsResults As Integer = -1, Optional originalCodeContactID As Integer = -1) As CatalogResult
        ''' <summary>
        ''' limit defaults to -1. SearchInVehicles and SearchInAllstarWhispers use the same -1
        ''' default for their limit.
        ''' </summary>
        Function SearchInSystemWhispers(searchPhrase As String, searchType As Search.SearchTypes, lang As ElvaLia.Culture.Languages, Optional limit As Integer = -1) As SearchWhispers
        Function SearchInVehicles(searchPhrase As String, Optional limit As Integer = -1) As Vehicles

        ''' <summary>
        ''' Like the other CatalogResult-to-CatalogResult members, its output can be fed directly
        ''' into the next enrichment call. The exchange rate is a Double supplied by the caller
        ''' rather than looked up.
        ''' </summary>
        Function GetServicePrices(customerID As Integer, currencyID As Integer, exchangeRate As Double, cr As CatalogResult, isLitePriceCalculationEnabled As Boolean) As CatalogResult
        ''' <summary>
        ''' Currency is passed three ways: currencyID, currencyCode and exchangeRate. The caller
        ''' must keep them consistent, because nothing in the signature ties them together. This is
        ''' the only pricing member that also receives an external connection string.
        ''' </summary>
        Function GetProductPrices(customerID As Integer, parentID As Integer, headquatersID As Integer, mainStockID As Integer, recipientID As Integer, branchID As Integer, currencyID As Integer, currencyCode As String, stateID As Integer, exchangeRate As Double, cr As CatalogResult, isLitePriceCalculationEnabled As Boolean, externalDbConnectionString As String, wcfApiType As LicenseSettings.ConnectorWcfApiTypes, wcfApiPassword As String) As CatalogResult
        ''' <summary>
        ''' Compared with GetProductPrices, it has no parentID, mainStockID, stateID or external
        ''' connection string, so prices from it cannot vary by those inputs.
        ''' </summary>
        Function GetProductPricesForAllSuppliers(customerID As Integer, headquatersID As Integer, recipientID As Integer, branchID As Integer, currencyID As Integer, currencyCode As String, exchangeRate As Double, cr As CatalogResult, isLitePriceCalculationEnabled As Boolean, wcfApiType As LicenseSettings.ConnectorWcfApiTypes, wcfApiPassword As String) As CatalogResult
        ''' <summary>
        ''' Both basket members in this pair take a BasketContent and return one. Volume and then
        ''' surcharges can be chained on the same basket object graph.
        ''' </summary>
        Function GetProductsVolume(bc As BasketContent) As BasketContent
        Function GetBasketContentSurcharges(customerID As Integer, headquatersID As Integer, recipientID As Integer, branchID As Integer, bc As BasketContent) As BasketContent

        ''' <summary>
        ''' The CatalogItem argument has the type that GetProductAddToBasketInformations returns, so
        ''' that call can supply it. Besides the item and amount, the call also takes search
        ''' context, page position and delivery-time text, plus promo-code handling. The outcome
        ''' comes back as an OperationResult, not an exception.
        ''' </summary>
        Function AddToBasket(customerID As Integer, sessionGUID As String, basketID As Integer, headquatersID As Integer, stockID As Integer, ci As CatalogItem,
                             groupedProductIDs As String, amount As Double, note As String, searchedFor As String, categorySearchFor As String, catalogSearchFor As String, isSearchedForVehicle As Boolean, language As ElvaLia.Culture.Languages, pageCategory As String, positionBeforeAdded As Integer, deliveryTimeHoursToDelivery As Integer, promoCode As String, removePromoCodes As Boolean, deliveryTimeText As String, isPurchasedWithPoints As Boolean) As OperationResult
        ''' <summary>
        ''' Step is a reserved word in VB, so the parameter name is bracketed. Callers still pass it
        ''' by position or as step:=value.
        ''' </summary>
        Function UpdateBasketItemAmount(id As Integer, customerID As Integer, [step] As Double, basketID As Integer) As OperationResult
        ''' <summary>
        ''' The basket removal members each key on something different: RemoveFromBasket on the item
        ''' id, RemoveFromBasketByGroupID on a group, and RemoveFromBasketByProductID on a product
        ''' plus a removeAllPromos flag. Pick the one matching the id you hold.
        ''' </summary>
        Function RemoveFromBasket(id As Integer, customerID As Integer, basketID As Integer) As OperationResult
        ''' <summary>
        ''' Unlike the other removal members, this one takes no basket id, so the basket is not
        ''' chosen by the caller.
        ''' </summary>
        Function RemoveFromBasketByGroupID(groupID As Integer, customerID As Integer) As OperationResult
        ''' <summary>
        ''' Accepts any IEnumerable(Of Integer), so a List, an array or a LINQ query all work. A
        ''' deferred query is evaluated by the implementation, not by the caller.
        ''' </summary>
        Function ChangeBasketForProduct(productIds As IEnumerable(Of Integer), oldBasketId As Integer, newBasketId As Integer) As OperationResult
        Function RemoveFromBasketPurchasedWithPointsByGroupID(groupID As Integer, customerID As Integer, basketID As Integer) As OperationResult
        Function RemoveFromBasketByProductID(productID As Integer, customerID As Integer, basketID As Integer, removeAllPromos As Boolean) As OperationResult

        Function GetDownloads(defaultBranchID As Integer, lang As ElvaLia.Culture.Languages) As Downloads
        ''' <summary>
        ''' lang defaults to ElvaLia.Culture.Languages.en, as it does in GetInvoiceDetail. A caller
        ''' that omits it gets English regardless of the user's language.
        ''' </summary>
        Function GetInvoices(customerID As Integer, parentID As Integer, headquatersID As Integer, dateFrom As DateTime, dateTo As DateTime, overdueOnly As Boolean, Optional lang As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages.en) As Invoices
        Function GetInvoiceDetail(customerID As Integer, parentID As Integer, headquatersID As Integer, invoiceID As Integer, Optional lang As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages.en) As InvoiceItem
        Function GetOrders(customerID As Integer, parentID As Integer, headquatersID As Integer, dateFrom As DateTime, dateTo As DateTime, pendingOnly As Boolean, showSubordinatedCustomerOrders As Boolean) As Orders
        ''' <summary>
        ''' GetOrderNumber turns an order id into its number, and the first GetOrderDetail overload
        ''' accepts that number. A caller holding only an id can therefore reach the detail either
        ''' way.
        ''' </summary>
        Function GetOrderNumber(orderID As Integer) As String
        Function GetOrderDetail(orderNumber As String) As OrderItem
        ''' <summary>
        ''' This overload needs the customer, parent and headquarters ids plus a language. The
        ''' number-only overload above needs none of them.
        ''' </summary>
        Function GetOrderDetail(customerID As Integer, parentID As Integer, headquatersID As Integer, orderID As Integer, lang As ElvaLia.Culture.Languages, showSubordinatedCustomerOrders As Boolean) As OrderItem
        Function GetOrderProducts(orderID As Integer, parentID As Integer, language As ElvaLia.Culture.Languages, showSubordinatedCustomerOrders As Boolean) As List(Of OrderProduct)
        Function GetDeliveryNotes(customerID As Integer, parentID As Integer, headquatersID As Integer, dateFrom As DateTime, dateTo As DateTime, sate As Integer) As DeliveryNotes
        Function GetDeliveryNoteDetail(customerID As Integer, parentID As Integer, headquatersID As Integer, deliveryNoteID As Integer) As DeliveryNoteItem
        Function GetTransportZasilkovna() As List(Of DeliveryServiceBranch)

        ''' <summary>
        ''' Both parameters are optional, and parentID defaults to -1 when omitted.
        ''' </summary>
        Function GetCustomers(Optional parentID As Integer = -1, Optional name As String = "") As Customers
        Function HasPartnerAllowedChildrenContacts(id As Integer) As Boolean
        Function ChangeCustomerPassword(customerID As Integer, newPassword As String) As OperationResult
        ''' <summary>
        ''' The message text for a wrong password is supplied by the caller, and the outcome is an
        ''' OperationResult rather than a Boolean.
        ''' </summary>
        Function ValidateCustomerPassword(customerID As Integer, password As String, invalidPasswordText As String) As OperationResult
        ''' <summary>
        ''' Three of the settings are typed as UserSettings enums, not Integers, so only declared
        ''' values can be passed without a cast.
        ''' </summary>
        Function ChangeCustomerGeneralSettings(customerID As Integer, useOtherTecDocNumbers As Boolean, showDeliveryTimes As Boolean, defaultManufacturersView As UserSettings.DefaultManufacturersViews, showPriceWithVatPreffered As UserSettings.PriceVATSetting, deliveryTimeView As UserSettings.DeliveryTimeViews, showAllDeliveryTimesExpanded As Boolean) As OperationResult
        Function GetPrefferedTecDocManufacturers(customerID As Integer, tecDocVehicleType As String) As PrefferedItems
        Function AddFavoriteTecDocManufacturer(customerID As Integer, manufacturerID As Integer) As OperationResult
        ''' <summary>
        ''' This overload adds vehicle type strings. RemoveFavoriteTecDocManufacturer takes only
        ''' customer and manufacturer ids, so removal cannot target a single vehicle type.
        ''' </summary>
        Function AddFavoriteTecDocManufacturer(customerID As Integer, manufacturerID As Integer, vehicleType As String, tecDocVehicleType As String) As OperationResult
        Function RemoveFavoriteTecDocManufacturer(customerID As Integer, manufacturerID As Integer) As OperationResult
        ''' <summary>
        ''' The caller sets the upper bound on the number of products through
        ''' maxLastOrderProductsCount.
        ''' </summary>
        Function GetLastOrderProducts(customerID As Integer, maxLastOrderProductsCount As Integer) As List(Of OrderProduct)

        ''' <summary>
        ''' Takes a TecDoc.Articles and returns the same type, so it can sit between an article
        ''' fetch and GetProductsByTecDocArticles.
        ''' </summary>
        Function GetMergeTecDocArticles(tecDocArticles As TecDoc.Articles) As TecDoc.Articles
        Function GetMergeEngineCodesBetweenTecDocArticleAndCatalogResult(catalogResult As CatalogResult, tecDocArticles As TecDoc.Articles) As CatalogResult
        ''' <summary>
        ''' The same operation exists for two article types, TecDoc.Articles and
        ''' ElvaLia.Data.TecDOC.Articles.ArticleList. Keep both overloads in step.
        ''' GetProductsByTecDocArticles follows the same pattern.
        ''' </summary>
        Function GetMergeEngineCodesBetweenTecDocArticleAndCatalogResult(catalogResult As CatalogResult, tecDocArticles As ElvaLia.Data.TecDOC.Articles.ArticleList) As CatalogResult

        ''' <summary>
        ''' Takes TecDoc.Articles. The next overload takes ElvaLia.Data.TecDOC.Articles.ArticleList
        ''' with an otherwise identical parameter list, and overload resolution chooses between them
        ''' by the static type of the first argument.
        ''' </summary>
        Function GetProductsByTecDocArticles(tecDocArticles As TecDoc.Articles, eshopSettings As EshopSettings, userSettings As UserSettings, crossSettings As CrossSettings, areHiddenGroupsVisible As Boolean, areOtherTecDocNumbersUsed As Boolean, customerID As Integer, lang As ElvaLia.Culture.Languages, eshopBranchID As Integer) As CatalogResult
        Function GetProductsByTecDocArticles(tecDocArticles As ElvaLia.Data.TecDOC.Articles.ArticleList, eshopSettings As EshopSettings, userSettings As UserSettings, crossSettings As CrossSettings, areHiddenGroupsVisible As Boolean, areOtherTecDocNumbersUsed As Boolean, customerID As Integer, lang As ElvaLia.Culture.Languages, eshopBranchID As Integer) As CatalogResult
        ''' <summary>
        ''' Needs StockSettings, which the other catalog builders do not take. They take
        ''' EshopSettings and UserSettings instead.
        ''' </summary>
        Function GetProductsByLaximoCross(customerID As Integer, aftermarketParts As Laximo.AftermarketParts, stockSettings As StockSettings, crossSettings As CrossSettings, areHiddenGroupsVisible As Boolean) As CatalogResult
        ''' <summary>
        ''' Each of the member calls from here to GetProductCarApplications adds one kind of data to
        ''' a CatalogResult and returns it. They can run in any order the caller chooses, each
        ''' taking the previous result.
        ''' </summary>
        Function GetProductAttributes(cr As CatalogResult) As CatalogResult
        Function GetProductCrossOENumbers(cr As CatalogResult) As CatalogResult
        Function GetProductOENumbers(cr As CatalogResult) As CatalogResult
        ''' <summary>
        ''' Returns OE numbers for one group id as a list, without needing a whole CatalogResult.
        ''' </summary>
        Function GetProductOENumbersByGroupID(id As Integer) As List(Of ProductOENumber)
        Function GetProductCarApplications(cr As CatalogResult) As CatalogResult
        ''' <summary>
        ''' The preference setters here are Subs with no ByRef parameters, so they return nothing.
        ''' Any failure can reach the caller only as an exception.
        ''' </summary>
        Sub SetCustomersDefaultSorting(customerID As Integer, sortBy As CatalogResult.Sorting)
        Sub SetCustomersDefaultViewMode(customerID As Integer, viewMode As CatalogResult.ViewModes)
        Sub SetIsOnStockOnlyVisible(customerID As Integer, onStockOnly As Boolean)
        Sub SetIsPurchasePricePriorizedToDisplay(customerID As Integer, purchasePricePriorized As Boolean)
        ''' <summary>
        ''' Batch form over a CatalogResult. GetProductDescription below returns one group's text as
        ''' a String for a given language.
        ''' </summary>
        Function GetProductsDescription(catalogResult As CatalogResult) As CatalogResult
        Function GetProductDescription(groupID As Integer, lang As ElvaLia.Culture.Languages) As String
        Function GetProductDownloads(groupID As Integer) As ProductDownloads

        ''' <summary>
        ''' The only member besides GetProductPrices and Initialize that receives a connection
        ''' string, here per call.
        ''' </summary>
        Function GetDbDownload(downloadType As Download.DownloadTypes, id As Integer, connectionToAnotherDB As String) As Download
        ''' <summary>
        ''' maxLevel is supplied by the caller, so the depth of the replacement lookup is not fixed
        ''' by the interface.
        ''' </summary>
        Function GetProductReplacements(groupID As Integer, maxLevel As Integer, eshopSettings As EshopSettings, userSettings As UserSettings, crossSettings As CrossSettings, areHiddenGroupsVisible As Boolean, lang As ElvaLia.Culture.Languages, eshopBranchID As Integer) As CatalogResult
        Function GetProductImages(groupID As Integer) As List(Of ProductImage)

        ''' <summary>
        ''' count defaults to 10. GetSmartSearchHistory requires its count and only defaults
        ''' searchType, to Search.SearchTypes._NA.
        ''' </summary>
        Function GetSearchHistory(customerID As Integer, Optional count As Integer = 10) As SearchHistory
        Function GetSmartSearchHistory(customerID As Integer, count As Integer, Optional searchType As Search.SearchTypes = Search.SearchTypes._NA) As SmartSearchHistory
        ''' <summary>
        ''' Manufacturer, model and engine ids are Long here, while AddToLicensePlate takes them as
        ''' Integer. Integer values widen to Long implicitly, but narrowing back needs an explicit
        ''' conversion.
        ''' </summary>
        Sub AddToSearchHistory(customerID As Integer, name As String, description As String, searchNumber As String, classificationID As Integer, manufacturerID As Long, modelID As Long, engineID As Long, manufacturerName As String, modelName As String, engineName As String, searchType As Search.SearchTypes, searchSubType As Search.SearchByNumberTypes)

        ''' <summary>
        ''' parentID defaults to -1 when omitted. fullCategoryIDsPath is a String, so the caller
        ''' builds and passes the path text.
        ''' </summary>
        Function GetUniversalPartsCategories(searchPhrase As String, branchID As Integer, lang As ElvaLia.Culture.Languages, fullCategoryIDsPath As String, Optional parentID As Integer = -1) As Categories
        ''' <summary>
        ''' Both "All" members return Categories for a branch and language without a search phrase.
        ''' They differ from the plain subcategory call only by name, so check the implementation
        ''' before swapping one for another.
        ''' </summary>
        Function GetAllUniversalPartsCategories(branchID As Integer, lang As ElvaLia.Culture.Languages) As Categories
        Function GetAllUniversalPartsSubcategories(nodeID As Integer, branchID As Integer, lang As ElvaLia.Culture.Languages) As Categories
        Function GetUniversalPartsSubcategories(nodeID As Integer, branchID As Integer, lang As ElvaLia.Culture.Languages) As Categories
        Sub SetCustomersDefaultLaximoViewMode(customerID As Integer, viewMode As Laximo.VehicleDetail.ViewModes)

        Function GetLaximoAliases() As Laximo.AftermarketAliases

        Function GetUniversalPartsCategoryName(id As Integer, lang As ElvaLia.Culture.Languages) As String
        Function GetUniversalPartsCategoryInformations(id As Integer, lang As ElvaLia.Culture.Languages) As Seo.SeoObject

        ''' <summary>
        ''' A Sub with no result. A caller that needs the basket afterwards must fetch it again with
        ''' GetBasket.
        ''' </summary>
        Sub ClearBasket(customerID As Integer, basketID As Integer)
        ''' <summary>
        ''' Returns an OperationResult. GetLicensePlates reads plates back using whole UserSettings
        ''' and EshopSettings objects rather than a customer id.
        ''' </summary>
        Function AddToLicensePlate(customerID As Integer, number As String, vin As String, note As String, name As String, vehicleType As Integer, manufacturerID As Integer, manufacturerName As String, modelID As Integer, modelName As String, engineID As Integer, engineName As String) As OperationResult
        Function GetLicensePlates(userSettings As UserSettings, eshopSettings As EshopSettings, Optional searchPhrase As String = "") As LicensePlates
        ''' <summary>
        ''' Only number, vin and note can change here. Name, vehicle type and the manufacturer,
        ''' model and engine set at creation have no parameters in this member.
        ''' </summary>
        Function ChangeLicensePlate(customerID As Integer, licensePlateID As Integer, number As String, vin As String, note As String) As OperationResult
        Function RemoveLicensePlate(customerID As Integer, licensePlateID As Integer) As OperationResult
        Function GetLicensePlateProducts(customerID As Integer, licensePlateID As Integer) As LicensePlateProducts
        Sub AddBasketItemToLicensePlate(customerID As Integer, id As Integer, licensePlateID As Integer)
        ''' <summary>
        ''' Takes a whole BasketContent, so several basket products can be attached in one call.
        ''' AddBasketItemToLicensePlate attaches a single item by its id.
        ''' </summary>
        Sub AddProductsToLicensePlates(customerID As Integer, bc As BasketContent)

        Sub ChangeBasketItemReadyToNewOrderState(id As Integer, isReady As Boolean)
        Function GetStates(countryListOptions As ElvaLia.Culture.CountryListOptions, lang As ElvaLia.Culture.Languages) As CountryList
        Function GetCustomerPaymentPartnerID(customerID As Integer) As Integer
        ''' <summary>
        ''' totalPriceWithVAT defaults to 0 here but to -1 in GetPaymentMethods and
        ''' GetTransportSurcharges, so omitting it sends different values to each.
        ''' </summary>
        Function GetTransportMethods(customerID As Integer, branchID As Integer, defaultBranchID As Integer, stateID As Integer, lang As ElvaLia.Culture.Languages, Optional totalPriceWithVAT As Double = 0) As TransportMethods
        Function GetTransportNameForExtCatalog(transportId As Integer, type As Ecommerce.XMLFeed.XmlFeedType) As String
        ''' <summary>
        ''' Takes the chosen transportMethodID, so the transport method is picked before payment
        ''' methods are listed. GetTransportSurcharges then needs both ids.
        ''' </summary>
        Function GetPaymentMethods(customerID As Integer, branchID As Integer, defaultBranchID As Integer, transportMethodID As Integer, countryID As Integer, language As ElvaLia.Culture.Languages, Optional totalPriceWithVAT As Double = -1) As PaymentMethods
        Function GetTransportSurcharges(customerID As Integer, branchID As Integer, defaultBranchID As Integer, transportMethodID As Integer, paymentMethodID As Integer, countryID As Integer, Optional totalPriceWithVAT As Double = -1) As TransportSurcharges
        Function GetStocks() As Stocks
        Function GetSaleProductsCount() As Integer
        Function GetProductsToCompareCount(customerID As Integer) As Integer
        Function GetProductsToCompareGroupIds(customerID As Integer) As List(Of Integer)
        ''' <summary>
        ''' A compare entry is identified by the pair of groupID and tecDocArticleID.
        ''' RemoveProductFromCompare takes the same pair, plus removeAll.
        ''' </summary>
        Sub AddProductToCompare(customerID As Integer, groupID As Integer, tecDocArticleID As Integer)
        Sub RemoveProductFromCompare(customerID As Integer, groupID As Integer, tecDocArticleID As Integer, removeAll As Boolean)

        Function GetBaskets(customerID As Integer) As Baskets
        ''' <summary>
        ''' Basket lifecycle: AddNewBasket creates one, SetSelectedBasket chooses it, and
        ''' RemoveBasket deletes it by id. Each reports through OperationResult.
        ''' </summary>
        Function AddNewBasket(customerID As Integer, name As String) As OperationResult
        Function SetSelectedBasket(customerID As Integer, basketID As Integer) As OperationResult
        Function GetProductAddToBasketInformations(customerID As Integer, groupID As Integer, productID As Integer) As CatalogItem
        Function RemoveBasket(customerID As Integer, basketID As Integer) As OperationResult

        'Allstar data
        Function SearchInAllstar(searchPhrase As String, eshopSettings As EshopSettings, userSettings As UserSettings, crossSettings As CrossSettings, areHiddenGroupsVisible As Boolean, customerID As Integer, lang As ElvaLia.Culture.Languages, Optional startsWith As Boolean = True, Optional manufacturer As String = "") As CatalogResult
        ''' <summary>
        ''' startsWith defaults to True and limit to -1, matching the defaults on SearchInAllstar.
        ''' </summary>
        Function SearchInAllstarWhispers(searchPhrase As String, Optional startsWith As Boolean = True, Optional limit As Integer = -1) As SearchWhispers
        Function GetAllstarDisintegrationCategories(oeID As Integer, lang As ElvaLia.Culture.Languages) As Categories
        Function GetAllstarDisintegrationProducts(oeID As Integer, key As String, eshopSettings As EshopSettings, userSettings As UserSettings, crossSettings As CrossSettings, areHiddenGroupsVisible As Boolean, lang As ElvaLia.Culture.Languages, eshopBranchID As Integer) As CatalogResult

        Sub ChangeDefaultSearchMethod(type As Search.SearchTypes, customerID As Integer)

        ''' <summary>
        ''' Takes the customer's UserSettings and a separate parent customer's UserSettings. The
        ''' current date and time come from the caller, so order timestamps follow the caller's
        ''' clock.
        ''' </summary>
        Function SendOrder(basketContent As BasketContent, us As UserSettings, parentCustomerDetails As UserSettings, currentUrlHost As String, copyTransportTypeToOrderNote As Boolean, currentDateTime As Date) As OperationResult

        Function GetCustomerBranches(headquatersID As Integer) As Branches
        Function GetBlogCategories(branchID As Integer, language As ElvaLia.Culture.Languages) As List(Of BlogCategory)
        Function GetPost(permalink As String) As Article
        Function GetArticles(categories As List(Of BlogCategory), branchID As Integer, count As Integer, language As ElvaLia.Culture.Languages) As List(Of Article)
        Function GetArticle(seoName As String, branchID As Integer, isLogged As Boolean) As Article

        ''' <summary>
        ''' currentDate is passed in rather than read inside, which keeps the result reproducible
        ''' for a given date.
        ''' </summary>
        Function GetCustomerTransportID(customerID As Integer, defaultBranchID As Integer, currentDate As Date) As Integer
        ''' <summary>
        ''' Returns LoginCredentials, while GetCustomerCredentials below returns LoginArgs. The two
        ''' lookups produce different types.
        ''' </summary>
        Function GetCustomerCredentialByEmail(customerEmail As String) As LoginCredentials
        Function GetProductInlineAttributes(cr As CatalogResult) As CatalogResult

        Function GetRecommendedLinks(customerID As Integer, defaultBranchID As Integer, language As ElvaLia.Culture.Languages) As RecommendedLinks
        Function GetSocialLinks(branchID As Integer) As SocialLinks
        ''' <summary>
        ''' customerID defaults to -1 when omitted, so anonymous sign-ups can call it with just an
        ''' email.
        ''' </summary>
        Function AddNewsletterEmail(email As String, Optional customerID As Integer = -1) As OperationResult
        Function GetCompanyHeadquaters() As Branch

        ''' <summary>
        ''' engineID, parentalNodeID and shortcutID are Long, while generalProfileID is Integer.
        ''' GetCustomConstructionGroups also takes engineID as Long.
        ''' </summary>
        Function GetConstructionGroups(customerID As Integer, isLogged As Boolean, language As ElvaLia.Culture.Languages, generalProfileID As Integer, engineID As Long, searchPhrase As String, parentalNodeID As Long, shortcutID As Long, fullCategoryIDsPath As String, targetType As ElvaLia.Catalogs.TecDOC.TecDocTargetType) As Categories
        Function GetCustomConstructionGroups(treeProfileID As Integer, engineID As Long, targetType As ElvaLia.Catalogs.TecDOC.TecDocTargetType, Optional parentID As Integer = -1) As Categories
        Function GetDeliveryTimesToBranch(type As DeliveryTimesToBranch.Type) As DeliveryTimesToBranch
        ''' <summary>
        ''' A Sub taking billing data, transport choice and confirmation settings. It reports
        ''' nothing back, so only an exception signals failure.
        ''' </summary>
        Sub UpdateCustomerAfterFirstOrder(customerID As Integer, billingInformation As BillingInformation, branchID As Integer, userSettings As UserSettings, isShippingAddressDifferent As Boolean, transportMethodID As Integer, personalPickBranchID As Integer, sendOrderConfirmation As Boolean, orderConfirmationEmail As String, googleID As String)
        ''' <summary>
        ''' Dozens of positional parameters, many of them adjacent Strings and Booleans, so named
        ''' arguments are the practical way to call it without misplacing values. The outcome comes
        ''' back as a RegisterCustomerResult.
        ''' </summary>
        Function RegisterCustomer(parentID As Integer, branchID As Integer, stockID As Integer, isCompany As Boolean, login As String, companyName As String,
                                  firstName As String, lastName As String, street As String, city As String, zip As String, stateID As Integer, ic As String,
                                  dic As String, icdph As String, vatPayer As Boolean, differentShippingAddress As Boolean, deliveryCompanyName As String,
                                  deliveryAddress As String, deliveryCity As String, deliveryZIP As String, deliveryStateID As Integer, email As String,
                                  phone As String, note As String, transportMethodID As Integer, personalPickBranchID As Integer, sendOrderConfirmation As Boolean,
                                  orderConfirmationEmail As String, password As String, orderPassword As String, margin As Double, autoConfirmRegistration As Boolean,
                                  setPriceViewType As Boolean, singleOrderCustomer As Boolean, defaultBranchID As Integer, recipientEmail As String, recipientPhone As String,
                                  defaultInvoicingPeriod As ElvaLia.Culture.InvoicingPeriod, defaultPriceLevelNotAuthetified As Integer, defaultPriceLevel As Integer, defaultPriceArea As Integer,
                                  googleID As String, transportToBranchID As Integer, bankAccountInformation As BankAccountInformation) As RegisterCustomerResult
        Sub AddOrderInfo(orderID As Integer, orderType As Ecommerce.OrderType, userAgent As String)
        Function GetRegistrationConfirmEmailText(branchID As Integer, isEnabledMultilanguageRegistrationResponse As Boolean, currentLanguage As ElvaLia.Culture.Languages) As String
        Function GetCustomerCredit(customerID As Integer) As Credit
        Function GetCustomerTurnover(customerID As Integer) As Turnover
        Function GetPendingOrdersCount(customerID As Integer) As Integer
        Function GetCustomerBonusPoints(customerID As Integer) As BonusPoints

        ''' <summary>
        ''' Most of the arguments are defect-symptom Booleans in a long run. Named arguments keep
        ''' them from shifting into the wrong slot.
        ''' </summary>
        Function CreateReclamation(customerID As Integer, headquatersID As Integer, branchID As Integer, language As ElvaLia.Culture.Languages, brandTypeYear As String, dateOfPartAssembly As Date, assemblyMileage As Integer, dateOfDefectCreation As Date, defectCreationMileage As Integer, note As String, isAppliedBy As String, sellerExpression As String, numberOfPackages As Integer, dateOfSending As Date, contactOnSeller As String, partCode As String, partID As Integer, invoiceID As Integer, deliveryID As Integer, partDelivered As Date, partAmount As Integer, partDefectDescription As String, damagedBearing As Boolean, notChargingChargingLittle As Boolean, oilSpilling As Boolean, brokenAxle As Boolean, batteryIndicatorLightsUp As Boolean, damagedFrame As Boolean, faultyStarter As Boolean, barelyGoing As Boolean, shortCircuitDetected As Boolean, notStarting As Boolean, damagedBody As Boolean, noisy As Boolean, detectedOvervoltage As Boolean, pumpFailure As Boolean, replaceWrongPart As Boolean, dependingOnNumberRevolutions As Boolean, whenTheEngineIsCold As Boolean, manifestsOnlySometimes As Boolean, notStated As Boolean, whenTheEngineIsWarmed As Boolean, chassisNumber As String) As OperationResult
        Function GetReclamation(customerID As Integer, headquartersID As Integer, reclamationID As Integer) As Documents.Reclamations.Reclamation
        Function GetReclamations(customerID As Integer, headquartersID As Integer, dateFrom As DateTime, dateTo As DateTime) As Documents.Reclamations.ReclamationList
        ''' <summary>
        ''' The PDF members in this interface return raw Byte() content. Writing it to a response or
        ''' file is left to the caller.
        ''' </summary>
        Function GetReclamationPDF(customerID As Integer, headquartersID As Integer, reclamationID As Integer) As Byte()
        Function GetReturnReasons() As Dictionary(Of Integer, String)
        ''' <summary>
        ''' dateFrom and dateTo are nullable Date values, so either bound can be Nothing. Other
        ''' document lists here take non-nullable dates.
        ''' </summary>
        Function GetProductReturns(customerID As Integer, headquartersID As Integer, dateFrom As Date?, dateTo As Date?, number As String) As ProductReturns
        Function GetProductReturnDetail(customerID As Integer, headquartersID As Integer, productReturnID As Integer) As ProductReturnItem
        Function CreateProductReturn(customerID As Integer, headquartersID As Integer, branchID As Integer, reason As Integer, amount As Double, documentItemID As Integer, note As String, freeRepurchase As Boolean, repurchasePrice As Double, repurchaseGroupID As Integer, overLimit As Boolean, blockRepurchase As Boolean) As OperationResult
        ''' <summary>
        ''' Batch form taking a List(Of ReturnProductItem) and the whole UserSettings.
        ''' CreateProductReturn handles one document item through separate parameters.
        ''' </summary>
        Function CreateProductReturn2(branchID As Integer, returnProducts As List(Of ReturnProductItem), userSettings As UserSettings, currentDate As Date) As OperationResult

        ''' <summary>
        ''' Besides the document ids, it takes a documentType Integer and the pricing members' WCF
        ''' API type and password.
        ''' </summary>
        Function GetInvoicePDF(customerID As Integer, headquatersID As Integer, invoiceID As Integer, documentType As Integer, language As ElvaLia.Culture.Languages, wcfApiType As LicenseSettings.ConnectorWcfApiTypes, wcfApiPassword As String) As Byte()

        Function SearchInvoiceWhispers(customerID As Integer, headquatersID As Integer, searchPhrase As String) As InvoiceSearchWhispers
        Function SearchDeliveryNoteWhispers(customerID As Integer, headquatersID As Integer, searchPhrase As String) As DeliveryNoteSearchWhispers
        Function GetDeliveryNotePDF(customerID As Integer, headquatersID As Integer, deliveryNoteID As Integer) As Byte()

        Function GetPrefferedACIManufacturers(customerID As Integer) As PrefferedItems
        Function AddFavoriteACIManufacturer(customerID As Integer, manufacturerID As Integer) As OperationResult
        Function RemoveFavoriteACIManufacturer(customerID As Integer, manufacturerID As Integer) As OperationResult

        Function GetOrderEmailCustomText(branchID As Integer) As String

        ''' <summary>
        ''' Starts a visit keyed by sessionGUID. UpdateVisitLogoutTime and UpdateVisitQueryCount
        ''' identify the same visit only by that GUID, so the caller must keep it for the session.
        ''' </summary>
        Function AddNewVisit(customerID As Integer, headquatersID As Integer, branchID As Integer, defaultBranchID As Integer, sessionGUID As String, ipAddress As String, browserName As String, userAgent As String) As OperationResult
        Function UpdateVisitLogoutTime(sessionGUID As String) As OperationResult
        Function UpdateVisitQueryCount(sessionGUID As String) As OperationResult

        ''' <summary>
        ''' The partner event trio also shares sessionGUID. DeletePartnerEvent needs it together
        ''' with the customer id.
        ''' </summary>
        Function AddPartnerEvent(customerID As Integer, branchID As Integer, sessionGUID As String, ipAddress As String, browserName As String) As OperationResult
        Function UpdatePartnerEvent(customerID As Integer, branchID As Integer, sessionGUID As String, ipAddress As String, browserName As String) As OperationResult
        Function DeletePartnerEvent(sessionGUID As String, customerID As Integer) As OperationResult
        Function AddEvent(eventID As Integer) As OperationResult
        Function GetOverdueInvoicesCount(customerID As Integer) As Integer

        ''' <summary>
        ''' Each existence check here takes a customerId along with the value being checked.
        ''' </summary>
        Function UserEmailExists(email As String, customerId As Integer) As Boolean
        Function UserLoginExists(login As String, customerId As Integer) As Boolean

        Function ICExists(ic As String, customerId As Integer) As Boolean
        ''' <summary>
        ''' Takes and returns Long ids, while most customer ids in this interface are Integer.
        ''' </summary>
        Function AddBranch(customerId As Long, branchId As Integer, stockID As Integer, isSingleOrder As Boolean, isCompany As Boolean, deliveryInformation As DeliveryInformation) As Long

        ''' <summary>
        ''' Maps product ids to CrossSettings in both directions, so the caller's keys are the
        ''' lookup set.
        ''' </summary>
        Function GetProductsCrossPrefferencies(productIds As Dictionary(Of Integer, CrossSettings)) As Dictionary(Of Integer, CrossSettings)

        Function DICExists(dic As String, customerId As Integer) As Boolean

        'CatalogPages
        Function GetTecDocTreePagesData(isReverseTree As Boolean, manufacturerId As Integer, modelId As Integer, engineId As Integer, constructionGroupID As Integer, profileID As Integer, isShortcut As Boolean, lang As ElvaLia.Culture.Languages, branchID As Integer) As List(Of Seo.TecDocTreePageData)

        ''' <summary>
        ''' gatewayState is a plain Integer and the received date is supplied by the caller.
        ''' </summary>
        Sub ChangeOrderGatewayState(orderNumber As String, gatewayState As Integer, gatewayReceivedDate As Date)
        Function GetCustomPopups(lang As ElvaLia.Culture.Languages, branchID As Integer, isLogged As Boolean) As List(Of CustomPopupItem)
        Function GetCustomArticleHTML(lang As ElvaLia.Culture.Languages, branchId As Integer) As String

        'Redirects
        Function GetCustomerIDByRedirectToken(customersToken As String) As Integer
        Function GetCustomerRemoteToken(customerID As Integer) As String

        Function GetLicensePlateDetail(userSettings As UserSettings, licensePlateID As Integer) As LicensePlateItem
        ''' <summary>
        ''' IsIPWhitelisted and AddIPToWhitelist take the address as a String.
        ''' </summary>
        Function IsIPWhitelisted(IP As String) As Boolean
        Sub AddIPToWhitelist(IP As String)
        Function GetLatestConfigurationUpdateDate() As Date
        'GDPR Cookies texts
        Function GetGDPRMarketingPurposesConfirmationText(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetGDPRPrivacyPolicyConfirmationText(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetGDPRCookiesText(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        ''' <summary>
        ''' Records one consent type and state together with the IP address and request headers as
        ''' Strings. AreGDPRMarketingPurposesConfirmed and GetPrivacyConsents read consents back by
        ''' customer and branch.
        ''' </summary>
        Sub SetPrivacyConsent(customerID As Integer, branchID As Integer, type As PrivacyConsents.Types, state As Boolean, ip As String, headers As String)
        Function AreGDPRMarketingPurposesConfirmed(customerID As Integer, branchID As Integer) As Boolean
        Function GetGDPRMarketingPurposesConfirmationDetail(customerID As Integer, branchID As Integer) As GDPRMarketingPurposesConfirmation
        Function GetPrivacyConsents(customerID As Integer, branchID As Integer) As PrivacyConsents
        '(EDI) Electronic Data Interchange
        Function GetTecDocB2CAvailability(branchID As Integer) As Catalog.Availabilities
        Function GetTecDocB2BAvailability(branchID As Integer) As Catalog.Availabilities
        Function GetCustomerEDIAddressID(branchID As Integer) As Integer
        'Subordinated Customers
        Function GetSubordinatedCustomerDiscounts(customerID As Integer) As SubordinatedDiscounts
        ''' <summary>
        ''' A discount and a minimum margin are set per product group and type.
        ''' RemoveSubordinatedCustomerDiscount clears a group and returns a Boolean instead of an
        ''' OperationResult.
        ''' </summary>
        Function SetSubordinatedCustomerDiscounts(customerID As Integer, productGroupID As Integer, type As ProductGroupItem.Types, discount As Double, minimumMargin As Double) As OperationResult
        Function RemoveSubordinatedCustomerDiscount(customerID As Integer, productGroupID As Integer) As Boolean
        Function GetSupervisorCustomerID(token As String) As Integer
        ''' <summary>
        ''' Returns a token String. GetSupervisorCustomerID and
        ''' IsTokenActiveForSubordinatedCuctomers both accept such a token.
        ''' </summary>
        Function AddTokenForSubordinatedCustomers(customerID As Integer) As String
        Function IsTokenActiveForSubordinatedCuctomers(token As String) As Boolean
        Function GetProductGroupNode(id As Integer, type As ProductGroupItem.Types) As ProductGroups
        Function IsSubordinatedCustomersParent(customerID As Integer, subordinatedCustomerID As Integer) As Boolean
        Function GetSubordinatedCustomerPaymentMethods(customerID As Integer) As PaymentMethods
        Function GetSubordinatedCustomerTransportMethods(customerID As Integer) As TransportMethods
        Function SetCustomerBlockState(customerID As Integer, state As Boolean) As Boolean
        ''' <summary>
        ''' Creating transport or payment methods returns only a Boolean. Visibility and removal
        ''' then address each method by its id.
        ''' </summary>
        Function AddTransportMethod(customerID As Integer, name As String, price As Double) As Boolean
        Function SetSubordinatedCustomerTransportMethodVisibilityState(customerID As Integer, transportMethodID As Integer, state As Boolean) As Boolean
        Function RemoveSubordinatedCustomerTransportMethod(customerID As Integer, transportMethodID As Integer) As Boolean
        Function AddPaymentMethod(customerID As Integer, name As String, price As Double) As Boolean
        Function SetSubordinatedCustomerPaymentMethodVisibilityState(customerID As Integer, paymentMethodID As Integer, state As Boolean) As Boolean
        Function RemoveSubordinatedCustomerPaymentMethod(customerID As Integer, paymentMethodID As Integer) As Boolean
        ''' <summary>
        ''' Another long positional signature that passes login, password and order password along
        ''' with contact data. Named arguments reduce the risk of swapped Strings.
        ''' </summary>
        Function ChangeCustomerInformations(customerID As Integer, parentID As Integer, firstName As String, lastName As String, street As String, city As String, zipCode As String,
                                          stateID As Integer, email As String, sendOrderConfirmEmail As Boolean, orderConfirmEmail As String, phone As String, isCompany As Boolean, companyName As String,
                                          isVatPayer As Boolean, ic As String, dic As String, dic2 As String, transportMethodID As Integer, transportToBranchID As Integer, login As String, password As String,
                                          orderPassword As String) As Boolean
        'Texts from DB
        Function GetReclamationPolicyText(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetTermsAndConditionsText(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetOrderConfirmationPageXSLT(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetOrderConfirmationEmailXSLT(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetPaymentGatewayConfirmationEmailXSLT(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetForgottenPasswordEmailXSLT(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetSubscriptionEmailXSLT(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Function GetRegistrationEmailXSLT(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        'Branches
        Function SetCustomerDefaultPersonalPickupBranch(customerID As Integer, personalPickupBranchID As Integer) As Boolean
        Function GetTranslations() As Translations
        Function GetB2CDisabledInformationText(language As ElvaLia.Culture.Languages, defaultBranchID As Integer) As String
        Sub SetCustomersDefaultLevamViewMode(customerID As Integer, viewMode As Levam.VehicleDetail.ViewModes)
        ''' <summary>
        ''' page and pageSize are passed straight through, so the caller controls paging.
        ''' </summary>
        Function GetSitemap(page As Integer, pageSize As Integer) As Seo.Sitemap
        ''' <summary>
        ''' selectedIDs is a List(Of Integer) that travels with the date range and search phrase.
        ''' </summary>
        Function GetPurchasedProductsOverview(customerID As Integer, headquatersID As Integer, dateFrom As Date, dateTo As Date, searchPhrase As String, selectedIDs As List(Of Integer)) As PurchasedProducts
        Function GetDeliveryNoteProduct(id As Integer) As DeliveryNoteProduct
        ''' <summary>
        ''' Batch form of GetDeliveryNoteProduct, taking a List(Of Integer) of ids.
        ''' </summary>
        Function GetDeliveryNoteProducts(ids As List(Of Integer)) As List(Of DeliveryNoteProduct)
        Function IsOrderPayedByGoPay(orderNumber As String) As Boolean
        'DPD
        Function GetTransportBalikovna() As List(Of DeliveryServiceBranch)
        Function GetTransportDPD() As List(Of DeliveryServiceBranch)
        Function GetTransportPPL() As List(Of DeliveryServiceBranch)
        Function GetTransportPackageToPost() As List(Of DeliveryServiceBranch)
        ''' <summary>
        ''' startIndex defaults to 0 and batchSize to -1, so callers that omit both receive whatever
        ''' the implementation returns for those values.
        ''' </summary>
        Function GetTransportPaczkomatInPost(Optional startIndex As Integer = 0, Optional batchSize As Integer = -1) As List(Of DeliveryServiceBranch)
        'Ids Search
        Function SearchInSystemIDs(searchPhrase As String, searchType As Search.SearchTypes, searchSubType As Search.SearchByNumberTypes, userSettings As UserSettings, areHiddenGroupsVisible As Boolean, areHiddenProductsVisible As Boolean, searchForOEWithStartsWith As Boolean, lang As ElvaLia.Culture.Languages, Optional manufacturer As String = "", Optional numberFulltextResults As Integer = 500, Optional originalCodeContactID As Integer = -1) As GroupIdsForSearchWithAdditionalInfo
        ''' <summary>
        ''' Produces the same GroupIdsForSearchWithAdditionalInfo type as SearchInSystemIDs, so its
        ''' output also feeds GetProductDetails.
        ''' </summary>
        Function GetProductIDsByTecDocArticles(tecDocArticles As TecDoc.Articles) As GroupIdsForSearchWithAdditionalInfo
        Function GetProductDetails(idsWithInfo As GroupIdsForSearchWithAdditionalInfo, eshopSettings As EshopSettings, userSettings As UserSettings, crossSettings As CrossSettings, areHiddenGroupsVisible As Boolean, language As ElvaLia.Culture.Languages, eshopBranchID As Integer) As CatalogResult
        'Conditional Items
        Function GetConditionalItems(userSettings As UserSettings, basketContent As BasketContent) As Marketing.Promotions.Promotions
        'Universal Parts Categories Tree Wizard
        Function GetUniversalPartsRootCategoryIDByType(type As Partners.Suppliers.Data.TreeImportType, branchID As Integer, lang As ElvaLia.Culture.Languages) As Integer
        Function GetUniversalPartsCategoryWizardIDs() As List(Of Integer)
        Function GetUniversalPartsCategoriesWizardDescription(id As Integer, language As ElvaLia.Culture.Languages) As String
        Function GetProductReturnPDF(customerID As Integer, headquatersID As Integer, branchID As Integer, productReturnID As Integer) As Byte()

        Function GetCodePromotions(code As String, userSettings As UserSettings, basketContent As BasketContent) As Marketing.Promotions.PromotionCode.PromotionCodeInfo
        Sub SetDeliveryNoteConfirmation(id As Integer, state As Integer, note As String)
        ''' <summary>
        ''' ignoredDaysCount is passed along with fromDate, so the caller chooses the window.
        ''' </summary>
        Function GetUnapprovedDeliveryNotesCount(customerID As Integer, headquatersID As Integer, fromDate As Date, ignoredDaysCount As Integer) As Integer
        Function GetUsedPromoCodes(customerID As Integer, basketID As Integer) As List(Of String)
        Sub SetOrderGatewayCheckoutID(orderNumber As String, checkoutID As Long)
        ''' <summary>
        ''' Returns a dictionary whose values are lists of StockDisposition, keyed by Integer ids
        ''' from the productIDs argument.
        ''' </summary>
        Function GetStockDispositionsWithoutDistributiveByProductIDs(productIDs As List(Of Integer)) As Dictionary(Of Integer, List(Of StockDisposition))
        Function GetUniversalPartsCategory(id As Integer, lang As ElvaLia.Culture.Languages) As CategoryItem
        'GoogleID
        Function GetCustomerIDBasedOnGoogleID(googleID As String) As Integer
        Function GetCustomerCredentials(id As Integer) As LoginArgs
        Sub SetCustomerGoogleID(email As String, id As String)
        Function GetAllTransportDeadlines() As DeliveryTimesToCustomer
        Function GetAllGlobalSettingTimeRange() As List(Of GlobalSettingTimeRange)
        ''' <summary>
        ''' Returns a nullable KeyValuePair, so callers must check HasValue before reading Key or
        ''' Value.
        ''' </summary>
        Function GetFirstSearchableProductGroup() As KeyValuePair(Of Integer, String)?
        ''' <summary>
        ''' Stores two String ids against an order number. SetOrderGatewayCheckoutID stores a Long
        ''' checkout id for the same kind of key.
        ''' </summary>
        Sub SetOrderPaymentGatewayIDs(orderNumber As String, id As String, additionalID As String)
    End Interface
End Namespace
