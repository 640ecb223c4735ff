' Loads batches of customer order items, and their links to supplier order items, from the
' database by ID. Each list's ProcessInternal first creates an empty item for every requested ID,
' then runs one query keyed on those IDs to fill in the columns. OrderItemList then queues
' optional follow-up loads chosen by its LoadParams (prices, item joins, release items) and runs
' them. Each follow-up attaches its results to the parent items by ID, and GetOrderItemJoins uses
' OrderItemJoinList to load the join records. Errors are logged and swallowed at every stage, so a
' failure leaves items partly filled rather than throwing.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ERP.Errors

Namespace Documents.Orders.Customer
	Public Class OrderItemJoinList
		Inherits DocumentItemList(Of OrderItemJoin, OrderItemJoin.LoadParams)

#Region "Main"
		''' <summary>
		''' Without explicit parameters a default LoadParams is created, which takes its language
		''' from the current session.
		''' </summary>
		Public Sub New(ByVal IDs As List(Of Integer))
			Me.IDs = IDs
			Options = New OrderItemJoin.LoadParams
		End Sub

		Public Sub New(ByVal IDs As List(Of Integer), ByVal p As OrderItemJoin.LoadParams)
			Me.IDs = IDs
			Options = p
		End Sub
#End Region

#Region "Process"
		Protected Overrides Sub ProcessInternal()
			Try
				For Each ID In IDs
					' Placeholders are created before the query so every requested ID has an entry
					' even if no row matches; the query below builds its ID set from Keys, not
					' from IDs.
					TryAdd(ID, New OrderItemJoin(ID))
				Next

				Using SQL As New SQLCommand
					Dim DB As New Database.Query

					DB.Append("	SELECT		OBJEDNAVKY_Polozky_Vazby.ID										ID,")
					DB.Append("				OBJEDNAVKY_Polozky_Vazby.ID_Polozka								SupplierOrderItemID,")
					DB.Append("				OBJEDNAVKY_Polozky_Vazby.ID_PolozkaOdberatele					CustomerOrderItemID,")
					DB.Append("				OBJEDNAVKY_Polozky_Vazby.Mnozstvi								Quantity,")
					DB.Append("				OBJEDNAVKY_Polozky_Vazby.MnozstviPuvodni						QuantityOriginal,")
					DB.Append("				OBJEDNAVKY_Polozky_Vazby.ID_Pripad								BusinessCaseID ")
					' The requested IDs become a one-column table through
					' SQL.Bulk.Add1ColumnTable, and the LEFT JOIN from it yields one row per
					' requested ID, with NULL columns where no link row exists. with (nolock)
					' reads without taking shared locks, so uncommitted data can be returned.
					DB.Append("	FROM		(SELECT ID FROM " & SQL.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList()) & ") IDs  ")
					DB.Append("	LEFT JOIN	OBJEDNAVKY_Polozky_Vazby		with (nolock)	ON	OBJEDNAVKY_Polozky_Vazby.ID = IDs.ID ")

					SQL.CommandText = DB.Text
					While SQL.Read()
						' A NULL ID from an unmatched row reads as -1 and is skipped; for example,
						' requesting 42 when no row 42 exists leaves item 42 with its defaults
						' (SupplierOrderItemID -1, Quantity 0).
						Dim ID = SQL.ReadInt32("ID", -1)
						If ID > 0 AndAlso ContainsKey(ID) Then
							With Me(ID)
								.SupplierOrderItemID = SQL.ReadInt32("SupplierOrderItemID")
								.CustomerOrderItemID = SQL.ReadInt32("CustomerOrderItemID")
								.Quantity = SQL.ReadDouble("Quantity")
								.QuantityOriginal = SQL.ReadDouble("QuantityOriginal")
								.BusinessCaseID = SQL.ReadInt32("BusinessCaseID")
							End With
						End If
					End While
				End Using
			Catch ex As Exception
				' Because the exception is logged and not rethrown, callers cannot tell a failed
				' load from a load of missing rows.
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

#End Region
	End Class


	Public Class OrderItemList
		Inherits DocumentItemList(Of OrderItem, OrderItem.LoadParams)

#Region "Main"
		Public Sub New(ByVal IDs As List(Of Integer))
			Me.IDs = IDs
			Options = New OrderItem.LoadParams
		End Sub

		Public Sub New(ByVal IDs As List(Of Integer), ByVal p As OrderItem.LoadParams)
			Me.IDs = IDs
			Options = p
		End Sub
#End Region


#Region "Process"
		Protected Overrides Sub ProcessInternal()
			Try
				For Each ID In IDs
					' This is the same placeholder-then-fill pattern as OrderItemJoinList; the
					' follow-up actions queued below also look up these entries.
					TryAdd(ID, New OrderItem(ID))
				Next

				Using SQL As New SQLCommand
					Dim DB As New Database.Query

					DB.Append("	SELECT		OBJEDNAVKY_Polozky.ID														ID,")
					DB.Append("				OBJEDNAVKY_Polozky.ID_Objednavka											OrderID,  ")
					DB.Append("				OBJEDNAVKY_Polozky.IDParent													ParentID, ")
					DB.Append("				OBJEDNAVKY_Polozky.ID_TypPolozky											TypeID, ")
					DB.Append("				OBJEDNAVKY_Polozky.ID_Objednavka_Dodavatele									SupplierOrderID, ")
					DB.Append("				OBJEDNAVKY_Polozky.ID_Produkt												CatalogSubItemID,  ")
					DB.Append("				CatalogItem.ID																CatalogItemID,  ")
					' Code prefers the catalog parent's code, then the service product's code,
					' then an empty string.
					DB.Append("				isnull(CatalogItem.Kod_Zbozi, isnull(ServiceItem.Kod_Zbozi, ''))			Code,  ")
					DB.Append("				isnull(CatalogItem.TecDoc_BrandName, '')									BrandName,  ")
					' Text prefers the catalog name, then the item's own free text, then an empty
					' string.
					DB.Append("				isnull(SKLAD_CIS_Nazvy.Nazev, isnull(OBJEDNAVKY_Polozky.Polozka_Text, ''))	Text,  ")
					DB.Append("				OBJEDNAVKY_Polozky.ID_MJednotka												UnitOfMeasureID, ")
					DB.Append("				OBJEDNAVKY_Polozky.ID_SkladKarta											StockSubItemID, ")
					DB.Append("				OBJEDNAVKY_Polozky.Uzavreno													IsClosed, ")
					DB.Append("				OBJEDNAVKY_Polozky.Mnozstvi													QtyOrdered, ")
					DB.Append("				OBJEDNAVKY_Polozky.Mnozstvi_Dodano											QtyIssued, ")
					DB.Append("				OBJEDNAVKY_Polozky.Mnozstvi_Zruseno											QtyCanceled, ")
					DB.Append("				OBJEDNAVKY_Polozky.CF_CS_RemainingQTY										QtyRemains, ")
					DB.Append("				OBJEDNAVKY_Polozky.Poznamka													Note, ")
					DB.Append("				OBJEDNAVKY_Polozky.Nerezervovat												DoNotReserve, ")
					DB.Append("				OBJEDNAVKY_Polozky.Neobjednavat												DoNotOrder, ")
					DB.Append("				OBJEDNAVKY_Polozky.ID_Vozidlo												VehicleID, ")
					DB.Append("				OBJEDNAVKY_Polozky.ProformaDL												IsProformaDL, ")
					DB.Append("				OBJEDNAVKY_Polozky.CustomerInfo1											CustomerInfo1, ")
					DB.Append("				OBJEDNAVKY_Polozky.CustomerInfo2											CustomerInfo2, ")
					DB.Append("				OBJEDNAVKY_Polozky.CustomerInfo3											CustomerInfo3, ")
					DB.Append("				OBJEDNAVKY_Polozky.CustomerCode												CustomerCode, ")
					DB.Append("				OBJEDNAVKY_Polozky.CustomerCodeBrand										CustomerCodeBrand, ")
					DB.Append("				OBJEDNAVKY_Polozky.IDResitel												SolvingUserID, ")
					DB.Append("				OBJEDNAVKY_Polozky.ForceRelease												ForceRelease ")
					DB.Append("	FROM		(SELECT ID FROM " & SQL.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList()) & ") IDs  ")
					DB.Append("	LEFT JOIN	OBJEDNAVKY_Polozky						with (nolock)	ON	OBJEDNAVKY_Polozky.ID = IDs.ID ")
					' The product table is joined under type conditions: ServiceItem matches only
					' DocumentItemType.Sluzba items and CatalogSubItem only DocumentItemType.Zbozi
					' items, so at most one of them is non-NULL per row. For a Sluzba item,
					' CatalogItem and SKLAD_CIS_Nazvy stay NULL, so Code comes from ServiceItem
					' and Text from Polozka_Text.
					DB.Append("	LEFT JOIN	SKLAD_Produkty		ServiceItem			with (nolock)	ON	ServiceItem.ID = OBJEDNAVKY_Polozky.ID_Produkt ")
					DB.Append("																	AND	OBJEDNAVKY_Polozky.ID_TypPolozky = " & DocumentItemType.Sluzba & " ")
					DB.Append("	LEFT JOIN	SKLAD_Produkty		CatalogSubItem		with (nolock)	ON	CatalogSubItem.ID = OBJEDNAVKY_Polozky.ID_Produkt ")
					DB.Append("																	AND	OBJEDNAVKY_Polozky.ID_TypPolozky = " & DocumentItemType.Zbozi & " ")
					' CatalogItem is the parent product of the sub-item, and the name lookup goes
					' through that parent rather than the sub-item.
					DB.Append("	LEFT JOIN	SKLAD_Produkty		CatalogItem			with (nolock)	ON	CatalogItem.ID = CatalogSubItem.ID_Parent ")
					DB.Append("	LEFT JOIN	SKLAD_CIS_Nazvy							with (nolock)	ON	SKLAD_CIS_Nazvy.ID = CatalogItem.ID_Nazev ")

					SQL.CommandText = DB.Text
					While SQL.Read()
						Dim ID = SQL.ReadInt32("ID", -1)
						If ID > 0 AndAlso ContainsKey(ID) Then
							With Me(ID)
								.OrderID = SQL.ReadInt32("OrderID")
								.ParentID = SQL.ReadInt32("ParentID")
								.TypeID = SQL.ReadEnum(Of DocumentItemType)("TypeID")
								.SupplierOrderID = SQL.ReadInt32("SupplierOrderID")
								.CatalogSubItemID = SQL.ReadInt32("CatalogSubItemID")
								.CatalogItemID = SQL.ReadInt32("CatalogItemID")
								.Code = SQL.ReadString("Code")
								.Brand = SQL.ReadString("BrandName")
								.Text = SQL.ReadString("Text")
								.UnitOfMeasureID = SQL.ReadInt32("UnitOfMeasureID")
								.StockSubItemID = SQL.ReadInt32("StockSubItemID")
								.IsClosed = SQL.ReadBoolean("IsClosed")
								.QtyOrdered = SQL.ReadDouble("QtyOrdered")
								.QtyIssued = SQL.ReadDouble("QtyIssued")
								.QtyCanceled = SQL.ReadDouble("QtyCanceled")
								.QtyRemains = SQL.ReadDouble("QtyRemains")
								.Note = SQL.ReadString("Note")
								.DoNotReserve = SQL.ReadBoolean("DoNotReserve")
								.DoNotOrder = SQL.ReadBoolean("DoNotOrder")
								.VehicleID = SQL.ReadInt32("VehicleID")
								' The column is read as an integer, and any nonzero value counts
								' as true.
								.IsProformaDL = SQL.ReadInt32("IsProformaDL") <> 0
								.CustomerInfo1 = SQL.ReadString("CustomerInfo1")
								.CustomerInfo2 = SQL.ReadString("CustomerInfo2")
								.CustomerInfo3 = SQL.ReadString("CustomerInfo3")
								.CustomerCode = SQL.ReadString("CustomerCode")
								.CustomerCodeBrand = SQL.ReadString("CustomerCodeBrand")
								.SolvingUserID = SQL.ReadInt32("SolvingUserID")
								.ForceRelease = SQL.ReadBoolean("ForceRelease")
							End With
						End If
					End While
				End Using

				' Follow-ups are queued only after the main fill, because each one finds its
				' targets through Keys and Me(ID). Their run order is left to AddAction and
				' RunActions.
				If Options.IncludePrices Then AddAction(AddressOf GetPrices, NameOf(GetPrices))
				If Options.IncludeOrderItemJoins Then AddAction(AddressOf GetOrderItemJoins, NameOf(GetOrderItemJoins))
				' A lambda wraps GetReleaseItems because it takes a parameter, while the other two
				' actions are passed as parameterless method references.
				If Options.IncludeReleaseItems Then AddAction(Sub() GetReleaseItems(Options.ReleaseItemsParams), NameOf(GetReleaseItems))

				RunActions()
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub


#End Region

#Region "Action"
		Public Sub GetPrices()
			Try
				' Amounts are loaded at two price levels, Customer into Amount and Subcustomer
				' into AmountSubcustomer, and each loaded amount is matched to its item by its ID.
				Dim Amounts = DocumentItemAmount.LoadItems(Of OrderItem)(Keys.ToList, PriceLevels.Customer)
				For Each Amount In Amounts
					Me(Amount.ID).Amount = Amount
				Next

				Dim AmountsSubcustomer = DocumentItemAmount.LoadItems(Of OrderItem)(Keys.ToList, PriceLevels.Subcustomer)
				For Each AmountSubcustomer In AmountsSubcustomer
					Me(AmountSubcustomer.ID).AmountSubcustomer = AmountSubcustomer
				Next
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		Public Sub GetOrderItemJoins()
			Try
				' Joins are found by the customer-side column, loaded with
				' Options.OrderItemJoinsParams, and attached to the item whose ID equals each
				' join's CustomerOrderItemID, keyed by join ID.
				Dim JoinIDs = OrderItemJoin.GetIDsByCustomerOrderItemIDs(Keys.ToList)
				Dim JoinsList As New OrderItemJoinList(JoinIDs, Options.OrderItemJoinsParams)
				JoinsList.Process()
				For Each Join As OrderItemJoin In JoinsList.Values
					Me(Join.CustomerOrderItemID).OrderItemJoins.Add(Join.ID, Join)
				Next
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		Public Sub GetReleaseItems(ByVal ReleaseItemsParams As ReleaseItem.LoadParams)
			Try
				' Release items are found by order item ID, loaded with
				' Options.ReleaseItemsParams, and attached under their OrderItemID, keyed by
				' release item ID.
				Dim ItemIDs = ReleaseItem.GetIDsByOrderItemIDs(Keys.ToList)
				Dim ItemsList As New ReleaseItemList(ItemIDs, Options.ReleaseItemsParams)
				ItemsList.Process()
				For Each Item As ReleaseItem In ItemsList.Values
					Me(Item.OrderItemID).ReleaseItems.Add(Item.ID, Item)
				Next
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

#End Region
	End Class
End Namespace
