Imports System.Reflection
Imports Ixleza.ERP.IO
Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports Ixleza.ElvaLia.SystemInfo

Namespace Warehouse.OrderPicking

	Public Class Diagram

		''' <summary>
		''' On the first call, while Routes is empty, each zone that picks from locations or
		''' suppliers starts its own single-zone route. Later calls add zones that pick from other
		''' zones. A zone counts only if its Transports has TransportID as a key and its SectorNames
		''' contains Sector. Zones are looked up by the keys of ZonesWithAfterZones, and a
		''' missing key throws an exception that is logged.
		''' </summary>
		Private Shared Function AddZonesIntoRoute(Routes As DiagramRoutes, Zones As SortedList(Of Integer, Zone), ZonesWithAfterZones As SortedList(Of Integer, List(Of Integer)))
			Try
				If Routes.Routes.Count = 0 Then
					'Prvy pohyb. Hladam vsetky objednavky s odtialto
					For Each zoneItem In ZonesWithAfterZones
						Dim zone1 As Zone = Zones(zoneItem.Key)
						If zone1.OrderPicking.WhereFrom = ZoneWhereFrom.FromLocations Or zone1.OrderPicking.WhereFrom = ZoneWhereFrom.FromSuppliers Then
							If zone1.OrderPicking.Transports.ContainsKey(Routes.TransportID) And zone1.OrderPicking.SectorNames.Contains(Routes.Sector) Then
								Routes.Routes.Add(New List(Of Zone)({zone1}))
							End If
						End If
					Next
				Else
					'Hladam ostatne objednavky z ich zon
					For Each zoneItem In ZonesWithAfterZones
						Dim zone1 As Zone = Zones(zoneItem.Key)
						If zone1.OrderPicking.WhereFrom = ZoneWhereFrom.FromZones Then
							If zone1.OrderPicking.Transports.ContainsKey(Routes.TransportID) And zone1.OrderPicking.SectorNames.Contains(Routes.Sector) Then
								Routes.Routes.Add(New List(Of Zone)({zone1}))
							End If
						End If
					Next
				End If
			Catch ex As Exception
				Errors.Logger.LogEx(ex, MethodInfo.GetCurrentMethod)
			End Try
		End Function

		Public Shared Function GetDiagramRoutes(WarehouseID As Integer, OrderType As DruhObjednavky) As List(Of DiagramRoutes)
			Try
				Return GetDiagramRoutes
			Catch ex As Exception
				Errors.Logger.LogEx(ex, MethodInfo.GetCurrentMethod)
				Return New List(Of DiagramRoutes)
			End Try
		End Function

	End Class

	''' <summary>
	''' Picking routes for one sector and transport. Each inner list is one route of zones.
	''' TransportID stays -1 until it is set.
	''' </summary>
	Public Class DiagramRoutes

		Public Property Sector As String = ""
		Public Property TransportID As Integer = -1 'Integer
		Public Property TransportName As String = "" 'String
		Public Property Routes As New List(Of List(Of Zone))

		Public Sub New()
		End Sub

		Public Sub New(Sector As String, TransportID As Integer, TransportName As String)
			Me.Sector = Sector
			Me.TransportID = TransportID
			Me.TransportName = TransportName
		End Sub

	End Class

End Namespace
