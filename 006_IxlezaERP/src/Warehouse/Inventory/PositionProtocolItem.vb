' Builds, reads, applies and deletes per-location inventory protocol rows for dynamic warehouse
' locations. CountPositionProtocolItems merges counted quantities from inventory order items with
' the stock booked on dynamic locations, keyed by location ID, so each entry carries a checked
' quantity, an in-position quantity and their difference. LoadPositionProtocolItems reads stored
' protocol rows back with their before, after and difference values. ApplyPositionProtocolItem
' pushes a non-zero difference onto the location's stock and records it as applied, while
' InsertItem and DeleteItems write and remove protocol rows. Every method catches and logs
' exceptions; the two functions then return an empty collection instead of throwing.
Imports Ixleza.ElvaLia.TypeExtensions
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors

Namespace Warehouse.Inventory

	''' <summary>
	''' One protocol line: a dynamic location with its position and product group, and how far the
	''' counted quantity departs from the booked one.
	''' </summary>
	Public Class PositionProtocolItem

#Region "Properties"

		''' <summary>
		''' Stays -1 unless the item comes from LoadPositionProtocolItems, the only place that reads
		''' a protocol row ID.
		''' </summary>
		Public Property ID As Integer = -1
		''' <summary>
		''' Used as the key of the sorted list in CountPositionProtocolItems, so that method yields
		''' at most one item per location.
		''' </summary>
		Public Property LocationID As Integer = -1
        Public Property PositionID As Integer = -1
        Public Property PositionText As String = ""

        Public Property ProductGroupID As Integer = -1
        Public Property ProductGroupCode As String = ""
        Public Property ProductGroupBrandName As String = ""
        Public Property ProductGroupName As String = ""

        ''' <summary>
        ''' Defaults to 1, matching the isnull fallback the queries apply when the product has no
        ''' value.
        ''' </summary>
        Public Property MultipleOrderQuantity As Decimal = 1.0

        ''' <summary>
        ''' Booked stock on the location, or QuantityBefore when loaded from a stored protocol.
        ''' </summary>
        Public Property QuantityInPosition As Decimal = 0.0
        ''' <summary>
        ''' Counted quantity, or QuantityAfter when loaded from a stored protocol.
        ''' </summary>
        Public Property QuantityChecked As Decimal = 0.0
        ''' <summary>
        ''' Kept as QuantityChecked minus QuantityInPosition while counting, so a positive value
        ''' means more was found than booked; when loaded it is taken as stored, not recomputed.
        ''' </summary>
        Public Property QuantityDifference As Decimal = 0.0


        '----------------------------------------------------------------------------

        Public Property ItemIDs As New List(Of Integer)

#End Region

#Region "Load"

		''' <summary>
		''' Runs two reads on the same command. The first adds up counted quantities per location,
		''' and the second adds booked stock for the positions in scope. The merged result is keyed
		''' by location ID, so a location counted but not booked, booked but not counted, or both
		''' ends up as exactly one entry.
		''' </summary>
		Public Shared Function CountPositionProtocolItems(InventoryID As Integer, WarehouseID As Integer) As SortedList(Of Integer, PositionProtocolItem)
			Using sqlCmd As New SQLCommand
				Try
                    ' The positions subquery is built once and spliced into both queries to
                    ' resolve PositionText.
                    Dim tablePositions As String = Position.TablePositionsWithPattern()
                    ' Because order items are LEFT JOINed, an order with no items still yields a
                    ' row whose item columns are null; the ID check further down drops such rows.
                    Dim query As String = " 
	SELECT		INVENTURA_Dynamic_Order_Item.ID										ItemID, 
				INVENTURA_Dynamic_Order_Item.LocationID								LocationID, 
				INVENTURA_Dynamic_Order.PositionID									PositionID, 
				Positions.Position													PositionText, 
				INVENTURA_Dynamic_Order_Item.ProductGroupID							ProductGroupID, 
				isnull(SKLAD_Produkty.Kod_Zbozi, '')								ProductGroupCode, 
				isnull(SKLAD_Produkty.TecDoc_BrandName, '')							ProductGroupBrandName, 
				isnull(SKLAD_CIS_Nazvy.Nazev, '')									ProductGroupName, 
				isnull(SKLAD_Produkty.MinOrderMJ, 1)								MultipleOrderQuantity, 
				INVENTURA_Dynamic_Order_Item.Quantity								Quantity 
	FROM		INVENTURA_Dynamic_Order			WITH (NOLOCK) 
	LEFT JOIN	INVENTURA_Dynamic_Order_Item	WITH (NOLOCK) ON INVENTURA_Dynamic_Order_Item.OrderID = INVENTURA_Dynamic_Order.ID 
	LEFT JOIN	SKLAD_Produkty					WITH (NOLOCK) ON SKLAD_Produkty.ID = INVENTURA_Dynamic_Order_Item.ProductGroupID AND SKLAD_Produkty.ID_Level = 1 
	LEFT JOIN	SKLAD_CIS_Nazvy					WITH (NOLOCK) ON SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev 
	LEFT JOIN	(" & tablePositions & ") Positions ON Positions.ID = INVENTURA_Dynamic_Order.PositionID 
	WHERE		INVENTURA_Dynamic_Order.ID IN (" & DynamicInventory.GetSQLSelectInventoryOrderIDsAll(InventoryID) & ") 
	 
 "

                    sqlCmd.CommandTimeout = 1800
                    sqlCmd.CommandText = query

                    Dim countPPI As New SortedList(Of Integer, PositionProtocolItem)

                    Dim itemID As Integer
                    Dim productGroupID As Integer
                    Dim locationID As Integer
                    Dim newPPI As PositionProtocolItem

                    While sqlCmd.Read
                        ' IDs that do not convert come out as -1, which the positive-ID check
                        ' below filters out.
                        itemID = sqlCmd.Reader("ItemID").ToString.ToInt32(-1)
                        productGroupID = sqlCmd.Reader("ProductGroupID").ToString.ToInt32(-1)
                        locationID = sqlCmd.Reader("LocationID").ToString.ToInt32(-1)

                        ' Rows missing a product group or location are skipped, so they contribute
                        ' neither quantity nor an item ID.
                        If productGroupID > 0 And locationID > 0 Then
                            ' The first row for a location fixes its position and product data;
                            ' later rows for that location only add quantity. Example: two order
                            ' items of 3 and 2 on location 7 give QuantityChecked 5,
                            ' QuantityInPosition 0, QuantityDifference 5 and two ItemIDs.
                            If countPPI.ContainsKey(locationID) = False Then
                                newPPI = New PositionProtocolItem

								newPPI.LocationID = locationID
                                newPPI.PositionID = sqlCmd.Reader("PositionID").ToString.ToInt32(-1)
                                newPPI.PositionText = sqlCmd.Reader("PositionText").ToString.Trim

                                newPPI.ProductGroupID = productGroupID
                                newPPI.ProductGroupCode = sqlCmd.Reader("ProductGroupCode").ToString.Trim
                                newPPI.ProductGroupBrandName = sqlCmd.Reader("ProductGroupBrandName").ToString.Trim
                                newPPI.ProductGroupName = sqlCmd.Reader("ProductGroupName").ToString.Trim

                                newPPI.MultipleOrderQuantity = sqlCmd.Reader("MultipleOrderQuantity").ToString.ToDouble

                                ' Left at zero here because the second query supplies booked stock
                                ' for the same location.
                                newPPI.QuantityInPosition = 0
                                newPPI.QuantityChecked = sqlCmd.Reader("Quantity").ToString.ToDouble
                                newPPI.QuantityDifference = newPPI.QuantityChecked - newPPI.QuantityInPosition

                                ' Records which order items fed this count; only this first pass
                                ' adds IDs.
                                newPPI.ItemIDs.Add(itemID)

                                countPPI.Add(newPPI.LocationID, newPPI)
							Else
                                countPPI(locationID).QuantityChecked += sqlCmd.Reader("Quantity").ToString.ToDouble
                                countPPI(locationID).QuantityDifference = countPPI(locationID).QuantityChecked - countPPI(locationID).QuantityInPosition

                                countPPI(locationID).ItemIDs.Add(itemID)
                            End If
                        End If
                    End While


					' Reuses the command for booked stock on dynamic locations in the given
					' warehouse, limited to positions from GetSQLSelectPositionIDsBeforePhaseOne,
					' non-deleted rows and non-zero quantities.
					sqlCmd.CommandText = " 
	SELECT		SKLAD_Karty_Umisteni_Dynamicke.ID									LocationID, 
				SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice							PositionID, 
				Positions.Position													PositionText, 
				SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina							ProductGroupID, 
				isnull(SKLAD_Produkty.Kod_Zbozi, '')								ProductGroupCode, 
				isnull(SKLAD_Produkty.TecDoc_BrandName, '')							ProductGroupBrandName, 
				isnull(SKLAD_CIS_Nazvy.Nazev, '')									ProductGroupName, 
				isnull(SKLAD_Produkty.MinOrderMJ, 1)								MultipleOrderQuantity, 
				SKLAD_Karty_Umisteni_Dynamicke.Qty									Quantity 
	FROM		SKLAD_Karty_Umisteni_Dynamicke		WITH (NOLOCK) 
	LEFT JOIN	SKLAD_Produkty						WITH (NOLOCK) ON SKLAD_Produkty.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina AND SKLAD_Produkty.ID_Level = 1 
	LEFT JOIN	SKLAD_CIS_Nazvy						WITH (NOLOCK) ON SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev 
	LEFT JOIN	(" & tablePositions & ") Positions ON Positions.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
	WHERE		SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice IN (" & DynamicInventory.GetSQLSelectPositionIDsBeforePhaseOne(InventoryID) & ") 
			AND SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & WarehouseID & " 
			AND SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 
			AND SKLAD_Karty_Umisteni_Dynamicke.Qty <> 0 
 "

                    sqlCmd.CommandTimeout = 1800

                    While sqlCmd.Read
                        productGroupID = sqlCmd.Reader("ProductGroupID").ToString.ToInt32(-1)
                        locationID = sqlCmd.Reader("LocationID").ToString.ToInt32(-1)

                        If productGroupID > 0 And locationID > 0 Then
                            ' A location with stock but no count gets QuantityChecked 0, so booked
                            ' 4 yields a difference of -4.
                            If countPPI.ContainsKey(locationID) = False Then
                                newPPI = New PositionProtocolItem

								newPPI.LocationID = locationID
                                newPPI.PositionID = sqlCmd.Reader("PositionID").ToString.ToInt32(-1)
                                newPPI.PositionText = sqlCmd.Reader("PositionText").ToString.Trim

                                newPPI.ProductGroupID = productGroupID
                                newPPI.ProductGroupCode = sqlCmd.Reader("ProductGroupCode").ToString.Trim
                                newPPI.ProductGroupBrandName = sqlCmd.Reader("ProductGroupBrandName").ToString.Trim
                                newPPI.ProductGroupName = sqlCmd.Reader("ProductGroupName").ToString.Trim

                                newPPI.MultipleOrderQuantity = sqlCmd.Reader("MultipleOrderQuantity").ToString.ToDouble

                                newPPI.QuantityInPosition = sqlCmd.Reader("Quantity").ToString.ToDouble
                                newPPI.QuantityChecked = 0
                                newPPI.QuantityDifference = newPPI.QuantityChecked - newPPI.QuantityInPosition

                                countPPI.Add(newPPI.LocationID, newPPI)
                            Else
                                ' A location already counted gains its booked stock here. Example:
                                ' counted 5 and booked 4 give a difference of 1; no item IDs are
                                ' added in this pass.
                                countPPI(locationID).QuantityInPosition += sqlCmd.Reader("Quantity").ToString.ToDouble
                                countPPI(locationID).QuantityDifference = countPPI(locationID).QuantityChecked - countPPI(locationID).QuantityInPosition
                            End If
                        End If
                    End While

                    Return countPPI
                Catch ex As Exception
                    ' Any failure discards whatever was gathered so far and returns an empty list.
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New SortedList(Of Integer, PositionProtocolItem)
                End Try
			End Using
		End Function

		''' <summary>
		''' Reads the stored rows of one protocol. A non-positive ID returns an empty list without
		''' querying. PositionID, PositionText and MultipleOrderQuantity are not read here and keep
		''' their defaults.
		''' </summary>
		Public Shared Function LoadPositionProtocolItems(ProtocolID As Integer) As List(Of PositionProtocolItem)
			Using sqlCmd As New SQLCommand
				Try
                    If ProtocolID <= 0 Then
                        Return New List(Of PositionProtocolItem)
                    End If


                    Dim lstPPI As New List(Of PositionProtocolItem)

                    Dim newPPI As PositionProtocolItem

                    Dim tablePositions As String = Position.TablePositionsWithPattern()
                    sqlCmd.CommandText = " 
	SELECT		INVENTURA_Dynamic_Protocol_Item.ID													ID, 
				INVENTURA_Dynamic_Protocol_Item.ProtocolID											ProtocolID, 
				INVENTURA_Dynamic_Protocol_Item.LocationID											LocationID, 
				INVENTURA_Dynamic_Protocol_Item.ProductGroupID										ProductGroupID, 
				SKLAD_Produkty.TecDoc_Kod															ProductGroupTecDocCode, 
				SKLAD_Produkty.TecDoc_BrandID														ProductGroupBrandID, 
				SKLAD_Produkty.Kod_Zbozi															ProductGroupCode, 
				SKLAD_Produkty.TecDoc_BrandName														ProductGroupBrandName, 
				SKLAD_CIS_Nazvy.Nazev																ProductGroupName, 
				INVENTURA_Dynamic_Protocol_Item.QuantityBefore										QuantityBefore, 
				INVENTURA_Dynamic_Protocol_Item.QuantityAfter										QuantityAfter, 
				INVENTURA_Dynamic_Protocol_Item.QuantityDifference									QuantityDifference 
	FROM		INVENTURA_Dynamic_Protocol_Item		with (nolock) 
	LEFT JOIN	SKLAD_Produkty						WITH (NOLOCK) ON SKLAD_Produkty.ID = INVENTURA_Dynamic_Protocol_Item.ProductGroupID AND SKLAD_Produkty.ID_Level = 1 
	LEFT JOIN	SKLAD_CIS_Nazvy						WITH (NOLOCK) ON SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev 
	WHERE		INVENTURA_Dynamic_Protocol_Item.ProtocolID = " & ProtocolID & " 
	 "

                    sqlCmd.CommandTimeout = 1800

                    While sqlCmd.Read
                        newPPI = New PositionProtocolItem

                        newPPI.ID = sqlCmd.Reader("ID").ToString.ToInt32(-1)
                        newPPI.LocationID = sqlCmd.Reader("LocationID").ToString.ToInt32(-1)
                        newPPI.ProductGroupID = sqlCmd.Reader("ProductGroupID").ToString.ToInt32(-1)
                        newPPI.ProductGroupCode = sqlCmd.Reader("ProductGroupCode").ToString.Trim
                        newPPI.ProductGroupBrandName = sqlCmd.Reader("ProductGroupBrandName").ToString.Trim
                        newPPI.ProductGroupName = sqlCmd.Reader("ProductGroupName").ToString.Trim

                        ' Before and after map onto the in-position and checked quantities, so
                        ' loaded items have the same shape as counted ones.
                        newPPI.QuantityInPosition = sqlCmd.Reader("QuantityBefore").ToString.ToDouble
                        newPPI.QuantityChecked = sqlCmd.Reader("QuantityAfter").ToString.ToDouble
                        ' Taken from the stored column, so it reflects what was saved even if it
                        ' no longer equals after minus before.
                        newPPI.QuantityDifference = sqlCmd.Reader("QuantityDifference").ToString.ToDouble

                        lstPPI.Add(newPPI)
                    End While


                    Return lstPPI
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of PositionProtocolItem)
                End Try
			End Using
        End Function

#End Region

#Region "Functions"

		''' <summary>
		''' Does nothing when the difference is zero. Otherwise it adds the signed difference to the
		''' location's quantity as a dynamic-inventory movement, then marks the protocol row as
		''' applied by its ID. The stock change happens first, so a failure while marking leaves the
		''' stock already changed. The ID must come from LoadPositionProtocolItems, since counted
		''' items keep -1.
		''' </summary>
		Public Shared Sub ApplyPositionProtocolItem(PositionProtocolItem As PositionProtocolItem)
			Try
                If PositionProtocolItem.QuantityDifference <> 0 Then
                    ' A negative difference lowers the location's stock and a positive one raises
                    ' it; the trailing -1 arguments are passed unchanged.
                    DynamicLocation.AddQuantity(PositionProtocolItem.LocationID, PositionProtocolItem.QuantityDifference, DynamicLocationMovementType.DynamicInventory, -1, -1, -1, -1, -1)

                    PhysicalProtocolItem.SetQuantityApplied(PositionProtocolItem.ID, PositionProtocolItem.QuantityDifference)
				End If
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

#End Region

#Region "Item"

		''' <summary>
		''' Fills the row whose ID Table.AddRow returns with a protocol line that starts from zero
		''' stock, so before is 0 and after and difference both equal Quantity. Example: Quantity 6
		''' stores 0, 6, 6.
		''' </summary>
		Public Shared Sub InsertItem(ProtocolID As Integer, ProductGroupID As Integer, Quantity As Integer, LocationID As Integer)
			Using sqlCmd As New SQLCommand
				Try
                    sqlCmd.CommandText = "
	UPDATE		INVENTURA_Dynamic_Protocol_Item 
	SET			ProtocolID = @ProtocolID, 
				ProductGroupID = @ProductGroupID, 
				QuantityBefore = 0, 
				QuantityAfter = @Quantity, 
				QuantityDifference = @Quantity, 
				LocationID = @LocationID 
	WHERE		ID = " & Table.AddRow("INVENTURA_Dynamic_Protocol_Item")

					sqlCmd.AddParameter("@ProtocolID", SqlDbType.Int, ProtocolID)
                    sqlCmd.AddParameter("@ProductGroupID", SqlDbType.Int, ProductGroupID)
                    ' The integer quantity is sent as a decimal parameter to match the quantity
                    ' columns.
                    sqlCmd.AddParameter("@Quantity", SqlDbType.Decimal, Quantity)
                    sqlCmd.AddParameter("@LocationID", SqlDbType.Int, LocationID)

					sqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Sub

		''' <summary>
		''' Removes protocol rows by ID in one statement. Example: IDs 4 and 9 produce ID IN (4,9).
		''' </summary>
		Public Shared Sub DeleteItems(ItemIDs As List(Of Integer))
			Using sqlCmd As New SQLCommand
				Try
					' An empty list skips the statement entirely, which avoids an empty IN clause.
					If ItemIDs.Count > 0 Then
        				sqlCmd.CommandText = " 
	DELETE FROM	INVENTURA_Dynamic_Protocol_Item 
	WHERE		ID IN (" & String.Join(",", ItemIDs) & ") "
						sqlCmd.CommandTimeout = 1800

						sqlCmd.ExecuteNonQuery()
					End If
				Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using
		End Sub

#End Region

	End Class


End Namespace
