' Drives a warehouse order-picking progress panel. DefineTiles lays out a zone tile and a
' transport tile. LoadData and UpdateData start a background load process with a full or partial
' flag, and its OnFinish handler feeds the returned cells and order items into the panel, re-sorts
' the tiles and raises an update event. Zones and Transports are cached from the last full refresh
' and handed back to every run. The shared loaders query release rows joined to transport-prepare
' rows, nest them, fill uncovered quantities per matching zone and flatten them into cell items.
' Warehouse and release-change events trigger a reinit or a partial update.
Imports Ixleza.ERP.Beacon
Imports Ixleza.ERP.CodeLists
Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Warehouse.OrderPicking.Processes
Imports Ixleza.ElvaLia

Namespace Warehouse.OrderPicking.ProgressPanel

    Public Class Panel
        Inherits General.ProgressPanel.PanelBase

#Region "Properties"
        ''' <summary>
        ''' One process instance is reused for every run, so its FullRefreshNeeded, Zones,
        ''' Transports, Cells and OrderItems are read only inside the OnFinish handler, after the
        ''' run ends.
        ''' </summary>
        Private WithEvents LoadOrderPickingProgressPanelDataProcess As LoadOrderPickingProgressPanelDataProcess = New LoadOrderPickingProgressPanelDataProcess
        ''' <summary>
        ''' Stays Nothing until a finished run reports FullRefreshNeeded; it is passed back into
        ''' every Run call together with Transports.
        ''' </summary>
        Private Zones As SortedList(Of Integer, Zone) = Nothing
        ''' <summary>
        ''' Transport ID and text pairs, replaced only together with Zones.
        ''' </summary>
        Private Transports As List(Of KeyValuePair(Of Integer, String)) = Nothing
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Starts a run for the current session's warehouse with the Boolean argument True, while
        ''' UpdateData passes False; results arrive in the OnFinish handler, not on return.
        ''' </summary>
        Public Overrides Sub LoadData()
            LoadOrderPickingProgressPanelDataProcess.Run(Session.Info.IDSklad, True, Zones, Transports)
        End Sub
#End Region

#Region "Events"
        Private Sub PositionProtocolBW_OnStart() Handles LoadOrderPickingProgressPanelDataProcess.OnStart
        End Sub

        Private Sub PositionProtocolBW_OnProgress(info As ProgressInfoExtended) Handles LoadOrderPickingProgressPanelDataProcess.OnProgress
        End Sub

        ''' <summary>
        ''' Applies a finished run to the panel; the Canceled argument is not consulted, so the same
        ''' steps run after a canceled load.
        ''' </summary>
        Private Sub PositionProtocolBW_OnFinish(Canceled As Boolean) Handles LoadOrderPickingProgressPanelDataProcess.OnFinish

            'Redefine data
            If LoadOrderPickingProgressPanelDataProcess.FullRefreshNeeded Then
                Zones = LoadOrderPickingProgressPanelDataProcess.Zones
                Transports = LoadOrderPickingProgressPanelDataProcess.Transports
            End If

            'Load data
            For Each Cell As General.ProgressPanel.CellBase In LoadOrderPickingProgressPanelDataProcess.Cells.Values
                ' Cells are added before items are updated, so UpdateItems runs against the cells
                ' of this run.
                AddCell(Cell)
            Next

            'Update items data
            Dim ListOfItems As New List(Of General.ProgressPanel.CellItemBase)
            ' The process's order items are copied into a list of the base cell item type, which
            ' is the type UpdateItems takes.
            For Each OrderItem As CellItemOrderItem In LoadOrderPickingProgressPanelDataProcess.OrderItems
                ListOfItems.Add(OrderItem)
            Next

            UpdateItems(ListOfItems)

            'Sort cells after cells were filled by data
            For Each Tile As General.ProgressPanel.TileBase In Tiles
                ' Sorting happens per tile only after every cell has received its items.
                Tile.SortCells()
            Next

            AsyncEventEnded()
            ' Runs after AsyncEventEnded. A full refresh raises the panel-updated event, and a
            ' partial one raises only the data-updated event.
            If LoadOrderPickingProgressPanelDataProcess.FullRefreshNeeded Then
                RaiseEventPanelUpdated()
            Else
                RaiseEventDataUpdated()
            End If

        End Sub
#End Region

#Region "Overrides Sub and Function"
        ''' <summary>
        ''' Lays out two tiles on a configuration initialised with 2 and 1. Each tile gets a
        ''' TileConfiguration holding its tile type, numeric layout arguments, filling way and
        ''' filter list.
        ''' </summary>
        Public Overrides Sub DefineTiles()

            Configuration.Init(2, 1)
            Dim Tile As General.ProgressPanel.TileBase

            'Zónová laviny
            Dim TileZoneFilters As New List(Of General.ProgressPanel.TileConfigurationFilterBase)
            ' A single zone filter, sorted by name, with the Boolean flag False.
            TileZoneFilters.Add(New TileConfigurationFilterZone(General.ProgressPanel.BaseSortType.ByName, False, Nothing, Nothing, Nothing))
            Dim TileZoneConfig As General.ProgressPanel.TileConfiguration = New General.ProgressPanel.TileConfiguration(General.ProgressPanel.TileTypes.Zone, 0, 0, 1, 1, 2, 15, General.ProgressPanel.FillingWayTypes.ByColumns, TileZoneFilters)
            Tile = New TileZone(TileZoneConfig)
            Tiles.Add(Tile)

            'Tranportní laviny
            Dim TileTransportFilters As New List(Of General.ProgressPanel.TileConfigurationFilterBase)
            ' Two transport filters sorted by name that differ only in the Boolean flag. The
            ' transport tile is filled by rows, while the zone tile is filled by columns.
            TileTransportFilters.Add(New TileConfigurationFilterTransport(General.ProgressPanel.BaseSortType.ByName, False, Nothing))
            TileTransportFilters.Add(New TileConfigurationFilterTransport(General.ProgressPanel.BaseSortType.ByName, True, Nothing))
            Dim TileTransportConfig As General.ProgressPanel.TileConfiguration = New General.ProgressPanel.TileConfiguration(General.ProgressPanel.TileTypes.Transport, 1, 0, 1, 1, 2, 0, General.ProgressPanel.FillingWayTypes.ByRows, TileTransportFilters)
            Tile = New TileTransport(TileTransportConfig)
            Tiles.Add(Tile)

        End Sub

        ''' <summary>
        ''' Partial refresh entry point, called from GlobalDelegate; it hands the cached zones and
        ''' transports back to the process.
        ''' </summary>
        Public Sub UpdateData()
            'Update items data
            LoadOrderPickingProgressPanelDataProcess.Run(Session.Info.IDSklad, False, Zones, Transports)
        End Sub

        ''' <summary>
        ''' Builds the panel's order items for one warehouse from a single SQL query. Rows are
        ''' nested into order items, release items and transport-prepare items. Placeholder prepare
        ''' items are added for any released quantity not yet covered. Each release item is then
        ''' flattened into a cell item with one sub-item per prepare item.
        ''' </summary>
        Private Shared Function GlobalLoadData(WarehouseID As Integer, Zones As List(Of Zone), OnlyUpdated As Boolean) As List(Of CellItemOrderItem)
            Try

                'Make dictionary of transports and their zones.
                Dim TmpDict As New SortedList(Of String, List(Of Integer))

                Using Command = New ElvaLia.SQLClient.SQLCommand
                    'Seznam uvolnění
                    Dim SQL_String As String = ""
                    ' The inner query only supplies release IDs for the outer query's IN filter;
                    ' with OnlyUpdated it is the constant -1 instead of a table query.
                    If OnlyUpdated Then
                        SQL_String &= vbCrLf & vbTab & "SELECT" & vbTab & vbTab & "-1 "
                    Else
                        ' Full load selects release rows of this warehouse that have a positive
                        ' quantity, an order reference and a quantity different from ClosedQty,
                        ' and whose joined order item has a positive remaining quantity.
                        SQL_String &= vbCrLf & vbTab & "SELECT" & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.ID "
                        SQL_String &= vbCrLf & vbTab & "FROM" & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release" & vbTab & vbTab & "with (nolock)  "
                        SQL_String &= vbCrLf & vbTab & "LEFT JOIN" & vbTab & "OBJEDNAVKY_Polozky" & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "OBJEDNAVKY_Polozky.ID = OBJEDNAVKY_Polozky_Release.IDPOLOZKA "
                        SQL_String &= vbCrLf & vbTab & "WHERE" & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.IDSklad = " & WarehouseID & " "
                        SQL_String &= vbCrLf & vbTab & vbTab & vbTab & "AND OBJEDNAVKY_Polozky_Release.Mnozstvi > 0 "
                        SQL_String &= vbCrLf & vbTab & vbTab & vbTab & "AND OBJEDNAVKY_Polozky_Release.IDOBJEDNAVKA is not null "
                        SQL_String &= vbCrLf & vbTab & vbTab & vbTab & "--AND" & vbTab & "OBJEDNAVKY_Polozky_Release.DATERELEASED >= '2021-01-01'  " 'Polozky_Release opraveny celkem 3221 polozek. Zaznamenano od 2021-10-25
                        SQL_String &= vbCrLf & vbTab & vbTab & vbTab & "AND OBJEDNAVKY_Polozky_Release.Mnozstvi <> OBJEDNAVKY_Polozky_Release.ClosedQty " 'Zrusene se nezobrazuji
                        SQL_String &= vbCrLf & vbTab & vbTab & vbTab & "AND OBJEDNAVKY_Polozky.CF_CS_RemainingQTY > 0 " 'Zrusene se nezobrazuji
                    End If

                    'Uvolnění
                    Dim SQL_StringTransportPrepares As String = ""
                    ' The outer query returns one row per release and transport-prepare pair. The
                    ' LEFT JOIN keeps releases with no prepare row; their prepare ID and zone
                    ' columns come back as -1 and their quantities as 0.
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & "SELECT" & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.IDPolozka" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "OrderItemID, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ReleaseItemID, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.IDDOPRAVA" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "TransportID, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.WHSSECTOR" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Sector, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "CASE WHEN OBJEDNAVKY_Polozky_Release.DATECOMMITED IS NULL THEN 0 ELSE 1 END" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "IsCommitted, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.DATECOMMITED" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DateCommitted, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.MNOZSTVI" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "QuantityReleased, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "isnull(OBJEDNAVKY_Polozky_TransportPrepare.ID, -1)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "TransportPrepareItemID, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "isnull(OBJEDNAVKY_Polozky_TransportPrepare.ZoneID, -1)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ZoneID, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "isnull(OBJEDNAVKY_Polozky_TransportPrepare.PreviousZoneID, -1)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PreviousZoneID, "
                    ' Prepare quantity in progress is split by HoldByTerminalSN. With no terminal
                    ' (null or empty) it counts as not started, otherwise as in progress, and the
                    ' other column gets 0.
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "CASE WHEN isnull(OBJEDNAVKY_Polozky_TransportPrepare.HoldByTerminalSN, '') = '' THEN isnull(OBJEDNAVKY_Polozky_TransportPrepare.QuantityInProgress, 0) ELSE 0 END" & vbTab & "QuantityNotStarted, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "CASE WHEN isnull(OBJEDNAVKY_Polozky_TransportPrepare.HoldByTerminalSN, '') = '' THEN 0 ELSE isnull(OBJEDNAVKY_Polozky_TransportPrepare.QuantityInProgress, 0) END" & vbTab & "QuantityInProgress, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "isnull(OBJEDNAVKY_Polozky_TransportPrepare.Mnozstvi, 0)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "QuantityPrepared "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & "FROM" & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release" & vbTab & vbTab & vbTab & vbTab & "with (nolock) "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & "LEFT JOIN" & vbTab & "OBJEDNAVKY_Polozky_TransportPrepare" & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "OBJEDNAVKY_Polozky_TransportPrepare.IDPolozkaRelease = OBJEDNAVKY_Polozky_Release.ID "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & "WHERE" & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.ID IN (" & SQL_String & ") "
                    ' Rows arrive grouped by order item, release and prepare ID, but the lookups
                    ' below find earlier objects by key whatever the order.
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & "ORDER BY" & vbTab & "OBJEDNAVKY_Polozky_Release.IDPOLOZKA, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "OBJEDNAVKY_Polozky_Release.ID, "
                    SQL_StringTransportPrepares &= vbCrLf & vbTab & vbTab & vbTab & vbTab & "OBJEDNAVKY_Polozky_TransportPrepare.ID "

                    Command.CommandText = SQL_StringTransportPrepares

                    'Načtení všech polozek
                    Dim AllOrderItems As New SortedList(Of Integer, OrderItem)
                    ' Order item and release columns repeat on every joined row. The ContainsKey
                    ' checks take them from the first row only, and each row adds at most one new
                    ' prepare item.
                    Do While Command.Read
                        Dim OrderItemID As Integer = Command.Reader("OrderItemID").ToString.ToInt32

                        'Search if Order Item exists in dictionary
                        Dim OrderItemObject As OrderItem = Nothing
                        If AllOrderItems.ContainsKey(OrderItemID) Then
                            OrderItemObject = AllOrderItems.Item(OrderItemID)
                        Else
                            OrderItemObject = New OrderItem
                            OrderItemObject.ID = OrderItemID
                            ' The order item's transport comes from the first row read for it;
                            ' each ReleaseItem keeps its own transport from its own row.
                            OrderItemObject.TransportID = Command.Reader("TransportID").ToString.ToInt32

                            AllOrderItems.Add(OrderItemObject.ID, OrderItemObject)
                        End If

                        'Search if Release Item exists in dictionary
                        Dim ReleaseItemID As Integer = Command.Reader("ReleaseItemID").ToString.ToInt32
                        Dim ReleaseItemObject As ReleaseItem = Nothing
                        If OrderItemObject.ReleaseItems.ContainsKey(ReleaseItemID) Then
                            ReleaseItemObject = OrderItemObject.ReleaseItems.Item(ReleaseItemID)
                        Else
                            ReleaseItemObject = New ReleaseItem
                            ReleaseItemObject.ID = ReleaseItemID
                            ReleaseItemObject.Sector = Command.Reader("Sector").ToString
                            ReleaseItemObject.TransportID = Command.Reader("TransportID").ToString.ToInt32

                            ' IsCommitted is 0 or 1 from the CASE expression. Only committed rows
                            ' read DateCommitted, so DateCommitted.HasValue later marks a
                            ' committed release.
                            Dim IsCommited As Boolean = Command.Reader("IsCommitted").ToString.ToBoolean
                            If IsCommited Then

                                ReleaseItemObject.DateCommitted = Command.Reader("DateCommitted").ToString.ToDate
                            Else
                                ReleaseItemObject.DateCommitted = Nothing
                            End If

                            ReleaseItemObject.QuantityReleased = Command.Reader("QuantityReleased").ToString.ToDouble

                            OrderItemObject.ReleaseItems.Add(ReleaseItemObject.ID, ReleaseItemObject)
                        End If

                        'Search if Transport Prepare Item exists in dictionary
                        Dim TransportPrepareItemID As Integer = Command.Reader("TransportPrepareItemID").ToString.ToInt32
                        ' Releases without a prepare row arrive with ID -1 and get no prepare item
                        ' here, though they may still get placeholders below.
                        If TransportPrepareItemID > 0 Then
                            Dim TransportPrepareItemObject As TransportPrepareItem = Nothing
                            If ReleaseItemObject.TransportPrepareItems.ContainsKey(TransportPrepareItemID) Then
                                TransportPrepareItemObject = ReleaseItemObject.TransportPrepareItems.Item(TransportPrepareItemID)
                            Else
                                TransportPrepareItemObject = New TransportPrepareItem
                                TransportPrepareItemObject.ID = TransportPrepareItemID
                                ' Falls back to PreviousZoneID when ZoneID is not positive, e.g.
                                ' ZoneID -1 (null) with PreviousZoneID 7 gives 7; if both are null
                                ' the zone stays -1.
                                TransportPrepareItemObject.ZoneID = If(Command.Reader("ZoneID").ToString.ToInt32 > 0, Command.Reader("ZoneID").ToString.ToInt32, Command.Reader("PreviousZoneID").ToString.ToInt32)
                                TransportPrepareItemObject.QuantityNotStarted = Command.Reader("QuantityNotStarted").ToString.ToDouble
                                TransportPrepareItemObject.QuantityInProgress = Command.Reader("QuantityInProgress").ToString.ToDouble
                                TransportPrepareItemObject.QuantityPrepared = Command.Reader("QuantityPrepared").ToString.ToDouble

                                ReleaseItemObject.TransportPrepareItems.Add(TransportPrepareItemObject.ID, TransportPrepareItemObject)
                            End If
                        End If
                    Loop

                    For Each OrderItem As OrderItem In AllOrderItems.Values
                        For Each ReleaseItem As ReleaseItem In OrderItem.ReleaseItems.Values

                            ' Subtracts all three quantities of every prepare item from the
                            ' released quantity. Example: released 10 against 3 not started, 2 in
                            ' progress and 4 prepared leaves 1 missing; a result of 0 or less adds
                            ' nothing.
                            Dim MissingQuantity As Double = ReleaseItem.QuantityReleased
                            For Each TransportPrepareItem As TransportPrepareItem In ReleaseItem.TransportPrepareItems.Values
                                MissingQuantity -= TransportPrepareItem.QuantityNotStarted + TransportPrepareItem.QuantityInProgress + TransportPrepareItem.QuantityPrepared
                            Next

                            If MissingQuantity > 0 Then
                                Dim ZoneIDs As List(Of Integer) = Nothing
                                Dim Key As String = ReleaseItem.Sector & "_" & ReleaseItem.TransportID
                                If TmpDict.ContainsKey(Key) Then
                                    ZoneIDs = TmpDict.Item(Key)
                                Else
                                    ZoneIDs = New List(Of Integer)

                                    ' A zone matches when its order-picking sector names contain
                                    ' the release's sector and its transports contain the
                                    ' release's transport ID. With no match the list stays empty
                                    ' and the missing quantity gets no placeholder.
                                    For Each TmpZone As Zone In Zones
                                        If Not TmpZone.OrderPicking.SectorNames.Contains(ReleaseItem.Sector) Then Continue For
                                        If Not TmpZone.OrderPicking.Transports.ContainsKey(ReleaseItem.TransportID) Then Continue For

                                        ZoneIDs.Add(TmpZone.ID)
                                    Next

                                    TmpDict.Add(Key, ZoneIDs)
                                End If

                                For Each ZoneID In ZoneIDs
                                    Dim TransportPrepareItemObject As TransportPrepareItem = New TransportPrepareItem
                                    ' Placeholders are keyed by the negated zone ID, e.g. zone 5
                                    ' gives -5, which cannot clash with real prepare items because
                                    ' only IDs above 0 were added. Each matching zone receives the
                                    ' full missing quantity, not a share of it.
                                    TransportPrepareItemObject.ID = -1 * ZoneID
                                    TransportPrepareItemObject.ZoneID = ZoneID
                                    ' A committed release counts its missing quantity as prepared,
                                    ' and an uncommitted one counts it as not started.
                                    If ReleaseItem.DateCommitted.HasValue Then
                                        TransportPrepareItemObject.QuantityPrepared = MissingQuantity
                                    Else
                                        TransportPrepareItemObject.QuantityNotStarted = MissingQuantity
                                    End If

                                    ReleaseItem.TransportPrepareItems.Add(TransportPrepareItemObject.ID, TransportPrepareItemObject)
                                Next


                            End If
                        Next
                    Next

                    'Načtení všech nekomisovaných pozic
                    Dim NewOrderItems As New List(Of CellItemOrderItem)
                    For Each OrderItem As OrderItem In AllOrderItems.Values
                        For Each ReleaseItem As ReleaseItem In OrderItem.ReleaseItems.Values
                            ' One cell item is made per release item, so an order item with two
                            ' releases yields two cell items with the same order item ID.
                            Dim CellItemOrderItem As CellItemOrderItem = New CellItemOrderItem(OrderItem.ID)

                            For Each TransportPrepareItem As TransportPrepareItem In ReleaseItem.TransportPrepareItems.Values
                                Dim CellSubItemOrderItem As CellSubItemOrderItem = New CellSubItemOrderItem
                                CellSubItemOrderItem.OrderItemID = OrderItem.ID
                                CellSubItemOrderItem.ReleaseItemID = ReleaseItem.ID
                                CellSubItemOrderItem.TransportID = ReleaseItem.TransportID
                                CellSubItemOrderItem.ZoneID = TransportPrepareItem.ZoneID

                                CellSubItemOrderItem.ProgressBarPart = New General.ProgressPanel.ProgressBarPart
                                ' Each sub-item counts as one item. Its status comes from the
                                ' first positive quantity in the order not started, in progress,
                                ' prepared; a prepare item with all three at 0 keeps the part's
                                ' default quantity and status.
                                CellSubItemOrderItem.ProgressBarPart.NumberOfItems = 1
                                If TransportPrepareItem.QuantityNotStarted > 0 Then
                                    CellSubItemOrderItem.ProgressBarPart.Quantity = TransportPrepareItem.QuantityNotStarted
                                    CellSubItemOrderItem.ProgressBarPart.Status = General.ProgressPanel.ProgressStatusTypes.NotStarted
                                ElseIf TransportPrepareItem.QuantityInProgress > 0 Then
                                    CellSubItemOrderItem.ProgressBarPart.Quantity = TransportPrepareItem.QuantityInProgress
                                    CellSubItemOrderItem.ProgressBarPart.Status = General.ProgressPanel.ProgressStatusTypes.InProgress
                                ElseIf TransportPrepareItem.QuantityPrepared > 0 Then
                                    CellSubItemOrderItem.ProgressBarPart.Quantity = TransportPrepareItem.QuantityPrepared
                                    CellSubItemOrderItem.ProgressBarPart.Status = General.ProgressPanel.ProgressStatusTypes.Done
                                End If

                                CellItemOrderItem.SubItems.Add(CellSubItemOrderItem)
                            Next

                            NewOrderItems.Add(CellItemOrderItem)
                        Next
                    Next

                    Return NewOrderItems
                End Using
            Catch ex As Exception
                ' Logs with the current method and returns an empty list, so a failure part-way
                ' through yields no partial items.
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return New List(Of CellItemOrderItem)
            End Try
        End Function

        ''' <summary>
        ''' Full load delegates with OnlyUpdated set to False and, on failure, also logs and returns
        ''' an empty list.
        ''' </summary>
        Shared Function LoadFullData(WarehouseID As Integer, Zones As List(Of Zone)) As List(Of CellItemOrderItem)
            Try
                Return GlobalLoadData(WarehouseID, Zones, False)
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return New List(Of CellItemOrderItem)
            End Try
        End Function

        ''' <summary>
        ''' Update load delegates with OnlyUpdated set to True, using the same warehouse and zones.
        ''' </summary>
        Shared Function LoadUpdateData(WarehouseID As Integer, OrderKind As DruhObjednavky, Zones As List(Of Zone)) As List(Of CellItemOrderItem)
            Try
                Return GlobalLoadData(WarehouseID, Zones, True)
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return New List(Of CellItemOrderItem)
            End Try
        End Function

        ''' <summary>
        ''' A ZmenaSkladu private event reinitialises the whole panel; other private events are
        ''' ignored.
        ''' </summary>
        Public Overrides Sub PrivateDelegate(ByVal IDEvent As EventsPrivate)
            Select Case IDEvent
                'Load pouze v případě že došlo ke změně skladových pozic v opasovém skladu (např. při zobrazení v panelu dochází ke změně).
                Case EventsPrivate.ZmenaSkladu : ReInit()
            End Select
        End Sub

        ''' <summary>
        ''' A release change on order items triggers only the partial UpdateData path; other global
        ''' events are ignored.
        ''' </summary>
        Public Overrides Sub GlobalDelegate(ByVal IDEvent As Events)
            Select Case IDEvent
                Case Events.ORDERS_Items_ReleaseChanged : UpdateData()
            End Select
        End Sub

        ''' <summary>
        ''' Registers the two events handled in PrivateDelegate and GlobalDelegate, each with the
        ''' value True, in the private and global async-or-not maps.
        ''' </summary>
        Public Overrides Sub InitEventIDsToProcessAsyncOrNot()
            PrivateEventIDsToProcessAsyncOrNot.Add(EventsPrivate.ZmenaSkladu, True)
            GlobalEventIDsToProcessAsyncOrNot.Add(Events.ORDERS_Items_ReleaseChanged, True)
        End Sub
#End Region

#Region "Classes"
        ''' <summary>
        ''' Order item node keyed by its ID in AllOrderItems, holding its release items sorted by
        ''' release ID.
        ''' </summary>
        Private Class OrderItem
            Property ID As Integer = -1
            Property TransportID As Integer = -1
            Property ReleaseItems As New SortedList(Of Integer, ReleaseItem)
        End Class

        ''' <summary>
        ''' Release node. Sector and TransportID form the zone-lookup key, DateCommitted decides how
        ''' a missing quantity is classified, and QuantityReleased is the total its prepare items
        ''' are compared against.
        ''' </summary>
        Private Class ReleaseItem
            Property ID As Integer = -1
            Property Sector As String = ""
            Property TransportID As Integer = -1
            Property DateCommitted As Date? = Nothing
            Property QuantityReleased As Double = 0
            Property TransportPrepareItems As New SortedList(Of Integer, TransportPrepareItem)
        End Class

        ''' <summary>
        ''' Prepare node taken either from a database row with a positive ID or from a placeholder
        ''' keyed by the negated zone ID; its three quantities feed MissingQuantity and the
        ''' progress-bar status.
        ''' </summary>
        Private Class TransportPrepareItem
            Property ID As Integer = -1
            Property ZoneID As Integer = -1
            Property QuantityNotStarted As Double = 0
            Property QuantityInProgress As Double = 0
            Property QuantityPrepared As Double = 0
        End Class

#End Region

    End Class

End Namespace
