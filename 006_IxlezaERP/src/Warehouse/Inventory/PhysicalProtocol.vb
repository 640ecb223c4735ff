' Builds and runs the SQL behind a physical inventory correction protocol.
' GetPhysicalProtocolGeneratingGridBands does the core work. It assembles a main query with one
' row per product group (book stock, counted quantity, their difference and prices) and a child
' query of location orders, and wraps both in grid bands. GetPhysicalProtocolGeneratingSQLString
' takes the main band's query, and CountPhysicalProtocolItems runs it to turn every group with a
' nonzero difference into a PhysicalProtocolItem. GetOrderIDsForProtocolID and
' LoadPhysicalProtocolItems read back what is already stored against a protocol ID. Methods with a
' Try block log exceptions and return empty results instead of rethrowing.
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Inventory
    ''' <summary>
    ''' Holds only Shared methods and no fields, so nothing has to be set up first; the only call
    ''' order that matters is that the SQL-string method depends on the band builder.
    ''' </summary>
    Public Class PhysicalProtocol

        ''' <summary>
        ''' Returns the IDs of inventory orders whose PhysicalCorrectionsProtocolID equals the given
        ''' protocol, in whatever order the database returns them.
        ''' </summary>
        Public Shared Function GetOrderIDsForProtocolID(ProtocolID As Integer) As List(Of Integer)
            Using DBCommand As New SQLCommand
                Try
                    Dim Result As New List(Of Integer)

                    ' A zero or negative ProtocolID skips the query and returns the empty list, so
                    ' callers get the same result for "no protocol" and "protocol without orders".
                    If ProtocolID > 0 Then
                        DBCommand.CommandText = " " & vbNewLine &
                                                "	SELECT		ID " & vbNewLine &
                                                "	FROM		INVENTURA_Dynamic_Order with (nolock) " & vbNewLine &
                                                "	WHERE		PhysicalCorrectionsProtocolID = " & ProtocolID & " "
                        ' Same long timeout as the other queries in this class, which scan large
                        ' inventory tables.
                        DBCommand.CommandTimeout = 1800
                        While DBCommand.Read
                            ' IDs go through ToInt32(-1), so a value it cannot convert arrives in
                            ' the list as whatever that call yields instead of raising an error.
                            Result.Add((DBCommand.Reader("ID").ToString).ToInt32(-1))
                        End While
                    End If

                    Return Result
                Catch ex As Exception
                    ' A failure is logged and turned into an empty list, so a caller cannot tell a
                    ' database error from a protocol that has no orders.
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of Integer)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Builds the bands with an empty search filter and returns the main band's QrySelection,
        ''' which CountPhysicalProtocolItems runs as plain SQL; the child band is built but
        ''' discarded.
        ''' </summary>
        Public Shared Function GetPhysicalProtocolGeneratingSQLString(Inventory As DynamicInventory) As String
            Dim MainBand As Database.IxlezaGrid.IxlezaGridBand = Nothing
            Dim ChildBand As Database.IxlezaGrid.IxlezaGridBand = Nothing
            GetPhysicalProtocolGeneratingGridBands(Inventory, "", MainBand, ChildBand)
            Return MainBand.QrySelection
        End Function

        ''' <summary>
        ''' Fills MainBand and ChildBand for one inventory. SearchTextQry must be a SQL boolean
        ''' condition, or empty for no filter. It is ANDed into the product-group list for full
        ''' inventories and cycle counts. A Nothing value throws at Trim and ends up in the catch.
        ''' </summary>
        Public Shared Sub GetPhysicalProtocolGeneratingGridBands(Inventory As DynamicInventory, SearchTextQry As String, ByRef MainBand As Database.IxlezaGrid.IxlezaGridBand, ByRef ChildBand As Database.IxlezaGrid.IxlezaGridBand)
            Try
                ' Subquery of every order belonging to this inventory; it is reused for the
                ' counted sums, the location-order statistics, the child band and the group lists,
                ' so they all see the same set of orders.
                Dim OrderIDsQry As String = " SELECT ID FROM INVENTURA_Dynamic_Order with (nolock) WHERE InventoryID = " & Inventory.ID & " "
                ' Positions of this inventory's orders whose Status is OrderStatus.Verified; only
                ' the cycle-count group list uses it.
                Dim LocationsQry As String = " " & vbNewLine &
                                        "	SELECT		PositionID  " & vbNewLine &
                                        "	FROM		INVENTURA_Dynamic_Order			with (nolock) " & vbNewLine &
                                        "	WHERE		InventoryID = " & Inventory.ID & " " & vbNewLine &
                                        "			AND Status IN (" & OrderStatus.Verified & ") "

                ' Unit price expression pasted into several columns. A preset price wins. If there
                ' is none and the summed MJ_FIFO is zero, it falls back to the smallest positive
                ' Cena_Nakupni among the group's level-2 products (0 if none). Otherwise it is
                ' FIFO value per unit, e.g. FIFO_Hodnota_Summary 300 / MJ_FIFO_Summary 20 = 15.
                ' The zero test also keeps the division from dividing by zero.
                Dim preUnitPriceQry As String = " isnull(INVENTURA_Dynamic_Inventory_PresetItem.PresetUnitPrice, CASE WHEN isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0) = 0 THEN isnull(NC.MinNC, 0) ELSE isnull(SKLAD_Karty_Summary.FIFO_Hodnota_Summary, 0) / isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0) END) "
                Dim PositionsQry As String = Locations.Position.TablePositionsWithPattern()

                ' Decides which product groups appear in the main and child bands. The inventory
                ' type picks the source, and any InventoryType not listed keeps the empty string.
                Dim ProductGroupIDsQry As String = ""
                Select Case Inventory.InventoryType
                    Case InventoryType.FastInventory
                        ' Fast inventories get no product-group list.
                        ProductGroupIDsQry = ""
                    Case InventoryType.FullInventory
                        ' Full inventory: the UNION of groups counted in this inventory's orders,
                        ' parents of products with nonzero MJ_FIFO in the inventory's warehouse,
                        ' and preset groups. UNION drops duplicates. Groups preset with
                        ' PresetIsIgnored = 1 are removed. The LEFT JOIN on SKLAD_Produkty makes
                        ' its columns available to SearchTextQry.
                        ProductGroupIDsQry =
                            "
	SELECT		ProductGroupIDs.ID 
	FROM		(	SELECT		INVENTURA_Dynamic_Order_Item.ProductGroupID		ID 
					FROM		INVENTURA_Dynamic_Order_Item	with (nolock) 
					WHERE		INVENTURA_Dynamic_Order_Item.OrderID IN (" & OrderIDsQry & ") 
					UNION 
					SELECT		SKLAD_Produkty.ID_Parent						ID 
					FROM		SKLAD_Karty			WITH (NOLOCK) 
					LEFT JOIN	SKLAD_Produkty		WITH (NOLOCK)	ON	SKLAD_Produkty.ID = SKLAD_Karty.ID_Produkt 
					WHERE		SKLAD_Karty.MJ_FIFO <> 0 
							AND	SKLAD_Karty.ID_Sklad = " & Inventory.WarehouseID & " 
					UNION 
					SELECT		ProductGroupID 
					FROM		INVENTURA_Dynamic_Inventory_PresetItem		with (nolock) 
					WHERE		InventoryID = " & Inventory.ID & " 
				) ProductGroupIDs 
	LEFT JOIN	SKLAD_Produkty						WITH (NOLOCK) ON SKLAD_Produkty.ID = ProductGroupIDs.ID AND SKLAD_Produkty.ID_Level = 1  
	WHERE		ProductGroupIDs.ID NOT IN (	SELECT		ProductGroupID 
											FROM		INVENTURA_Dynamic_Inventory_PresetItem		with (nolock) 
											WHERE		InventoryID = " & Inventory.ID & " 
														AND	PresetIsIgnored = 1	)	
	" & If(SearchTextQry.Trim.Length > 0, " AND " & SearchTextQry, "") & " 
	 "
                    Case InventoryType.CycleCount
                        ' Cycle count: the same shape as the full inventory, but instead of every
                        ' stocked product it takes groups with non-deleted dynamic location
                        ' records on the positions of verified orders, so only the locations
                        ' actually counted are covered.
                        ProductGroupIDsQry =
                            "
	SELECT		ProductGroupIDs.ID 
	FROM		(	SELECT		INVENTURA_Dynamic_Order_Item.ProductGroupID		ID 
					FROM		INVENTURA_Dynamic_Order_Item	with (nolock) 
					WHERE		INVENTURA_Dynamic_Order_Item.OrderID IN (" & OrderIDsQry & ") 
					UNION 
					SELECT		SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina	ID 
					FROM		SKLAD_Karty_Umisteni_Dynamicke		WITH (NOLOCK) 
					WHERE		SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 
							AND	SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice IN (" & LocationsQry & ") 
					UNION 
					SELECT		ProductGroupID 
					FROM		INVENTURA_Dynamic_Inventory_PresetItem		with (nolock) 
					WHERE		InventoryID = " & Inventory.ID & " 
				) ProductGroupIDs 
	LEFT JOIN	SKLAD_Produkty						WITH (NOLOCK) ON SKLAD_Produkty.ID = ProductGroupIDs.ID AND SKLAD_Produkty.ID_Level = 1  
	WHERE		ProductGroupIDs.ID NOT IN (	SELECT		ProductGroupID 
											FROM		INVENTURA_Dynamic_Inventory_PresetItem		with (nolock) 
											WHERE		InventoryID = " & Inventory.ID & " 
														AND	PresetIsIgnored = 1	)	
	" & If(SearchTextQry.Trim.Length > 0, " AND " & SearchTextQry, "") & " 
	 "
                End Select

                ' One row per product group. QuantityBefore is the summed MJ_FIFO of its level-2
                ' products in the inventory's warehouse. QuantityAfter is everything counted in
                ' the inventory's orders. QuantityDifference is after minus before: stock 10 and 7
                ' counted give -3, and at a unit price of 15 TotalPriceDifference is -45.
                ' MultipleOrderQuantity becomes 1 when MinOrderMJ is null or not positive.
                Dim MainBandQry As String =
                    " 
	SELECT		SKLAD_Produkty.ID											ID, 
				isnull(SKLAD_Produkty.Kod_Zbozi, '')						ProductGroupCode, 
				isnull(SKLAD_Produkty.TecDoc_Kod, '')						ProductGroupTecDocCode, 
				isnull(SKLAD_Produkty.TecDoc_BrandID, '')					ProductGroupBrandID, 
				isnull(SKLAD_Produkty.TecDoc_BrandName, '')					ProductGroupBrandName, 
				isnull(SKLAD_CIS_Nazvy.Nazev, '')							ProductGroupName, 
				CASE WHEN INVENTURA_Dynamic_Inventory_PresetItem.PresetSupplierID IS NOT NULL THEN 1 ELSE 0 END						PresetSupplier,	
				isnull(Supplier.ID, -1)										SupplierID,	
				isnull(Supplier.JeDodavatel_Zkratka, '')					SupplierShortName,	
				isnull(Supplier.NazevFirmy, '')								SupplierName, 	
				CASE WHEN INVENTURA_Dynamic_Inventory_PresetItem.PresetUnitPrice IS NOT NULL THEN 1 ELSE 0 END						PresetUnitPrice,	
				" & preUnitPriceQry & "										UnitPrice, 
				CASE WHEN INVENTURA_Dynamic_Inventory_PresetItem.PresetNote IS NOT NULL THEN 1 ELSE 0 END 							PresetNote,	
				isnull(INVENTURA_Dynamic_Inventory_PresetItem.PresetNote, '')								Note,	
				CASE WHEN SKLAD_Produkty.MinOrderMJ <= 0 THEN 1 ELSE isnull(SKLAD_Produkty.MinOrderMJ, 1) END						MultipleOrderQuantity, 
				isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0)								QuantityBefore, 
				isnull(INVENTURA_Dynamic_SummaryItemAfterFirstPhase.QuantityChecked, 0)								QuantityAfterFirstPhase, 
				isnull(INVENTURA_Dynamic_SummaryItem.QuantityChecked, 0)								QuantityAfter, 
				isnull(INVENTURA_Dynamic_SummaryItem.QuantityChecked, 0) - isnull(INVENTURA_Dynamic_SummaryItemAfterFirstPhase.QuantityChecked, 0)			QuantityDifferenceFirstAndSecondPhase, 
				isnull(INVENTURA_Dynamic_SummaryItem.QuantityChecked, 0) - isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0)			QuantityDifference, 
				" & preUnitPriceQry & " * isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0)										TotalPriceBefore, 
				" & preUnitPriceQry & " * isnull(INVENTURA_Dynamic_SummaryItemAfterFirstPhase.QuantityChecked, 0)									TotalPriceAfterFirstPhase, 
				" & preUnitPriceQry & " * isnull(INVENTURA_Dynamic_SummaryItem.QuantityChecked, 0)									TotalPriceAfter, 
				" & preUnitPriceQry & " * (isnull(INVENTURA_Dynamic_SummaryItem.QuantityChecked, 0) - isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0))		TotalPriceDifference, 
				isnull(SKLAD_Karty_Summary.MJ_Rezervace_Summary, 0)											QuantityReserved, 
				isnull(LocationOrders.NumberOfRunningOrders, 0)												NumberOfRunningLocationOrders, 
				isnull(LocationOrders.NumberOfOrders, 0)													NumberOfLocationOrders, 
				CASE WHEN isnull(LocationOrders.NumberOfRunningOrders, 0) > 0 THEN isnull(AssignedUser.ID, '') ELSE -1 END			AssignedUserID, 
				CASE WHEN isnull(LocationOrders.NumberOfRunningOrders, 0) > 0 THEN isnull(AssignedUser.Uzivatel, '') ELSE '' END	AssignedUserName 
	FROM		SKLAD_Produkty							WITH (NOLOCK)  
	LEFT JOIN	INVENTURA_Dynamic_Inventory_PresetItem	with (nolock)	ON	INVENTURA_Dynamic_Inventory_PresetItem.ProductGroupID = SKLAD_Produkty.ID 
												AND INVENTURA_Dynamic_Inventory_PresetItem.InventoryID = " & Inventory.ID & " 
	LEFT JOIN	(	SELECT		INVENTURA_Dynamic_Order_Item.ProductGroupID, 
								Sum(INVENTURA_Dynamic_Order_Item.Quantity) QuantityChecked 
					FROM		INVENTURA_Dynamic_Order			WITH (NOLOCK) 
					LEFT JOIN	INVENTURA_Dynamic_Order_Item	WITH (NOLOCK) ON INVENTURA_Dynamic_Order_Item.OrderID = INVENTURA_Dynamic_Order.ID 
					WHERE		INVENTURA_Dynamic_Order.ID IN (" & OrderIDsQry & ")  
							AND	INVENTURA_Dynamic_Order_Item.InsertedDate < (SELECT isnull(FirstPhaseFinishedDate, GetDate()) FROM INVENTURA_Dynamic_Inventory with (nolock) WHERE ID = " & Inventory.ID & ") 
					GROUP BY	INVENTURA_Dynamic_Order_Item.ProductGroupID 
				) INVENTURA_Dynamic_SummaryItemAfterFirstPhase ON INVENTURA_Dynamic_SummaryItemAfterFirstPhase.ProductGroupID = SKLAD_Produkty.ID 
	LEFT JOIN	(	SELECT		INVENTURA_Dynamic_Order_Item.ProductGroupID, 
								Sum(INVENTURA_Dynamic_Order_Item.Quantity) QuantityChecked 
					FROM		INVENTURA_Dynamic_Order			WITH (NOLOCK) 
					LEFT JOIN	INVENTURA_Dynamic_Order_Item	WITH (NOLOCK) ON INVENTURA_Dynamic_Order_Item.OrderID = INVENTURA_Dynamic_Order.ID 
					WHERE		INVENTURA_Dynamic_Order.ID IN (" & OrderIDsQry & ")
					GROUP BY	INVENTURA_Dynamic_Order_Item.ProductGroupID 
				) INVENTURA_Dynamic_SummaryItem ON INVENTURA_Dynamic_SummaryItem.ProductGroupID = SKLAD_Produkty.ID 
	LEFT JOIN	(	SELECT		SKLAD_Produkty.ID_Parent, 
								SKLAD_Karty.ID_Sklad, 
								Sum(isnull(SKLAD_Karty.MJ_FIFO, 0))			MJ_FIFO_Summary, 
								Sum(isnull(SKLAD_Karty.FIFO_Hodnota, 0))	FIFO_Hodnota_Summary, 
								Sum(isnull(SKLAD_Karty.MJ_Rezervace, 0))	MJ_Rezervace_Summary 
					FROM		SKLAD_Produkty		WITH (NOLOCK) 
					LEFT JOIN	SKLAD_Karty			WITH (NOLOCK) ON SKLAD_Karty.ID_Produkt = SKLAD_Produkty.ID 
					WHERE		SKLAD_Produkty.ID_Level = 2 
					GROUP BY	SKLAD_Produkty.ID_Parent, 
								SKLAD_Karty.ID_Sklad 
				) SKLAD_Karty_Summary ON SKLAD_Karty_Summary.ID_Parent = SKLAD_Produkty.ID 
										 AND SKLAD_Karty_Summary.ID_Sklad = " & Inventory.WarehouseID & " 
	LEFT JOIN	(	SELECT		SKLAD_Produkty.ID_Parent			ProductGroupID, 
								Min(SKLAD_Produkty.Cena_Nakupni)	minNC, 
								Avg(SKLAD_Produkty.Cena_Nakupni)	avgNC, 
								Max(SKLAD_Produkty.Cena_Nakupni)	maxNC 
					FROM		SKLAD_Produkty		with (nolock) 
					WHERE		SKLAD_Produkty.Cena_Nakupni > 0 and ID_level = 2 
					GROUP BY	ID_Parent 
				) NC ON NC.ProductGroupID = SKLAD_Produkty.ID 
	LEFT JOIN	SKLAD_CIS_Nazvy						WITH (NOLOCK) ON SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev 
	LEFT JOIN	SYSTEM_Kontakty			Supplier		WITH (NOLOCK)	ON	Supplier.ID = isnull(INVENTURA_Dynamic_Inventory_PresetItem.PresetSupplierID, " & Ixleza.ERP.Config.Configuration(Of Config.Global.Products.General).O.IDDodavatelPrimarni & ") 
												AND isnull(INVENTURA_Dynamic_SummaryItem.QuantityChecked, 0) - isnull(SKLAD_Karty_Summary.MJ_FIFO_Summary, 0) > 0 
	LEFT JOIN	(	SELECT		SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina														ProductGroupID, 
								SUM(CASE WHEN INVENTURA_Dynamic_LocationOrder.FinishedDate is null THEN 1 ELSE 0 END)	NumberOfRunningOrders, 
								COUNT(INVENTURA_Dynamic_LocationOrder.ID)													NumberOfOrders, 
								Max(INVENTURA_Dynamic_LocationOrder.ID)														LastOrderID 
					FROM		INVENTURA_Dynamic_LocationOrder		with (nolock) 
					LEFT JOIN	SKLAD_Karty_Umisteni_Dynamicke		with (nolock)	ON	SKLAD_Karty_Umisteni_Dynamicke.ID = INVENTURA_Dynamic_LocationOrder.LocationID 
					WHERE		INVENTURA_Dynamic_LocationOrder.OrderID IN (" & OrderIDsQry & ") 
					GROUP BY	SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina 
					) LocationOrders ON LocationOrders.ProductGroupID = SKLAD_Produkty.ID  
	LEFT JOIN	INVENTURA_Dynamic_LocationOrder		LastLocationOrder	WITH (NOLOCK)	ON	LastLocationOrder.ID = LocationOrders.LastOrderID 
	LEFT JOIN	Std_Uzivatele						AssignedUser		WITH (NOLOCK)	ON	AssignedUser.ID = LastLocationOrder.AssignedUserID "

                ' The filtered query keeps only rows whose ID is in the chosen group list. The
                ' unfiltered query and an ordering by product code, then ID, are passed alongside
                ' it.
                Dim MainBandWhereQry = MainBandQry & " WHERE SKLAD_Produkty.ID IN ( " & ProductGroupIDsQry & " ) "
                MainBand = New Database.IxlezaGrid.IxlezaGridBand(MainBandWhereQry, MainBandQry, "isnull(SKLAD_Produkty.Kod_Zbozi, ''), ID")

                ' One row per location order of this inventory. It carries creator, assignee,
                ' timing, terminal, status text and the position string from PositionsQry.
                ' ProductGroupID is the value the child rows share with the main band's ID column.
                Dim ChildBandQry As String =
                    " 
	SELECT		INVENTURA_Dynamic_LocationOrder.ID																ID, 
				SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina														ProductGroupID, 
				INVENTURA_Dynamic_LocationOrder.CreatedDate														CreatedDate, 
				INVENTURA_Dynamic_LocationOrder.CreatedUserID													CreatedUserID, 
				isnull(CreatedUser.Uzivatel, '')																CreatedUserName, 
				INVENTURA_Dynamic_LocationOrder.AssignedUserID													AssignedUserID, 
				isnull(AssignedUser.Uzivatel, '')																AssignedUserName, 
				INVENTURA_Dynamic_LocationOrder.StartedDate														StartedDate, 
				INVENTURA_Dynamic_LocationOrder.StartedTerminalSN												TerminalSN, 
				INVENTURA_Dynamic_LocationOrder.FinishedDate													FinishedDate, 
				INVENTURA_Dynamic_LocationOrder.Status															StatusID, 
" & SQLAppendEnum(Of OrderStatus)(vbTab & vbTab & vbTab & vbTab, "INVENTURA_Dynamic_LocationOrder.Status", "") & " 		StatusText, 
				Positions.Position																				Position 
	FROM		INVENTURA_Dynamic_LocationOrder		with (nolock) 
	LEFT JOIN	SKLAD_Karty_Umisteni_Dynamicke		with (nolock)	ON	SKLAD_Karty_Umisteni_Dynamicke.ID = INVENTURA_Dynamic_LocationOrder.LocationID 
	LEFT JOIN	(" & PositionsQry & ") Positions ON Positions.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
	LEFT JOIN	std_Uzivatele		CreatedUser		WITH (NOLOCK) ON CreatedUser.ID = INVENTURA_Dynamic_LocationOrder.CreatedUserID 
	LEFT JOIN	std_Uzivatele		AssignedUser	WITH (NOLOCK) ON AssignedUser.ID = INVENTURA_Dynamic_LocationOrder.AssignedUserID 
	WHERE		INVENTURA_Dynamic_LocationOrder.OrderID IN (" & OrderIDsQry & ") "
                ' The child query is wrapped as derived table DTBL because its ProductGroupID
                ' alias cannot be referenced in the WHERE of the same SELECT; it is then limited
                ' to the same group list as the main band.
                Dim ChildBandWhereQry = " SELECT * FROM (" & ChildBandQry & ") DTBL WHERE ProductGroupID IN ( " & ProductGroupIDsQry & " ) "
                ' Passes "LocationOrders" as the band name, with the filtered and unfiltered
                ' queries, newest orders first, and ProductGroupID as the last argument.
                ChildBand = New Database.IxlezaGrid.IxlezaGridBand("LocationOrders", ChildBandWhereQry, ChildBandQry, "ID DESC", "ProductGroupID")

            Catch ex As Exception
                ' On an exception the ByRef bands keep whatever values they had at that point, and
                ' only the log records the failure.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Runs the main band query and returns one PhysicalProtocolItem per product group whose
        ''' counted quantity differs from stock. The SortedList is keyed and ordered by product
        ''' group ID.
        ''' </summary>
        Public Shared Function CountPhysicalProtocolItems(Inventory As DynamicInventory) As SortedList(Of Integer, PhysicalProtocolItem)
            Using DBCommand As New SQLCommand
                Try
                    ' Builds the full protocol SQL with no search filter, so every group the
                    ' inventory selects is considered.
                    Dim SqlQry As String = GetPhysicalProtocolGeneratingSQLString(Inventory)

                    DBCommand.CommandTimeout = 1800
                    DBCommand.CommandText = SqlQry
                    Dim result As New SortedList(Of Integer, PhysicalProtocolItem)
                    While DBCommand.Read
                        Dim ProductGroupID As Integer = DBCommand.Reader("ID").ToString.ToInt32(-1)
                        ' Rows with an ID that is not positive after ToInt32(-1) are skipped
                        ' entirely.
                        If ProductGroupID > 0 Then
                            ' Groups with zero difference need no correction and are left out. If
                            ' a group ID comes back on more than one row, only the first row is
                            ' kept. Because And does not short-circuit, the difference column is
                            ' read even for duplicates.
                            If result.IndexOfKey(ProductGroupID) < 0 And DBCommand.Reader("QuantityDifference").ToString.ToDouble <> 0 Then
                                Dim newItem As New PhysicalProtocolItem
                                newItem.ProductGroupID = ProductGroupID
                                newItem.ProductGroupCode = DBCommand.Reader("ProductGroupCode").ToString.Trim
                                newItem.ProductGroupTecDocCode = DBCommand.Reader("ProductGroupTecDocCode").ToString.Trim
                                ' The brand ID goes through ToInt32 and back to text, so the
                                ' stored string is always an integer's text even when the column
                                ' holds something else.
                                newItem.ProductGroupBrandID = CStr(DBCommand.Reader("ProductGroupBrandID").ToString.ToInt32(-1))
                                newItem.ProductGroupBrandName = DBCommand.Reader("ProductGroupBrandName").ToString.Trim
                                newItem.ProductGroupName = DBCommand.Reader("ProductGroupName").ToString.Trim
                                ' A supplier is kept only for a surplus (positive difference).
                                ' This matches the SQL, whose Supplier join only matches in that
                                ' case and otherwise yields -1.
                                newItem.SupplierID = If(DBCommand.Reader("QuantityDifference").ToString.ToDouble > 0, DBCommand.Reader("SupplierID").ToString.ToInt32(-1), -1)
                                newItem.MultipleOrderQuantity = CDec(DBCommand.Reader("MultipleOrderQuantity").ToString.ToDouble)
                                newItem.QuantityInStock = CDec(DBCommand.Reader("QuantityBefore").ToString.ToDouble)
                                newItem.QuantityChecked = CDec(DBCommand.Reader("QuantityAfter").ToString.ToDouble)
                                newItem.QuantityDifference = CDec(DBCommand.Reader("QuantityDifference").ToString.ToDouble)
                                newItem.UnitPrice = CDec(DBCommand.Reader("UnitPrice").ToString.ToDouble)
                                ' TotalPrice is recomputed in Decimal from the converted unit
                                ' price and difference instead of read from the query's
                                ' TotalPriceDifference. For example, 12.5 × -3 gives -37.5.
                                newItem.TotalPrice = newItem.UnitPrice * newItem.QuantityDifference
                                result.Add(ProductGroupID, newItem)
                            End If
                        End If
                    End While
                    Return result
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' Any failure, including a broken query from the band builder, is logged and
                    ' yields an empty list, which reads the same as "no differences found".
                    Return New SortedList(Of Integer, PhysicalProtocolItem)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Loads the stored items of an already saved protocol, with product, name and supplier
        ''' details joined in, in database order.
        ''' </summary>
        Public Shared Function LoadPhysicalProtocolItems(ProtocolID As Integer) As List(Of PhysicalProtocolItem)
            Using DBCommand As New SQLCommand
                Try
                    ' Non-positive IDs return an empty list without touching the database.
                    If ProtocolID <= 0 Then Return New List(Of PhysicalProtocolItem)

                    Dim result As New List(Of PhysicalProtocolItem)
                    ' One item object is filled per row and replaced right after being added, so
                    ' every list entry is a separate instance.
                    Dim newProtocolItem As New PhysicalProtocolItem
                    Dim PositionsQry As String = Locations.Position.TablePositionsWithPattern()
                    ' TotalPrice is computed in SQL as stored UnitPrice × QuantityDifference. The
                    ' product join requires ID_Level = 1, so an item pointing at any other level
                    ' gets empty code, brand and name fields, because DBNull converts to an empty
                    ' string.
                    DBCommand.CommandText = " " & vbNewLine &
                                            "	SELECT		INVENTURA_Dynamic_Protocol_Item.ID												ID, " & vbNewLine &
                                            "				INVENTURA_Dynamic_Protocol_Item.ProtocolID										ProtocolID, " & vbNewLine &
                                            "				INVENTURA_Dynamic_Protocol_Item.ProductGroupID									ProductGroupID, " & vbNewLine &
                                            "				SKLAD_Produkty.TecDoc_Kod														ProductGroupTecDocCode, " & vbNewLine &
                                            "				SKLAD_Produkty.TecDoc_BrandID													ProductGroupBrandID, " & vbNewLine &
                                            "				SKLAD_Produkty.Kod_Zbozi														ProductGroupCode, " & vbNewLine &
                                            "				SKLAD_Produkty.TecDoc_BrandName													ProductGroupBrandName, " & vbNewLine &
                                            "				SKLAD_CIS_Nazvy.Nazev															ProductGroupName, " & vbNewLine &
                                            "				INVENTURA_Dynamic_Protocol_Item.SupplierID										SupplierID, " & vbNewLine &
                                            "				SYSTEM_Kontakty.NazevFirmy														SupplierName, " & vbNewLine &
                                            "				SYSTEM_Kontakty.JeDodavatel_Zkratka												SupplierNameShort, " & vbNewLine &
                                            "				INVENTURA_Dynamic_Protocol_Item.UnitPrice										UnitPrice, " & vbNewLine &
                                            "				INVENTURA_Dynamic_Protocol_Item.UnitPrice * INVENTURA_Dynamic_Protocol_Item.QuantityDifference		TotalPrice, " & vbNewLine &
                                            "				INVENTURA_Dynamic_Protocol_Item.QuantityBefore									QuantityBefore, " & vbNewLine &
                                            "				INVENTURA_Dynamic_Protocol_Item.QuantityAfter									QuantityAfter, " & vbNewLine &
                                            "				INVENTURA_Dynamic_Protocol_Item.QuantityDifference								QuantityDifference " & vbNewLine &
                                            "	FROM		INVENTURA_Dynamic_Protocol_Item		with (nolock) " & vbNewLine &
                                            "	LEFT JOIN	SKLAD_Produkty						WITH (NOLOCK) ON SKLAD_Produkty.ID = INVENTURA_Dynamic_Protocol_Item.ProductGroupID AND SKLAD_Produkty.ID_Level = 1 " & vbNewLine &
                                            "	LEFT JOIN	SKLAD_CIS_Nazvy						WITH (NOLOCK) ON SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev " & vbNewLine &
                                            "	LEFT JOIN	SYSTEM_Kontakty						WITH (NOLOCK) ON SYSTEM_Kontakty.ID = INVENTURA_Dynamic_Protocol_Item.SupplierID " & vbNewLine &
                                            "	WHERE		INVENTURA_Dynamic_Protocol_Item.ProtocolID = " & ProtocolID & " " & vbNewLine &
                                            "	 "

                    While DBCommand.Read
                        newProtocolItem.ID = DBCommand.Reader("ID").ToString.ToInt32(-1)
                        newProtocolItem.ProductGroupID = DBCommand.Reader("ProductGroupID").ToString.ToInt32(-1)
                        newProtocolItem.ProductGroupCode = DBCommand.Reader("ProductGroupCode").ToString.Trim
                        newProtocolItem.ProductGroupTecDocCode = DBCommand.Reader("ProductGroupTecDocCode").ToString.Trim
                        ' Brand ID is normalised to an integer's text the same way as in
                        ' CountPhysicalProtocolItems.
                        newProtocolItem.ProductGroupBrandID = CStr(DBCommand.Reader("ProductGroupBrandID").ToString.ToInt32(-1))
                        newProtocolItem.ProductGroupBrandName = DBCommand.Reader("ProductGroupBrandName").ToString.Trim
                        newProtocolItem.ProductGroupName = DBCommand.Reader("ProductGroupName").ToString.Trim
                        ' Items saved without a supplier, or with one that no longer resolves,
                        ' still carry the stored SupplierID, while the name fields come back
                        ' empty.
                        newProtocolItem.SupplierID = DBCommand.Reader("SupplierID").ToString.ToInt32(-1)
                        newProtocolItem.SupplierName = DBCommand.Reader("SupplierName").ToString.Trim
                        newProtocolItem.SupplierNameShort = DBCommand.Reader("SupplierNameShort").ToString.Trim
                        newProtocolItem.UnitPrice = CDec(DBCommand.Reader("UnitPrice").ToString.ToDouble)
                        newProtocolItem.TotalPrice = CDec(DBCommand.Reader("TotalPrice").ToString.ToDouble)
                        newProtocolItem.QuantityInStock = CDec(DBCommand.Reader("QuantityBefore").ToString.ToDouble)
                        newProtocolItem.QuantityChecked = CDec(DBCommand.Reader("QuantityAfter").ToString.ToDouble)
                        newProtocolItem.QuantityDifference = CDec(DBCommand.Reader("QuantityDifference").ToString.ToDouble)
                        result.Add(newProtocolItem)
                        ' Without this fresh instance, every entry in the list would reference the
                        ' same object and show only the last row's values.
                        newProtocolItem = New PhysicalProtocolItem
                    End While

                    Return result
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    ' Errors are logged and collapse to an empty list, indistinguishable from a
                    ' protocol that has no items.
                    Return New List(Of PhysicalProtocolItem)
                End Try
            End Using
        End Function

    End Class
End Namespace
