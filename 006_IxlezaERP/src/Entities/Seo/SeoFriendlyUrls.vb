Imports System.Collections.Generic
Imports Newtonsoft.Json
Imports Ixleza.ERP.Entities.Siteviews
Imports Ixleza.ElvaLia

Namespace Entities.Seo

''' <summary>
''' Sitemap
''' </summary>
<Serializable>
Public Class Sitemap
    ''' <summary>
    ''' Offset pre výpočet položiek stranovania
    ''' </summary>
    ''' <returns></returns>
    Public Property PageItemsCountOffset As Integer
    ''' <summary>
    ''' Celkový počet položiek
    ''' </summary>
    ''' <returns></returns>
    Public Property TotalItemsCount As Integer
    ''' <summary>
    ''' Zoznam položiek
    ''' </summary>
    ''' <returns></returns>
    Public Property Items As List(Of SitemapItem)
    ''' <summary>
    ''' A new sitemap starts with both counters at zero and an empty item list, so callers can add
    ''' items at once without a null check.
    ''' </summary>
    Public Sub New()
        ' The list is created here rather than left as Nothing. Without this line, every Items.Add
        ' on a fresh Sitemap would throw a NullReferenceException.
        Items = New List(Of SitemapItem)()
    End Sub

End Class

''' <summary>
''' Položka sitemapy
''' </summary>
<Serializable>
Public Class SitemapItem
    ''' <summary>
    ''' ID položky sitemapy
    ''' </summary>
    ''' <returns></returns>
    Public Property ID As Integer
    ''' <summary>
    ''' Cislo skupiny ku ktorej patri sitemap
    ''' </summary>
    ''' <returns></returns>
    Public Property GroupID As Integer
    ''' <summary>
    ''' Kód ktorý predstavuje produkt, kategóriu, text.
    ''' </summary>
    ''' <returns></returns>
    Public Property Code As String
    ''' <summary>
    ''' Výrobca/Značka pre sitemapu produktu
    ''' </summary>
    ''' <returns></returns>
    Public Property Brand As String
    ''' <summary>
    ''' Názov položky
    ''' </summary>
    ''' <returns></returns>
    Public Property Name As String
    ''' <summary>
    ''' fíciální url položky
    ''' </summary>
    ''' <returns></returns>
    Public Property Url As String
    ''' <summary>
    ''' This is the only constructor, so every item needs all six values up front. Newtonsoft.Json
    ''' falls back to it when deserializing and matches JSON names to parameter names. A parameter
    ''' renamed away from its property therefore leaves that value at its default. Values are stored
    ''' unchecked, so null strings and any integers pass through.
    ''' </summary>
    Public Sub New(ByVal id As Integer, ByVal groupID As Integer, ByVal Code As String, ByVal brand As String, ByVal name As String, ByVal url As String)
        ' Visual Basic names ignore case, so each parameter hides the property of the same name.
        ' The Me qualifier is what makes these lines assign the property instead of assigning the
        ' parameter to itself.
        Me.ID = id
        Me.GroupID = groupID
        Me.Code = Code
        Me.Brand = brand
        Me.Name = name
        Me.Url = url
    End Sub

End Class

''' <summary>
''' Search Page modul
''' </summary>
<Serializable>
Public Class SearchPage
    ''' <summary>
    ''' Produkty-zoznam
    ''' </summary>
    ''' <returns></returns>
    Public Property Products() As New Products
    ''' <summary>
    ''' Produkty-detail
    ''' </summary>
    ''' <returns></returns>
    Public Property ProductDetail As New ProductDetail
End Class

''' <summary>
''' Produkt - detail
''' </summary>
<Serializable>
Public Class ProductDetail
    Inherits SeoObject
End Class

''' <summary>
''' Produkt Detail - Informácie
''' </summary>
<Serializable>
Public Class ProductDetailInformations
    Inherits SeoInformationObject
End Class

''' <summary>
''' Stránka článku
''' </summary>
<Serializable>
Public Class ArticlePage
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Posts - Detail 
''' </summary>
<Serializable>
Public Class Post
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Kategórie - Detail 
''' </summary>
<Serializable>
Public Class Category
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Dashboard (Úvodná obrazovka) -  Detail 
''' </summary>
<Serializable>
Public Class Dashboard
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Order - Detail 
''' </summary>
<Serializable>
Public Class Order
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Odoslanie objednávky  - Detail 
''' </summary>
<Serializable>
Public Class OrderSend
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Rekapitulacia objednavky - Detail 
''' </summary>
<Serializable>
Public Class OrderRecapitulation
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Košík - Detail 
''' </summary>
<Serializable>
Public Class Basket
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Prihlásnei - Detail 
''' </summary>
<Serializable>
Public Class Login
    Inherits SeoObject
End Class

''' <summary>
''' Seo - VIN Embedded page
''' </summary>
<Serializable>
Public Class ACIEmbeddedPage
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Registracia - Detail 
''' </summary>
<Serializable>
Public Class Registration
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Kontakt - Detail 
''' </summary>
<Serializable>
Public Class Contact
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Homepage - Detail 
''' </summary>
<Serializable>
Public Class Home
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Error stránky - Detail 
''' </summary>
<Serializable>
Public Class ErrorPage
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Výrobca
''' </summary>
<Serializable>
Public Class Manufacturer
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Model
''' </summary>
<Serializable>
Public Class Model
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Motor
''' </summary>
<Serializable>
Public Class Engine
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Zostavy
''' </summary>
<Serializable>
Public Class ConstructionGroup
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Produktové Akcie
''' </summary>
<Serializable>
Public Class ActionDetail
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Produktový zoznam
''' </summary>
<Serializable>
Public Class Products
    Inherits SeoObject
End Class

''' <summary>
''' Seo - Článok z menu
''' </summary>
<Serializable>
Public Class InformationPage
    Inherits SeoObject
End Class

End Namespace
