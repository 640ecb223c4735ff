' Contracts for catalogue articles: an article exposes its name, brand, availability and
' attributes. Callers can set three flags to hide it by brand, criteria or availability.
Namespace Catalogs
    Public Interface IArticleList
        ReadOnly Property Articles As IEnumerable(Of IArticle)
    End Interface

    Public Interface IArticle
        ReadOnly Property Name As String
        Property NameUnified As String
        ReadOnly Property BrandName As String
        ReadOnly Property IsAvailable As Boolean
        ReadOnly Property Attributes As ArticleAttributeList
        Property HiddenByBrand As Boolean
        Property HiddenByCriteria As Boolean
        Property HiddenByAvailability As Boolean
        ''' <summary>
        ''' Read-only, unlike the three settable hiding flags, so each implementer decides how this
        ''' value is derived.
        ''' </summary>
        ReadOnly Property HiddenByConditions As Boolean
    End Interface


End Namespace
