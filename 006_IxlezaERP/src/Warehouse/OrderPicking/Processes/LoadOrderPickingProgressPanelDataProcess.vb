' Background process that gathers data for the order-picking progress panel: on a reload it
' rebuilds the zone and transport cells, and in every case it loads the order items for the chosen
' warehouse and zones. Run stores its arguments in fields and starts the asynchronous run. Process
' reads those fields and fills Cells, Zones, Transports and OrderItems. It also sets
' FullRefreshNeeded so the caller knows whether the cell layout was rebuilt.
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Warehouse.OrderPicking.ProgressPanel
Imports Ixleza.ERP.General.ProgressPanel
Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Transportation
Imports Ixleza.ERP.Errors

Namespace Warehouse.OrderPicking.Processes
    Public Class LoadOrderPickingProgressPanelDataProcess
        Inherits Ixleza.ERP.Processing.ProcessAsyncEx

        Private WarehouseID As Integer = -1
        Private Reload As Boolean = False

        Public Property Zones As SortedList(Of Integer, Zone) = Nothing
        Public Property Transports As List(Of KeyValuePair(Of Integer, String)) = Nothing
        Public Property Cells As New SortedList(Of String, CellBase)
        Public Property OrderItems As New List(Of CellItemOrderItem)

        Public Property FullRefreshNeeded As Boolean = False

        Sub New()
            MyBase.New(True, "Načítání dat pro panel průběhu vychystávání", False, PerformanceImpact.mid)
        End Sub

        Public Sub Run(WarehouseID As Integer, Reload As Boolean, Zones As SortedList(Of Integer, Zone), Transports As List(Of KeyValuePair(Of Integer, String)))
            ' Process reads these fields, so they must be set before RunAsync is called.
            Me.WarehouseID = WarehouseID
            Me.Reload = Reload
            Me.Zones = Zones
            Me.Transports = Transports
            Me.RunAsync()
        End Sub

        Protected Overrides Sub Process()
            Try
                If Reload Then

                    ' Old cells are dropped first, so cells for zones or transports that are gone
                    ' or now disabled do not survive the reload.
                    Cells.Clear()

                    'nacitani pokud se reloadnuje cely panel
                    Zones = Zone.DBLoadOrderPickingZones(WarehouseID, DruhObjednavky._NA, True, True, False)

                    For Each ZoneItem In Zones.Values

                        ' Zones with order picking disabled stay in Zones, and so are still passed
                        ' to LoadFullData below, but they get no cell.
                        If ZoneItem.OrderPicking.Enabled = False Then
                            Continue For
                        End If

                        Dim NewCellZone As New CellZone(ZoneItem.ID, ZoneItem.Name, ZoneItem.OrderPicking.WhereFrom, ZoneItem.OrderPicking.WhereTo)
                        AddCell(NewCellZone)

                    Next

                    Transports = TransportService.GetListOfTransportServices(False, "")

                    For Each item In Transports

                        Dim NewCellTransport As New CellTransport(item.Key, item.Value)
                        AddCell(NewCellTransport)

                    Next


                    FullRefreshNeeded = True

                Else
                    FullRefreshNeeded = False
                End If

                ' Without a reload, Zones is whatever Run received; if it is Nothing, the
                ' exception is only logged and OrderItems keeps its previous list.
                OrderItems = Panel.LoadFullData(WarehouseID, Zones.Values.ToList)

            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        Public Sub AddCell(Cell As CellBase)
            ' Duplicate keys are ignored, so the first cell added for a key wins.
            If Not Cells.ContainsKey(Cell.Key) Then
                Cells.Add(Cell.Key, Cell)
            End If
        End Sub


    End Class
End Namespace
