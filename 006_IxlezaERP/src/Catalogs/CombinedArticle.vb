' CombinedArticle merges up to three records for one article into a single IArticle: an internal
' catalog item, a TecDoc parts-database article and an OEM article. The shared Load overloads
' choose a lookup path from whichever ID or number is supplied. Each path loads one source first
' and then finds the matching record in the other source, either by code pair and brand or through
' a Connector. The properties then read from whichever records are set, each with its own order of
' precedence, and fall back to -1, "", 1 or False when none is set.
Imports System.Collections.Concurrent
Imports Ixleza.ERP.Catalogs.OEM
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Catalogs.TecDoc
Imports Ixleza.ERP.Entities
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Data.TecDOC
Imports Ixleza.ElvaLia.Data.TecDOC.Articles
Imports Ixleza.ElvaLia.Data.TecDOC.Common
Imports Ixleza.ElvaLia.Data.TecDOC.Vehicles

Namespace Catalogs

	Public Class CombinedArticle
		Implements IArticle

#Region " PRIVATE "

		Private AttributePrefference As InformationSourcePrefference = InformationSourcePrefference.Combined
		Public Property Source As ArticleSource = ArticleSource.Unknown

		Private CatalogItem As Products.CatalogItem = Nothing
		Private TecDocItem As Ixleza.ElvaLia.Data.TecDOC.Articles.Article = Nothing
		Private OEMItem As OEMArticle = Nothing
		''' <summary>
		''' True when the TecDoc article was reached from a catalog item (LoadByCatalogItem). In
		''' that case AdditionalName, Code, Name and BrandName skip the TecDoc article and take
		''' their text from the other sources.
		''' </summary>
		Private TecDocItemIsBackward As Boolean = False

#End Region

#Region " FACTORY METHODS "

		''' <summary>
		''' The catalog item ID is checked first, so with IDCatalogItem=5 and IDArticle=9 the
		''' catalog path runs and the article ID is ignored. If both IDs are zero or negative, an
		''' exception is thrown.
		''' </summary>
		Public Shared Function Load(ByVal Lang As Languages, ByVal Purpose As ArticleListPurpose, ByVal IDCatalogItem As Integer, ByVal IDArticle As Integer, ByVal IDEngine As Integer, ByVal IDCustomer As Integer, ByVal IDCustomerBranch As Integer, ByVal IDBranch As Integer, ByVal IDWarehouse As Integer) As CombinedArticle
			If (IDCatalogItem > 0) Then
				Return LoadByCatalogItem(Lang, Purpose, IDCatalogItem, IDEngine, IDCustomer, IDCustomerBranch, IDBranch, IDWarehouse)
			Else
				If (IDArticle > 0) Then
					Return LoadByTCDArticle(Lang, Purpose, IDArticle, IDEngine, IDCustomer, IDCustomerBranch, IDBranch, IDWarehouse)
				Else
					Throw New Exception("Any valid item ID hasn't been provided.")
				End If
			End If
		End Function

		''' <summary>
		''' A whitespace-only ArticleNo fails the Trim check and throws. Nothing is passed on to
		''' LoadByArticleNumber unless it has a visible character.
		''' </summary>
		Public Shared Function Load(ByVal Lang As Languages, ByVal Purpose As ArticleListPurpose, ByVal ArticleNo As String, ByVal IDBrand As Integer, ByVal IDEngine As Integer, ByVal IDCustomer As Integer, ByVal IDCustomerBranch As Integer, ByVal IDBranch As Integer, ByVal IDWarehouse As Integer) As CombinedArticle
			If (ArticleNo.Trim.Length > 0) Then
				Return LoadByArticleNumber(Lang, Purpose, ArticleNo, IDBrand, IDEngine, IDCustomer, IDCustomerBranch, IDBranch, IDWarehouse)
			Else
				Throw New Exception("Any valid article No hasn't been provided.")
			End If
		End Function

		''' <summary>
		''' Loads the catalog item first, with the EcommerceDetail preset, and then queries TecDoc
		''' by the item's (CodeTecDoc, IDBrand) pair. A matching TecDoc article is attached as
		''' backward. If no catalog item is found, an exception is thrown; if no TecDoc article
		''' matches, TecDocItem stays Nothing and the result holds only catalog data.
		''' </summary>
		Private Shared Function LoadByCatalogItem(ByVal Lang As Languages, ByVal Purpose As ArticleListPurpose, ByVal IDCatalogItem As Integer, ByVal IDEngine As Integer, ByVal IDCustomer As Integer, ByVal IDCustomerBranch As Integer, ByVal IDBranch As Integer, ByVal IDWarehouse As Integer) As CombinedArticle
			Dim newItem As New CombinedArticle(InformationSourcePrefference.Combined)

			If (IDCatalogItem <> -1) Then
				Dim IDs As New Generic.List(Of Integer)
				IDs.Add(IDCatalogItem)
				Dim ItemList As New CatalogList(CatalogListTypes.CatalogItems, Purpose, IDs, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch, CatalogListPresets.EcommerceDetail)
				With ItemList
					.Options.Language = Lang
					.Process()
				End With
				If (ItemList.Count > 0) Then
					' Only the first catalog item is used. The TecDoc query on the next lines
					' reads ArticleInternal, so this call must come before them.
					newItem.SetItemInternal(ItemList.Items.First)

					Dim CodePairs As New Generic.List(Of Articles.ArticleList.ParamsByCodePair.CodePair)
					CodePairs.Add(New Articles.ArticleList.ParamsByCodePair.CodePair(newItem.ArticleInternal.CodeTecDoc, newItem.ArticleInternal.IDBrand))

					Dim ArticleParams As New Articles.ArticleList.ParamsByCodePair("", Lang, CodePairs, ArticleListParams.Presets.detail)
					Using TecDocArticles As New Articles.ArticleList(ArticleParams)
						With TecDocArticles
							.Process()
						End With
						' There is no Exit For here, so if several TecDoc articles match both code
						' pair and brand, the last one in Values is the one kept.
						For Each item As Articles.Article In TecDocArticles.Values
							' The codes are compared after ToCodePair and upper-casing, so a
							' difference in letter case alone does not stop a match. The brand IDs
							' must also be equal.
							If ((newItem.ArticleInternal.CodeTecDoc.ToCodePair.ToUpperInvariant.Equals(item.Code.ToCodePair.ToUpperInvariant)) And (newItem.ArticleInternal.IDBrand = item.IDBrand)) Then
								newItem.SetItemTCD(item, True)
							End If
						Next
					End Using
				Else
					Throw New Exception("According to given parameters hasn't been found any article.")
				End If
			Else
				Throw New Exception("Catalog item ID hasn't been provided.")
			End If

			Return newItem
		End Function

		''' <summary>
		''' Resolves the engine from IDEngine and loads the TecDoc article in that engine's context.
		''' The first article is attached as non-backward. The Connector then maps the article's ID,
		''' code and brand to catalog item IDs, and the first catalog item whose code pair matches,
		''' ignoring case, is attached. If nothing matches, the result holds only TecDoc data.
		''' </summary>
		Private Shared Function LoadByTCDArticle(ByVal Lang As Languages, ByVal Purpose As ArticleListPurpose, ByVal IDArticle As Integer, ByVal IDEngine As Integer, ByVal IDCustomer As Integer, ByVal IDCustomerBranch As Integer, ByVal IDBranch As Integer, ByVal IDWarehouse As Integer) As CombinedArticle
			Dim newItem As New CombinedArticle(InformationSourcePrefference.Combined)

			If (IDArticle <> -1) Then
				Dim EnginesList As New EngineList(New EngineList.ParamsByKType("", Lang, TecDocTargetType.CarsAndTrucks, IDEngine))
				EnginesList.Process()

				Dim IDs As New Generic.List(Of Integer)
				IDs.Add(IDArticle)
				' This uses EnginesList.Values.First, so the engine lookup for IDEngine has to
				' return at least one engine for this line to succeed.
				Dim ArticleParams As New Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleList.ParamsByArticleIDs("", Lang, IDs, False, EnginesList.Values.First, ArticleListParams.Presets.detail)
				Using ArticleList As New Ixleza.ElvaLia.Data.TecDOC.Articles.ArticleList(ArticleParams)
				With ArticleList
					.Options.ApplyPreset(ArticleListParams.Presets.detail)
					.Process()
				End With
				If (ArticleList.Count > 0) Then
					' Only the first returned article is used, and it is attached as non-backward,
					' so its name, code and brand take part in the property precedence.
					newItem.SetItemTCD(ArticleList.Values.First, False)
					Dim Pairs As New Generic.List(Of ConnectorPair)
					Pairs.Add(New ConnectorPair(newItem.TecDocItem.ID, newItem.TecDocItem.Code, newItem.TecDocItem.IDBrand))
					Dim Connector As New Connector(Pairs)
					With Connector
						.Process()
					End With
					Dim CatalogItemIDs As List(Of Integer) = Connector.CatalogItemIDs
					Dim CatalogList As New CatalogList(CatalogListTypes.CatalogItems, Purpose, CatalogItemIDs, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch, CatalogListPresets.EcommerceDetail)
					With CatalogList
						.Options.Language = Lang
						.Process()
					End With
					' Exit For keeps the first catalog item whose code pair matches, even if
					' several matching IDs came back from the Connector.
					For Each Item As CatalogItemBase In CatalogList.Values
						If Item.Code.ToCodePair.ToLowerInvariant.Equals(newItem.ArticleTecDoc.CodePair.ToLowerInvariant) Then
							newItem.SetItemInternal(Item)
							Exit For
						End If
					Next
				Else
					Throw New Exception("According to given parameters hasn't been found any article.")
				End If
				End Using
			Else
				Throw New Exception("TCD article ID hasn't been provided.")
			End If

			Return newItem
		End Function

		''' <summary>
		''' Searches TecDoc for the full number within IDBrand and keeps the first result whose
		''' CodePair equals ArticleNo.ToCodePair, ignoring case. It then links a catalog item the
		''' same way LoadByTCDArticle does. Results that only partly match the number are ignored.
		''' </summary>
		Private Shared Function LoadByArticleNumber(ByVal Lang As Languages, ByVal Purpose As ArticleListPurpose, ByVal ArticleNo As String, ByVal IDBrand As Integer, ByVal IDEngine As Integer, ByVal IDCustomer As Integer, ByVal IDCustomerBranch As Integer, ByVal IDBranch As Integer, ByVal IDWarehouse As Integer) As CombinedArticle
			Dim newItem As New CombinedArticle(InformationSourcePrefference.Combined)

			If (ArticleNo.Length > 0) Then
				Dim EnginesList As New EngineList(New EngineList.ParamsByKType("", Lang, TecDocTargetType.CarsAndTrucks, IDEngine))
				EnginesList.Process()
				Dim ArticleParams As New Articles.ArticleList.ParamsByCode("", Lang, ArticleNo, -1, IDBrand, "", CodeSearchType.FullNumber, ArticleListParams.Presets.detail)
				Using ArticleList As New Articles.ArticleList(ArticleParams)
				With ArticleList
					.Options.ApplyPreset(ArticleListParams.Presets.detail)
					.Process()
				End With
				If (ArticleList.Count > 0) Then
					For Each Item As Articles.Article In ArticleList.Values
						If (Item.CodePair.ToLowerInvariant.Equals(ArticleNo.ToCodePair.ToLowerInvariant)) Then
							newItem.SetItemTCD(Item, False)
							Exit For
						End If
					Next
					' IDTecDOCItem returns -1 while TecDocItem is Nothing, so this detects that
					' the search returned results but none matched the number exactly.
					If newItem.IDTecDOCItem = -1 Then
						Throw New Exception("According to given parameters hasn't been found any article.")
					Else
						Dim Pairs As New Generic.List(Of ConnectorPair)
						Pairs.Add(New ConnectorPair(newItem.TecDocItem.ID, newItem.TecDocItem.Code, newItem.TecDocItem.IDBrand))
						Dim Connector As New Connector(Pairs)
						With Connector
							.Process()
						End With
						Dim CatalogItemIDs As List(Of Integer) = Connector.CatalogItemIDs
						Dim CatalogList As New CatalogList(CatalogListTypes.CatalogItems, Purpose, CatalogItemIDs, IDBranch, IDWarehouse, IDCustomer, IDCustomerBranch, CatalogListPresets.EcommerceDetail)
						With CatalogList
							.Options.Language = Lang
							.Process()
						End With
						' As with the article-ID path, the first catalog item whose code pair
						' matches the attached TecDoc article wins, and the rest are skipped.
						For Each Item As CatalogItemBase In CatalogList.Values
							If Item.Code.ToCodePair.ToLowerInvariant.Equals(newItem.ArticleTecDoc.CodePair.ToLowerInvariant) Then
								newItem.SetItemInternal(Item)
								Exit For
							End If
						Next
					End If
				Else
					Throw New Exception("According to given parameters hasn't been found any article.")
				End If
				End Using
			Else
				Throw New Exception("TCD article ID hasn't been provided.")
			End If

			Return newItem
		End Function

#End Region

		Public ReadOnly Property ArticleInternal As Products.CatalogItem
			Get
				Return CatalogItem
			End Get
		End Property

		Public ReadOnly Property ArticleTecDoc As Ixleza.ElvaLia.Data.TecDOC.Articles.Article
			Get
				Return TecDocItem
			End Get
		End Property

		Public ReadOnly Property ArticleOEM As OEMArticle
			Get
				Return OEMItem
			End Get
		End Property

		Public Sub New(ByVal AttributePrefference As InformationSourcePrefference)
			Me.AttributePrefference = AttributePrefference
		End Sub

		''' <summary>
		''' Backward marks an article that was derived from a catalog item. Passing True hides its
		''' text fields behind the catalog and OEM values.
		''' </summary>
		Public Sub SetItemTCD(ByVal Item As Ixleza.ElvaLia.Data.TecDOC.Articles.Article, ByVal Backward As Boolean)
			TecDocItem = Item
			TecDocItemIsBackward = Backward
		End Sub

		Public Sub SetItemInternal(ByVal Item As Products.CatalogItem)
			CatalogItem = Item
		End Sub

		Public Sub SetItemOEM(ByVal Item As OEMArticle)
			OEMItem = Item
		End Sub

		''' <summary>
		''' A non-backward TecDoc article comes first, then the catalog item's NameExtended, then
		''' "". A backward TecDoc article is never used here.
		''' </summary>
		Public ReadOnly Property AdditionalName As String
			Get
				If ((TecDocItem IsNot Nothing) AndAlso (Not TecDocItemIsBackward)) Then
					Return TecDocItem.AdditionalName
				ElseIf (CatalogItem IsNot Nothing) Then
					Return CatalogItem.NameExtended
				Else
					Return ""
				End If
			End Get
		End Property

		''' <summary>
		''' Returns -1 when no catalog item is attached, because priority is taken only from the
		''' catalog item.
		''' </summary>
		Public ReadOnly Property Priority As Integer
			Get
				If (CatalogItem IsNot Nothing) Then
					Return CatalogItem.Priority
				Else
					Return -1
				End If
			End Get
		End Property

		''' <summary>
		''' ArticleStates.unknown (-1) is returned when there is no parts-database article.
		''' </summary>
		Public ReadOnly Property IDState As ArticleStates
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.IDState
				Else
					Return ArticleStates.unknown
				End If
			End Get
		End Property
		''' <summary>
		''' The ID properties use -1 to mean that no record of that kind is attached. The load paths
		''' rely on this check for IDTecDOCItem.
		''' </summary>
		Public ReadOnly Property IDCatalogItem As Integer
			Get
				If (CatalogItem IsNot Nothing) Then
					Return CatalogItem.ID
				Else
					Return -1
				End If
			End Get
		End Property

		Public ReadOnly Property IDTecDOCItem As Integer
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.ID
				Else
					Return -1
				End If
			End Get
		End Property

		Public ReadOnly Property IDOEMCrossItem As Integer
			Get
				If (OEMItem IsNot Nothing) Then
					Return OEMItem.ID
				Else
					Return -1
				End If
			End Get
		End Property

		Public ReadOnly Property ReplacedByNumber As String
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.ReplacedByNumber
				Else
					Return ""
				End If
			End Get
		End Property

		Public ReadOnly Property ReplacingNumber As String
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.ReplacingNumber
				Else
					Return ""
				End If
			End Get
		End Property

		''' <summary>
		''' Defaults to 1, not 0, when there is no TecDoc article.
		''' </summary>
		Public ReadOnly Property QtyPerPackingUnit As Double
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.QtyPerPackingUnit
				Else
					Return 1
				End If
			End Get
		End Property


		Public ReadOnly Property HasPartsList As Boolean
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.HasPartsList
				Else
					Return False
				End If
			End Get
		End Property

		Public ReadOnly Property HasCsGraphics As Boolean
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.HasCsGraphics
				Else
					Return False
				End If
			End Get
		End Property

		Public ReadOnly Property HasDocuments As Boolean
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.HasDocuments
				Else
					Return False
				End If
			End Get
		End Property

		''' <summary>
		''' Only TecDoc OE numbers are counted, because OENumbers is empty whenever TecDocItem is
		''' Nothing.
		''' </summary>
		Public ReadOnly Property HasOENumbers As Boolean
			Get
				If (OENumbers.Count > 0) Then
					Return True
				Else
					Return False
				End If
			End Get
		End Property
		''' <summary>
		''' Builds a new list on each read, in the order catalog, TecDoc, OEM. Documents found in
		''' more than one source appear once per source, and adding to or removing from the result
		''' does not change the sources.
		''' </summary>
		Public ReadOnly Property Documents As List(Of ElvaLia.Catalogs.ArticleDocument)
			Get
				Dim list As New List(Of ElvaLia.Catalogs.ArticleDocument)
				If CatalogItem IsNot Nothing Then
					For Each item In CatalogItem.Documents
						list.Add(item)
					Next
				End If
				If TecDocItem IsNot Nothing Then
					For Each item In TecDocItem.Documents
						list.Add(item)
					Next

				End If
				If OEMItem IsNot Nothing Then
					For Each item In OEMItem.Documents
						list.Add(item)
					Next
				End If
				Return list
			End Get
		End Property
		''' <summary>
		''' Works the same way as the parameterless Documents, but asks each source only for the
		''' given category. The order stays catalog, TecDoc, OEM.
		''' </summary>
		Public ReadOnly Property Documents(ByVal Category As DocumentCategory) As List(Of ElvaLia.Catalogs.ArticleDocument)
			Get
                Dim list As New List(Of ElvaLia.Catalogs.ArticleDocument)
				If CatalogItem IsNot Nothing Then
					For Each item In CatalogItem.Documents(Category)
						list.Add(item)
					Next
				End If
				If TecDocItem IsNot Nothing Then
					For Each item In TecDocItem.Documents(Category)
						list.Add(item)
					Next

				End If
                If OEMItem IsNot Nothing Then
                    For Each item In OEMItem.Documents(Category)
                        list.Add(item)
                    Next
                End If
				Return list
			End Get
		End Property


		''' <summary>
		''' When TecDoc is present, its list is returned as TecDocItem provides it. Otherwise a new
		''' empty list is created on every read.
		''' </summary>
		Public ReadOnly Property OENumbers As List(Of ArticleOENumber)
			Get
				If (TecDocItem IsNot Nothing) Then
					Return TecDocItem.OENumbers
				Else
					Return New List(Of ArticleOENumber)
				End If
			End Get
		End Property


		''' <summary>
		''' Gives the same result as Documents(DocumentCategory.Image): catalog images first, then
		''' TecDoc, then OEM.
		''' </summary>
		Public ReadOnly Property Images As List(Of ElvaLia.Catalogs.ArticleDocument)
			Get
				Dim list As New List(Of ElvaLia.Catalogs.ArticleDocument)
				If CatalogItem IsNot Nothing Then
					For Each item In CatalogItem.Documents(DocumentCategory.Image)
						list.Add(item)
					Next
				End If
				If TecDocItem IsNot Nothing Then
					For Each item In TecDocItem.Documents(DocumentCategory.Image)
						list.Add(item)
					Next
				End If
				If OEMItem IsNot Nothing Then
					For Each item In OEMItem.Documents(DocumentCategory.Image)
						list.Add(item)
					Next
				End If
				Return list
			End Get
		End Property

		Public ReadOnly Property Key As String
			Get
				Return _Key
			End Get
		End Property
		''' <summary>
		''' A random GUID with the hyphens removed and upper-cased, giving 32 hex characters. Two
		''' loads of the same article therefore get different keys.
		''' </summary>
		Private _Key As String = System.Guid.NewGuid.ToString.Replace("-", "").ToUpperInvariant 'unique key of this instance

		''' <summary>
		''' The catalog code comes first, then the OEM code, then a non-backward TecDoc code. So an
		''' article with both a catalog item and a TecDoc article shows the catalog code.
		''' </summary>
		Public ReadOnly Property Code As String
			Get
				If CatalogItem IsNot Nothing Then
					Return CatalogItem.Code
				ElseIf OEMItem IsNot Nothing Then
					Return OEMItem.Code
				ElseIf (TecDocItem IsNot Nothing) AndAlso (Not TecDocItemIsBackward) Then
					Return TecDocItem.Code
				Else
					Return ""
				End If
			End Get
		End Property

		''' <summary>
		''' The order here is the reverse of Code: a non-backward TecDoc name is preferred, then
		''' OEM, then the catalog name.
		''' </summary>
		Public ReadOnly Property Name As String Implements IArticle.Name
			Get
				If (TecDocItem IsNot Nothing) AndAlso (Not TecDocItemIsBackward) Then
					Return TecDocItem.Name
				ElseIf OEMItem IsNot Nothing Then
					Return OEMItem.Name
				ElseIf CatalogItem IsNot Nothing Then
					Return CatalogItem.Name
				Else
					Return ""
				End If
			End Get
		End Property

		''' <summary>
		''' A plain stored value set by callers. It is not derived from any of the three sources.
		''' </summary>
		Public Property NameUnified As String Implements IArticle.NameUnified

		''' <summary>
		''' Uses the same precedence as Code: catalog, then OEM, then a non-backward TecDoc brand.
		''' </summary>
		Public ReadOnly Property BrandName As String Implements IArticle.BrandName
			Get
				If (CatalogItem IsNot Nothing) Then
					Return CatalogItem.BrandName
				ElseIf (OEMItem IsNot Nothing) Then
					Return OEMItem.BrandName
				ElseIf (TecDocItem IsNot Nothing) AndAlso (Not TecDocItemIsBackward) Then
					Return TecDocItem.BrandName
				Else
					Return ""
				End If
			End Get
		End Property

		''' <summary>
		''' The three Hidden flags are set from outside. HiddenByConditions, by contrast, is read
		''' from the catalog item.
		''' </summary>
		Public Property HiddenByBrand As Boolean = False Implements IArticle.HiddenByBrand

		Public Property HiddenByCriteria As Boolean = False Implements IArticle.HiddenByCriteria

		Public Property HiddenByAvailability As Boolean = False Implements IArticle.HiddenByAvailability

		Public ReadOnly Property HiddenByConditions As Boolean Implements IArticle.HiddenByConditions
			Get
				If (CatalogItem IsNot Nothing) Then
					Return CatalogItem.HiddenByConditions
				Else
					Return False
				End If
			End Get
		End Property

		''' <summary>
		''' Returns True if any of the four catalog quantities is positive; for example Main 0 and
		''' Supplier 3 gives True. Without a catalog item it is always False.
		''' </summary>
		Public ReadOnly Property IsAvailable As Boolean Implements IArticle.IsAvailable
			Get
				If (CatalogItem IsNot Nothing) Then
					If (CatalogItem.QtyAvailableMain > 0) Or (CatalogItem.QtyAvailableOther > 0) Or (CatalogItem.QtyAvailableSupplier > 0) Or (CatalogItem.QtyAvailableProduction > 0) Then
						Return True
					Else
						Return False
					End If
				Else
					Return False
				End If
			End Get
		End Property

		''' <summary>
		''' The order is TecDoc, catalog, OEM, which differs from the catalog-first order of
		''' Documents. A new ArticleAttributeList is built on every read.
		''' </summary>
		Public ReadOnly Property Attributes As ArticleAttributeList Implements IArticle.Attributes
			Get
				Dim list As New ArticleAttributeList
				If TecDocItem IsNot Nothing Then
					For Each item In TecDocItem.Attributes
						list.Add(item)
					Next
				End If
				If CatalogItem IsNot Nothing Then
					For Each item In CatalogItem.Attributes
						list.Add(item)
					Next
				End If
				If OEMItem IsNot Nothing Then
					For Each item In OEMItem.Attributes
						list.Add(item)
					Next
				End If
				Return list

			End Get
		End Property


		Public Property SortKey As String = ""

		Public Property DeliveryTimes As Ixleza.ERP.Entities.DeliveryTimes

		''' <summary>
		''' Groups the delivery-time entries into separate DeliveryTimes objects by a key built from
		''' the delivery text, the customer foreign price, the deposit total, the return note and
		''' the cashback total. Entries that share the same key end up in one group. It returns an
		''' empty list unless DeliveryTimes is set and the catalog item has at least one product.
		''' </summary>
		Public ReadOnly Property DeliveryTimesGrouped As List(Of Ixleza.ERP.Entities.DeliveryTimes)
			Get

				Dim List As New Dictionary(Of String, Ixleza.ERP.Entities.DeliveryTimes)

				If Me.DeliveryTimes IsNot Nothing AndAlso Me.CatalogItem IsNot Nothing AndAlso Me.CatalogItem.Products IsNot Nothing AndAlso Me.CatalogItem.Products.Count > 0 Then

					For Each DT In Me.DeliveryTimes.Items

						Dim FoundKey As String = ""

						' Each entry's product is looked up by DT.ProductID. For example, text "2
						' days" with price 10 and no deposits, note or cashbacks gives the key "2
						' days_10__".
						FoundKey = DT.DeliveryToTimeText & "_" & CatalogItem.Products(DT.ProductID).Price.CustomerPriceForeign

						If CatalogItem.Products(DT.ProductID).Deposits.Count > 0 Then
							FoundKey &= ("_" & CatalogItem.Products(DT.ProductID).DepositsTotalCustomerForeignPrice)
						Else
							' Empty segments still add "_", so a deposit total and a return note
							' stay in their own positions and cannot form the same key. Cashbacks
							' add nothing when absent.
							FoundKey &= ("_")
						End If
						If Not String.IsNullOrEmpty(CatalogItem.Products(DT.ProductID).ReturnNote) Then
							FoundKey &= ("_" & CatalogItem.Products(DT.ProductID).ReturnNote)
						Else
							FoundKey &= ("_")
						End If
						If CatalogItem.Products(DT.ProductID).Cashbacks IsNot Nothing AndAlso CatalogItem.Products(DT.ProductID).Cashbacks.Count > 0 Then
							FoundKey &= ("_" & CatalogItem.Products(DT.ProductID).CashbacksTotalPrice)
						End If


						' The first entry with a given key creates its group, and later entries
						' with the same key are appended to that group.
						If List.ContainsKey(FoundKey) Then
							List(FoundKey).Items.Add(DT)
						Else
							Dim deliveryTime As New Ixleza.ERP.Entities.DeliveryTimes
							deliveryTime.Items.Add(DT)
							List.Add(FoundKey, deliveryTime)
						End If
					Next
				End If
				Return List.Values.ToList
			End Get
		End Property

    End Class

End Namespace
