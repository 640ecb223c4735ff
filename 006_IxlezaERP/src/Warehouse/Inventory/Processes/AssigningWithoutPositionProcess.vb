' Puts stock that has no dynamic location onto one position as a background process. It sums
' MJ_FIFO above 0 per product group for the warehouse's cards, keeping only groups that have no
' non-deleted SKLAD_Karty_Umisteni_Dynamicke row in that warehouse. It then gets each group's
' location at PositionID through DynamicLocation.GetLocationID and adds the summed quantity there.
' Run must set all three IDs before RunAsync, because Process reads the fields.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Processing

Namespace Warehouse.Inventory.Processes
''' <summary>
''' Zápis zboží bez pozice na pozici
''' </summary>
Public Class AssigningWithoutPositionProcess
	Inherits ProcessAsyncEx

	Public InventoryID As Integer = -1
	Public WarehouseID As Integer = -1
	Public PositionID As Integer = -1

	Public Sub New()
		MyBase.New(True, "Zápis zboží bez pozice na pozici", False, PerformanceImpact.mid)
	End Sub

	Public Sub Run(InventoryID As Integer, WarehouseID As Integer, PositionID As Integer)
		Me.InventoryID = InventoryID
		Me.WarehouseID = WarehouseID
		Me.PositionID = PositionID
		RunAsync()
	End Sub

	Protected Overrides Sub Process()
		Using Comm As New SQLCommand
			Try
				' A PositionID of 0 or below ends the run before any progress is reported.
				' InventoryID is only tested for being positive.
				If PositionID <= 0 Then Return

				ReportProgress(2, 0, "Inicializace zápisu zboží na pozici", 1, 0, "")
				If InventoryID <= 0 Then Return

				' WPData maps a location ID to a quantity. If two groups resolve to the same
				' location, the first one read wins and the second is skipped.
				Dim WPData As New SortedList(Of Integer, Double)
				' Counts matching card rows, not distinct groups. The count is used only as the
				' first phase's progress total and can be higher than the number of groups read.
				Comm.CommandText = "
	SELECT		Count(SKLAD_Produkty.ID_Parent)	    	NumberOfRecords 
	FROM		SKLAD_Karty						        with (nolock) 
	LEFT JOIN	SKLAD_Produkty					        with (nolock) on	SKLAD_Produkty.ID = SKLAD_Karty.ID_Produkt 
	LEFT JOIN	SKLAD_Karty_Umisteni_Dynamicke          with (nolock) on    SKLAD_Produkty.ID_Parent = SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina 
				                                                        and SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & WarehouseID & " 
				                                                        and isnull(SKLAD_Karty_Umisteni_Dynamicke.IsDeleted, 0) = 0 
	WHERE		SKLAD_Karty.ID_Sklad = " & WarehouseID & " 
			and SKLAD_Karty.MJ_FIFO > 0 
			and	SKLAD_Karty_Umisteni_Dynamicke.ID is null 
	 
	 "
				Dim NumberOfRecords As Integer = Comm.ScalarInt32

				' The LEFT JOIN with "ID is null" keeps only groups that have no active dynamic
				' location in this warehouse.
				Comm.CommandText = "
	SELECT		SKLAD_Produkty.ID_Parent				ProductGroupID, 
				isnull(SUM(SKLAD_Karty.MJ_FIFO), 0)		Quantity 
	FROM		SKLAD_Karty						        with (nolock) 
	LEFT JOIN	SKLAD_Produkty					        with (nolock) on	SKLAD_Produkty.ID = SKLAD_Karty.ID_Produkt 
	LEFT JOIN	SKLAD_Karty_Umisteni_Dynamicke          with (nolock) on    SKLAD_Produkty.ID_Parent = SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina 
				                                                        and SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & WarehouseID & " 
				                                                        and isnull(SKLAD_Karty_Umisteni_Dynamicke.IsDeleted, 0) = 0 
	WHERE		SKLAD_Karty.ID_Sklad = " & WarehouseID & " 
			and SKLAD_Karty.MJ_FIFO > 0 
			and	SKLAD_Karty_Umisteni_Dynamicke.ID is null 
	GROUP BY	SKLAD_Produkty.ID_Parent 
	 "
				Dim Index As Integer = 0
				Dim DynamicLocationID As Integer = -1
				While Comm.Read
					Index += 1
					DynamicLocationID = DynamicLocation.GetLocationID(Comm.Reader("ProductGroupID").ToString().ToInt32(-1), PositionID, WarehouseID)
					' Groups whose location lookup returns 0 or less are skipped and get no
					' quantity.
					If DynamicLocationID > 0 Then
						If Not WPData.ContainsKey(DynamicLocationID) Then
							WPData.Add(DynamicLocationID, Comm.Reader("Quantity").ToString().ToDouble)
						End If
					End If
					ReportProgress(2, 0, "Inicializace zápisu zboží na pozici", NumberOfRecords, Index, "Položky " & Index & " z " & NumberOfRecords)
				End While

				Index = 0
				For Each id In WPData.Keys
					Index += 1
					' Each location gets one DynamicInventory movement, with the remaining
					' reference arguments left at -1.
					DynamicLocation.AddQuantity(id, WPData(id), DynamicLocationMovementType.DynamicInventory, -1, -1, -1, -1, -1)
					ReportProgress(2, 1, "Zápis zboží na pozici", WPData.Count, Index, "Položky " & Index & " z " & WPData.Count)
				Next

			Catch ex As Exception
				' Logged, not rethrown. Using disposes Comm on both paths, and locations written
				' before an error keep their quantities.
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Using
	End Sub

End Class
End Namespace
