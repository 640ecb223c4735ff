' Bundles three settings objects for the universal parts pages beneath one parent: a home page, a
' product category level and a product detail. Each read-only property passes this instance to
' Configuration(Of T).Inherit and returns what it builds, without caching it.
Imports System.ComponentModel

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class UniversalParts
        Inherits Configuration(Of UniversalParts)

        ''' <summary>
        ''' Parameterless constructor; the class holds no state of its own.
        ''' </summary>
        Public Sub New()
        End Sub

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Hlavní stránka")>
        <Category("UniversalParts home")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Home() As UniversalPartsHome
            Get
                Return Configuration(Of UniversalPartsHome).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' ConstructionGroup is filed under the same category as ProductDetail rather than its own,
        ''' so a grid groups those two together.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Kategorie produktů")>
        <Category("UniversalParts product detail")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ConstructionGroup() As UniversalPartsConstructionGroup
            Get
                Return Configuration(Of UniversalPartsConstructionGroup).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Detail produktu")>
        <Category("UniversalParts product detail")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ProductDetail() As UniversalPartsProductDetail
            Get
                ' This is the same Inherit call as its siblings. With no setter, edits land on the
                ' child's own properties.
                Return Configuration(Of UniversalPartsProductDetail).Inherit(Me)
            End Get
        End Property

    End Class

End Namespace
