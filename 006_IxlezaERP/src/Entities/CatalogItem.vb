' Represents one catalog entry whose display data can come from its own system item or from a
' linked TecDoc item; CrossSource and the CrossSettings preferences decide which source each
' getter reads, with a fallback to the system item. Prices, delivery times, return information and
' cashback bonuses are joined to each other by ProductID. DeliveryTimesGrouped merges delivery
' items that share the same text key, and the tag-manager delivery-hours value is computed from
' those groups. The constructors that take arguments and the deserialization hook create the
' collections the getters walk, while the parameterless constructor leaves them Nothing. Clone
' makes a deep copy by running a binary serialization round trip.
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports Ixleza.ERP.Entities.Seo

Namespace Entities

	''' <summary>
	''' Serializable is required because Clone copies the whole object graph through
	''' BinaryFormatter.
	''' </summary>
	<Serializable> _
	Public Class CatalogItem
		Implements ICloneable

#Region "Enumerations"

		''' <summary>
		''' None is 0 and TecDoc is 1, so the getters' test CrossSource &gt; 0 means any source
		''' other than None.
		''' </summary>
		Public Enum CrossSources
			None
			TecDoc
		End Enum

		Public Enum ReplacementSources
			System
			TecDoc
			Both
		End Enum

		''' <summary>
		''' The values start at 1, so a Type left at its default of 0 matches neither member.
		''' </summary>
		Public Enum Types
			Product = 1
			Service = 2
		End Enum

#End Region

#Region "Properties"

		Public Property GroupID() As Integer

		''' <summary>
		''' Sorts the IDs ascending by SortKey and returns the first one's ID; for example, SortKeys
		''' 3 and 1 yield the ID whose key is 1, and an empty list yields -1. SortedProductIDs must
		''' not be Nothing, which only the argument constructors and deserialization guarantee.
		''' </summary>
		Public ReadOnly Property ProductID() As Integer
			Get
				If SortedProductIDs.Count > 0 Then
					Return (From x As SortedID In SortedProductIDs Order By x.SortKey).ToList()(0).ID
				End If
				Return -1
			End Get
		End Property

		Public Property OrderIndex() As Integer

		Public Property BonusPointValue() As Double

		Public Property BonusPointEnabled() As Boolean

		Public Property OriginalCode() As String

		Public Property OriginID() As Integer

		Public Property Type() As Types

		Public ReadOnly Property HasProduct() As Boolean
			Get
				Return Me.SortedProductIDs.Count > 0
			End Get
		End Property

		''' <summary>
		''' When a single Price is set, its surcharges alone decide the answer and PricesByProductID
		''' is never consulted.
		''' </summary>
		Public ReadOnly Property HasSurcharge() As Boolean
			Get
				If Me.Price IsNot Nothing Then
					Return Me.Price.Surcharges.Count > 0
				End If

				If PricesByProductID IsNot Nothing Then
					For Each myPrice As Price In PricesByProductID
						If myPrice.Surcharges.Count > 0 Then
							Return True
						End If
					Next
				End If

				Return False
			End Get
		End Property

		Public Property GroupCode() As String

		Public Property ProductCode() As String

		Public ReadOnly Property Name() As String
			Get
				' The TecDoc name is used only when cross information is preferred and a source is
				' set, and an empty TecDoc name falls back to the system name. A non-blank
				' AdditionalName is appended in parentheses, for example "Filter (Oil)".
				' CrossSettings is read here without a Nothing check.
				If Me.CrossSettings.AreCrossInformationsPreffered AndAlso Me.CrossSource > 0 Then
					Select Case Me.CrossSource
						Case CrossSources.TecDoc
							If String.IsNullOrEmpty(TecDocItem.Name) Then Return SystemItem.Name
							If String.IsNullOrWhiteSpace(TecDocItem.AdditionalName) Then
								Return TecDocItem.Name
							Else
								Return TecDocItem.Name & " (" & TecDocItem.AdditionalName & ")"
							End If
						Case Else : Return SystemItem.Name
					End Select
				Else
					Return SystemItem.Name
				End If
			End Get
		End Property

		Public Property AdditionalName() As String

		Public ReadOnly Property Manufacturer() As String
			Get
				' The quality level replaces the manufacturer when IsQualityAsManufacturer is set.
				' A QualityLevelName of Nothing also compares equal to "" in VB, so in that case
				' QualityLevel 2 gives "2".
				If Me.IsQualityAsManufacturer Then
					Return If(Me.QualityLevelName <> "", Me.QualityLevelName, Me.QualityLevel.ToString())
				End If

				If Me.CrossSettings IsNot Nothing Then
					If Me.CrossSettings.AreCrossInformationsPreffered AndAlso Me.CrossSource > 0 Then
						Select Case Me.CrossSource
							Case CrossSources.TecDoc
								If String.IsNullOrEmpty(TecDocItem.Manufacturer) Then Return SystemItem.Manufacturer
								Return TecDocItem.Manufacturer
							Case Else : Return SystemItem.Manufacturer
						End Select
					Else
						Return SystemItem.Manufacturer
					End If
				Else
					Return SystemItem.Manufacturer
				End If
			End Get
		End Property

		Public ReadOnly Property ShortDescription() As String
			Get
				' Follows the same source choice as Manufacturer: the TecDoc text is used when it
				' is preferred and non-empty, and the system text in every other case.
				If Me.CrossSettings IsNot Nothing Then
					If Me.CrossSettings.AreCrossInformationsPreffered AndAlso Me.CrossSource > 0 Then
						Select Case Me.CrossSource
							Case CrossSources.TecDoc
								If String.IsNullOrEmpty(TecDocItem.ShortDescription) Then Return SystemItem.ShortDescription
								Return TecDocItem.ShortDescription
							Case Else : Return SystemItem.ShortDescription
						End Select
					Else
						Return SystemItem.ShortDescription
					End If
				Else
					Return SystemItem.ShortDescription
				End If
			End Get
		End Property

		Public Property LongDescription() As String

		Public Property PreferredDescription() As Integer

		Public Property IsAction() As Boolean

		Public Property IsSale() As Boolean

		Public Property IsNew() As Boolean

		Public Property MinimumOrder() As Double

		Public Property Position() As Integer

		Public Property IsQualityAsManufacturer() As Boolean = False

		Public ReadOnly Property Images() As List(Of ProductImage)
			Get
				' When images are preferred, TecDoc images win if there are any. When they are not
				' preferred, the system images win and TecDoc images are used only if the system
				' has none. Any source value other than TecDoc under preference returns Nothing.
				If Me.CrossSettings.AreCrossImagesPreffered AndAlso Me.CrossSource > 0 Then
					Select Case Me.CrossSource
						Case CrossSources.TecDoc
							If TecDocItem.Images IsNot Nothing AndAlso TecDocItem.Images.Count > 0 Then
								Return TecDocItem.Images
							Else
								Return SystemItem.Images
							End If
						Case Else : Return Nothing
					End Select
				Else
					If SystemItem.Images.Count > 0 Then
						Return SystemItem.Images
					ElseIf Me.CrossSource = CrossSources.TecDoc AndAlso TecDocItem.Images.Count > 0 Then
						Return TecDocItem.Images
					Else
						Return SystemItem.Images
					End If
				End If
			End Get
		End Property

		''' <summary>
		''' Builds a new list with the system images first and then the TecDoc images, regardless of
		''' the preference settings.
		''' </summary>
		Public ReadOnly Property AllImages() As List(Of ProductImage)
			Get
				Dim ret As New List(Of ProductImage)
				ret.AddRange(SystemItem.Images)
				Select Case Me.CrossSource
					Case CrossSources.TecDoc
						ret.AddRange(TecDocItem.Images)
				End Select

				Return ret
			End Get
		End Property

		Public ReadOnly Property Attributes() As List(Of ProductAttribute)
			Get
				' Under preference, the result is a new list with TecDoc attributes first and then
				' the system ones. Otherwise the system item's own list instance is returned, so
				' callers who modify it change the system item.
				If Me.CrossSettings.AreCrossAttributesPreffered AndAlso Me.CrossSource > 0 Then
					Select Case Me.CrossSource
						Case CrossSources.TecDoc
							Dim ret As New List(Of ProductAttribute)
							If TecDocItem.Attributes IsNot Nothing AndAlso TecDocItem.Attributes.Count > 0 Then
								ret.AddRange(TecDocItem.Attributes)
							End If
							ret.AddRange(SystemItem.Attributes)
							Return ret
						Case Else : Return Nothing
					End Select
				Else
					Return SystemItem.Attributes
				End If
			End Get
		End Property

		''' <summary>
		''' ReplacementSource and ReplacementLevel are plain stored values that nothing in this
		''' class reads.
		''' </summary>
		Public Property ReplacementSource() As ReplacementSources
		Public Property ReplacementLevel() As Integer

		Public Property CrossSource() As CrossSources
		Public Property CrossSettings() As CrossSettings

		Public Property SystemItem() As CatalogSystemItem
		Public Property TecDocItem() As CatalogTecDocItem
		Public Property LaximoItem() As CatalogLaximoItem
		Public Property AllstarItem() As CatalogAllstarItem

		Public Property SortedProductIDs() As List(Of SortedID)
		Public Property Price() As Price
		Public Property PricesByProductID() As List(Of Price)

		Public ReadOnly Property LowestPrice() As Price
			Get
				Dim retPrice As Price = Nothing

				' Each delivery item's price is looked up by ProductID in PricesByProductID, and
				' the smallest PerPiecePurchase is kept. Because the comparison is strict, ties
				' keep the earlier item; for example, prices 10, 8, 8 return the first 8. Every
				' delivery item needs a matching price entry. Without delivery items, the single
				' Price is returned.
				If Me.DeliveryTimes IsNot Nothing AndAlso Me.DeliveryTimes.Items.Count > 0 Then
					For Each deliveryTimeItem As DeliveryTimeItem In Me.DeliveryTimes.Items
						If retPrice Is Nothing OrElse PricesByProductID.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID).PerPiecePurchase < retPrice.PerPiecePurchase Then
							retPrice = PricesByProductID.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID)
						End If
					Next
				Else
					retPrice = Me.Price
				End If

				Return retPrice
			End Get
		End Property

		Public ReadOnly Property HighestPrice() As Price
			Get
				Dim retPrice As Price = Nothing

				' Mirrors LowestPrice with a strict greater-than test, so ties keep the first
				' price found.
				If Me.DeliveryTimes IsNot Nothing AndAlso Me.DeliveryTimes.Items.Count > 0 Then
					For Each deliveryTimeItem As DeliveryTimeItem In Me.DeliveryTimes.Items
						If retPrice Is Nothing OrElse PricesByProductID.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID).PerPiecePurchase > retPrice.PerPiecePurchase Then
							retPrice = PricesByProductID.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID)
						End If
					Next
				Else
					retPrice = Me.Price
				End If

				Return retPrice
			End Get
		End Property

		Public Property CashbackBonuses() As List(Of CashbackBonus)
		Public Property Stocks() As StockState
		Public Property StocksByProductIDs() As StockStateByProductIDs
		Public Property DeliveryTimes() As DeliveryTimes

		Public ReadOnly Property GTMDeliveryTimeHoursToDelivery() As Integer
			Get
				' 10000 is the starting value and survives when nothing smaller is found. Only the
				' first item of each group counts; for example, groups whose first items have 48
				' and 24 hours give 24. With no groups, the result is 0 when Stocks is Nothing or
				' on stock, and otherwise 10000.
				Dim deliveryTimeToCustomer As Integer = 10000

				If (Me.DeliveryTimesGrouped.Count <> 0) Then
					For Each deliveryTimesGroup As DeliveryTimes In Me.DeliveryTimesGrouped
						Dim deliveryTimeItem As DeliveryTimeItem = deliveryTimesGroup.Items(0)

						If (deliveryTimeToCustomer >= deliveryTimeItem.DeliveryToTimeHours) Then
							deliveryTimeToCustomer = deliveryTimeItem.DeliveryToTimeHours
						End If
					Next
				Else
					If (Me.Stocks Is Nothing) Then
						deliveryTimeToCustomer = 0
					ElseIf (Me.Stocks.IsOnStock) Then
						deliveryTimeToCustomer = 0
					End If
				End If

				Return deliveryTimeToCustomer
			End Get
		End Property
		''' <summary>
		''' Will return delivery Times grouped, according to Return Information, Delivery Times and Price Per Piece 
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public ReadOnly Property DeliveryTimesGrouped() As List(Of DeliveryTimes)
			Get
				' Keys map to a DeliveryTimes bucket, so delivery items with identical keys end up
				' in one group.
				Dim objInList As Dictionary(Of String, DeliveryTimes) = New Dictionary(Of String, DeliveryTimes)

				' Add DeliveryTimeItem to a string combining price per piece, refund information and delivery time. 
				' If same string parameter, add DeliveryTimeItem to the given DeliveryTime
				If (Me.DeliveryTimes IsNot Nothing AndAlso PricesByProductID IsNot Nothing AndAlso PricesByProductID.Count > 0) Then
					' The key is built as text, price per piece, surcharge total, return text and
					' then, only when present, the cashback price. For example, text "24h", price
					' "10", no surcharge, no return info and no cashback gives "24h_10__". The
					' cashback part has no empty placeholder, unlike the surcharge and return
					' parts.
					For Each deliveryTimeItem As DeliveryTimeItem In Me.DeliveryTimes.Items
						Dim keyInList As String = deliveryTimeItem.DeliveryToTimeText & "_" & PricesByProductID.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID).PerPiecePurchaseInCurrency

						If PricesByProductID.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID).Surcharges.Count > 0 Then
							keyInList = keyInList & "_" & PricesByProductID.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID).TotalSurchargesInCurrency
						Else
							keyInList = keyInList & "_"
						End If

						' ReturnInformations and CashbackBonuses must be non-Nothing here, which
						' the argument constructors and deserialization ensure.
						If ReturnInformations.Exists(Function(x) x.ProductID = deliveryTimeItem.ProductID) Then
							keyInList = keyInList & "_" & ReturnInformations.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID).Text
						Else
							keyInList = keyInList & "_"
						End If

						If CashbackBonuses.Exists(Function(x) x.ProductID = deliveryTimeItem.ProductID) Then
							keyInList = keyInList & "_" & CashbackBonuses.Find(Function(x) x.ProductID = deliveryTimeItem.ProductID).Price
						End If

						If objInList.ContainsKey(keyInList) Then
							objInList(keyInList).Items.Add(deliveryTimeItem)
						Else
							Dim tempDeliveryTimes As New DeliveryTimes()
							tempDeliveryTimes.Items.Add(deliveryTimeItem)

							objInList.Add(keyInList, tempDeliveryTimes)
						End If
					Next
				End If

				' The result is an empty list when DeliveryTimes or the price list is missing or
				' empty, so GTMDeliveryTimeHoursToDelivery then uses the stock branch.
				Return objInList.Values.ToList()
			End Get
		End Property
		' -- Holds information about the possibility to return the product or not and if there is any returning deduction charge
		Public Property ReturnInformations() As List(Of ProductReturnInformation)
		' -- Do we place item in compare
		Public Property IsInCompare() As Boolean
		' -- How many product of the specified article is in the basket
		Public Property InBasketCount() As List(Of ProductAmount)
		' -- How much does it cost to cancel the return of the product
		Public Property ReturningCancelCharge() As Double
		' -- How much must we pay if we change our mind and decide to keep the product
		Public Property ReturningToReturnAmount() As Double

		Public Property IsElectro() As Boolean
		Public Property GroupPriority() As Integer
		Public Property QualityLevel() As Integer
		Public Property QualityLevelName() As String
		Public Property IdentifierA() As String
		Public Property ProductGroupID() As Integer

		Public Property Unit() As String
		Public Property UnitVal() As ProductAttribute.UnitMeasure

		Public Property SEO() As SeoObject
		Public Property ConversionCodes() As ConversionCodesObject

#End Region

#Region "Inizialization"

		''' <summary>
		''' Every collection, SystemItem and CrossSettings stay Nothing, so most computed getters
		''' need them assigned afterwards.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Creates the collections, SEO and ConversionCodes, but does not set SystemItem,
		''' CrossSettings or Stocks.
		''' </summary>
		Public Sub New(groupID As Integer, groupCode As String, minimumOrder As Double)
			Me.GroupID = groupID
			Me.GroupCode = groupCode
			Me.MinimumOrder = minimumOrder
			Me.InBasketCount = New List(Of ProductAmount)
			Me.SortedProductIDs = New List(Of SortedID)
			Me.StocksByProductIDs = New StockStateByProductIDs
			Me.ReturnInformations = New List(Of ProductReturnInformation)
			Me.CashbackBonuses = New List(Of CashbackBonus)
			Me.SEO = New SeoObject
			Me.ConversionCodes = New ConversionCodesObject

		End Sub

		''' <summary>
		''' The name, manufacturer and short description are stored only inside the new
		''' CatalogSystemItem, which is where the computed getters fall back to.
		''' </summary>
		Public Sub New(groupID As Integer, groupCode As String, productCode As String, name As String, manufacturer As String, shortDescription As String, minimumOrder As Double, isAction As Boolean, isNew As Boolean, isSale As Boolean, stocks As StockState, crossSources As CrossSources, crossSettings As CrossSettings)
			Me.GroupID = groupID
			Me.GroupCode = groupCode
			Me.ProductCode = productCode
			Me.MinimumOrder = minimumOrder
			Me.IsAction = isAction
			Me.IsSale = isSale
			Me.IsNew = isNew

			Me.Stocks = stocks

			Me.CrossSource = crossSources
			Me.CrossSettings = crossSettings

			Me.SystemItem = New CatalogSystemItem(name, manufacturer, shortDescription)
			Me.SortedProductIDs = New List(Of SortedID)
			Me.StocksByProductIDs = New StockStateByProductIDs
			Me.ReturnInformations = New List(Of ProductReturnInformation)
			Me.CashbackBonuses = New List(Of CashbackBonus)
			Me.InBasketCount = New List(Of ProductAmount)
			Me.SEO = New SeoObject
			Me.ConversionCodes = New ConversionCodesObject
		End Sub

		''' <summary>
		''' BinaryFormatter does not run constructors, so this step creates the lists before the
		''' stream's values are applied. A field missing from the stream therefore stays an empty
		''' list instead of Nothing. SEO and ConversionCodes are not recreated here.
		''' </summary>
		<OnDeserializing()>
		Private Sub OnDeserializing(context As StreamingContext)
			Me.SortedProductIDs = New List(Of SortedID)
			Me.StocksByProductIDs = New StockStateByProductIDs
			Me.ReturnInformations = New List(Of ProductReturnInformation)
			Me.CashbackBonuses = New List(Of CashbackBonus)
			Me.InBasketCount = New List(Of ProductAmount)
		End Sub

#End Region

		''' <summary>
		''' A serialize-then-deserialize round trip through a memory stream gives a deep copy that
		''' shares no references with the original, so every object reachable from this item must be
		''' serializable.
		''' </summary>
		Function Clone() As Object Implements System.ICloneable.Clone
			If Me Is Nothing Then Return Nothing

			Dim bf As New BinaryFormatter
			Dim ms As New MemoryStream()

			bf.Serialize(ms, Me)
			ms.Seek(0, SeekOrigin.Begin)

			Return DirectCast(bf.Deserialize(ms), CatalogItem)
		End Function

		''' <summary>
		''' Creates ConversionCodes if it is missing, then uses += so each call adds to the existing
		''' AddToCart value instead of replacing it. The current Name and the item itself are passed
		''' to Modul.
		''' </summary>
		Public Sub SetGTMAddToCartCode(userSettings As UserSettings, language As String, pageCategory As String, productList As String, productCategory As String, position As Integer, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean)
			Dim oModul As New Modul()
			If Me.ConversionCodes Is Nothing Then
				Me.ConversionCodes = New ConversionCodesObject()
			End If
			Me.ConversionCodes.AddToCart += oModul.GetGTMAddToCart(userSettings, language, Me.Name, pageCategory, productList, productCategory, Me, position, currencyCode, isProductVolumeFromIdentifierAEnabled, False)
		End Sub
		Public Sub SetGTMRemoveFromCartCode(userSettings As UserSettings, language As String, pageCategory As String, productList As String, productCategory As String, position As Integer, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean, amount As Double)
			Dim oModul As New Modul()
			If Me.ConversionCodes Is Nothing Then
				Me.ConversionCodes = New ConversionCodesObject()
			End If
			' Sums the amounts in InBasketCount and adds the amount argument when it exceeds -1.
			' For example, basket amounts 2 and 3 with an amount of 1 give 6. If the sum is not
			' positive, the raw amount is passed instead, so an empty basket with an amount of -1
			' sends -1. InBasketCount must not be Nothing.
			Dim tmpAmount As Double = 0.0
			For Each tmpPA As ProductAmount In Me.InBasketCount
				tmpAmount += tmpPA.Amount
			Next
			If (amount > -1) Then
				tmpAmount += amount
			End If
			Me.ConversionCodes.RemoveFromCart += oModul.GetGTMRemoveFromCart(userSettings, language, Me.Name, pageCategory, productList, productCategory, Me, position, currencyCode, isProductVolumeFromIdentifierAEnabled, If(tmpAmount > 0, tmpAmount, amount), False)
		End Sub
	End Class

End Namespace
