' Serializable catalog article record combining numeric identifiers (article, link, generic
' article, brand), codes, descriptive text, media, attributes and cross-reference collections such
' as replaced numbers, applications and OE numbers. The three constructors fill progressively more
' identifier fields, and every other property keeps its default.
Namespace Entities

<Serializable()>
Public Class CatalogTecDocItem

    Public Property GenericArticleID As Long
    Public Property ArticleID As Long
    Public Property ArticleLinkID As Long
    Public Property Code As String
    Public Property CodePair As String
    Public Property BrandID As Long
    Public Property NumberType As Entities.TecDoc.ArticleItem.NumberTypes
    Public Property Name() As String
    Public Property AdditionalName() As String
    Public Property Manufacturer() As String
    Public Property ShortDescription() As String
    ''' <summary>
    ''' Each collection property here is created empty with every instance, whichever constructor
    ''' runs.
    ''' </summary>
    Public Property Images() As New List(Of ProductImage)
    Public Property Downloads As New ProductDownloads
    Public Property Attributes() As New List(Of ProductAttribute)
    Public Property UsageNumbers() As New List(Of String)
    ''' <summary>
    ''' ReplacedByNumbers and ReplacedNumbers are separate instances of one type, so filling one
    ''' leaves the other empty.
    ''' </summary>
    Public Property ReplacedByNumbers As New Entities.TecDoc.ReplacedNumbers
    Public Property ReplacedNumbers As New Entities.TecDoc.ReplacedNumbers
    Public Property Applications As New Entities.TecDoc.Applications
    Public Property OENumbers As New Entities.TecDoc.OENumbers
    Public Property HasPartsList As Boolean
    Public Property IsProductionTerminated As Boolean
    Public Property SearchedForOENumber As String
    Public Property InfoText As String
    Public Property EngineCodes As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' ArticleID, ArticleLinkID and GenericArticleID stay zero, and NumberType keeps its default
    ''' value.
    ''' </summary>
    Public Sub New(ByVal code As String, ByVal codePair As String, ByVal brandID As Long)
        Me.Code = code
        Me.CodePair = codePair
        Me.BrandID = brandID
    End Sub

    Public Sub New(articleID As Long, articleLinkID As Long, code As String, codePair As String, brandID As Long, numberType As Entities.TecDoc.ArticleItem.NumberTypes, genericID As Long)
        Me.ArticleID = articleID
        Me.ArticleLinkID = articleLinkID
        Me.Code = code
        Me.CodePair = codePair
        Me.BrandID = brandID
        Me.NumberType = numberType
        Me.GenericArticleID = genericID
    End Sub

End Class
End Namespace
