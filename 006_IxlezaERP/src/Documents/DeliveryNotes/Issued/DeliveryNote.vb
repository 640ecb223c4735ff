' Holds the issued delivery note type and the shared helpers that read and write its row in
' DOKLADY_Prijemky and its lines in DOKLADY_Polozky. Create takes a number from the series and
' inserts a blank row, then fills it with one UPDATE. For non-transfer notes it then copies
' customer and recipient data through ImportInfoOdberatel and ImportInfoPrijemce. Load and
' GetAmount go through a DeliveryNoteList built for a single ID. AddChainedItems picks the note's
' product lines whose AlreadyAddedChainedItems value is null or 0, and AddChainedItem creates the
' service, product and text lines the catalog attaches to each one. AddChainedItem sets
' InvoiceItem.AlreadyAddedChainedItems on every source line for which it adds a product line.
Imports Ixleza.ElvaLia.Reporting
Imports Ixleza.ElvaLia

Namespace Documents.DeliveryNotes.Issued
	''' <summary>
	''' Binds the generic base to this note type, its amount type and its item type. The instance
	''' properties below add the delivery address, transport name and release kind, starting empty
	''' or _notset.
	''' </summary>
	Public Class DeliveryNote
		Inherits DeliveryNote(Of DeliveryNote, IssuedDeliveryNoteAmount, DeliveryNoteItem)
		Implements IIssuedDeliveryNote

		''' <summary>
		''' This library holds no print form for an issued delivery note; reading this property always throws.
		''' </summary>
		Public Overrides ReadOnly Property PrintableForm As IO.MemoryStream
			Get
				Throw New NotImplementedException()
			End Get
		End Property

#Region "Properties"

		''' <summary>
		''' Adresa Odberatele
		''' </summary>
		Public Property DeliveryAddress As New Partners.Address() Implements IIssuedDeliveryNote.DeliveryAddress

		''' <summary>
		''' Doprava
		''' </summary>
		Public Property TransportName As String = "" Implements IIssuedDeliveryNote.TransportName

		''' <summary>
		''' Druh Výdeje
		''' </summary>
		Public Property DeliveryType As DruhVydeje = DruhVydeje._notset Implements IIssuedDeliveryNote.DeliveryType

#End Region

		''' <summary>
		''' New
		''' </summary>
		Public Sub New(ByVal ID As Integer)
			Me.ID = ID
		End Sub

		''' <summary>
		''' Load Delivery Note
		''' </summary>
		Public Overloads Shared Function Load(ByVal ID As Integer, ByVal p As LoadParams) As DeliveryNote
			' LoadInternal is an instance method, so an instance with ID -1 is created only to
			' reach it. The note returned is a different object taken from the list or built in
			' LoadInternal.
			Return New DeliveryNote(-1).LoadInternal(ID, p)
		End Function

		''' <summary>
		''' Load Internal
		''' </summary>
		Protected Function LoadInternal(ByVal ID As Integer, ByVal p As LoadParams) As DeliveryNote
			' The list is given only this one ID, so it never yields a note other than the one
			' requested.
			Dim newListParams As New List(Of Integer)
			newListParams.Add(ID)

			Using List As New DeliveryNoteList(newListParams)
				' Process runs before ContainsKey and the indexer read the list's entries.
				List.Process()
				If List.ContainsKey(ID) Then Return List(ID)
				' If the list has no entry for ID, a bare note carrying only that ID comes back,
				' so LoadInternal never returns Nothing and callers cannot tell "not found" by a
				' null check.
				Return New DeliveryNote(ID)
			End Using
		End Function

		''' <summary>
		''' Výdejka - ID odběratele
		''' </summary>
		Public Shared Property IDOdberatel(ByVal ID As Integer) As Integer
			Get
				' Reads ID_Dodavatel. Create writes the customer ID into that column, so right
				' after Create this returns the IDOdberatel passed to it.
				Return Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Dodavatel", -1, False)
			End Get

			Set(ByVal value As Integer)
				Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Dodavatel", 0, False) = value
			End Set
		End Property

		''' <summary>
		''' Výdejka - ID objednatele
		''' </summary>
		Public Shared Property IDObjednatel(ByVal ID As Integer) As Integer
			Get
				' Create writes the resolved recipient into ID_Objednatel as well as ID_Prijemce,
				' so both getters return the same ID until one of them is set on its own.
				Return Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Objednatel", -1, False)
			End Get

			Set(ByVal value As Integer)
				Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Objednatel", 0, False) = value
			End Set
		End Property

		''' <summary>
		''' Výdejka - ID příjemce
		''' </summary>
		Public Shared Property IDPrijemce(ByVal ID As Integer) As Integer
			Get
				' AddChainedItem reads this value and passes it to the catalog when it looks up
				' chained items.
				Return Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Prijemce", -1, False)
			End Get

			Set(ByVal value As Integer)
				Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Prijemce", 0, False) = value
			End Set
		End Property

		''' <summary>
		''' Výdejka - kurz
		''' </summary>
		Public Shared Property Kurz(ByVal ID As Integer) As Double
			Get
				' Create writes the customer's sell rate here, or the origin invoice's rate under
				' the _Custom_ model. InterniVydejka resets it to 1 when the note is made
				' internal.
				Return Database.Values.DBValue_Double(ID, Database.TablesForValues.DOKLADY_Prijemky, "Kurz", 1)
			End Get

			Set(ByVal value As Double)
				Database.Values.DBValue_Double(ID, Database.TablesForValues.DOKLADY_Prijemky, "Kurz", CDbl(0)) = value
			End Set
		End Property

		''' <summary>
		''' Výdejka > ID Měny
		''' </summary>
		Public Shared ReadOnly Property IDMena(ByVal ID As Integer) As Integer
			Get
				' Create fills ID_Mena with Culture.Currency.Info.ID. The customer's or invoice's
				' currency goes to ID_Mena_Cizi instead, so this is not the note's foreign
				' currency.
				Return Database.Values.DBValue_Integer(ID, Database.TablesForValues.DOKLADY_Prijemky, "ID_Mena", -1, True)
			End Get
		End Property

		''' <summary>
		''' Výdejka - je vyskladnění interní?
		''' </summary>
		Public Shared Property InterniVydejka(ByVal ID As Integer) As Boolean
			Get
				Return Database.Values.DBValue_Boolean(ID, Database.TablesForValues.DOKLADY_Prijemky, "Je_Interni", False)
			End Get

			Set(ByVal value As Boolean)
				Try
					Using q As New SQLClient.SQLCommand

						' Only a switch to internal rewrites the note: the rate becomes 1, every
						' item is repriced, the partner IDs become -1 and the address columns are
						' blanked. Setting False writes only the flag and leaves prices and
						' partners as they were.
						If value = True Then
							Kurz(ID) = 1

							' Each item of this note is passed to UpdateCastka_Vydej with its
							' purchase unit price as both price arguments and 0.0 as the last. For
							' example, an item with Cena_MJ_Nakupni 120 is called with 120, 120,
							' 0.0.
							q.CommandText = "SELECT ID, Cena_MJ_Nakupni FROM DOKLADY_Polozky with (nolock) WHERE ID_Prijemka=" & ID
							While (q.Read)
								Dim iPrice As Double = ElvaLia.ToDouble(q.Reader("Cena_MJ_Nakupni").ToString)

								Documents.DeliveryNotes.Issued.DeliveryNoteItem.UpdateCastka_Vydej(ElvaLia.ToInt32(q.Reader("ID").ToString, -1), iPrice, iPrice, 0.0)
							End While

							' Clears the partner IDs and the listed address columns only. The ODB
							' and PRJ contact columns, Adresa_ODB_Okres and Adresa_ODB_ICDPH are
							' not in this list and keep their values.
							q.CommandText = " 
	UPDATE		DOKLADY_Prijemky 
	SET			ID_Dodavatel=-1, 
				ID_Objednatel=-1, 
				ID_Prijemce=-1, 
				Adresa_ODB_Nazev= '', 
				Adresa_ODB_Ulice= '', 
				Adresa_ODB_Mesto= '', 
				Adresa_ODB_PSC= '', 
				Adresa_ODB_Kraj= '', 
				Adresa_ODB_Stat= '', 
				Adresa_ODB_ICO= '', 
				Adresa_ODB_DIC= '', 
				Adresa_PRJ_Nazev= '', 
				Adresa_PRJ_Ulice= '', 
				Adresa_PRJ_Mesto= '', 
				Adresa_PRJ_PSC= '', 
				Adresa_PRJ_Okres= '', 
				Adresa_PRJ_Kraj= '', 
				Adresa_PRJ_Stat= '' 
	WHERE		ID=" & ID
							q.ExecuteNonQuery()
						End If

						' The flag is written last in both branches. If the True branch throws,
						' Je_Interni stays unchanged, although the rate, item prices or header
						' changes made before the failure are already stored.
						Database.Values.DBValue_Boolean(ID, Database.TablesForValues.DOKLADY_Prijemky, "Je_Interni", False) = value
					End Using
				Catch ex As Exception
					' Exceptions are logged and swallowed, so whoever assigned the property gets
					' no sign that the update failed.
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Set
		End Property

		''' <summary>
		''' Add Chained Items for Issue Document
		''' </summary>
		Public Shared Function AddChainedItems(ByVal CSI As Session, ByVal IDVydejka As Integer, ByVal ZapsatZbozi As Boolean, Optional ByVal ChainedItemsWithDiffPrice As SortedList(Of Integer, ChainedItemPrice) = Nothing) As Boolean
			' The result becomes True as soon as any line's AddChainedItem returns more than 0.
			' Lines returning 0 or -1 leave it unchanged, and an exception keeps whatever was
			' reached so far.
			Dim I As Boolean = False

			Using q As New SQLClient.SQLCommand
				Try
					' With no map given, an empty one is used, so every chained item keeps its
					' catalog price.
					If ChainedItemsWithDiffPrice Is Nothing Then ChainedItemsWithDiffPrice = New SortedList(Of Integer, ChainedItemPrice)
					' Only product-type lines are read. A line without a CustomInfo row counts as
					' 0 through ISNULL, so it is taken as not yet handled.
					q.CommandText = "
  SELECT          DOKLADY_Polozky.ID 
  FROM            DOKLADY_Polozky with (nolock) 
  LEFT JOIN       DOKLADY_Polozky_CustomInfo with (nolock) ON DOKLADY_Polozky_CustomInfo.ID_Polozka = DOKLADY_Polozky.ID 
  WHERE           DOKLADY_Polozky.ID_Prijemka=" & IDVydejka & " 
              AND DOKLADY_Polozky.ID_Typ=" & CInt(ElvaLia.Catalogs.Products.TypKarty.Produkt) & " 
              AND ISNULL(DOKLADY_Polozky_CustomInfo.AlreadyAddedChainedItems, 0) = 0 "
					While q.Read()
						' The same price map is passed for every line, so an override keyed by a
						' chained product ID applies wherever that product is chained within this
						' note.
						If AddChainedItem(CSI, IDVydejka, ElvaLia.TypeExtensions.ToInt32(q.Reader("ID").ToString, -1), ZapsatZbozi, ChainedItemsWithDiffPrice) > 0 Then
							I = True
						End If
					End While
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using

			Return I
		End Function

		''' <summary>
		''' Add Chained Items - Insert
		''' </summary>
		''' <returns> < 0 chyba; 0 k položce není zavaděn žádný patrný produkt; > 0 ok</returns>
		Public Shared Function AddChainedItem(ByVal CSI As Session, ByVal IDVydejka As Integer, ByVal IDPolozka As Integer, ByVal ZapsatZbozi As Boolean, Optional ByVal ChainedItemsWithDiffPrice As SortedList(Of Integer, ChainedItemPrice) = Nothing) As Integer
			Try
				If ChainedItemsWithDiffPrice Is Nothing Then ChainedItemsWithDiffPrice = New SortedList(Of Integer, ChainedItemPrice)

				' Příjemce - stanovení z příjemky
				Dim IDPrijemce As Integer = DeliveryNote.IDPrijemce(IDVydejka)
				' ID Produktu
				Dim IDProdukt As Integer = -1
				' ID Vozidla - pokud je výdej u fachmana, předáme ho přes Chaining do položek příjemky
				Dim IDVozidlo As Integer = -1

				' Množství
				Dim Mnozstvi As Double = 1
				' One read of the source line supplies the product, the released quantity and the
				' vehicle. If no row is found, the defaults -1, 1 and -1 stay, and the product
				' check below returns 0.
				Using q As New SQLClient.SQLCommand
					' Načtení produktu
					q.CommandText = "SELECT ID_Produkt, Mnozstvi_Vydej, ID_Vozidlo FROM DOKLADY_Polozky with (nolock) WHERE ID=" & IDPolozka
					If q.Read() Then
						IDProdukt = ElvaLia.ToInt32(q.Reader("ID_Produkt").ToString, -1)
						Mnozstvi = ElvaLia.ToDouble(q.Reader("Mnozstvi_Vydej").ToString)

						IDVozidlo = ElvaLia.ToInt32(q.Reader("ID_Vozidlo").ToString, -1)
					End If
				End Using

				' The quantity check comes before the product check, so a line with quantity 0
				' returns -1 even when it has no product.
				If Mnozstvi <= 0.0 Then Return -1
				' A line without a product (ID below 1) returns 0, meaning nothing is chained to
				' it.
				If IDProdukt < 1 Then Return 0

				' Kartu zjistíme pouze tehdy, pokud produkt má přiřazeny karty
				If Catalogs.Products.CatalogItemBase.HasChainedItems(IDProdukt, False) Then
					Dim Karty = Catalogs.Products.CatalogItemBase.ChainedItems(IDProdukt, False, IDPrijemce, False)
					For Each kvp As Catalogs.Products.ChainedItem In Karty.Values
						' Chained items of a type other than Sluzba or Produkt create no line here
						' but are still counted in Karty.Count.
						Select Case kvp.IDTyp
							Case ElvaLia.Catalogs.Products.TypKarty.Sluzba
								' Every chained line's quantity is the source quantity times the
								' chained item's own quantity. For example, 3 released times 2 per
								' unit gives 6.
								If ChainedItemsWithDiffPrice.ContainsKey(kvp.IDProdukt) Then
									' Služba s jinou cenou
									DeliveryNoteItem.CreateItemService(IDVydejka, kvp.IDProdukt, IDPolozka, Mnozstvi * kvp.Mnozstvi, False, True, ChainedItemsWithDiffPrice(kvp.IDProdukt).RetailPrice, ChainedItemsWithDiffPrice(kvp.IDProdukt).CustomerPrice, -1, 0.0, -1, -1)
								Else
									' Služba s původní cenou
									DeliveryNoteItem.CreateItemService(IDVydejka, kvp.IDProdukt, IDPolozka, Mnozstvi * kvp.Mnozstvi, False, False, 0.0, 0.0, -1, 0.0, -1, -1)
								End If
							Case ElvaLia.Catalogs.Products.TypKarty.Produkt
								Dim IDProduct As Integer = kvp.IDProdukt
								' The supplier is the one of the source product IDProdukt. GetID
								' combines it with the chained product ID to choose the card that
								' is split.
								Dim IDSupplier As Integer = Catalogs.Products.CatalogItemProduct.IDDodavatel(IDProdukt)
								' The split runs over the session's warehouse CSI.IDSklad with
								' IncludeNotAvailableQty and NoLimitation as passed. Each part in
								' SplittedItems becomes its own note line with its IDSkladKarta
								' and qtySplitted, so one chained item can produce several lines.
								Dim Splitter As New Catalogs.Products.AutoSplitter(
											Catalogs.Products.CatalogItemProduct.GetID(IDProduct, IDSupplier, True),
											CSI.IDSklad,
											Mnozstvi * kvp.Mnozstvi,
											Catalogs.Products.AutoSplitter.NotAvailableBehaviaor.IncludeNotAvailableQty,
											False,
											Catalogs.Products.AutoSplitter.StockLimitations.NoLimitation,
											New List(Of Integer)
										)
								' New product lines are created in the chained product's base
								' unit, read once per chained item.
								Dim _UnitBase As Integer = Catalogs.Products.CatalogItem.IDUnitBase(IDProduct)

								' An override for the chained product puts its CustomerPrice into
								' both price arguments. RetailPrice is used only for services.
								If ChainedItemsWithDiffPrice.ContainsKey(IDProduct) Then
									For Each iSplitted As Catalogs.Products.AutoSplitterItem In Splitter.SplittedItems
										' IDPolozka links each new line to its source line, and
										' IDVozidlo carries over the source line's vehicle.
										DeliveryNoteItem.CreateItem(CSI, IDVydejka, iSplitted.IDProdukt, iSplitted.IDSkladKarta, _UnitBase, iSplitted.qtySplitted,
																	"", 0.0, ChainedItemsWithDiffPrice(IDProduct).CustomerPrice, ChainedItemsWithDiffPrice(IDProduct).CustomerPrice,
																	-1, 0.0, False, -1, ZapsatZbozi, -1, -1, -1, -1, IDPolozka, False, -1, -1, -1, -1, -1, IDVozidlo, False)
										' This is set once per split part and always on the source
										' line IDPolozka, not on the line just created.
										Documents.Invoices.Issued.InvoiceItem.AlreadyAddedChainedItems(IDPolozka) = True
									Next
								Else
									For Each iSplitted As Catalogs.Products.AutoSplitterItem In Splitter.SplittedItems
										' Without an override, the chained item's catalog price
										' kvp.Cena is used for both price arguments.
										DeliveryNoteItem.CreateItem(CSI, IDVydejka, iSplitted.IDProdukt, iSplitted.IDSkladKarta, _UnitBase, iSplitted.qtySplitted,
																	"", 0.0, kvp.Cena, kvp.Cena,
																	-1, 0.0, False, -1, ZapsatZbozi, -1, -1, -1, -1, IDPolozka, False, -1, -1, -1, -1, -1, IDVozidlo, False)
										Documents.Invoices.Issued.InvoiceItem.AlreadyAddedChainedItems(IDPolozka) = True
									Next
								End If

						End Select

					Next
					' The count is the number of chained items found, not lines created. For
					' example, 2 chained items, one of them split into 3 parts, still give 2.
					AddChainedItem = Karty.Count
				Else
					' A product without chained items starts the count at 0 but can still get text
					' surcharges below.
					AddChainedItem = 0
				End If

				' Příplatek k produktu Text
				Dim Priplatky = Catalogs.Products.CatalogItemProduct.PriplatkyTextove(IDProdukt)
				' Text surcharges are added whether or not chained items exist, one text line each
				' at the source quantity. For example, 2 chained items plus 1 surcharge return 3.
				If Priplatky.Count > 0 Then
					AddChainedItem += Priplatky.Count
					For Each Cena As Catalogs.Products.PriplatekTextovy In Priplatky
						DeliveryNoteItem.CreateItemOutText(IDVydejka, Cena.Nazev, Mnozstvi, Cena.Cena, False, IDPolozka, IDProdukt, -1, -1, -1)
					Next
				End If

			Catch ex As Exception
				' Any exception returns -1, even when some lines were already created.
				' AddChainedItems then treats this source line as if nothing was added.
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return -1
			End Try
		End Function

		''' <summary>
		''' Import basic Information from Customer to Delivery Note
		''' </summary>
		Public Shared Sub ImportInfoOdberatel(ByVal ID As Integer, ByVal IDOdberatel As Integer)
			' Overwrites the customer block of the note with the partner's current billing data in
			' one parameterised UPDATE.
			Using q As New SQLClient.SQLCommand
				q.CommandTimeout = 10

				Try
					Dim I As Entities.BillingInformation = Partners.Partner.GetBillingInformation(IDOdberatel, ElvaLia.Culture.Currencies._notset)

					Dim qa As New Database.Query
					qa.Append("	UPDATE	DOKLADY_Prijemky ")

					' Each value goes as an NVarChar parameter with its own size, for example 120
					' for the name and 10 for the postal code.
					qa.Append("	SET		Adresa_ODB_Nazev	=	" & q.AddParameter("CustomerName", SqlDbType.NVarChar, I.GetCustomerName, 120) & ", ")
					qa.Append("			Adresa_ODB_Ulice	=	" & q.AddParameter("Street", SqlDbType.NVarChar, I.Address.Street, 100) & ", ")
					qa.Append("			Adresa_ODB_Mesto	=	" & q.AddParameter("City", SqlDbType.NVarChar, I.Address.City, 140) & ", ")
					qa.Append("			Adresa_ODB_PSC		=	" & q.AddParameter("ZIPCode", SqlDbType.NVarChar, I.Address.ZIPCode, 10) & ", ")
					qa.Append("			Adresa_ODB_Okres	=	" & q.AddParameter("District", SqlDbType.NVarChar, I.Address.District, 50) & ", ")
					qa.Append("			Adresa_ODB_Kraj		=	" & q.AddParameter("Region", SqlDbType.NVarChar, I.Address.Region, 30) & ", ")
					qa.Append("			Adresa_ODB_Stat		=	" & q.AddParameter("State", SqlDbType.NVarChar, I.Address.State, 50) & ", ")

					qa.Append("			Adresa_ODB_ICO		=	" & q.AddParameter("Ico", SqlDbType.NVarChar, I.CompanyInformation.Ico, 20) & ", ")
					qa.Append("			Adresa_ODB_DIC		=	" & q.AddParameter("Dic", SqlDbType.NVarChar, I.CompanyInformation.Dic, 20) & ", ")
					qa.Append("			Adresa_ODB_ICDPH	=	" & q.AddParameter("Dic2", SqlDbType.NVarChar, I.CompanyInformation.Dic2, 20) & ", ")

					qa.Append("			ODB_Telefon			=	" & q.AddParameter("PhoneNumber", SqlDbType.NVarChar, I.ContactInformation.PhoneNumber, 30) & ", ")
					qa.Append("			ODB_Fax				=	" & q.AddParameter("FaxNumber", SqlDbType.NVarChar, I.ContactInformation.FaxNumber, 30) & ", ")
					qa.Append("			ODB_Mobil			=	" & q.AddParameter("PhoneNumber2", SqlDbType.NVarChar, I.ContactInformation.PhoneNumber2, 30) & ", ")
					qa.Append("			ODB_Email			=	" & q.AddParameter("Email", SqlDbType.NVarChar, I.ContactInformation.Email, 60) & ", ")
					' The last assignment has no trailing comma, so WHERE follows directly. Adding
					' a column after it means moving the comma.
					qa.Append("			ODB_Www				=	" & q.AddParameter("WebAddress", SqlDbType.NVarChar, I.ContactInformation.WebAddress, 50) & " ")

					qa.Append("	WHERE	ID = " & ID)
					q.CommandText = qa.Text
					q.ExecuteNonQuery(5)
				Catch ex As Exception
					' A failure is only logged. Create, which calls this, carries on and still
					' returns the new ID.
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Sub

		''' <summary>
		''' Import basic Information from Customer to Delivery Note
		''' </summary>
		Public Shared Sub ImportInfoPrijemce(ByVal ID As Integer, ByVal IDPrijemce As Integer)
			Using q As New SQLClient.SQLCommand
				q.CommandTimeout = 10

				Try
					' Delivery information supplies the name, address and contact data of the
					' recipient, read with only the partner ID.
					Dim I As Entities.DeliveryInformation = Partners.Partner.GetDeliveryInformation(IDPrijemce)

					Dim qa As New Database.Query
					qa.Append("	UPDATE	DOKLADY_Prijemky ")

					qa.Append("	SET		Adresa_PRJ_Nazev	=	" & q.AddParameter("CompanyName", SqlDbType.NVarChar, I.CompanyName, 120) & ", ")
					qa.Append("			Adresa_PRJ_Ulice	=	" & q.AddParameter("Street", SqlDbType.NVarChar, I.Address.Street, 100) & ", ")
					qa.Append("			Adresa_PRJ_Mesto	=	" & q.AddParameter("City", SqlDbType.NVarChar, I.Address.City, 140) & ", ")
					qa.Append("			Adresa_PRJ_PSC		=	" & q.AddParameter("ZIPCode", SqlDbType.NVarChar, I.Address.ZIPCode, 10) & ", ")
					qa.Append("			Adresa_PRJ_Okres	=	" & q.AddParameter("District", SqlDbType.NVarChar, I.Address.District, 50) & ", ")
					qa.Append("			Adresa_PRJ_Kraj		=	" & q.AddParameter("Region", SqlDbType.NVarChar, I.Address.Region, 30) & ", ")
					qa.Append("			Adresa_PRJ_Stat		=	" & q.AddParameter("State", SqlDbType.NVarChar, I.Address.State, 50) & ", ")

					' Delivery information has no company numbers here, so the recipient's ICO and
					' DIC are set to empty strings instead of being copied.
					qa.Append("			Adresa_PRJ_ICO		=	'', ")
					qa.Append("			Adresa_PRJ_DIC		=	'', ")

					qa.Append("			PRJ_Telefon			=	" & q.AddParameter("PhoneNumber", SqlDbType.NVarChar, I.ContactInformation.PhoneNumber, 30) & ", ")
					qa.Append("			PRJ_Fax				=	" & q.AddParameter("FaxNumber", SqlDbType.NVarChar, I.ContactInformation.FaxNumber, 30) & ", ")
					qa.Append("			PRJ_Mobil			=	" & q.AddParameter("PhoneNumber2", SqlDbType.NVarChar, I.ContactInformation.PhoneNumber2, 30) & ", ")
					qa.Append("			PRJ_Email			=	" & q.AddParameter("Email", SqlDbType.NVarChar, I.ContactInformation.Email, 60) & ", ")
					qa.Append("			PRJ_Www				=	" & q.AddParameter("WebAddress", SqlDbType.NVarChar, I.ContactInformation.WebAddress, 50) & " ")

					qa.Append("	WHERE	ID = " & ID)
					q.CommandText = qa.Text
					q.ExecuteNonQuery(5)
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Sub

		''' <summary>
		''' Create
		''' </summary>
		Public Overloads Shared Function Create(ByVal CSI As Session, ByVal IDOdberatel As Integer, ByVal IDPrijemce As Integer, ByVal IDDruhVydeje As DruhVydeje, ByVal IDSklad As Integer, ByVal Prevod As Boolean, ByVal IDObjednavka As Integer, ByVal Opt As CreateOptions) As Integer
			' This shortest overload passes -1 for transport, which the full Create later resolves
			' from the customer, and the current time as the delivery time.
			Return Create(CSI, IDOdberatel, IDPrijemce, -1, DateTime.Now, IDDruhVydeje, IDSklad, Prevod, IDObjednavka, Opt)
		End Function

		''' <summary>
		''' Create
		''' </summary>
		Public Overloads Shared Function Create(ByVal CSI As Session, ByVal IDOdberatel As Integer, ByVal IDPrijemce As Integer, ByVal IDDoprava As Integer, ByVal DorucitKdy As DateTime, ByVal IDDruhVydeje As DruhVydeje, ByVal IDSklad As Integer, ByVal Prevod As Boolean, ByVal IDObjednavka As Integer, ByVal Opt As CreateOptions) As Integer
			' Passes -1 as the branch ID, which the next overload forwards as IDDopravaPoddoprava.
			Return Create(CSI, IDOdberatel, IDPrijemce, IDDoprava, -1, DorucitKdy, IDDruhVydeje, IDSklad, Prevod, IDObjednavka, Opt)
		End Function

		''' <summary>
		''' Create
		''' </summary>
		Public Overloads Shared Function Create(ByVal CSI As Session, ByVal IDOdberatel As Integer, ByVal IDPrijemce As Integer, ByVal IDDoprava As Integer, ByVal IDZasilkovnaBranch As Integer, ByVal DorucitKdy As DateTime, ByVal IDDruhVydeje As DruhVydeje, ByVal IDSklad As Integer, ByVal Prevod As Boolean, ByVal IDObjednavka As Integer, ByVal Opt As CreateOptions) As Integer
			' The branch ID becomes the full overload's IDDopravaPoddoprava. The note text is
			' empty and the order kind is Bezna. DorucitKdy is handed on but is not written by the
			' full Create.
			Return Create(CSI, IDOdberatel, IDPrijemce, IDDoprava, IDZasilkovnaBranch, DorucitKdy, IDDruhVydeje, IDSklad, Prevod, "", IDObjednavka, Documents.Orders.Customer.DruhObjednavky.Bezna, Opt)
		End Function

		''' <summary>
		''' Create
		''' </summary>
		Public Overloads Shared Function Create(ByVal CSI As Session, ByVal IDOdberatel As Integer, ByVal IDPrijemce As Integer, ByVal IDDoprava As Integer, ByVal IDDopravaPoddoprava As Integer, ByVal DorucitKdy As DateTime, ByVal IDDruhVydeje As DruhVydeje, ByVal IDSklad As Integer, ByVal Prevod As Boolean, ByVal Poznamka As String, ByVal IDObjednavka As Integer, ByVal IDDruhObjednavky As Documents.Orders.Customer.DruhObjednavky, ByVal Opt As CreateOptions) As Integer
			Using q As New SQLClient.SQLCommand
				q.CommandTimeout = 10

				Try
					' The number is taken before any row exists, so an invalid series returns -1
					' without touching the table.
					Dim Cislo As Serie = Series.GetFinal(CSI, SeriesDocuments.SD_Vydejka, IDOdberatel)
					If Not Cislo.Valid Then Return -1

					' The new row's ID is the return value from here on. Later exceptions return
					' -1, and the catch block does not remove this row.
					Dim ID As Integer = CInt(Database.Table.AddRow("DOKLADY_Prijemky"))
					Create = ID

					' Ziskání měny odběratele
					Dim IDMena As System.Int32 = CInt(Partners.Partner.IDCurrency(IDOdberatel))
					' The default is the customer's currency and its sell rate. With the
					' _Custom_ model and an origin document, both are replaced by that invoice's
					' foreign currency and rate, so the note matches the invoice.
					Dim Kurz As Double = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.SellInvoice, IDMena, IDOdberatel).exRateSell

					Select Case Config.Configuration(Of Config.[Global].Localization.CountryOptions).O().DocumentsCountryModel
						Case ElvaLia.Culture.CountryModels._Custom_
							' 2018-01-02 zmena, ktera se tyka velke firmy, aby meny a kurzy vychazely z vazne faktury
							If Opt.IDOriginDocument > 0 Then
								IDMena = Documents.Invoices.Issued.Invoice.IDMenaCizi(Opt.IDOriginDocument)
								Kurz = Documents.Invoices.Issued.Invoice.Kurz(Opt.IDOriginDocument)
							End If
					End Select

					' Přiřadit příjemce
					If IDPrijemce = -1 Then
						' A missing recipient is taken from the customer's settings for now, then
						' falls back to the customer itself. After this, IDPrijemce is -1 only
						' when IDOdberatel is -1.
						IDPrijemce = Partners.Customer.IDPrijemce(IDOdberatel, DateTime.Now)
						If IDPrijemce = -1 Then IDPrijemce = IDOdberatel
					End If
					' Doprava
					If IDDoprava = -1 Then IDDoprava = Partners.Customer.IDTransportService(If(IDPrijemce > 0, IDPrijemce, IDOdberatel), DateTime.Now)

					' Prevod False gives ID_Typ 2 and Je_Interni 0, and True gives 4 and 1. The
					' payment form comes from Opt unless it is _NA, otherwise from the customer.
					' The note text is Poznamka when it is non-empty, else Opt.Description, cut to
					' 300 characters.
					q.CommandText = "UPDATE      DOKLADY_Prijemky SET         ID_Typ=" & If(Prevod = False, 2, 4) &
						" , Je_Interni=" & If(Prevod = False, "0", "1") &
						" , Cislo='" & Cislo.Number &
						"' , ID_OdeslaniZpusob=" & CInt(IDDruhObjednavky) &
						", ID_Doklad=" & -1 &
						" , ID_DruhPrijmu=" & -1 &
						" , ID_DruhVydeje=" & CInt(IDDruhVydeje) &
						" , ID_Sklad=" & IDSklad &
						" , ID_Doprava=" & IDDoprava &
						" , ID_Doprava_Poddoprava=" & IDDopravaPoddoprava &
						" , ID_Stredisko=" & CSI.IDStredisko &
						" , ID_Dodavatel=" & IDOdberatel &
						" , ID_Objednatel=" & IDPrijemce &
						" , ID_Prijemce=" & IDPrijemce &
						" , ID_Mena=" & CInt(Culture.Currency.Info.ID) &
						" , ID_Mena_Cizi=" & IDMena &
						" , Kurz=" & SQLClient.Utils.Numeric.ToSQLFormat(Kurz) &
						" , Datum=GetDate(), ID_Uzivatel=" & Session.Info.User.ID &
						" , ID_FormaUhrady=" & CInt(If(Opt.IDPaymentMethod = Payments.PaymentMethods._NA, Partners.Customer.PaymentType(IDOdberatel), CType(Opt.IDPaymentMethod, Payments.PaymentTypes))) &
						" , Datum_Expedice=GetDate() , Poznamka=" & q.AddParameter("Poznamka", SqlDbType.NVarChar, Left(If(Poznamka.Length > 0, Poznamka, Opt.Description), 300), 300) &
						" , ID_Objednavka=" & IDObjednavka &
						"  FROM       DOKLADY_Prijemky WHERE ID=" & ID

					q.ExecuteNonQuery(5)

					' Transfers get no address copy. The recipient block falls back to the
					' customer when the recipient ID is not positive.
					If Prevod = False Then
						ImportInfoOdberatel(ID, IDOdberatel)
						ImportInfoPrijemce(ID, If(IDPrijemce > 0, IDPrijemce, IDOdberatel))
					End If
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
					Return -1
				End Try
			End Using
		End Function

		''' <summary>
		''' Update Confirmation Status
		''' </summary>
		Public Shared Function UpdateConfirmationStatus(ByVal ID As Integer, ByVal State As CustomerConfirmationStates, ByVal Notes As String, ByVal SolvingNotes As String) As Boolean
			' Stamps the confirmation date with the server's GetDate and stores the state and both
			' texts, each cut to 990 characters. Returns False only after an exception has been
			' logged.
			Try
				Using q As New SQLClient.SQLCommand
					q.CommandText = "
	UPDATE		DOKLADY_Prijemky 
	SET			IDCustomerConfirmationDate = GetDate(), 
				IDCustomerConfirmation = " & CInt(State) & ", 
				IDCustomerConfirmationNotes = " & q.AddParameter("Notes", SqlDbType.NVarChar, Left(Notes, 990), 990) & ", 
				IDCustomerConfirmationSolving = " & q.AddParameter("SolvingNotes", SqlDbType.NVarChar, Left(SolvingNotes, 990), 990) & " 
	WHERE		ID = " & ID
					q.ExecuteNonQuery(3)
				End Using
				Return True
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return False
			End Try
		End Function

		''' <summary>
		''' Get Doc Amount
		''' </summary>
		Public Overloads Shared Function GetAmount(ByVal ID As Integer, ByVal PriceLevel As PriceLevels) As IssuedDeliveryNoteAmount
			' Loads the whole note, items included, at the given price level just to read Amount.
			' For an ID with no row, the bare note from LoadInternal supplies the amount.
			Return Load(ID, New LoadParams() With {
				.PriceLevel = PriceLevel,
				.IncludeItems = True
				}).Amount
		End Function

		''' <summary>
		''' Create Params
		''' </summary>
		Public Class CreateParams
		End Class

		''' <summary>
		''' Create Result
		''' </summary>
		Public Class CreateResult
			''' <summary>
			''' -1 matches the value Create returns when no document was made.
			''' </summary>
			Public Property ID As Integer = -1
		End Class

		''' <summary>
		''' Load Params
		''' </summary>
		Public Class LoadParams
			''' <summary>
			''' Defaults ask for customer prices with items included.
			''' </summary>
			Public Property PriceLevel As PriceLevels = PriceLevels.Customer
			Public Property IncludeItems As Boolean = True
			Public Property Lang As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages._NA

			Public Sub New()
				' The constructor body runs after the _NA initializer, so Lang becomes the session
				' language. An object initializer that sets Lang runs later and still wins.
				Lang = Session.Info.Language
			End Sub
		End Class

		''' <summary>
		''' Create Options
		''' </summary>
		Public Class CreateOptions
			''' <summary>
			''' -1 means no origin document. Create checks for a value above 0 before taking
			''' currency and rate from that invoice.
			''' </summary>
			Public Property IDOriginDocument As Integer = -1
			''' <summary>
			''' _NA makes Create fall back to the customer's payment type.
			''' </summary>
			Public Property IDPaymentMethod As Payments.PaymentMethods = Payments.PaymentMethods._NA
			''' <summary>
			''' Create uses this as the note text only when its Poznamka argument is empty.
			''' </summary>
			Public Property Description As String = ""
		End Class

		''' <summary>
		''' Chained Item Price
		''' </summary>
		Public Class ChainedItemPrice
			''' <summary>
			''' Service lines get both RetailPrice and CustomerPrice, while product lines use
			''' CustomerPrice for both price arguments.
			''' </summary>
			Public Property RetailPrice As Double = 0
			Public Property CustomerPrice As Double = 0
		End Class

	End Class
End Namespace
