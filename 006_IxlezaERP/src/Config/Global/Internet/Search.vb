' Groups the two search-page settings sections, product listing and product detail, under one
' browsable object. Each read-only property calls Configuration(Of T).Inherit(Me) for its own
' section type, and Search stores nothing itself.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class Search
        Inherits Configuration(Of Search)

        ''' <summary>
        ''' Products is of type SearchProducts; the property name and the type name differ, so
        ''' anything that looks the property up by name must use "Products".
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Produkty")>
        <System.ComponentModel.Category("Search products")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Products As SearchProducts
            Get
                Return Configuration(Of SearchProducts).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' ProductDetail returns a SearchProductDetail, which is a different type from the
        ''' ProductDetail section under Page.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Detail produktu")>
        <System.ComponentModel.Category("Search product detail")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ProductDetail As SearchProductDetail
            Get
                Return Configuration(Of SearchProductDetail).Inherit(Me)
            End Get
        End Property
    End Class
End Namespace
