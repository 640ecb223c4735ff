' Chooses, for a given branch and product, the delivery route that can bring stock soonest. Items
' holds the candidate routes. GetBranchDelivery only considers routes whose source stock currently
' holds the product. GetSupplierDelivery considers supplier routes that match distributive stock
' dispositions. Both compare candidates by the StopTime of each item's first valid start/stop
' window for the given time, and return Nothing when no route qualifies.
Namespace Entities
''' <summary>
''' Způsob, jakým se mohou zásoby dostat do výdejny a jaké mají časy dodání
''' </summary>
<Serializable()> _
Public Class DeliveryTimesToBranch
	Public Property Items As List(Of DeliveryTimesToBranchItem)
	Public Enum Type
		''' <summary>
		''' Dodavatel
		''' </summary>
		Supplier = 1
		''' <summary>
		''' Výdejna
		''' </summary>
		Branch = 2
	End Enum
	Public Sub New()
		' Initialised here so both lookups can iterate Items without a null check.
		Items = New List(Of DeliveryTimesToBranchItem)
	End Sub
	Public Function GetBranchDelivery(branchID As Integer, time As Date, ss As StockSettings, stockState As StockStateByProductIDs, productID As Integer) As DeliveryTimesToBranchItem

		Dim result As DeliveryTimesToBranchItem = Nothing
		For Each item In Items
			If item.BranchID = branchID Then
				Dim OnStockAmount As Double = 0
				For Each other As Stock In ss.Stocks
					' AndAlso binds tighter than OrElse, so the second line groups as one
					' condition. Branch-type routes sum every stock of the branch given by
					' SupplierID. Supplier-type routes sum only the one connected stock of the
					' connected branch.
					If (other.BranchID = item.SupplierID AndAlso item.TypeID = DeliveryTimesToBranch.Type.Branch) OrElse _
					 other.BranchID = item.ConnectedBranchID AndAlso item.TypeID = DeliveryTimesToBranch.Type.Supplier AndAlso other.ID = item.ConnectedStockID Then
						OnStockAmount += stockState.OnStockAmount(other.ID, productID)
					End If
				Next
				' A strict < keeps the earlier item on equal stop times. For example, routes
				' stopping at 10:00 and 9:00 yield the 9:00 one.
				If OnStockAmount > 0 Then
					Dim time2 As Date = item.GetFirstValidStartStopTime(time).StartTime
					If result Is Nothing Then result = item : Continue For

					If item.GetFirstValidStartStopTime(time).StopTime < result.GetFirstValidStartStopTime(time).StopTime Then result = item
				End If
			End If
		Next
		Return result
	End Function
	Public Function GetSupplierDelivery(branchID As Integer, time As Date, ss As StockSettings, stockState As StockStateByProductIDs, productID As Integer) As DeliveryTimesToBranchItem

		Dim result As DeliveryTimesToBranchItem = Nothing
		' Holds disposition items matched by routes with a concrete supplier branch (not 0 or -1).
		' This lets the second pass stop generic routes for the same supplier from claiming them.
		Dim usedSupplier As New List(Of StockDispositionByProductIDItem)
		For Each item As DeliveryTimesToBranchItem In Items.FindAll(Function(x) x.TypeID = DeliveryTimesToBranch.Type.Supplier)
			For Each other As StockDispositionByProductIDs In stockState.OtherStocks
				If other.IsDistributive Then
					For Each other2 As StockDispositionByProductIDItem In other.Items
						If item.BranchID = branchID AndAlso other2.ProductID = productID Then
							'bude smysl to brát pokud má dodací vazbu
							If item.SupplierBranchID <> 0 AndAlso item.SupplierBranchID <> -1 Then
								If other2.SupplierID = item.SupplierID AndAlso other2.SupplierBranchID = item.SupplierBranchID Then
									If Not usedSupplier.Contains(other2) Then usedSupplier.Add(other2)
								End If

							End If
						End If
					Next
				End If
			Next
		Next

		' Generic routes match by supplier alone and skip claimed items. Specific routes must
		' match both supplier and supplier branch. A route matching several items is simply
		' re-compared, which leaves the result unchanged.
		For Each item In Items.FindAll(Function(x) x.TypeID = DeliveryTimesToBranch.Type.Supplier)
			For Each other As StockDispositionByProductIDs In stockState.OtherStocks
				If other.IsDistributive Then
					For Each other2 As StockDispositionByProductIDItem In other.Items
						If item.BranchID = branchID AndAlso other2.ProductID = productID Then
							If item.SupplierBranchID = 0 OrElse item.SupplierBranchID = -1 Then

								' Continue For advances the innermost loop, to the next
								' disposition item.
								If usedSupplier.Contains(other2) Then Continue For
								If other2.SupplierID = item.SupplierID Then
									If result Is Nothing Then result = item : Continue For
									If item.GetFirstValidStartStopTime(time).StopTime < result.GetFirstValidStartStopTime(time).StopTime Then result = item
								End If
							Else
								If other2.SupplierID = item.SupplierID AndAlso other2.SupplierBranchID = item.SupplierBranchID Then
									If result Is Nothing Then result = item : Continue For
									If item.GetFirstValidStartStopTime(time).StopTime < result.GetFirstValidStartStopTime(time).StopTime Then result = item
								End If
							End If

						End If
					Next
				End If
			Next
		Next

		Return result
	End Function
End Class
End Namespace
