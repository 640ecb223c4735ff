' Models one line of a shopping basket: product and group identifiers, requested and stocked
' quantities, the search context the item came from, prices, weights and points. The constructors
' differ in how many fields they fill, but all of them start with an empty ConversionCodesObject
' and an empty preselected-product dictionary. The derived properties split Amount into a part
' deliverable from stock and a part still to order. The two GTM methods copy the item's own fields
' into a temporary CatalogItem and append the text returned by Seo.Modul to one of four
' ConversionCodes fields, so Price, PageCategory, PositionBeforeAdded and
' DeliveryTimeHoursToDelivery need to be set before either is called.
Imports Ixleza.ERP.Entities.Seo

Namespace Entities

    ''' <summary>
    ''' Prvek v košíku
    ''' </summary>
    <Serializable()>
    Public Class BasketContentItem

        ''' <summary>
        ''' Shortest constructor: ProductID, MinimumOrder, AmountOnStock and the rest keep their
        ''' defaults, so MinimumOrder stays 0 here rather than being raised to 1, and with
        ''' AmountOnStock 0 an Amount of 4 yields AmountToDeliver 0 and AmountToOrder 4.
        ''' </summary>
        Public Sub New(id As Integer, groupID As Integer, groupCode As String, name As String, manufacturer As String, amount As Double)
            Me.ID = id
            Me.GroupID = groupID
            Me.GroupCode = groupCode
            Me.Name = name
            Me.Manufacturer = manufacturer
            Me.Amount = amount

            ' Both collections are created up front so callers can add to them without null
            ' checks.
            Me.ConversionCodes = New ConversionCodesObject
            Me.PreselectedProductIDs = New Dictionary(Of Integer, String)
        End Sub

        ''' <summary>
        ''' Same as the first constructor, with PromoCode also set.
        ''' </summary>
        Public Sub New(id As Integer, groupID As Integer, groupCode As String, name As String, manufacturer As String, amount As Double, promoCode As String)
            Me.ID = id
            Me.GroupID = groupID
            Me.GroupCode = groupCode
            Me.Name = name
            Me.Manufacturer = manufacturer
            Me.Amount = amount
            Me.PromoCode = promoCode

            Me.ConversionCodes = New ConversionCodesObject
            Me.PreselectedProductIDs = New Dictionary(Of Integer, String)
        End Sub

        ''' <summary>
        ''' Full constructor without weights; WeightKg, PackageWeight and FullWeight stay 0.
        ''' </summary>
        Public Sub New(id As Integer, productID As Integer, groupID As Integer, groupCode As String, name As String, manufacturer As String, minimumOrder As Double, amount As Double, amountOnStock As Double, searchedFor As String, categorySearchedFor As String, catalogSearchedFor As String, IsSearchedForVehicle As Boolean, licensePlateID As Integer, returnInformations As String, readyToNewOrder As Boolean, basketName As String, addedDate As DateTime, promoCode As String, usedPoints As Integer)
            Me.ID = id
            Me.ProductID = productID
            Me.GroupID = groupID
            Me.GroupCode = groupCode
            Me.Name = name
            Me.Manufacturer = manufacturer
            ' A zero minimum order becomes 1, so a missing value means one piece; negative values
            ' are kept as given.
            Me.MinimumOrder = If(minimumOrder = 0, 1, minimumOrder)
            Me.Amount = amount
            Me.AmountOnStock = amountOnStock
            ' A null or empty search term is stored as "?", so SearchedFor is never empty after
            ' this constructor; whitespace-only text is kept.
            Me.SearchedFor = If(String.IsNullOrEmpty(searchedFor), "?", searchedFor)
            Me.CategorySearchedFor = categorySearchedFor
            Me.CatalogSearchedFor = catalogSearchedFor
            Me.IsSearchedForVehicle = IsSearchedForVehicle
            Me.LicensePlateID = licensePlateID
            Me.ReturnInformations = returnInformations
            Me.ReadyToNewOrder = readyToNewOrder
            Me.BasketName = basketName
            Me.AddedDate = addedDate
            Me.PromoCode = promoCode
            Me.ConversionCodes = New ConversionCodesObject
            Me.PreselectedProductIDs = New Dictionary(Of Integer, String)
            Me.UsedPoints = usedPoints
        End Sub

        ''' <summary>
        ''' Same as the previous constructor plus weights; note that packageWeight comes before
        ''' weightFull in the parameter list.
        ''' </summary>
        Public Sub New(id As Integer, productID As Integer, groupID As Integer, groupCode As String, name As String, manufacturer As String, minimumOrder As Double, amount As Double, amountOnStock As Double, searchedFor As String, categorySearchedFor As String, catalogSearchedFor As String, IsSearchedForVehicle As Boolean, licensePlateID As Integer, returnInformations As String, readyToNewOrder As Boolean, basketName As String, addedDate As DateTime, promoCode As String, usedPoints As Integer, weightKg As Double, packageWeight As Double, weightFull As Double)
            Me.ID = id
            Me.ProductID = productID
            Me.GroupID = groupID
            Me.GroupCode = groupCode
            Me.Name = name
            Me.Manufacturer = manufacturer
            Me.MinimumOrder = If(minimumOrder = 0, 1, minimumOrder)
            Me.Amount = amount
            Me.AmountOnStock = amountOnStock
            Me.SearchedFor = If(String.IsNullOrEmpty(searchedFor), "?", searchedFor)
            Me.CategorySearchedFor = categorySearchedFor
            Me.CatalogSearchedFor = catalogSearchedFor
            Me.IsSearchedForVehicle = IsSearchedForVehicle
            Me.LicensePlateID = licensePlateID
            Me.ReturnInformations = returnInformations
            Me.ReadyToNewOrder = readyToNewOrder
            Me.BasketName = basketName
            Me.AddedDate = addedDate
            Me.PromoCode = promoCode
            Me.ConversionCodes = New ConversionCodesObject
            Me.PreselectedProductIDs = New Dictionary(Of Integer, String)
            Me.UsedPoints = usedPoints
            Me.WeightKg = weightKg
            ' weightFull is stored in FullWeight, so parameter and property names differ.
            Me.FullWeight = weightFull
            Me.PackageWeight = packageWeight
        End Sub

        Public ReadOnly Property AmountToDeliver As Double
            Get
                ' The smaller of stock and requested amount: Amount 5 with AmountOnStock 3 gives
                ' 3, with AmountOnStock 8 gives 5.
                Return If(AmountOnStock > Amount, Amount, AmountOnStock)
            End Get
        End Property

        Public ReadOnly Property AmountToOrder As Double
            Get
                ' Whatever stock cannot cover: Amount 5, stock 3 gives 5 - 3 = 2; stock 8 gives 0.
                ' Together with AmountToDeliver it always adds up to Amount.
                Return If(AmountOnStock < Amount, Amount - AmountToDeliver, 0)
            End Get
        End Property

        Public ReadOnly Property IsPurchasedWithPoints As Boolean
            Get
                ' Any positive point count marks the item as bought with points; 0 or a negative
                ' value does not.
                Return UsedPoints > 0
            End Get
        End Property

        ''' <summary>
        ''' Nastaví kód pro konverze (GTM - add to cart)
        ''' </summary>
        Public Sub SetGTMAddToCartCode(userSettings As UserSettings, language As String, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean, isForChangeAmountEvent As Boolean)
            Dim VModule As New Seo.Modul
            ' Recreated if a caller set it to Nothing, because the += below would otherwise fail
            ' on a null object.
            If ConversionCodes Is Nothing Then ConversionCodes = New ConversionCodesObject

            Dim positionInResultGroup As Double = 0
            ' The CatalogItem exists only to carry this basket line into GetGTMAddToCart; its
            ' Stocks, Price and SystemItem are created first so the nested assignments below have
            ' objects to write into.
            Dim gtmCatalogItem As New Ixleza.ERP.Entities.CatalogItem
            gtmCatalogItem.Stocks = New StockState
            gtmCatalogItem.Price = New Price
            gtmCatalogItem.SystemItem = New CatalogSystemItem

            ' The basket's requested Amount, not AmountOnStock, goes into the main stock slot.
            gtmCatalogItem.Stocks.MainStock.Amount = Amount
            gtmCatalogItem.SystemItem.Name = Name
            gtmCatalogItem.SystemItem.Manufacturer = Manufacturer
            ' GroupCode on the catalog item is filled from the numeric GroupID, not from this
            ' item's GroupCode.
            gtmCatalogItem.GroupCode = GroupID.ToString()
            gtmCatalogItem.Position = PositionBeforeAdded
            ' Replaces the empty Price created above with this item's Price, which is Nothing
            ' unless a caller set it.
            gtmCatalogItem.Price = Price
            gtmCatalogItem.SEO = New SeoObject
            gtmCatalogItem.SEO.GTMDeliveryTimeHoursToDelivery = DeliveryTimeHoursToDelivery

            ' The flag picks the target field (IncrementInCart for an amount change, AddToCart
            ' otherwise) and is also passed on; the returned text is appended, so repeated calls
            ' accumulate codes.
            If isForChangeAmountEvent Then
                ConversionCodes.IncrementInCart += VModule.GetGTMAddToCart(userSettings, language, Name, PageCategory, CatalogSearchedFor, CategorySearchedFor, gtmCatalogItem, PositionBeforeAdded, currencyCode, isProductVolumeFromIdentifierAEnabled, isForChangeAmountEvent)
            Else
                ConversionCodes.AddToCart += VModule.GetGTMAddToCart(userSettings, language, Name, PageCategory, CatalogSearchedFor, CategorySearchedFor, gtmCatalogItem, PositionBeforeAdded, currencyCode, isProductVolumeFromIdentifierAEnabled, isForChangeAmountEvent)
            End If
        End Sub

        ''' <summary>
        ''' Nastaví kód pro konverze (GTM - remove from cart)
        ''' </summary>
        Public Sub SetGTMRemoveFromCartCode(userSettings As UserSettings, language As String, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean, isForChangeAmountEvent As Boolean)
            ' Mirrors SetGTMAddToCartCode, except that Amount is passed as an extra argument and
            ' the results go to DecrementInCart or RemoveFromCart.
            Dim VModule As New Seo.Modul
            If ConversionCodes Is Nothing Then ConversionCodes = New ConversionCodesObject

            Dim positionInResultGroup As Double = 0
            Dim gtmCatalogItem As New Ixleza.ERP.Entities.CatalogItem
            gtmCatalogItem.Stocks = New StockState
            gtmCatalogItem.Price = New Price
            gtmCatalogItem.SystemItem = New CatalogSystemItem

            gtmCatalogItem.Stocks.MainStock.Amount = Amount
            gtmCatalogItem.SystemItem.Name = Name
            gtmCatalogItem.SystemItem.Manufacturer = Manufacturer
            gtmCatalogItem.GroupCode = GroupID.ToString()
            gtmCatalogItem.Position = PositionBeforeAdded
            gtmCatalogItem.Price = Price
            gtmCatalogItem.SEO = New SeoObject
            gtmCatalogItem.SEO.GTMDeliveryTimeHoursToDelivery = DeliveryTimeHoursToDelivery

            If isForChangeAmountEvent Then
                ' Amount change appends to DecrementInCart; a full removal appends to
                ' RemoveFromCart below.
                ConversionCodes.DecrementInCart += VModule.GetGTMRemoveFromCart(userSettings, language, Name, PageCategory, CatalogSearchedFor, CategorySearchedFor, gtmCatalogItem, PositionBeforeAdded, currencyCode, isProductVolumeFromIdentifierAEnabled, Amount, isForChangeAmountEvent)
            Else
                ConversionCodes.RemoveFromCart += VModule.GetGTMRemoveFromCart(userSettings, language, Name, PageCategory, CatalogSearchedFor, CategorySearchedFor, gtmCatalogItem, PositionBeforeAdded, currencyCode, isProductVolumeFromIdentifierAEnabled, Amount, isForChangeAmountEvent)
            End If
        End Sub

        Public Property ID As Integer
        ''' <summary>
        ''' Not set by any constructor; stays at the enum's default until assigned.
        ''' </summary>
        Public Property Type As CatalogItem.Types
        Public Property GroupID As Integer
        Public Property ProductID As Integer
        Public Property GroupCode As String
        ''' <summary>
        ''' Not set by any constructor, unlike GroupCode.
        ''' </summary>
        Public Property ProductCode As String
        Public Property Name As String
        Public Property Manufacturer As String
        ''' <summary>
        ''' Raised from 0 to 1 only by the two fullest constructors.
        ''' </summary>
        Public Property MinimumOrder As Double
        ''' <summary>
        ''' Collects the GTM text appended by both Set methods; each call adds to the existing
        ''' content instead of replacing it.
        ''' </summary>
        Public Property ConversionCodes As ConversionCodesObject
        Public Property DeliveryTimes As DeliveryTimes
        Public Property WeightKg As Double
        Public Property PackageWeight As Double
        ''' <summary>
        ''' Filled only by the constructor that takes weights.
        ''' </summary>
        Public Property FullWeight As Double

        ''' <summary>
        ''' O kolik kusů tohoto zboží usilujeme
        ''' </summary>
        Public Property Amount As Double

        ''' <summary>
        ''' Kolik jsou nám ochotni maximálně vyskladnit
        ''' </summary>
        Public Property AmountOnStock As Double

        ''' <summary>
        ''' Dle čeho bylo hledáno
        ''' </summary>
        Public Property SearchedFor As String

        ''' <summary>
        ''' Dle jaké kategorie bylo rozkliknuto
        ''' </summary>
        Public Property CategorySearchedFor As String

        Public Property CatalogSearchedFor As String

        Public Property IsSearchedForVehicle As Boolean

        ''' <summary>
        ''' ID, pokud bylo přidáno podle ŠPZ
        ''' </summary>
        Public Property LicensePlateID As Integer

        ''' <summary>
        ''' Informace, pro vrácení zboží
        ''' </summary>
        Public Property ReturnInformations As String

        ''' <summary>
        ''' Zda je položka připravena k vytvoření nové objednávky (při záloze z DMS pro přemístění všech připravených na druhý Síťový)
        ''' </summary>
        Public Property ReadyToNewOrder As Boolean

        ''' <summary>
        ''' Název košíku, ve kterém je produkt vložen
        ''' </summary>
        Public Property BasketName As String

        ''' <summary>
        ''' Datum přidaní
        ''' </summary>
        Public Property AddedDate As DateTime

        ''' <summary>
        ''' Objekt s cenami
        ''' </summary>
        Public Property Price As Price

        ''' <summary>
        ''' Passed to both GTM calls; no constructor sets it.
        ''' </summary>
        Public Property PageCategory As String

        ''' <summary>
        ''' Copied into the temporary item's SEO object by both GTM methods.
        ''' </summary>
        Public Property DeliveryTimeHoursToDelivery As Integer

        ''' <summary>
        ''' Used twice in each GTM method: as the catalog item's Position and as a separate
        ''' argument.
        ''' </summary>
        Public Property PositionBeforeAdded As Integer

        Public Property IdentifierA As String

        Public Property PromoCode As String

        ''' <summary>
        ''' List desetiznakových kódů předvybraných produktů od daného distributora (dle identifikátoru A)
        ''' </summary>
        Public Property PreselectedProductIDs As Dictionary(Of Integer, String)

        ''' <summary>
        ''' Any value above 0 makes IsPurchasedWithPoints true.
        ''' </summary>
        Public Property UsedPoints As Integer

    End Class

End Namespace
