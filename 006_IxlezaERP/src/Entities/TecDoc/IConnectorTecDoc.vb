' Declares the connector contract for a vehicle parts catalog. Initialize takes a Settings object;
' the other members browse manufacturers, models, engines, construction groups, generic articles,
' filters and articles, or look articles up by code, brand or key number. Most members pass the
' same IDs down that chain: a manufacturer ID to models, manufacturer and model IDs to engines,
' and an engine ID to groups and articles. Most of them also take a linking-target-type string.
' The result and argument types such as Manufacturers, Articles and CatalogResult come from the
' imported namespace.
Imports Ixleza.ERP.API.DynamicCatalogTecDoc

Namespace Entities.TecDoc

    Public Interface IConnectorTecDoc

        Sub Initialize(settings As Settings)

        Function AddDynamicAddress(ip As String) As Boolean
        Function GetDynamicAPIKey() As String

        'MODELS
        Function GetManufacturers(favoritesOnly As Boolean, prefferedManufacturers As PrefferedItems, linkingTargetType As String, Optional id As Integer = -1) As Manufacturers
        Function GetManufacturers(favoritesOnly As Boolean, prefferedManufacturers As PrefferedItems, searchPhrase As String, linkingTargetType As String) As Manufacturers
        ''' <summary>
        ''' Same pitfall as GetManufacturers, and GetEngines below repeats it. The second argument
        ''' is linkingTargetType here but searchPhrase in the next overload, and id defaults to -1.
        ''' </summary>
        Function GetModels(manufacturerID As Long, linkingTargetType As String, Optional id As Integer = -1) As Models
        Function GetModels(manufacturerID As Long, searchPhrase As String, linkingTargetType As String) As Models
        ''' <summary>
        ''' Told apart from the other GetModels overloads by its two Integer year bounds and the
        ''' trailing Date argument.
        ''' </summary>
        Function GetModels(manufacturerID As Long, manufacturedYearFrom As Integer, manufacturedYearTo As Integer, linkingTargetType As String, currentDate As Date) As Models
        Function GetEngines(manufacturerID As Long, modelID As Long, linkingTargetType As String, Optional id As Integer = -1) As Engines
        Function GetEngines(manufacturerID As Long, modelID As Long, searchPhrase As String, linkingTargetType As String) As Engines
        ''' <summary>
        ''' Takes engineID as Integer, unlike the Long engine IDs used elsewhere, so a Long value
        ''' must fit the Int32 range to be passed in.
        ''' </summary>
        Function GetVehicleDetail(engineID As Integer) As EngineItem

        'CONSTRUCTION GROUPS
        Function GetConstructionGroups(engineID As Long, searchPhrase As String, parentalNodeID As Long, shortcutID As Long, linkingTargetType As String, fullCategoryIDsPath As String) As Categories
        Function GetConstructionGroupNode(engineID As Long, parentNodeID As Long, shortcutID As Long, linkingTargetType As String, fullCategoryIDsPath As String) As List(Of CategoryItem)
        Function GetConstructionGroupsShortcuts(engineID As Long, linkingTargetType As String) As List(Of CategoryItem)
        Function GetConstructionGroupsBySearchPhrase(searchPhrase As String, engineID As Long, linkingTargetType As String) As Categories

        'ARTICLES
        Function GetGenericArticles(engineID As Long, constructionGroupID As Long, linkingTargetType As String, Optional resultMode As Integer = 3, Optional sortMode As Integer = 2) As GenericArticles
        Function GetGenericArticlesDetails(engineID As Long, genericArticlesIDs As List(Of Long), linkingTargetType As String, Optional resultMode As Integer = 3, Optional sortMode As Integer = 2) As GenericArticles
        Function GetArticles(engineID As Long, constructionGroupID As Long, genericArticles As GenericArticles, filters As Filters, useFilters As Boolean, linkingTargetType As String, Optional sortMode As Integer = 2) As Articles
        Function GetFilters(engineID As Long, genericArticles As GenericArticles, appliedFilters As Filters, linkingTargetType As String, Optional requestMode As Integer = 3) As Filters
        Function GetMergeTecDocArticlesWithEngineCodes(articles As Articles, engineID As Long) As Articles
        ''' <summary>
        ''' The seven include flags run Info, Images, OENumbers, UsageNumbers, Attributes,
        ''' Replacements, Documents. Both GetArticleDynamicCrossDetail members use the same order,
        ''' and GetArticleDetailsByIDsDirect keeps it too. Being positional Booleans, a swapped pair
        ''' still compiles. loadAll defaults to False when omitted.
        ''' </summary>
        Function GetArticleDetailsByIDs(manufacturerID As Long, modelID As Long, engineID As Long, articles As Articles, cr As CatalogResult, includeInfo As Boolean, includeImages As Boolean, includeOENumbers As Boolean, includeUsageNumbers As Boolean, includeAttributes As Boolean, includeReplacements As Boolean, includeDocuments As Boolean, areBlankTecDocArticlesUsed As Boolean, startIndex As Integer, linkingTagetType As String, page As Integer, Optional loadAll As Boolean = False) As CatalogResult
        Function GetArticleDownloads(articleID As Integer) As ProductDownloads
        Function SearchByCodeBrand(code As String, searchSimilar As Boolean, Optional brandID As Long = -1L, Optional numberType As Integer = 10) As Articles
        Function SearchByCodeBrandCollection(pairs As CodeBrandPairs, searchSimilar As Boolean, Optional numberType As Integer = 10) As Articles
        ''' <summary>
        ''' Unlike GetArticleDetailsByIDs, it takes no manufacturer, model or engine ID, no linking
        ''' target type and no page. It takes forAllResults and checkForLastPage flags instead.
        ''' </summary>
        Function GetArticleDetailsByIDsDirect(articles As Articles, cr As CatalogResult, includeInfo As Boolean, includeImages As Boolean, includeOENumbers As Boolean, includeUsageNumbers As Boolean, includeAttributes As Boolean, includeReplacements As Boolean, includeDocuments As Boolean, areBlankTecDocArticlesUsed As Boolean, startIndex As Integer, forAllResults As Boolean, checkForLastPage As Boolean) As CatalogResult
        Function GetArticleApplications(articleID As Long, startIndex As Integer) As Applications
        ''' <summary>
        ''' Takes only the article ID, with no startIndex as GetArticleApplications has.
        ''' </summary>
        Function GetAllArticleApplications(articleID As Long) As Applications
        Function GetArticleOENumbers(articleID As Long) As OENumbers
        Function GetArticleDynamicCrossDetailByID(article As ArticleItem, includeInfo As Boolean, includeImages As Boolean, includeOENumbers As Boolean, includeUsageNumbers As Boolean, includeAttributes As Boolean, includeReplacements As Boolean, includeDocuments As Boolean) As CatalogTecDocItem
        ''' <summary>
        ''' Unlike the single-article form above, the list form also takes the linking target type
        ''' and Integer manufacturer, model and engine IDs.
        ''' </summary>
        Function GetArticleDynamicCrossDetailByIDs(articles As Articles, includeInfo As Boolean, includeImages As Boolean, includeOENumbers As Boolean, includeUsageNumbers As Boolean, includeAttributes As Boolean, includeReplacements As Boolean, includeDocuments As Boolean, linkingTargetType As String, manufacturerId As Integer, modelId As Integer, engineId As Integer) As List(Of CatalogTecDocItem)
        Function GetVehicleByKeyNumber(number As String, Optional type As Integer = 20) As Engines
        Function GetArticleParts(articleID As Long, engineID As Long, linkingTargetType As String) As Articles
        Function GetAllConstructionGroups(engineID As Long, linkingTargetType As String) As Categories

    End Interface

End Namespace
