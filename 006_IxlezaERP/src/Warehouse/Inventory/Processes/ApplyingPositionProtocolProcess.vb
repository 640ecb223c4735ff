' Applies every position difference of a protocol as a background process and then marks the
' protocol applied. Run stores ProtocolID before RunAsync. An ID of 0 or below does only the load
' report. Progress has three phases: load, one step per item, and closing.
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Processing

Namespace Warehouse.Inventory.Processes

Public Class ApplyingPositionProtocolProcess
	Inherits ProcessAsyncEx

	Public ProtocolID As Integer = -1

	Public Sub New()
		MyBase.New(True, "Aplikování pozičních rozdílů z protokolu", False, PerformanceImpact.mid)
	End Sub

	Public Sub Run(ProtocolID As Integer)
		Me.ProtocolID = ProtocolID
		RunAsync()
	End Sub

	Protected Overrides Sub Process()
		Try
			ReportProgress(0, "")
			Dim Items As New List(Of PositionProtocolItem)
			'Načtení pozičních rozdílů
			ReportProgress(3, 0, "Načtení pozičních rozdílů", 1, 0, "")
			If ProtocolID > 0 Then
				Items = PositionProtocolItem.LoadPositionProtocolItems(ProtocolID)
				ReportProgress(3, 1, "Zápis pozičních rozdílů", Items.Count, 0, "")
				Dim i As Integer = 0
				For Each Item In Items
					' Items are applied one at a time. An exception here is logged, stops the
					' remaining items, and leaves the protocol unmarked.
					PositionProtocolItem.ApplyPositionProtocolItem(Item)
					i += 1
					ReportProgress(3, 1, "Zápis pozičních rozdílů", Items.Count, i, "")
				Next

				ReportProgress(3, 2, "Uzavření protokolu", 1, 0, "")
				Protocol.SetProtocolApplied(ProtocolID)
			End If

		Catch ex As Exception
			Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

End Class
End Namespace
