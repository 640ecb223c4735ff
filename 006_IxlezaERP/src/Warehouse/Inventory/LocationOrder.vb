' Reopens inventory checks on dynamic stock locations. The public re-check methods ask
' GetCheckedQuantitiesOnLocations for one row per location of a product group. They may offset
' each location's counted total with a negative position order item. They then call
' CreateLocationOrder to close open ToCheck location orders and add a new one assigned to the
' given user. GetCheckedQuantitiesOnLocations also creates a position order, marked Checked, for
' any position that has none in the inventory. Failures are logged and swallowed at every level,
' so callers get no error signal.
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Inventory
    Public Class LocationOrder
		''' <summary>
		''' Processes groups one after another; since ReCheckProductGroup logs its own errors, a
		''' failing group does not stop the later ones.
		''' </summary>
		Shared Sub ReCheckProductGroups(Inventory As DynamicInventory, ProductGroupIDs As List(Of Integer), AssignedUserID As Integer, OnlyNotCheckedLocations As Boolean)
			For Each ProductGroupID In ProductGroupIDs
				ReCheckProductGroup(Inventory, ProductGroupID, AssignedUserID, OnlyNotCheckedLocations)
			Next
		End Sub
		Shared Sub ReCheckProductGroup(Inventory As DynamicInventory, ProductGroupID As Integer, AssignedUserID As Integer, OnlyNotCheckedLocations As Boolean)
			Try

				' -1 as PositionID drops the position filter, so every position of the group in
				' the warehouse is returned.
				Dim Quantities = GetCheckedQuantitiesOnLocations(Inventory, ProductGroupID, -1)
				For Each Info In Quantities.Values
					If OnlyNotCheckedLocations Then
						' In this mode checked locations are skipped, and the counted quantities
						' of the rest are kept as they are; only a new location order is created.
						If Info.IsChecked Then Continue For
					Else
						If Info.Quantity <> 0 Then
							' Booking the negated sum brings the location's total over all orders
							' of this inventory back to zero, e.g. a counted 7 gets an item of -7,
							' so the recount starts from nothing.
							Dim PreviousOrderID = PositionOrderItem.InsertPositionOrderItem(Info.InventoryOrderID, Inventory.WarehouseID, Info.PositionID, ProductGroupID, -1 * Info.Quantity)
						End If
					End If

					' True closes any ToCheck location order still open for this order and
					' location before the new one is added.
					CreateLocationOrder(Info.InventoryOrderID, Info.LocationID, AssignedUserID, True)
				Next




			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub
		Shared Sub ReCheckLocation(Inventory As DynamicInventory, ProductGroupID As Integer, PositionID As Integer, AssignedUserID As Integer)
			Try

				' Same as ReCheckProductGroup without the checked filter, but limited to one
				' position when PositionID is above zero.
				Dim Quantities = GetCheckedQuantitiesOnLocations(Inventory, ProductGroupID, PositionID)
				For Each Info In Quantities.Values

					If Info.Quantity <> 0 Then
						Dim PreviousOrderID = PositionOrderItem.InsertPositionOrderItem(Info.InventoryOrderID, Inventory.WarehouseID, Info.PositionID, ProductGroupID, -1 * Info.Quantity)
					End If


					CreateLocationOrder(Info.InventoryOrderID, Info.LocationID, AssignedUserID, True)
				Next

			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Returns the rows keyed by LocationID, so callers walk them in ascending LocationID order
		''' rather than in the SQL order.
		''' </summary>
		Private Shared Function GetCheckedQuantitiesOnLocations(Inventory As DynamicInventory, ProductGroupID As Integer, PositionID As Integer) As SortedList(Of Integer, LocationOrderCreateInfo)
			Using CMD As New SQLClient.SQLCommand
				Try

					Dim Result As New SortedList(Of Integer, LocationOrderCreateInfo)

					' Quantity is the sum of items for the location over all orders of this
					' inventory. Deleted locations still count while their DateUpdated is within
					' the configured tolerance in days. The ORDER BY puts empty locations on the
					' temporary position last.
					CMD.CommandText = " 
	SELECT 		isnull(INVENTURA_Dynamic_Order.ID, -1)										InventoryOrderID, 
				SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice									PositionID, 
				SKLAD_Karty_Umisteni_Dynamicke.ID											LocationID, 
				CASE WHEN INVENTURA_Dynamic_Order.Status = " & OrderStatus.Checked & " THEN 1 ELSE 0 END	IsChecked, 
				isnull(INVENTURA_Dynamic_Order_ItemGrouped.Quantity, 0)						Quantity 
	FROM		SKLAD_Karty_Umisteni_Dynamicke		with (nolock) 
	LEFT JOIN	INVENTURA_Dynamic_Order				with (nolock)	ON	INVENTURA_Dynamic_Order.InventoryID = " & Inventory.ID & " 
																				AND	INVENTURA_Dynamic_Order.PositionID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
	LEFT JOIN	(	SELECT		INVENTURA_Dynamic_Order_Item.LocationID				LocationID, 
								SUM(INVENTURA_Dynamic_Order_Item.Quantity)			Quantity	
					FROM		INVENTURA_Dynamic_Order_Item		with (nolock) 
					WHERE		INVENTURA_Dynamic_Order_Item.OrderID IN ( SELECT ID FROM INVENTURA_Dynamic_Order with (nolock) WHERE InventoryID = " & Inventory.ID & ") 
					GROUP BY	INVENTURA_Dynamic_Order_Item.LocationID  
				) INVENTURA_Dynamic_Order_ItemGrouped ON INVENTURA_Dynamic_Order_ItemGrouped.LocationID = SKLAD_Karty_Umisteni_Dynamicke.ID 
	WHERE		SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & Inventory.WarehouseID & " 
			" & If(PositionID > 0, "AND SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice = " & PositionID & " ", "") & " 
			AND SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina = " & ProductGroupID & " 
			AND (	(isnull(SKLAD_Karty_Umisteni_Dynamicke.IsDeleted, 0) = 0) 
				OR	(	isnull(SKLAD_Karty_Umisteni_Dynamicke.IsDeleted, 0) = 1 
					AND ABS(DATEDIFF(day, GETDATE(), isnull(SKLAD_Karty_Umisteni_Dynamicke.DateUpdated, GETDATE()))) < " & Config.Configuration(Of Config.[Global].Products.General).O().ArchivedLocationsToleranceInDays & "
					)
				)
	ORDER BY	CASE WHEN (SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice <> " & Inventory.TemporaryPositionID & " OR isnull(INVENTURA_Dynamic_Order_ItemGrouped.Quantity, 0) > 0) THEN 0 ELSE 1 END "

					While CMD.Read
						' Because of that ordering, the first empty temporary-position row means
						' all further rows are too. Such rows are kept only when nothing was read
						' before, and then only one: e.g. with just two empty temporary locations,
						' the first is added (Count 0) and the second ends the loop (Count 1).
						If CMD.Reader("PositionID").ToString.ToInt32(-1) = Inventory.TemporaryPositionID And CMD.Reader("Quantity").ToString.ToDouble() <= 0 And Result.Count > 0 Then Exit While
						Dim NewToAdd As New LocationOrderCreateInfo With {
								.PositionID = CMD.Reader("PositionID").ToString.ToInt32(-1),
								.LocationID = CMD.Reader("LocationID").ToString.ToInt32(-1),
								.IsChecked = CMD.Reader("IsChecked").ToString.ToBoolean(),
								.Quantity = CMD.Reader("Quantity").ToString.ToDouble()
								}

						If CMD.Reader("InventoryOrderID").ToString.ToInt32(-1) > 0 Then
							NewToAdd.InventoryOrderID = CMD.Reader("InventoryOrderID").ToString.ToInt32(-1)
						Else
							' A position with no order in this inventory gets one created by the
							' current user and set to Checked at once.
							NewToAdd.InventoryOrderID = PositionOrder.CreateOrder(Inventory.ID, NewToAdd.PositionID, Session.Info.User.ID)
							PositionOrder.SetOrderStatus(New List(Of Integer)(New Integer() {NewToAdd.InventoryOrderID}), OrderStatus.Checked, False)
						End If
						' Add throws on a LocationID already present; the catch below then returns
						' an empty list instead of the partial one.
						Result.Add(NewToAdd.LocationID, NewToAdd)
					End While

					Return Result
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return New SortedList(Of Integer, LocationOrderCreateInfo)
				End Try
			End Using
		End Function

		''' <summary>
		''' When EndPreviousOrdersOnLocation is set, open ToCheck orders on the location are
		''' finished with the current time and machine name, keeping any start time or terminal
		''' already recorded; both updates run as one batch.
		''' </summary>
		Shared Sub CreateLocationOrder(InventoryOrderID As Integer, LocationID As Integer, AssignedUserID As Integer, EndPreviousOrdersOnLocation As Boolean)
			Using CMD As New SQLClient.SQLCommand()
				Try
					' The row is added first and filled by the second UPDATE. The close of ToCheck
					' orders runs earlier in the same batch, before this row is given OrderID,
					' LocationID and ToCheck status, so it never closes the new order.
					Dim NewLocationOrderID = CInt(Database.Table.AddRow("INVENTURA_Dynamic_LocationOrder"))
					If EndPreviousOrdersOnLocation Then
						CMD.CommandText = " 
	UPDATE		INVENTURA_Dynamic_LocationOrder 
	SET			StartedDate = isnull(StartedDate, GETDATE()), 
				StartedTerminalSN = CASE WHEN isnull(StartedTerminalSN, '') <> '' THEN StartedTerminalSN ELSE '" & Session.Info.Machine.MachineName & "' END, 
				FinishedDate = isnull(FinishedDate, GETDATE()), 
				Status = " & OrderStatus.Checked & " 
	WHERE		OrderID = " & InventoryOrderID & " 
			AND	LocationID = " & LocationID & " 
			AND	Status = " & OrderStatus.ToCheck & " "
					End If
					CMD.CommandText &= " 
	UPDATE		INVENTURA_Dynamic_LocationOrder 
	SET			OrderID = " & InventoryOrderID & ", 
				LocationID = " & LocationID & ", 
				CreatedDate = GETDATE(), 
				CreatedUserID = " & Session.Info.User.ID & ", 
				AssignedUserID = " & AssignedUserID & ", 
				Status = " & OrderStatus.ToCheck & " 
	WHERE		ID = " & NewLocationOrderID & " "

					CMD.ExecuteNonQuery(5)

				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Sub

	End Class
	Public Class LocationOrderCreateInfo
		''' <summary>
		''' -1 marks an ID not yet set; GetCheckedQuantitiesOnLocations assigns InventoryOrderID
		''' from the query or from a newly created order.
		''' </summary>
		Property InventoryOrderID As Integer = -1
		Property PositionID As Integer = -1
		Property LocationID As Integer = -1
		Property Quantity As Double = 0
		Property IsChecked As Boolean = False
	End Class
End Namespace
