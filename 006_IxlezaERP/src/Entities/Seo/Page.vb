' Holds serializable settings objects for site SEO: per-page settings, other site options with a
' nested blog section, and identifiers for external tracking and verification services. The
' objects only carry data and run no logic. Each container class fills its nested objects in its
' constructor, so code can read a path such as OtherSettings.Blog.StyleHomePage on a new instance
' without checking for Nothing first.
Imports System.Linq
Imports Ixleza.Core
Imports Ixleza.Core.Configurations
Imports Ixleza.Core.Data.SqlServer
Imports Ixleza.Core.Data.TecDOC.Entities
Imports Ixleza.Core.Node
Imports Ixleza.Core.Services
Imports Ixleza.Core.Types

Namespace Entities.Seo
   
    ''' <summary>
    ''' Has no constructor, so on a new instance the String property is Nothing, the counts are
    ''' zero, the flags are False and the three styles hold the enum's zero value.
    ''' </summary>
    <Serializable> _
    Public Class BlogSettings
        Public Property ShowBlogModuleOnHomePageB2B() As Boolean
        Public Property ShowBlogModuleOnHomePageB2C() As Boolean
        Public Property PostDateFormat() As String
        ''' <summary>
        ''' The home, main and category sets of post counts, excerpt values and styles are separate,
        ''' so changing one view leaves the others alone.
        ''' </summary>
        Public Property PostPerPageHomePage() As Integer
        Public Property PostPerPageMainPage() As Integer
        Public Property PostPerPageCategory() As Integer
        Public Property ExcerptHomePage() As Integer
        Public Property ExcerptMainPage() As Integer
        Public Property ExcerptCategory() As Integer
        Public Property IsSetNoFollowOnLinkReadMore() As Boolean
        Public Property StyleHomePage() As BlogCategory.ViewModes
        Public Property StyleMainPage() As BlogCategory.ViewModes
        Public Property StyleCategory() As BlogCategory.ViewModes
    End Class


    ''' <summary>
    ''' Groups the settings objects of the shop's individual pages, one property for each page.
    ''' </summary>
    <Serializable> _
    Public Class PageClass
        Public Property ProductDetail() As ProductDetail
        Public Property ProductDetailInformations() As ProductDetailInformations
        Public Property Registration() As Registration
        Public Property Login() As Login
        Public Property Contact() As Contact
        Public Property Basket() As Basket
        Public Property Home() As Home
        Public Property ErrorPage() As ErrorPage
        Public Property Order() As Order
        Public Property Dashboard() As Dashboard
        Public Property OrderRecapitulation() As OrderRecapitulation
        Public Property OrderSend() As OrderSend
        Public Property Information() As InformationPage
        Public Property Article() As ArticlePage
        ''' <summary>
        ''' Creates all fourteen page objects, so a new instance has no Nothing property. Binary
        ''' deserialization restores fields without calling this constructor, so these defaults
        ''' apply only to instances made with New.
        ''' </summary>
        Public sub New()
            Me.ProductDetail = New ProductDetail()
            Me.Registration = New Registration()
            Me.Login = New Login()
            Me.Contact = New Contact()
            Me.Basket = New Basket()
            Me.Order = New Order()
            Me.OrderRecapitulation = New OrderRecapitulation()
            Me.OrderSend = New OrderSend()
            Me.Home = New Home()
            Me.ErrorPage = New ErrorPage()
            Me.Dashboard = New Dashboard()
            Me.Information =  New InformationPage
            Me.Article = New ArticlePage()
            Me.ProductDetailInformations = New ProductDetailInformations()
        End Sub
    End Class

    ''' <summary>
    ''' Site-wide flags covering redirects, sitemap links, which goods are indexable, and the nested
    ''' blog section.
    ''' </summary>
    <Serializable> _
    Public Class OtherSettings
        Public Property IsRedirectUrlEnabled() As Boolean
        Public Property IsRedirect404ToNotFoundPage() As Boolean
        Public Property IsSitemapLinkDisplayed() As Boolean
        Public Property IsRedirect404ToHomeEnabled() As Boolean
        Public Property IsAllOnStockGoodsCategoryVisible() As Boolean
        Public Property AreProductsOnlyOnStockIndexable() As Boolean
        Public Property AreTecDocPagesByManufacturerIndexable() As Boolean
        Public Property Blog() As BlogSettings
        ''' <summary>
        ''' Only Blog needs creating, because the other properties are Booleans that default to
        ''' False.
        ''' </summary>
        Public Sub New()
            Me.Blog = New BlogSettings()
        End Sub
    End Class

    ''' <summary>
    ''' Gathers the settings for each external service in one place, one object per service.
    ''' </summary>
    <Serializable> _
    Public Class ExternalTools
        Public Property SiteVerification() As SiteVerification
        Public Property GoogleTagManager() As GoogleTagManager
        Public Property GoogleAnalytics() As GoogleAnalytics
        Public Property Heureka() As Heureka
        Public Property GoogleAds() As GoogleAds
        Public Property Facebook() As Facebook
        Public Property Seznam() As Seznam
        Public Property Zbozi() As Zbozi
        Public Property Ceneo() As Ceneo
        ''' <summary>
        ''' Creates all nine service objects, so code can read a field such as GoogleAnalytics.ID
        ''' directly; on a new object that ID is still Nothing.
        ''' </summary>
        Public Sub New()
            Me.SiteVerification = New SiteVerification()
            Me.GoogleTagManager = New GoogleTagManager()
            Me.GoogleAnalytics = New GoogleAnalytics()
            Me.Heureka = New Heureka()
            Me.GoogleAds = New GoogleAds()
            Me.Facebook = New Facebook()
            Me.Seznam = New Seznam()
            Me.Zbozi = New Zbozi()
            Me.Ceneo = New Ceneo()
        End Sub
    End Class

    ''' <summary>
    ''' Holds one String per service. Each String stays Nothing until something assigns it.
    ''' </summary>
    <Serializable> _
    Public Class SiteVerification
        Public Property Google() As String
        Public Property Yandex() As String
        Public Property Seznam() As String
        Public Property Bing() As String
        Public Property Facebook() As String
    End Class

    ''' <summary>
    ''' EnhancedEcommerce is a Boolean, so it is False until it is set.
    ''' </summary>
    <Serializable> _
    Public Class GoogleAnalytics
        Public Property ID() As String
        Public Property ConversionStoreName() As String
        Public Property EnhancedEcommerce() As Boolean
    End Class

    <Serializable> _
    Public Class Facebook
        Public Property ID() As String
    End Class

    <Serializable> _
    Public Class Seznam
        Public Property RetargetingID() As String
        Public Property ConversionID() As String
    End Class

    <Serializable> _
    Public Class Ceneo
        Public Property ID() As String
        ''' <summary>
        ''' Stored as a String rather than a number, so any code that uses it as a count has to
        ''' parse it.
        ''' </summary>
        Public Property DaysToSend() As String
    End Class

    <Serializable> _
    Public Class Zbozi
        Public Property ConversionID() As String
        Public Property HiddenKeyID() As String
    End Class

    <Serializable> _
    Public Class GoogleAds
        Public Property ConversionID() As String
        Public Property ThankYouPageConversionLabel() As String
    End Class

End Namespace
