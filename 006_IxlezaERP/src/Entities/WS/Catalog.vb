' Defines data-contract types for returning catalog query results, built by copying from the
' matching Entities types. The converting CatalogResult constructor maps each manufacturer and
' item through its per-element copy constructor, while the TecDoc filters are taken over
' unchanged.
Imports System.Runtime.Serialization

Namespace Entities.WS

    <DataContract(Name:="Catalog")>
    Public Class Catalog
        Public Enum Availabilities
            Disabled = 0
            Enabled = 1
            TemporarilyUnavailable = 2
        End Enum

        Public Enum Type
            ''' <summary>
            ''' No member has the value 0, so an uninitialised Type field holds an unnamed value
            ''' rather than _NA.
            ''' </summary>
            _NA = -1
            Search = 1
            TecDoc = 2
            UniversalParts = 3
            Laximo = 4
            Sale = 5
            Compare = 6
            Allstar = 7
            ProductDetail = 8
            ActionDetail = 9
        End Enum
    End Class

    <DataContract(Name:="CatalogResult")>
    Public Class CatalogResult

        <DataMember>
        Public Property Manufacturers As List(Of ProductsManufacturers)
        <DataMember>
        Public Property Items As List(Of CatalogItem)

        <DataMember>
        Public Property TecDocFilters As TecDoc.Filters

        Public Enum Sorting
            _NA = -1
            ''' <summary>
            ''' Default has no explicit value and follows _NA, so it is 0, Code 1, up to PriceDesc
            ''' 7.
            ''' </summary>
            [Default]
            Code
            Manufacturer
            Name
            OnStock
            OnStockPriceAsc
            PriceAsc
            PriceDesc
        End Enum

        Public Enum ViewModes
            _NA = -1
            ''' <summary>
            ''' Catalog follows _NA, so it is 0, and CompareTiles is 3.
            ''' </summary>
            Catalog
            List
            Tiles
            CompareTiles
        End Enum

        Public Sub New()
            Manufacturers = New List(Of ProductsManufacturers)
            Items = New List(Of CatalogItem)
            TecDocFilters = New TecDoc.Filters
        End Sub

        Public Sub New(catalogResult As Entities.CatalogResult)
            Manufacturers = New List(Of ProductsManufacturers)
            Items = New List(Of CatalogItem)
            TecDocFilters = New TecDoc.Filters
            ' Select on a Nothing list throws ArgumentNullException; an empty source list gives an
            ' empty list.
            Me.Manufacturers = catalogResult.Manufacturers.Select(Function(i) New ProductsManufacturers(i)).ToList
            Me.Items = catalogResult.Items.Select(Function(i) New CatalogItem(i)).ToList
            ' The source's filters are assigned directly, not converted like the two lists.
            Me.TecDocFilters = catalogResult.TecDocFilters
        End Sub
    End Class

    <DataContract(Name:="ProductsManufacturers")>
    Public Class ProductsManufacturers

        <DataMember>
        Public Property ID As Integer = -1
        <DataMember>
        Public Property Name As String
        <DataMember>
        Public Property ProductsCount As Integer

        Public Sub New()
        End Sub

        Public Sub New(productsManufacturers As Entities.ProductsManufacturers)
            ID = productsManufacturers.ID
            Name = productsManufacturers.Name
            ProductsCount = productsManufacturers.ProductsCount
        End Sub

    End Class

End Namespace
