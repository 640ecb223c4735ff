' Turns an order into text-template constants: the header row sets order-level markers, and each
' order line becomes a SubjectOrderItem kept in OrderItems, keyed and ordered by line ID.
' FillConstantsBySubjectIDs drives loading, header first and then lines.
' CompleteTextConstructElements later expands a template's repeat blocks by rendering each block
' once per stored line. LoadConstructElements registers the begin/end pairs that
' CompleteTextConstructElements looks up, so a block is only expanded when both halves of its pair
' are registered. Each database step catches and logs its own exceptions, so a failure keeps
' whatever was filled so far.
Namespace Notifier.Designer
Public Class SubjectOrder
	Inherits SubjectBase
#Region "Initialize"
	Public Sub New()
		' The parameterless form builds a subject with no order loaded, but OrderItems is still
		' created so later fills and template completion can use it.
		MyBase.New(SubjectTypes.Order, GetType(MarkerIDsForOrder))

		OrderItems = New SortedList(Of Integer, SubjectOrderItem)
	End Sub

	Public Sub New(OrderID As Integer)
		MyBase.New(SubjectTypes.Order, GetType(MarkerIDsForOrder))

		' OrderItems is created before ReInit is called, so the collection exists by the time that
		' call runs.
		OrderItems = New SortedList(Of Integer, SubjectOrderItem)

		ReInit(OrderID, -1, Nothing)
	End Sub
#End Region
#Region "Properties"
	''' <summary>
	''' Line subjects keyed by order line ID. SortedList keeps them in ascending ID order, which is
	''' the order in which repeat blocks are rendered.
	''' </summary>
	Public Property OrderItems As SortedList(Of Integer, SubjectOrderItem)
#End Region
#Region "Functionality"
	Public Overrides Sub LoadConstructElements()
		' Plain-text repeat block, registered with the Directly insert type and no wrapping text;
		' the text between this pair is repeated once per order line.
		AddConstructElement(New MarkerConstructElement(ConstructElementIDs.RepeatOrderItemsTextBeginning, MarkerInsertTypes.Directly, "", ""))
		AddConstructElement(New MarkerConstructElement(ConstructElementIDs.RepeatOrderItemsTextEnd, MarkerInsertTypes.Directly, "", ""))

		' HTML table-row repeat block, registered with the ToClipboard insert type and wrapped in
		' a table row and cell; CompleteTextConstructElements expands it the same way as the
		' plain-text pair.
		AddConstructElement(New MarkerConstructElement(ConstructElementIDs.RepeatOrderItemsHTMLTableRowBeginning, MarkerInsertTypes.ToClipboard, "<tr><td>", "</td></tr>"))
		AddConstructElement(New MarkerConstructElement(ConstructElementIDs.RepeatOrderItemsHTMLTableRowEnd, MarkerInsertTypes.ToClipboard, "<tr><td>", "</td></tr>"))
	End Sub
	Public Overrides Sub FillConstantsBySubjectIDs(SubjectID As Integer, SubSubjectID As Integer)
		' A non-positive ID means no order, so no constants are set and OrderItems is left
		' unchanged.
		If SubjectID <= 0 Then Return

		' Header and lines are loaded separately, each with its own error handling, so a failed
		' header query does not stop the lines from loading.
		FillOrderHeader(SubjectID)

		FillOrderItems(SubjectID)
	End Sub
	Private Sub FillOrderHeader(OrderID As Integer)
		Try
			Using Comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
				' Expects at most one row for the given order ID. TrackingURL is turned from NULL
				' into an empty string in SQL, so the later read always gets a string.
				Comm.CommandText = "
	SELECT		OBJEDNAVKY.ID											OrderID, 
				OBJEDNAVKY.Cislo_Objednavky								OrderNumber, 
				OBJEDNAVKY.Datum										OrderDate, 
				OBJEDNAVKY.Poznamka										OrderNote, 
				OBJEDNAVKY.Adresa_ODB_Nazev								OrderODBName, 
				OBJEDNAVKY.Adresa_ODB_Ulice								OrderODBStreet, 
				OBJEDNAVKY.Adresa_ODB_Mesto								OrderODBCity, 
				OBJEDNAVKY.Adresa_ODB_PSC								OrderODBZipCode, 
				OBJEDNAVKY.Adresa_ODB_Stat								OrderODBCountry, 
				OBJEDNAVKY.Adresa_ODB_ICO								OrderODBIC, 
				OBJEDNAVKY.Adresa_ODB_DIC								OrderODBDIC, 
				OBJEDNAVKY.Adresa_ODB_ICDPH								OrderODBICDPH, 
				OBJEDNAVKY.Adresa_PRJ_Nazev								OrderPRJName, 
				OBJEDNAVKY.Adresa_PRJ_Ulice								OrderPRJStreet, 
				OBJEDNAVKY.Adresa_PRJ_Mesto								OrderPRJCity, 
				OBJEDNAVKY.Adresa_PRJ_PSC								OrderPRJZipCode, 
				OBJEDNAVKY.Adresa_PRJ_Stat								OrderPRJCountry, 
				OBJEDNAVKY.PRJ_Telefon									OrderPRJPhoneNumber, 
				OBJEDNAVKY.PRJ_Email									OrderPRJEmail, 
				isnull(OBJEDNAVKY.TransportTrackingURL,'')				TrackingURL, 
" & ERPTypeExtensions.SQLAppendEnum(Of ElvaLia.Culture.Currencies)("				", "OBJEDNAVKY.ID_MenaCizi", "OrderCurrency") & "
	FROM		OBJEDNAVKY		with (nolock) 
	WHERE		OBJEDNAVKY.ID = " & OrderID & " 
	 "

				' With no matching row, no header constants are set at all.
				If Comm.Read = True Then
					SetConstantText(MarkerIDs.OrderID, Comm.Reader("OrderID", -1).ToString.ToInt32)
					SetConstantText(MarkerIDs.OrderNumber, Comm.Reader("OrderNumber", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderDate, Comm.ReadDateTime("OrderDate").ToString(ElvaLia.Culture.DateTime.ShortDate))
					SetConstantText(MarkerIDs.OrderNote, Comm.Reader("OrderNote", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderODBName, Comm.Reader("OrderODBName", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderODBStreet, Comm.Reader("OrderODBStreet", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderODBCity, Comm.Reader("OrderODBCity", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderODBZipCode, Comm.Reader("OrderODBZipCode", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderODBCountry, Comm.Reader("OrderODBCountry", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderODBIC, Comm.Reader("OrderODBIC", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderODBDIC, Comm.Reader("OrderODBDIC", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderODBICDPH, Comm.Reader("OrderODBICDPH", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderPRJName, Comm.Reader("OrderPRJName", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderPRJStreet, Comm.Reader("OrderPRJStreet", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderPRJCity, Comm.Reader("OrderPRJCity", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderPRJZipCode, Comm.Reader("OrderPRJZipCode", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderPRJCountry, Comm.Reader("OrderPRJCountry", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderPRJPhoneNumber, Comm.Reader("OrderPRJPhoneNumber", "").ToString.Trim)
					SetConstantText(MarkerIDs.OrderPRJEmail, Comm.Reader("OrderPRJEmail", "").ToString.Trim)

					' The total is not read from this query; it comes from TotalAmountForeign for
					' the same order and is formatted with two decimals.
					SetConstantText(MarkerIDs.OrderTotalPrice, Documents.Orders.Customer.Order.TotalAmountForeign(OrderID).ToString("# ### ##0.00"))
					SetConstantText(MarkerIDs.OrderCurrency, Comm.Reader("OrderCurrency", "").ToString.Trim)

					SetConstantText(MarkerIDs.OrderPackageTrackingURL, Comm.ReadString("TrackingURL").Trim)
				End If
			End Using
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub
	''' <summary>
	''' Rebuilds OrderItems from the order's lines: each row's values become a MarkerIDs-to-string
	''' map, which a new SubjectOrderItem takes as its constants.
	''' </summary>
	Public Sub FillOrderItems(OrderID As Integer)
		Try
			Using Comm As New Ixleza.ElvaLia.SQLClient.SQLCommand
				' Cleared first so that repeated calls replace the previous lines rather than add
				' to them.
				OrderItems.Clear()

				' Lines of type 0, 1 or NULL take code, brand and name from the parent product
				' group; other types use the product's own code and Nazev_2 with an empty brand.
				' Prices come from the PRICES_ItemPriceDetails row of IDType 1 when one exists,
				' otherwise from the stored discounted prices and the VAT rate, e.g. unit price
				' 100 at rate 21 gives VAT 21 and 121 with VAT. QuantityPreparing sums release
				' rows with no DATERELEASED, and QuantityPrepared sums those with one.
				Comm.CommandText = "
	select		OBJEDNAVKY_Polozky.ID																																																	OrderItemID, 
				CASE WHEN Isnull(OBJEDNAVKY_Polozky.ID_TypPolozky,1) in (0,1) THEN ProductGroup.Kod_Zbozi ELSE Product.Kod_Zbozi END	ProductGroupCode, 
				CASE WHEN Isnull(OBJEDNAVKY_Polozky.ID_TypPolozky,1) in (0,1) THEN ProductGroup.TecDoc_BrandName ELSE '' END			ProductGroupBrandName, 
				CASE WHEN Isnull(OBJEDNAVKY_Polozky.ID_TypPolozky,1) in (0,1) THEN SKLAD_CIS_Nazvy.Nazev ELSE Product.Nazev_2 END		ProductGroupName, 
				OBJEDNAVKY_Polozky.Mnozstvi																																																QuantityOrdered, 
				OBJEDNAVKY_Polozky.Mnozstvi_Zruseno																																														QuantityCanceled, 
				OBJEDNAVKY_Polozky_Release.QuantityPreparing																																											QuantityPreparing, 
				OBJEDNAVKY_Polozky_Release.QuantityPrepared																																											QuantityPrepared, 
				OBJEDNAVKY_Polozky.Mnozstvi_Dodano																																														QuantityIssued, 
				isnull(Prices.UnitPriceCustomerForeign, OBJEDNAVKY_Polozky.Cena_MJ_PoSleve_Cizi)																														UnitPriceWithoutVAT, 
				isnull(Prices.VATUnitPriceCustomerForeign, OBJEDNAVKY_Polozky.Cena_MJ_PoSleve_Cizi * VATRateVirtualTable.Value / 100)																	UnitPriceVAT, 
				isnull(Prices.UnitPriceCustomerIncVATForeign, OBJEDNAVKY_Polozky.Cena_MJ_PoSleve_Cizi * (100 + VATRateVirtualTable.Value) / 100)														UnitPriceWithVAT, 
				isnull(Prices.TotalPriceCustomerForeign, OBJEDNAVKY_Polozky.Cena_Celkem_PoSleve_Cizi)																													ItemPriceWithoutVAT, 
				isnull(Prices.VATTotalPriceCustomerForeign, OBJEDNAVKY_Polozky.Cena_Celkem_PoSleve_Cizi * VATRateVirtualTable.Value / 100)																ItemPriceVAT, 
				isnull(Prices.TotalPriceCustomerIncVATForeign, OBJEDNAVKY_Polozky.Cena_Celkem_PoSleve_Cizi * (100 + VATRateVirtualTable.Value) / 100)													ItemPriceWithVAT, 
				isnull(Prices.DiscountPercent, OBJEDNAVKY_Polozky.Sleva_Procenta)																														DiscountPercent, 
				isnull(Prices.VATRate, VATRateVirtualTable.Value)																																		VATRate 
	from		OBJEDNAVKY_Polozky					with (nolock) 
	left join	SKLAD_Produkty		Product			with (nolock)	ON	Product.ID = OBJEDNAVKY_Polozky.ID_Produkt 
	left join	SKLAD_Produkty		ProductGroup	with (nolock)	ON	ProductGroup.ID = Product.ID_Parent 
	left join	SKLAD_CIS_Nazvy						with (nolock)	ON	SKLAD_CIS_Nazvy.ID = ProductGroup.ID_Nazev 
	left join	(	select		IDPOLOZKA																											OrderItem, 
								Sum(CASE WHEN DATERELEASED IS NULL THEN Mnozstvi ELSE 0 END)													QuantityPreparing, 
								Sum(CASE WHEN DATERELEASED IS NULL THEN 0 ELSE MNOZSTVI END)													QuantityPrepared 
					from		OBJEDNAVKY_Polozky_Release		with (nolock) 
					group by	IDPOLOZKA 
				) OBJEDNAVKY_Polozky_Release											ON	OBJEDNAVKY_Polozky_Release.OrderItem = OBJEDNAVKY_Polozky.ID 
	left join	PRICES_ItemPriceDetails		Prices			with (nolock)	ON	Prices.IDItem = OBJEDNAVKY_Polozky.ID 
																				AND	Prices.IDType = 1 
	left join	(" & Accounting.SQLVat.VATRateVirtualTable & ") VATRateVirtualTable  ON isnull(ProductGroup.ID_SazbaDPH, Product.ID_SazbaDPH) = VATRateVirtualTable.ID 
	where		OBJEDNAVKY_Polozky.ID_Objednavka = " & OrderID & " 
	order by	OBJEDNAVKY_Polozky.ID "

				Dim Row As SortedList(Of MarkerIDs, String)

				While Comm.Read
					Row = New SortedList(Of MarkerIDs, String)

					' Numbers are converted to strings on Add. Quantities keep the default Double
					' conversion, while prices, discount and VAT rate use the fixed two-decimal
					' pattern.
					Row.Add(MarkerIDs.OrderItemID, Comm.ReadInt32("OrderItemID", -1).ToString.ToInt32)
					Row.Add(MarkerIDs.OrderItemCode, Comm.Reader("ProductGroupCode", "").ToString.Trim)
					Row.Add(MarkerIDs.OrderItemBrandName, Comm.Reader("ProductGroupBrandName", "").ToString.Trim)
					Row.Add(MarkerIDs.OrderItemName, Comm.Reader("ProductGroupName", "").ToString.Trim)
					Row.Add(MarkerIDs.OrderItemQuantityOrdered, Comm.ReadDouble("QuantityOrdered", 0))
					Row.Add(MarkerIDs.OrderItemQuantityCanceled, Comm.ReadDouble("QuantityCanceled", 0))
					Row.Add(MarkerIDs.OrderItemQuantityPreparing, Comm.ReadDouble("QuantityPreparing", 0))
					Row.Add(MarkerIDs.OrderItemQuantityPrepared, Comm.ReadDouble("QuantityPrepared", 0))
					Row.Add(MarkerIDs.OrderItemQuantityIssued, Comm.ReadDouble("QuantityIssued", 0))
					Row.Add(MarkerIDs.OrderItemUnitPriceWithoutVAT, Comm.ReadDouble("UnitPriceWithoutVAT", 0).ToString("# ### ##0.00"))
					Row.Add(MarkerIDs.OrderItemUnitPriceVAT, Comm.ReadDouble("UnitPriceVAT", 0).ToString("# ### ##0.00"))
					Row.Add(MarkerIDs.OrderItemUnitPriceWithVAT, Comm.ReadDouble("UnitPriceWithVAT", 0).ToString("# ### ##0.00"))
					Row.Add(MarkerIDs.OrderItemItemPriceWithoutVAT, Comm.ReadDouble("ItemPriceWithoutVAT", 0).ToString("# ### ##0.00"))
					Row.Add(MarkerIDs.OrderItemItemPriceVAT, Comm.ReadDouble("ItemPriceVAT", 0).ToString("# ### ##0.00"))
					Row.Add(MarkerIDs.OrderItemItemPriceWithVAT, Comm.ReadDouble("ItemPriceWithVAT", 0).ToString("# ### ##0.00"))
					Row.Add(MarkerIDs.OrderItemDiscountPercent, Comm.ReadDouble("DiscountPercent", 0).ToString("# ### ##0.00"))
					Row.Add(MarkerIDs.OrderItemVATRate, Comm.ReadDouble("VATRate", 0).ToString("# ### ##0.00"))

					Dim SubObj As New SubjectOrderItem
					SubObj.FillConstantsByConstants(Row)

					' A repeated line ID would make Add throw; the catch then logs it, and
					' OrderItems keeps only the lines added before it.
					OrderItems.Add(Comm.Reader("OrderItemID", -1).ToString.ToInt32, SubObj)
				End While
			End Using
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub
	''' <summary>
	''' Expands up to two repeat blocks, plain-text first and then HTML row. For each block, only
	''' the first begin marker and the first end marker are used, and only when the begin comes
	''' before the end. The whole block, markers included, is removed, and each line's rendering of
	''' the inner text is inserted at that spot in OrderItems order; with no lines the block just
	''' disappears. Example: 'A[B]x[E]C' with begin key '[B]' and end key '[E]' gives i=1, j=5 and
	''' RepeatText 'x'. Removing 7 characters leaves 'AC', and lines rendering 'x1' and 'x2' yield
	''' 'Ax1x2C'.
	''' </summary>
	Public Overrides Function CompleteTextConstructElements(Text As String) As String
		Try
			CompleteTextConstructElements = Text

			If ConstructElements.ContainsKey(ConstructElementIDs.RepeatOrderItemsTextBeginning) = True AndAlso
					ConstructElements.ContainsKey(ConstructElementIDs.RepeatOrderItemsTextEnd) = True Then
				Dim txtBegin As String = ConstructElements(ConstructElementIDs.RepeatOrderItemsTextBeginning).Key
				Dim txtEnd As String = ConstructElements(ConstructElementIDs.RepeatOrderItemsTextEnd).Key

				Dim RepeatText As String = ""

				Dim i As Integer = CompleteTextConstructElements.IndexOf(txtBegin)
				Dim j As Integer = CompleteTextConstructElements.IndexOf(txtEnd)

				If i >= 0 And j >= 0 And i < j Then
					' The inner text runs from just past the begin marker up to the end marker, so
					' its length is j minus that start.
					RepeatText = CompleteTextConstructElements.Substring(i + txtBegin.Length, j - (i + txtBegin.Length))
					CompleteTextConstructElements = CompleteTextConstructElements.Remove(i, txtBegin.Length + RepeatText.Length + txtEnd.Length)

					Dim NewText As String
					Dim SubjectOrderItem As SubjectOrderItem

					For Each SubjectOrderItem In OrderItems.Values
						NewText = SubjectOrderItem.CompleteText(RepeatText)
						CompleteTextConstructElements = CompleteTextConstructElements.Insert(i, NewText)
						' Advancing i past the inserted text places the next line after this one
						' instead of before it.
						i += NewText.Length
					Next
				End If
			End If

			If ConstructElements.ContainsKey(ConstructElementIDs.RepeatOrderItemsHTMLTableRowBeginning) = True AndAlso
					ConstructElements.ContainsKey(ConstructElementIDs.RepeatOrderItemsHTMLTableRowEnd) = True Then
				Dim txtBegin As String = ConstructElements(ConstructElementIDs.RepeatOrderItemsHTMLTableRowBeginning).Key
				Dim txtEnd As String = ConstructElements(ConstructElementIDs.RepeatOrderItemsHTMLTableRowEnd).Key

				Dim RepeatText As String = ""

				Dim i As Integer = CompleteTextConstructElements.IndexOf(txtBegin)
				Dim j As Integer = CompleteTextConstructElements.IndexOf(txtEnd)

				' Same expansion as above, applied to the text already expanded for the plain-text
				' pair.
				If i >= 0 And j >= 0 And i < j Then
					RepeatText = CompleteTextConstructElements.Substring(i + txtBegin.Length, j - (i + txtBegin.Length))
					CompleteTextConstructElements = CompleteTextConstructElements.Remove(i, txtBegin.Length + RepeatText.Length + txtEnd.Length)

					Dim NewText As String
					Dim SubjectOrderItem As SubjectOrderItem

					For Each SubjectOrderItem In OrderItems.Values
						NewText = SubjectOrderItem.CompleteText(RepeatText)
						CompleteTextConstructElements = CompleteTextConstructElements.Insert(i, NewText)
						i += NewText.Length
					Next
				End If
			End If
		Catch ex As Exception
			Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			' On any error the untouched input is returned, discarding any partial expansion of
			' both blocks.
			Return Text
		End Try
	End Function
#End Region
End Class
End Namespace
