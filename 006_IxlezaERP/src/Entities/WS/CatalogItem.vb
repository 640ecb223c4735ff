' Defines the web-service form of a catalog entry and builds it either from a few explicit values
' or by copying a domain Entities.CatalogItem. The copy constructor maps scalars one to one and
' converts enums by their numeric value. It wraps nested objects in their WS counterparts and
' rebuilds the attribute, sorted-ID and cashback lists item by item through each element type's
' own copy constructor. Every property is a DataMember, so together the property names make up the
' serialized contract.
Imports System.Runtime.Serialization

Namespace Entities.WS

    <DataContract(Name:="CatalogItem")>
    Public Class CatalogItem

        ''' <summary>
        ''' Leaves every property at its default. The lists declared with As New start empty, while
        ''' Price, Stocks and the four source items stay Nothing.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Sets only the listed fields. ProductID, Type, Price, the source items and the remaining
        ''' scalars keep their defaults, so Type is 0, which names no Types member. The crossSources
        ''' parameter is the nested enum, not a domain type.
        ''' </summary>
        Public Sub New(ByVal groupID As Integer, ByVal groupCode As String,
                       ByVal productCode As String, ByVal name As String,
                       ByVal manufacturer As String, ByVal shortDescription As String,
                       ByVal minimumOrder As Double, ByVal isAction As Boolean,
                       ByVal isNew As Boolean, ByVal isSale As Boolean,
                       ByVal stocks As WS.StockState, ByVal crossSources As CrossSources)
            Me.GroupID = groupID
            Me.GroupCode = groupCode
            Me.ProductCode = productCode
            Me.Name = name
            Me.Manufacturer = manufacturer
            Me.ShortDescription = shortDescription
            Me.MinimumOrder = minimumOrder
            Me.IsAction = isAction
            Me.IsSale = isSale
            Me.IsNew = isNew
            Me.Stocks = stocks
            Me.CrossSource = crossSources
            Me.SortedProductIDs = New List(Of SortedID)
            Me.CashbackBonuses = New List(Of CashbackBonus)
        End Sub

        ''' <summary>
        ''' Copies a domain item field by field. If the argument is Nothing, the first property read
        ''' fails.
        ''' </summary>
        Public Sub New(ByVal catalogItem As Entities.CatalogItem)
            Me.GroupID = catalogItem.GroupID
            Me.ProductID = catalogItem.ProductID
            Me.OriginalCode = catalogItem.OriginalCode
            Me.OriginID = catalogItem.OriginID
            ' CType converts by the underlying integer, so the WS and domain enums must keep
            ' matching numeric values. An unmatched number is still copied as is, so 0 becomes a
            ' Types value that is neither Product nor Service.
            Me.Type = CType(catalogItem.Type, WS.CatalogItem.Types)
            Me.GroupCode = catalogItem.GroupCode
            Me.ProductCode = catalogItem.ProductCode
            Me.Name = catalogItem.Name
            Me.AdditionalName = catalogItem.AdditionalName
            Me.Manufacturer = catalogItem.Manufacturer
            Me.ShortDescription = catalogItem.ShortDescription
            Me.IsAction = catalogItem.IsAction
            Me.IsSale = catalogItem.IsSale
            Me.IsNew = catalogItem.IsNew

            Me.MinimumOrder = catalogItem.MinimumOrder
            ' Images and AllImages are assigned directly, not rebuilt element by element like
            ' Attributes, so whatever the domain object holds here is what gets serialized.
            Me.Images = catalogItem.Images
            Me.AllImages = catalogItem.AllImages
            ' Select throws if the source list itself is Nothing. Each element goes through the
            ' WS.ProductAttribute copy constructor, which accepts a Nothing element.
            Me.Attributes = catalogItem.Attributes.Select(Function(x) New WS.ProductAttribute(x)).ToList()
            Me.ReplacementSource = CType(catalogItem.ReplacementSource, WS.CatalogItem.ReplacementSources)
            Me.ReplacementLevel = catalogItem.ReplacementLevel
            Me.CrossSource = CType(catalogItem.CrossSource, WS.CatalogItem.CrossSources)
            ' Each nested item is wrapped even when the source item is Nothing, so handling that
            ' case falls to each wrapper's constructor.
            Me.SystemItem = New Entities.WS.CatalogSystemItem(catalogItem.SystemItem)
            Me.TecDocItem = New Entities.WS.CatalogTecDocItem(catalogItem.TecDocItem)
            Me.LaximoItem = New Entities.WS.CatalogLaximoItem(catalogItem.LaximoItem)
            Me.AllstarItem = New Entities.WS.CatalogAllstarItem(catalogItem.AllstarItem)
            Me.SortedProductIDs = catalogItem.SortedProductIDs.Select(Function(x) New WS.SortedID(x)).ToList()
            Me.Price = New Price(catalogItem.Price)
            Me.CashbackBonuses = catalogItem.CashbackBonuses.Select(Function(x) New CashbackBonus(x)).ToList()
            Me.Stocks = New StockState(catalogItem.Stocks)
            Me.ReturningCancelCharge = catalogItem.ReturningCancelCharge
            Me.ReturningToReturnAmount = catalogItem.ReturningToReturnAmount
            Me.IsElectro = catalogItem.IsElectro
            Me.GroupPriority = catalogItem.GroupPriority
            Me.QualityLevel = catalogItem.QualityLevel
            Me.QualityLevelName = catalogItem.QualityLevelName
            Me.Unit = catalogItem.Unit
        End Sub

        ''' <summary>
        ''' Declaration order gives the values 0, 1 and 2, and the copy constructor depends on these
        ''' matching the domain enum.
        ''' </summary>
        Public Enum ReplacementSources
            System
            TecDoc
            Both
        End Enum

        Public Enum CrossSources
            None
            TecDoc
        End Enum

        ''' <summary>
        ''' Starts at 1, so a default Type of 0 names no member.
        ''' </summary>
        Public Enum Types
            Product = 1
            Service = 2
        End Enum

        ''' <summary>
        ''' Without an Order, DataContractSerializer writes members alphabetically, and each
        ''' property name is its element name, so renaming a property changes the contract.
        ''' </summary>
        <DataMember()>
        Public Property GroupID As Integer

        <DataMember()>
        Public Property ProductID As Integer

        <DataMember()>
        Public Property OriginalCode As String

        <DataMember()>
        Public Property OriginID As Integer

        <DataMember()>
        Public Property Type As Types

        <DataMember()>
        Public Property GroupCode As String

        <DataMember()>
        Public Property ProductCode As String

        <DataMember()>
        Public Property Name As String

        <DataMember()>
        Public Property AdditionalName As String

        <DataMember()>
        Public Property Manufacturer As String

        <DataMember()>
        Public Property ShortDescription As String

        <DataMember()>
        Public Property IsAction As Boolean

        <DataMember()>
        Public Property IsSale As Boolean

        <DataMember()>
        Public Property IsNew As Boolean

        <DataMember()>
        Public Property MinimumOrder As Double

        ''' <summary>
        ''' DataContractSerializer runs no constructors or initializers when deserializing, so on a
        ''' received object these lists are Nothing if the message omits them.
        ''' </summary>
        <DataMember()>
        Public Property Images As New List(Of ProductImage)

        <DataMember()>
        Public Property AllImages As New List(Of ProductImage)

        <DataMember()>
        Public Property Attributes As New List(Of ProductAttribute)

        <DataMember()>
        Public Property ReplacementSource As ReplacementSources

        <DataMember()>
        Public Property ReplacementLevel As Integer

        <DataMember()>
        Public Property CrossSource As CrossSources

        <DataMember()>
        Public Property SystemItem As CatalogSystemItem

        <DataMember()>
        Public Property TecDocItem As CatalogTecDocItem

        <DataMember()>
        Public Property LaximoItem As CatalogLaximoItem

        <DataMember()>
        Public Property AllstarItem As CatalogAllstarItem

        <DataMember()>
        Public Property SortedProductIDs As New List(Of SortedID)

        <DataMember()>
        Public Property Price As Price

        <DataMember()>
        Public Property CashbackBonuses As New List(Of CashbackBonus)

        <DataMember()>
        Public Property Stocks As StockState

        <DataMember()>
        Public Property ReturningCancelCharge As Double

        <DataMember()>
        Public Property ReturningToReturnAmount As Double

        <DataMember()>
        Public Property IsElectro As Boolean

        <DataMember()>
        Public Property GroupPriority As Integer

        <DataMember()>
        Public Property QualityLevel As Integer

        <DataMember()>
        Public Property QualityLevelName As String

        <DataMember()>
        Public Property Unit As String

    End Class

End Namespace
