' Defines the abstract base for catalog items (goods and services). Instances carry in-memory
' article data, such as names, prices, documents, notes and visibility flags, through the IArticle
' contract. Shared members read and write product rows and product links directly in the database
' by numeric ID, without needing an instance. ToAPI turns an instance into the API catalog item:
' goods are read through the CatalogItem subtype and its per-product availability and prices, and
' services through CatalogItemService. Both casts need each subclass to report a Type that matches
' its real class.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Catalogs.Products
<TypeConverter(GetType(ExpandableObjectConverter))>
Public MustInherit Class CatalogItemBase
	Implements IArticle

	''' <summary>
	''' Keeps the owning list reference; the ID-only overload below leaves Owner as Nothing.
	''' </summary>
	Sub New(Owner As CatalogList, ID As Integer)
		_Owner = Owner
		_ID = ID
	End Sub

	Sub New(ID As Integer)
		_ID = ID
	End Sub

#Region "IArticle implementation"
	Public MustOverride ReadOnly Property Type As CatalogItemTypes

	''' <summary>
	''' Both constructors assign this, so the -1 default only shows before a constructor body has
	''' run.
	''' </summary>
	Private _ID As Integer = -1
	Public ReadOnly Property ID As Integer
		Get
			Return _ID
		End Get
	End Property

	Private _Owner As CatalogList = Nothing
	Public ReadOnly Property Owner As CatalogList
		Get
			Return _Owner
		End Get
	End Property

	Public Property Attributes As New ArticleAttributeList Implements ElvaLia.Catalogs.IArticle.Attributes

	Public Property Name As String = "" Implements ElvaLia.Catalogs.IArticle.Name

	Public Property NameUnified As String = "" Implements ElvaLia.Catalogs.IArticle.NameUnified

	Public Property BrandName As String = "" Implements ElvaLia.Catalogs.IArticle.BrandName

	Public Property HiddenByBrand As Boolean = False Implements ElvaLia.Catalogs.IArticle.HiddenByBrand

	Public Property HiddenByCriteria As Boolean = False Implements ElvaLia.Catalogs.IArticle.HiddenByCriteria

	Public Property HiddenByAvailability As Boolean = False Implements ElvaLia.Catalogs.IArticle.HiddenByAvailability

	''' <summary>
	''' Only goods delegate to their Conditions object, and only through a cast to CatalogItem. A
	''' subclass that reports Goods but is not a CatalogItem throws InvalidCastException here. Every
	''' other type is never hidden by conditions.
	''' </summary>
	Public ReadOnly Property HiddenByConditions As Boolean Implements ElvaLia.Catalogs.IArticle.HiddenByConditions
		Get
			Select Case Type
				Case CatalogItemTypes.Goods
					Return CType(Me, CatalogItem).Conditions.HiddenByConditions
				Case Else
					Return False
			End Select
		End Get
	End Property

	''' <summary>
	''' Fixed to True for every item, whatever its stock or the Hidden flags.
	''' </summary>
	Public ReadOnly Property IsAvailable As Boolean Implements IArticle.IsAvailable
		Get
			Return True
		End Get
	End Property
#End Region

	Public Property MeasureUnit As String = ""

	Public Property IDMeasureUnit As Integer = -1

	Public Property Code As String = ""

	Public Property NameExtended As String = ""

	Public Property Description As String = ""

	Public ReadOnly Property Bonus As New CatalogItemBonus

	Public Property BonusPoints As Double = 0

	''' <summary>
	''' Built during field initialisation with a reference to this item, so the same item is its
	''' fixed parent for its whole life.
	''' </summary>
	Public Property Ecommerce As New CatalogItemEcommerce(Me)

	Public Overridable Property Price As New Prices.Product.Price

	Public Property VATRate As Double = 1

	Public ReadOnly Property Notes As New List(Of String)

	Public ReadOnly Property Documents As New CatalogItemDocumentList

	''' <summary>
	''' Builds a new list on every call by filtering Documents on Category. It returns an empty list
	''' when nothing matches, and adding to or removing from the result does not change Documents.
	''' </summary>
	Public ReadOnly Property Documents(Category As DocumentCategory) As List(Of ElvaLia.Catalogs.ArticleDocument)
		Get
			Dim L As New List(Of ElvaLia.Catalogs.ArticleDocument)
			For Each D In Documents
				If D.Category = Category Then
					L.Add(D)
				End If
			Next
			Return L
		End Get
	End Property

	''' <summary>
	''' Holds a back reference to this item; HiddenByConditions reads it for goods.
	''' </summary>
	Public ReadOnly Property Conditions As New CatalogItemConditions(Me)

#Region "Static methods"
	''' <summary>
	''' Reads or writes the product code of any product row by ID, with no instance needed. The
	''' getter trims the stored value. The setter cuts the value to its first 40 characters and
	''' sends it as a parameter, while the ID is concatenated into the SQL.
	''' </summary>
	Public Shared Property Code(ID As Integer) As String
		Get
			Using CMD As New SQLCommand("SELECT Kod_Zbozi FROM SKLAD_Produkty with (nolock) where ID=" & ID)
				Return CMD.ScalarString().Trim
			End Using
		End Get
		Set(value As String)
			Using CMD As New SQLCommand
				CMD.CommandText = "UPDATE SKLAD_Produkty SET Kod_Zbozi=" & CMD.AddParameter("Kod_Zbozi", SqlDbType.NVarChar, Left(value, 40)) & " where ID=" & ID
				CMD.ExecuteNonQuery()
			End Using
		End Set
	End Property

	''' <summary>
	''' True only when the row's ID_Level is 2 or more, so levels 0 and 1 give False. Any exception
	''' is logged and also gives False, so callers cannot tell a failure from a top-level product.
	''' </summary>
	Public Shared Function IsSubProduct(ID As Integer) As Boolean
		Try
			Using CMD As New SQLCommand
				CMD.CommandText = "SELECT ID_Level from SKLAD_Produkty with (nolock) where ID=" & ID
				If CMD.ScalarInt32(0) < 2 Then Return False
				Return True
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
			Return False
		End Try
	End Function

	''' <summary>
	''' Counts link rows whose source is either this product or its parent. The parent part of the
	''' UNION is empty when ID_Parent is 0 or less, so only the product's own links count then.
	''' Example: product 15 with parent 7 also sees the links stored under 7. The PouzeZbozi filter
	''' is added after the closing bracket, so it limits the whole count to ID_Typ 1.
	''' </summary>
	Public Shared ReadOnly Property HasChainedItems(ID As Integer, PouzeZbozi As Boolean) As Boolean
		Get
			Using CMD As New SQLCommand
				Try
					CMD.CommandText = "
	SELECT		count(*) 
	FROM		SKLAD_Produkty_VazaneProdukty	with (nolock) 
	WHERE		ID_Produkt IN (	SELECT " & ID & " 
								UNION ALL 
								SELECT ID_Parent FROM SKLAD_Produkty with (nolock) WHERE ID = " & ID & " AND ID_Parent > 0 )
				" & If(PouzeZbozi, " AND ID_Typ=1 ", "")
					Return CMD.ScalarInt32(0) > 0
				Catch ex As Exception
					Throw ex
				End Try
			End Using
		End Get
	End Property

	''' <summary>
	''' Checks one exact pair in one direction: the first ID must be the source and the second the
	''' linked product. The parent row is not consulted here, unlike HasChainedItems.
	''' </summary>
	Public Shared ReadOnly Property HasChainedItem(IDProdukt As Integer, IDProduktVazany As Integer) As Boolean
		Get
			Using CMD As New SQLCommand
				CMD.CommandText = "
	SELECT	count(*) 
	FROM	SKLAD_Produkty_VazaneProdukty	with (nolock) 
	WHERE	ID_Produkt=" & IDProdukt & " AND ID_Produkt_Vazany=" & IDProduktVazany
				If CMD.ScalarInt32(0) > 0 Then Return True
				Return False
			End Using
		End Get
	End Property

	''' <summary>
	''' The products chained to the product (and to its parent, as in HasChainedItems), keyed by
	''' link row. Links limited to a recipient country come only when it is the partner's country.
	''' </summary>
	Public Shared ReadOnly Property ChainedItems(ID As Integer, PouzeZbozi As Boolean, IDPartner As Integer, ChainedToSupplier As Boolean) As SortedList(Of Integer, ChainedItem)
		Get
			' Keyed by the link row ID, which is the value that ChainedItemsDelete takes.
			Dim Result As New SortedList(Of Integer, ChainedItem)
			Using CMD As New SQLCommand
				' @ID is declared once and reused inside the parent subquery. If the partner has
				' no contact row, the country subquery yields NULL. The equality is then not true,
				' and only links with no recipient country pass.
				CMD.CommandText = "
	SELECT		ID, ID_Produkt_Vazany, ID_Typ, Cena, Mnozstvi, ID_StatPrijemce 
	FROM		SKLAD_Produkty_VazaneProdukty	with (nolock) 
	WHERE		ID_Produkt IN (	SELECT " & CMD.AddParameter("@ID", SqlDbType.Int, ID) & " 
								UNION ALL 
								SELECT ID_Parent FROM SKLAD_Produkty with (nolock) WHERE ID = @ID AND ID_Parent > 0 ) 
			AND (ISNULL(ID_StatPrijemce, -1) = -1 OR ID_StatPrijemce = (SELECT Stat FROM SYSTEM_Kontakty with (nolock) WHERE ID = " & CMD.AddParameter("@IDPartner", SqlDbType.Int, IDPartner) & ")) 
			" & If(PouzeZbozi, " AND ID_Typ = " & CInt(ChainedItemType.Goods) & " ", "")
				While CMD.Read
					' Only the Service link type maps to Sluzba. Any other stored type, including
					' a missing one read as -1, maps to Produkt.
					Dim Typ As ElvaLia.Catalogs.Products.TypKarty = If(CMD.ReadInt32("ID_Typ", -1) = ChainedItemType.Service, ElvaLia.Catalogs.Products.TypKarty.Sluzba, ElvaLia.Catalogs.Products.TypKarty.Produkt)
					' Missing values fall back to quantity 1 and country -1. ChainedToSupplier is
					' copied unchanged into every item.
					Dim Item As New ChainedItem(CMD.ReadInt32("ID_Produkt_Vazany", -1), Typ, CMD.ReadDouble("Mnozstvi", 1), CMD.ReadInt32("ID_StatPrijemce", -1), ChainedToSupplier)
					Item.Cena = CMD.ReadDouble("Cena", 0)
					' SortedList.Add throws on a key that is already present, so the query must
					' not return two rows with the same link ID.
					Result.Add(CMD.ReadInt32("ID", -1), Item)
				End While
			End Using
			Return Result
		End Get
	End Property

	''' <summary>
	''' Removes every link in which this product is the source. Links stored under its parent, and
	''' rows where it is the linked product, stay.
	''' </summary>
	Public Shared Sub ChainedItemsClear(IDProdukt As Integer)
		Using CMD As New SQLCommand
			CMD.CommandText = "DELETE SKLAD_Produkty_VazaneProdukty WHERE ID_Produkt=" & IDProdukt & " "
			CMD.ExecuteNonQuery()
		End Using
	End Sub

	''' <summary>
	''' Deletes one link row by its own row ID, not by product ID.
	''' </summary>
	Public Shared Sub ChainedItemsDelete(ID As Integer)
		Using CMD As New SQLCommand
			CMD.CommandText = "DELETE SKLAD_Produkty_VazaneProdukty WHERE ID=" & ID & " "
			CMD.ExecuteNonQuery()
		End Using
	End Sub

	''' <summary>
	''' Creates the link in two steps. AddRow first produces an empty row and its ID, and the UPDATE
	''' then fills it. If the UPDATE fails, the row from AddRow is not removed here, and the caller
	''' gets -1.
	''' </summary>
	Public Shared Function ChainedItemsAdd(IDProdukt As Integer,
										   IDVazanyProdukt As Integer,
										   Typ As ChainedItemType,
										   Cena As Double,
										   Mnozstvi As Double,
										   IDStatPrijemce As Integer) As Integer

		Try
			Dim IDX As Integer = Database.Table.AddRow("SKLAD_Produkty_VazaneProdukty")
			' A country of 0 is stored as -1. This matches the ISNULL(…, -1) = -1 test in
			' ChainedItems, so the link applies to every country.
			If IDStatPrijemce = 0 Then IDStatPrijemce = -1
			' A quantity of 0 is stored as 1, which matches the default ChainedItems uses when it
			' reads the quantity.
			If Mnozstvi = 0 Then Mnozstvi = 1
			Using CMD As New SQLCommand
				' The amounts go through ToSQLFormat rather than parameters. Typ is concatenated
				' as its numeric enum value.
				CMD.CommandText = "
	UPDATE	SKLAD_Produkty_VazaneProdukty 
	SET		ID_Produkt=" & IDProdukt & ", 
			ID_Produkt_Vazany=" & IDVazanyProdukt & ", 
			Cena=" & Utils.Numeric.ToSQLFormat(Cena) & ", 
			Mnozstvi=" & Utils.Numeric.ToSQLFormat(Mnozstvi) & ", 
			ID_StatPrijemce=" & IDStatPrijemce & ", 
			ID_Typ=" & Typ & " 
	WHERE	ID=" & IDX & " "
				CMD.ExecuteNonQuery()
				Return IDX
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
			Return -1
		End Try

	End Function

	''' <summary>
	''' The getter and the setter both use the row whose ID comes from
	''' CatalogItemProduct.IDCatalogItem(ID).
	''' </summary>
	Public Shared Property MultipleOrderQuantity(ID As Integer) As Double
		Get
			' The result is never 0. A stored 0 becomes 1, and any exception is logged and also
			' gives 1. Example: MinOrderMJ 2.5 returns 2.5, and MinOrderMJ 0 returns 1.
			Dim MNVysledek As Double
			Try
				Using CMD As New SQLCommand
					CMD.CommandText = "SELECT MinOrderMJ FROM SKLAD_Produkty with (nolock) where ID=" & CatalogItemProduct.IDCatalogItem(ID)
					MNVysledek = CMD.ScalarDouble
				End Using
				If MNVysledek = 0 Then MNVysledek = 1
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
				MNVysledek = 1
			End Try
			Return MNVysledek
		End Get
		Set(value As Double)
			Using CMD As New SQLCommand
				' The setter writes the value as given, so storing 0 is allowed, and the getter
				' then reports it as 1.
				CMD.CommandText = "UPDATE SKLAD_Produkty SET MinOrderMJ=" & CMD.AddParameter("MinOrderMJ", SqlDbType.Decimal, value) & " where ID=" & CatalogItemProduct.IDCatalogItem(ID)
				CMD.ExecuteNonQuery()
			End Using
		End Set
	End Property

#End Region

	''' <summary>
	''' Převede položku katalogu na API její verzi
	''' </summary>
	Public Function ToAPI() As Core.API.Catalogs.CatalogItem
        ' Fills a fresh API object, so no earlier values or list entries carry over.
        Return ToAPI(New Core.API.Catalogs.CatalogItem)
    End Function

    ''' <summary>
    ''' Převede položku katalogu na API její verzi
    ''' </summary>
    Public Function ToAPI(ByRef Result As Core.API.Catalogs.CatalogItem) As Core.API.Catalogs.CatalogItem

        ' Any exception is logged and passed on to the caller.
        Try
            ' Types other than Goods and Service leave Result untouched and return it as passed
            ' in.
            Select Case Type
                Case CatalogItemTypes.Goods
                    Dim CItem As CatalogItem = CType(Me, CatalogItem)

                    ' Goods read their stock, prices, OE codes and deposits from the CatalogItem
                    ' subtype and its Products collection.
                    Result.ItemType = Core.API.Catalogs.ItemTypes.Product

                    Result.ProductCode = CItem.Code
                    Result.ProductBrand = CItem.BrandName
                    Result.ProductName = CItem.Name
                    Result.ProductDescription = CItem.Description
                    Result.QtyMinimal = 1
                    Result.QtyMultiply = CItem.QtyMultiply
                    Result.QtyPackage = CItem.QtyPackage
                    Result.Notes = CItem.Notes
                    Result.BarCodes = CItem.BarCodes
                    Result.InstrastatCode = CItem.IntrastatCode
                    Result.WeightKg = CItem.WeightKg
                    Result.BaseUnit = Core.API.Catalogs.Units.Cu

                    ' Negative main stock is reported as 0.
                    Result.QtyAvailableMain = Math.Max(CItem.QtyAvailableMain, 0)
                    Dim DictOtherWarehouses As New SortedList(Of Integer, Core.API.Catalogs.CatalogItemAvailabilty)
                    ' Non-main stock is summed per warehouse ID across all products, with negative
                    ' quantities counted as 0. Example: product A has 3 in warehouse 5 and product
                    ' B has -2 there, so warehouse 5 reports 3. The warehouse name comes from the
                    ' first product that lists it.
                    For Each prod In CItem.Products.Values
                        For Each av In prod.AvailabilityInternal.Values
                            If Not av.Configuration.IsMain Then 'Výdejna není vždy ve vlastnictví firmy
                                If DictOtherWarehouses.ContainsKey(av.ID) Then
                                    With DictOtherWarehouses(av.ID)
                                        .Qty += If(av.Qty >= 0, av.Qty, 0)
                                    End With
                                Else
                                    Dim Availability As New Core.API.Catalogs.CatalogItemAvailabilty
                                    With Availability
                                        .IDWarehouse = av.ID
                                        .WarehouseName = If(av.NameEshop.Trim.Length > 0, av.NameEshop, av.Name)
                                        .Qty = If(av.Qty >= 0, av.Qty, 0)
                                    End With
                                    DictOtherWarehouses.Add(av.ID, Availability)
                                End If
                            End If
                        Next
                        ' Non-blank return notes from all products are joined with ", " in product
                        ' order. Joining depends on Result.ReturnNote being non-Nothing on entry.
                        If prod.ReturnNote.Trim.Length > 0 Then
                            If Result.ReturnNote.Length = 0 Then
                                Result.ReturnNote = prod.ReturnNote
                            Else
                                Result.ReturnNote += ", " & prod.ReturnNote
                            End If
                        End If
                    Next
                    Result.QtyAvailableOther = DictOtherWarehouses.Values.ToList
                    Result.QtyAvailableProduction = CItem.QtyAvailableProduction
                    Result.QtyAvailableSupplier = CItem.QtyAvailableSupplier

                    Dim PProduct = CItem.ProductPriorized
                    Dim PriceReliability As Core.API.Catalogs.CatalogItemPriceReliability = Core.API.Catalogs.CatalogItemPriceReliability.OK
                    Dim PriceReliabilityOverQty As Double = 0

                    ' Compares each product's customer price with the prioritized product's price.
                    ' Matching products add their main and other stock to ReliabilityOverQty, and
                    ' any mismatch marks the whole price NotReliable. Example: prices 100 (stock
                    ' 4), 100 (stock 2) and 110 give NotReliable with 6.
                    For Each prod In CItem.Products.Values
                        If prod.Price.CustomerPriceForeign = PProduct.Price.CustomerPriceForeign Then
                            PriceReliabilityOverQty += prod.QtyAvailableMain + prod.QtyAvailableOther
                        Else
                            PriceReliability = Core.API.Catalogs.CatalogItemPriceReliability.NotReliable
                        End If
                    Next

                    If PProduct IsNot Nothing Then
                        Result.Price = New Core.API.Catalogs.CatalogItemPrice With {
                            .UnitPrice = PProduct.Price.CustomerPriceForeign,
                            .UnitPriceRetail = PProduct.Price.RetailPriceForeign,
                            .Discount = PProduct.Price.DiscountPercent,
                            .Currency = PProduct.Price.IDCurrencyForeign,
                            .Valid = PProduct.Price.Valid,
                            .Reliability = PriceReliability,
                            .ReliabilityOverQty = PriceReliabilityOverQty
                            }
                    Else
                        ' With no prioritized product, the price is zero and marked invalid, and
                        ' Currency and the reliability fields keep their defaults.
                        Result.Price = New Core.API.Catalogs.CatalogItemPrice With {
                            .UnitPrice = 0,
                            .UnitPriceRetail = 0,
                            .Discount = 0,
                            .Valid = False
                            }
                    End If

                    ' OE codes and deposits are appended to the lists already on Result. Passing
                    ' the same Result twice therefore duplicates entries.
                    For Each oe In CItem.OECodes
                        Dim OECode As New Core.API.Catalogs.CatalogItemOECode

                        With OECode
                            .Code = oe.Code
                            .Manufacturer = oe.Manufacturer
                        End With

                        Result.OECodes.Add(OECode)
                    Next

                    For Each dep In CItem.Deposits
                        Dim Deposit As New Core.API.Catalogs.CatalogItemDeposit

                        With Deposit
                            ' Deposit types other than the two listed leave .Type at its default.
                            Select Case dep.Type
                                Case CatalogItemDepositType.Goods
                                    .Type = Core.API.Catalogs.DepositTypes.Zboží
                                Case CatalogItemDepositType.NonGoods
                                    .Type = Core.API.Catalogs.DepositTypes.NonGoods
                            End Select
                            .Name = dep.Name
                            .Code = dep.Code
                            .Brand = dep.Brand
                            .Qty = dep.Qty

                            .Price = New Core.API.Catalogs.CatalogItemPrice With {
                            .UnitPrice = dep.Price.CustomerPriceForeign,
                            .UnitPriceRetail = dep.Price.RetailPriceForeign,
                            .Discount = dep.Price.DiscountPercent,
                            .Currency = dep.Price.IDCurrencyForeign,
                            .Reliability = Core.API.Catalogs.CatalogItemPriceReliability.OK,
                            .ReliabilityOverQty = 0,
                            .Valid = dep.Price.Valid
                            }
                        End With

                        Result.Deposits.Add(Deposit)
                    Next
                ' Services take a single price, always reported as OK, and fixed quantities of 1.
                ' They have no stock, OE codes or deposits.
                Case CatalogItemTypes.Service
                    Dim CItem As CatalogItemService = CType(Me, CatalogItemService)

                    Result.ItemType = Core.API.Catalogs.ItemTypes.Service
                    Result.ProductCode = CItem.Code
                    Result.ProductBrand = ""
                    Result.ProductName = CItem.Name
                    Result.ProductDescription = CItem.Description
                    Result.QtyMinimal = 1
                    Result.QtyMultiply = 1
                    Result.QtyPackage = 1
                    Result.Notes = CItem.Notes
                    Result.BaseUnit = Core.API.Catalogs.Units.Cu

                    Result.Price = New Core.API.Catalogs.CatalogItemPrice With {
                    .UnitPrice = CItem.Price.CustomerPriceForeign,
                    .UnitPriceRetail = CItem.Price.RetailPriceForeign,
                    .Discount = CItem.Price.DiscountPercent,
                    .Currency = CItem.Price.IDCurrencyForeign,
                    .Reliability = Core.API.Catalogs.CatalogItemPriceReliability.OK,
                    .ReliabilityOverQty = 0,
                    .Valid = CItem.Price.Valid
                    }
            End Select

        Catch ex As Exception
            Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
            Throw
        End Try

        Return Result
    End Function

End Class
End Namespace
