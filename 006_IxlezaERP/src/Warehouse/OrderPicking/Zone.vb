' Warehouse order-picking zones are read from and written to the SKLAD_WMS_Zones table and its
' link tables, with each settings area held in its own nested class. DBLoad builds one fully
' populated zone, or creates and saves a new one. DBLoadOrderPickingZones builds a lighter list
' keyed by zone ID, then fills transports and sectors with one IN query per link table, and
' DBStore writes every column back before rewriting the transport and sector links. Delete and
' archive are refused while zone connections lead into or out of the zone, and
' CheckTransportsContinuityOfZones walks those connections to store which transports end in each
' zone and which branch into several following zones. Storing, deleting, archiving, activating and
' the continuity check each reset the warehouse web service configuration cache after writing.
Imports Ixleza.ElvaLia
Imports Newtonsoft.Json

Namespace Warehouse.OrderPicking
    ''' <summary>
    ''' A zone whose ID is still -1 has no row yet. DBStore asks DBExists and inserts a row for such
    ''' a zone, so -1 is the marker for a zone that still has to be saved.
    ''' </summary>
    Public Class Zone

        ''' <summary> ID </summary>
        Public Property ID As Integer = -1
        ''' <summary> ID skladu </summary>
        Public Property WarehouseID As Integer = -1
        ''' <summary> Kód skladu </summary>
        Public Property WarehouseName As String = ""
        ''' <summary> Název zóny </summary>
        Public Property Name As String = ""
        ''' <summary> Popisek zóny </summary>
        Public Property Description As String = ""

        ''' <summary> Údaje pro vychystávání </summary>
        Public Property OrderPicking As New OrderPickingInfo
        ''' <summary> Údaje pro příjem </summary>
        Public Property Receiving As New ReceivingInfo
        ''' <summary> Údaje pro zarovnání </summary>
        Public Property Positioning As New PositioningInfo
        ''' <summary> Údaje pro inventuru </summary>
        Public Property Inventory As New InventoryInfo
        ''' <summary> Údaje pro tisk </summary>
        Public Property Printing As New PrintingInfo
        ''' <summary> Údaje o vlastním designu štítku </summary>
        Public Property CustomDesign As New CustomDesignInfo
        ''' <summary> Údaje o archivaci </summary>
        Public Property Archivation As New ArchivationInfo

        ''' <summary>
        ''' Order picking is switched on for every order type except _NA. DBLoad overwrites Enabled
        ''' from the EnableOrderPicking column, so this choice only lasts for zones that are new or
        ''' were not found. Each construction also builds CustomDesign, whose two default designs
        ''' each call CatalogItemInfo.Load(-1, -1).
        ''' </summary>
        Public Sub New(WarehouseID As Integer, ByVal OrderType As Documents.Orders.Customer.DruhObjednavky)

            Me.WarehouseID = WarehouseID

            Me.OrderPicking.OrderType = OrderType
            If OrderType <> Documents.Orders.Customer.DruhObjednavky._NA Then Me.OrderPicking.Enabled = True

        End Sub

        ''' <summary>
        ''' Returns the zones that have order picking enabled for one order type, keyed and sorted
        ''' by zone ID. Only picking routing, ToSolve printing and archive state are read per row.
        ''' Ending transports are always attached, and transports and sectors only when asked for.
        ''' An error anywhere gives an empty list, which callers cannot tell apart from "no zones".
        ''' </summary>
        Public Shared Function DBLoadOrderPickingZones(ByVal WarehouseID As Integer, ByVal OrderType As Documents.Orders.Customer.DruhObjednavky, ByVal FillTransports As Boolean, ByVal FillSectors As Boolean, ByVal LoadArchived As Boolean) As SortedList(Of Integer, Zone)

            Using SQL As New SQLClient.SQLCommand
                Try

                    Dim Zones As New SortedList(Of Integer, Zone)

                    ' WarehouseID -1 drops the warehouse filter, and LoadArchived False adds
                    ' IsArchived = 0. For example, WarehouseID 4 with LoadArchived False keeps
                    ' only non-archived picking zones of warehouse 4 with this order type.
                    ' OrderType is written into the text as its integer value.
                    SQL.CommandText = "
	SELECT		ISNULL(SKLAD_WMS_Zones.ID, -1)																																	ID, 
				ISNULL(PROVOZOVNY_CIS_Sklady.ID, -1)																															WarehouseID, 
				'(' + ISNULL(PROVOZOVNY_CIS_Sklady.Number, '') + ') ' + ISNULL(PROVOZOVNY_CIS_Sklady.Name, '')	WarehouseName, 
				ISNULL(SKLAD_WMS_Zones.OrderType, 0)																															OrderType, 
				ISNULL(SKLAD_WMS_Zones.Name, '')																																Name, 
				ISNULL(SKLAD_WMS_Zones.Description, '')																															Description, 
				ISNULL(SKLAD_WMS_Zones.WhereFrom, 0)																															WhereFrom, 
				ISNULL(SKLAD_WMS_Zones.WhereTo, 0)																																WhereTo, 
				ISNULL(SKLAD_WMS_Zones.OutputGroupBy, 0)																														OutputGroupBy, 
				ISNULL(SKLAD_WMS_Zones.OutputGroupByOnward, 0)																													OutputGroupByOnward, 
				ISNULL(SKLAD_WMS_Zones.OutputOrderBy, 0)																														OutputOrderBy, 
				ISNULL(SKLAD_WMS_Zones.ToConfirmBefore, 0)																														ToConfirmBefore, 
				ISNULL(SKLAD_WMS_Zones.ToConfirmAfter, 0)																														ToConfirmAfter, 
				ISNULL(SKLAD_WMS_Zones.QuantityPresetType, 0)																													QuantityPresetType, 
				ISNULL(SKLAD_WMS_Zones.QuantityLimitOneByOne, 0)																												QuantityLimitOneByOne, 
				ISNULL(SKLAD_WMS_Zones.MultipleWaysInfo, '')																													MultipleWaysInfo, 
				ISNULL(SKLAD_WMS_Zones.ToSolveDoPrint, 0)																														ToSolveDoPrint, 
				ISNULL(SKLAD_WMS_Zones.ToSolveTargetVirtualServer, '')																											ToSolveTargetVirtualServer, 
				ISNULL(SKLAD_WMS_Zones.ToSolveReportID, -1)																														ToSolveReportID, 
				ISNULL(SKLAD_WMS_Zones.IsArchived, 0)																															IsArchived, 
				SKLAD_WMS_Zones.ArchivedDate																																	ArchivedDate, 
				ISNULL(SKLAD_WMS_Zones.ArchivedUserID, -1)																														ArchivedUserID 
	FROM		SKLAD_WMS_Zones				WITH (NOLOCK) 
	LEFT JOIN	PROVOZOVNY_CIS_Sklady		WITH (NOLOCK) ON PROVOZOVNY_CIS_Sklady.ID = SKLAD_WMS_Zones.WarehouseID 
	WHERE		SKLAD_WMS_Zones.EnableOrderPicking = 1 
	" & "		AND	SKLAD_WMS_Zones.OrderType = " & CInt(OrderType) & " " & "

	" & If(WarehouseID = -1, "", "		AND	SKLAD_WMS_Zones.ID IN (SELECT ID FROM SKLAD_WMS_Zones WHERE WarehouseID = " & WarehouseID & ") ") & "
	" & If(LoadArchived, "", "		AND	SKLAD_WMS_Zones.IsArchived = 0 ")

                    ' The loop runs while SQL.Read reports another row, building one Zone per row.
                    While SQL.Read
                        ' Every row passed the EnableOrderPicking = 1 filter, and the constructor
                        ' sets OrderPicking.Enabled to True for any order type other than _NA, so
                        ' the list holds enabled zones without reading that column.
                        Dim Zone As New Zone(SQL.Reader("WarehouseID").ToString.ToInt32, SQL.Reader("OrderType").ToString.ToInt32)

                        Zone.ID = SQL.Reader("ID").ToString.ToInt32
                        If SQL.Reader("WarehouseName").ToString IsNot Nothing Then Zone.WarehouseName = SQL.Reader("WarehouseName").ToString
                        If SQL.Reader("Name").ToString IsNot Nothing Then Zone.Name = SQL.Reader("Name").ToString
                        If SQL.Reader("Description").ToString IsNot Nothing Then Zone.Description = SQL.Reader("Description").ToString

                        ' Receiving, Positioning, Inventory, CustomDesign and every print job
                        ' except ToSolve keep their constructor defaults here. Passing one of
                        ' these zones to DBStore would write those defaults over the saved
                        ' columns, so full editing goes through DBLoad.
                        Zone.OrderPicking.WhereFrom = SQL.Reader("WhereFrom").ToString.ToInt32
                        Zone.OrderPicking.WhereTo = SQL.Reader("WhereTo").ToString.ToInt32
                        Zone.OrderPicking.OutputGroupBy = SQL.Reader("OutputGroupBy").ToString.ToInt32
                        Zone.OrderPicking.OutputGroupByOnward = SQL.Reader("OutputGroupByOnward").ToString.ToInt32
                        Zone.OrderPicking.OutputOrderBy = SQL.Reader("OutputOrderBy").ToString.ToInt32
                        Zone.OrderPicking.ToConfirmBefore = SQL.Reader("ToConfirmBefore").ToString.ToInt32
                        Zone.OrderPicking.ToConfirmAfter = SQL.Reader("ToConfirmAfter").ToString.ToInt32
                        Zone.OrderPicking.QuantityPresetType = SQL.Reader("QuantityPresetType").ToString.ToInt32
                        Zone.OrderPicking.QuantityLimitOneByOne = SQL.Reader("QuantityLimitOneByOne").ToString.ToInt32
                        Zone.OrderPicking.MultipleWaysInfo = SQL.Reader("MultipleWaysInfo").ToString

                        Zone.Printing.ToSolve.DoPrint = SQL.Reader("ToSolveDoPrint").ToString.ToBoolean
                        Zone.Printing.ToSolve.TargetVirtualServer = SQL.Reader("ToSolveTargetVirtualServer").ToString
                        Zone.Printing.ToSolve.ReportID = SQL.Reader("ToSolveReportID").ToString.ToInt32

                        ' ArchivedDate and ArchivedUserID are read only for archived zones. Active
                        ' zones keep Nothing and -1, which is also what DBActivate writes to the
                        ' table.
                        Zone.Archivation.IsArchived = SQL.Reader("IsArchived").ToString.ToBoolean
                        If Zone.Archivation.IsArchived Then
                            ' A NULL date becomes Nothing instead of failing the conversion to
                            ' Date?.
                            Zone.Archivation.ArchivedDate = If(SQL.Reader("ArchivedDate") Is System.DBNull.Value, Nothing, SQL.Reader("ArchivedDate"))
                            Zone.Archivation.ArchivedUserID = SQL.Reader("ArchivedUserID").ToString.ToInt32
                        End If

                        ' SortedList.Add throws on a repeated zone ID. The Catch below turns that
                        ' into an empty result.
                        Zones.Add(Zone.ID, Zone)

                    End While

                    ' The link tables are read only after every zone is collected, so each fill
                    ' needs a single IN query over all keys. Ending transports are attached every
                    ' time; the other two lists stay empty unless their flag is set.
                    ERP.Warehouse.OrderPicking.Zone.DBFillZonesWithEndingTransports(Zones)
                    If FillTransports Then ERP.Warehouse.OrderPicking.Zone.DBFillZonesWithTransports(Zones)
                    If FillSectors Then ERP.Warehouse.OrderPicking.Zone.DBFillZonesWithSectors(Zones)

                    Return Zones

                Catch ex As Exception
                    ' Any failure, including in the fill calls that do not rethrow, ends here or
                    ' inside them. A failure here discards the zones already read.
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return New SortedList(Of Integer, Zone)
                End Try
            End Using

        End Function
        ''' <summary>
        ''' Replaces each zone's Transports with rows from SKLAD_WMS_TransportsInZones. Transport
        ''' names come from DOPRAVA_CIS_SkupinyDoprav and fall back to an empty string when the
        ''' transport row is missing.
        ''' </summary>
        Private Shared Sub DBFillZonesWithTransports(ByRef Zones As SortedList(Of Integer, Zone))

            ' With no zones the IN list would be empty, which is invalid SQL, so the query is
            ' skipped.
            If Zones.Count = 0 Then Exit Sub

            Using SQL As New SQLClient.SQLCommand
                Try

                    ' Clearing first lets the method run again on the same zones without adding
                    ' entries twice.
                    For Each ZoneInCollection In Zones.Values
                        ZoneInCollection.OrderPicking.Transports.Clear()
                    Next
                    ' The keys are joined into the IN list. For zones 3, 8 and 12 the condition
                    ' becomes ZoneID IN (3,8,12).
                    Dim IDs As String = String.Join(",", Zones.Keys)
                    SQL.CommandText = "
	SELECT		SKLAD_WMS_TransportsInZones.ZoneID												ZoneID, 
				SKLAD_WMS_TransportsInZones.TransportID											TransportID, 
				isnull(DOPRAVA_CIS_SkupinyDoprav.NazevDopravy, '')		TransportName 
	FROM		SKLAD_WMS_TransportsInZones		WITH (NOLOCK) 
	LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav		WITH (NOLOCK)	ON	DOPRAVA_CIS_SkupinyDoprav.ID = SKLAD_WMS_TransportsInZones.TransportID 
	WHERE		SKLAD_WMS_TransportsInZones.ZoneID IN (" & IDs & ") "
                    While SQL.Read
                        Dim ZoneID As Integer = CInt(SQL.Reader("ZoneID").ToString)
                        Dim TransportID As Integer = CInt(SQL.Reader("TransportID").ToString)
                        Dim TransportName As String = SQL.Reader("TransportName").ToString
                        ' The zone lookup always finds its key, because the query returns only the
                        ' joined IDs. A transport listed twice for one zone makes SortedList.Add
                        ' throw, and the error is only logged, so zones read before it keep their
                        ' rows and the rest stay empty.
                        Zones(ZoneID).OrderPicking.Transports.Add(TransportID, TransportName)
                    End While

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using

        End Sub
        ''' <summary>
        ''' Fills EndingTransports from SKLAD_WMS_EndingTransportsInZones, the rows
        ''' SaveEndingTransports writes after a continuity check. It follows the same clear, join
        ''' and add steps as the transport fill.
        ''' </summary>
        Private Shared Sub DBFillZonesWithEndingTransports(ByRef Zones As SortedList(Of Integer, Zone))

            If Zones.Count = 0 Then Exit Sub

            Using SQL As New SQLClient.SQLCommand
                Try

                    For Each ZoneInCollection In Zones.Values
                        ZoneInCollection.OrderPicking.EndingTransports.Clear()
                    Next
                    Dim IDs As String = String.Join(",", Zones.Keys)
                    SQL.CommandText = "
	SELECT		SKLAD_WMS_EndingTransportsInZones.ZoneID												ZoneID, 
				SKLAD_WMS_EndingTransportsInZones.TransportID											TransportID, 
				isnull(DOPRAVA_CIS_SkupinyDoprav.NazevDopravy, '')		TransportName 
	FROM		SKLAD_WMS_EndingTransportsInZones		WITH (NOLOCK) 
	LEFT JOIN	DOPRAVA_CIS_SkupinyDoprav		WITH (NOLOCK)	ON	DOPRAVA_CIS_SkupinyDoprav.ID = SKLAD_WMS_EndingTransportsInZones.TransportID 
	WHERE		SKLAD_WMS_EndingTransportsInZones.ZoneID IN (" & IDs & ") "
                    While SQL.Read
                        Dim ZoneID As Integer = CInt(SQL.Reader("ZoneID").ToString)
                        Dim TransportID As Integer = CInt(SQL.Reader("TransportID").ToString)
                        Dim TransportName As String = SQL.Reader("TransportName").ToString
                        Zones(ZoneID).OrderPicking.EndingTransports.Add(TransportID, TransportName)
                    End While

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using

        End Sub
        ''' <summary>
        ''' Fills SectorNames from SKLAD_WMS_SectorsInZones. SectorNames is a List, so repeated
        ''' sector rows stay as repeated entries and do not throw.
        ''' </summary>
        Private Shared Sub DBFillZonesWithSectors(ByRef Zones As SortedList(Of Integer, Zone))

            If Zones.Count = 0 Then Exit Sub

            Using SQL As New SQLClient.SQLCommand
                Try

                    For Each ZoneInCollection In Zones.Values
                        ZoneInCollection.OrderPicking.SectorNames.Clear()
                    Next

                    Dim IDs As String = String.Join(",", Zones.Keys)
                    SQL.CommandText = "
	SELECT		SKLAD_WMS_SectorsInZones.ZoneID, 
				SKLAD_WMS_SectorsInZones.Sector	 
	FROM		SKLAD_WMS_SectorsInZones		WITH (NOLOCK) 
	WHERE		SKLAD_WMS_SectorsInZones.ZoneID IN (" & IDs & ") "
                    While SQL.Read
                        ' The ZoneID column is converted with CInt, and the key is always present
                        ' because the query selects only the listed zones.
                        Zones(CInt(SQL.Reader("ZoneID").ToString)).OrderPicking.SectorNames.Add(SQL.Reader("Sector").ToString)
                    End While

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using

        End Sub

        ''' <summary>
        ''' Returns the warehouse that owns a zone. IDs of zero or below give -1 without querying,
        ''' as does any error, which is logged.
        ''' </summary>
        Public Shared Function GetWarehouseID(ByVal ZoneID As Integer) As Integer

            Using SQL As New SQLClient.SQLCommand
                Try
                    If ZoneID > 0 Then
                        SQL.CommandText = "
	SELECT		WarehouseID 
	FROM		SKLAD_WMS_Zones				WITH (NOLOCK) 
	WHERE		ID = " & ZoneID & " "
                        Return SQL.ScalarInt32
                    Else
                        Return -1
                    End If
                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Using

        End Function
        ''' <summary>
        ''' Finds non-archived zones with picking enabled for the order kind that start the picking
        ''' flow, taking goods from locations or from suppliers, and that serve both the given
        ''' sector and the given transport. Without a sector name and a positive transport ID the
        ''' result is an empty list.
        ''' </summary>
        Public Shared Function GetStartingZoneIDs(ByVal WarehouseID As Integer, ByVal OrderKind As Documents.Orders.Customer.DruhObjednavky, ByVal SectorName As String, ByVal TransportID As Integer) As List(Of Integer)

            Using SQL As New SQLClient.SQLCommand
                Try

                    ' And evaluates both sides, so a Nothing SectorName throws here; the Catch
                    ' logs it and returns an empty list.
                    If SectorName.Length > 0 And TransportID > 0 Then
                        ' Although the link tables are LEFT JOINed, the WHERE conditions on Sector
                        ' and TransportID keep only zones that have a matching row in both tables.
                        ' Sector name and transport ID go in as parameters.
                        SQL.CommandText = "
	SELECT		SKLAD_WMS_Zones.ID 
	FROM		SKLAD_WMS_Zones					WITH (NOLOCK) 
	LEFT JOIN	SKLAD_WMS_SectorsInZones		WITH (NOLOCK)	ON	SKLAD_WMS_SectorsInZones.ZoneID = SKLAD_WMS_Zones.ID 
	LEFT JOIN	SKLAD_WMS_TransportsInZones		WITH (NOLOCK)	ON	SKLAD_WMS_TransportsInZones.ZoneID = SKLAD_WMS_Zones.ID 
	WHERE		IsArchived  = 0 
			" & "	AND	EnableOrderPicking = 1 
			" & "	AND	OrderType = " & CInt(OrderKind) & " 
			" & "	AND	WhereFrom IN (" & CInt(ZoneWhereFrom.FromLocations) & ", " & CInt(ZoneWhereFrom.FromSuppliers) & ") 
			" & "	AND	SKLAD_WMS_SectorsInZones.Sector = " & SQL.AddParameter("SectorName", SqlDbType.NVarChar, SectorName) & " 
			" & "	AND	SKLAD_WMS_TransportsInZones.TransportID = " & SQL.AddParameter("TransportID", SqlDbType.Int, TransportID) & " "
                        Return SQL.ExecuteList
                    End If

                    Return New List(Of Integer)

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return New List(Of Integer)
                End Try
            End Using

        End Function

        ''' <summary>
        ''' Loads one zone with every settings area filled. ZoneID -1 creates and saves a new zone.
        ''' An ID with no row, or any error, returns an unsaved zone built from WarehouseID and
        ''' OrderType, with ID -1.
        ''' </summary>
        Public Shared Function DBLoad(ByVal WarehouseID As Integer, ByVal ZoneID As Integer, ByVal OrderType As Documents.Orders.Customer.DruhObjednavky) As Zone

            Using SQL As New SQLClient.SQLCommand
                Try

                    ' The new zone is stored at once, and DBStore writes the ID of the inserted
                    ' row into it, so the caller gets a zone with a real ID. For example,
                    ' DBLoad(4, -1, type) inserts a row, say 57, and returns a zone with ID 57 and
                    ' warehouse 4.
                    If ZoneID = -1 Then
                        Dim Zone As New Zone(WarehouseID, OrderType)
                        Zone.DBStore(Zone)
                        Return Zone
                    Else
                        ' The position query is used as a subquery twice, once for documents and
                        ' once for transfers, to turn the stored position IDs into position text.
                        Dim Positions As String = Locations.Position.TablePositionsWithPattern
                        SQL.CommandText = "
	SELECT		ISNULL(SKLAD_WMS_Zones.ID, -1)																																	ID, 
				ISNULL(PROVOZOVNY_CIS_Sklady.ID, -1)																															WarehouseID, 
				'(' + ISNULL(PROVOZOVNY_CIS_Sklady.Number, '') + ') ' + ISNULL(PROVOZOVNY_CIS_Sklady.Name, '')	WarehouseName, 
				ISNULL(SKLAD_WMS_Zones.Name, '')																																Name, 
				ISNULL(SKLAD_WMS_Zones.Description, '')																															Description, 
				ISNULL(SKLAD_WMS_Zones.EnableOrderPicking, 0)																													EnableOrderPicking, 
				ISNULL(SKLAD_WMS_Zones.OrderType, 0)																															OrderType, 
				ISNULL(SKLAD_WMS_Zones.WhereFrom, 0)																															WhereFrom, 
				ISNULL(SKLAD_WMS_Zones.WhereTo, 0)																																WhereTo, 
				ISNULL(SKLAD_WMS_Zones.OutputGroupBy, 0)																														OutputGroupBy, 
				ISNULL(SKLAD_WMS_Zones.OutputGroupByOnward, 0)																													OutputGroupByOnward, 
				ISNULL(SKLAD_WMS_Zones.OutputOrderBy, 0)																														OutputOrderBy, 
				ISNULL(SKLAD_WMS_Zones.ToConfirmBefore, 0)																														ToConfirmBefore, 
				ISNULL(SKLAD_WMS_Zones.ToConfirmAfter, 0)																														ToConfirmAfter, 
				ISNULL(SKLAD_WMS_Zones.QuantityPresetType, 0)																													QuantityPresetType, 
				ISNULL(SKLAD_WMS_Zones.QuantityLimitOneByOne, 0)																												QuantityLimitOneByOne, 
				ISNULL(SKLAD_WMS_Zones.MultipleWaysInfo, '')																													MultipleWaysInfo, 
				isnull(SKLAD_WMS_Zones.PickingShowOrderNotesInReleaseList, 0)																									PickingShowOrderNotesInReleaseList, 
				isnull(SKLAD_WMS_Zones.OrderPickingPossibilityToChangePosition, 0)																								OrderPickingPossibilityToChangePosition, 
				isnull(SKLAD_WMS_Zones.OrderPickingRecipientNameType, 0)																										OrderPickingRecipientNameType, 
				ISNULL(SKLAD_WMS_Zones.EnableReceiving, 0)																														EnableReceiving, 
				ISNULL(SKLAD_WMS_Zones.ReceivingDocumentsPositionID, -1)																										ReceivingDocumentsPositionID, 
				ISNULL(DocumentsPositions.Position, '')																															ReceivingDocumentsPositionText, 
				ISNULL(SKLAD_WMS_Zones.ReceivingShowDocumentNote, 0)																											ReceivingShowDocumentNote, 
				ISNULL(SKLAD_WMS_Zones.ReceivingDocumentsAllowToReceiveMore, 0)																									ReceivingDocumentsAllowToReceiveMore, 
				ISNULL(SKLAD_WMS_Zones.ReceivingDocumentsAllowToLocateMore, 0)																									ReceivingDocumentsAllowToLocateMore, 
				ISNULL(SKLAD_WMS_Zones.ReceivingTransfersPositionID, -1)																										ReceivingTransfersPositionID, 
				ISNULL(TransfersPositions.Position, '')																															ReceivingTransfersPositionText, 
				ISNULL(SKLAD_WMS_Zones.ReceivingShowTransferNote, 0)																											ReceivingShowTransferNote, 
				ISNULL(SKLAD_WMS_Zones.ReceivingTransfersAllowToReceiveMore, 0)																									ReceivingTransfersAllowToReceiveMore, 
				ISNULL(SKLAD_WMS_Zones.ReceivingTransfersAllowToLocateMore, 0)																									ReceivingTransfersAllowToLocateMore, 
				ISNULL(SKLAD_WMS_Zones.EnablePositioning, 0)																													EnablePositioning, 
				ISNULL(SKLAD_WMS_Zones.PositioningFilledSectorID, -1)																											PositioningFilledSectorID, 
				ISNULL(SKLAD_WMS_Zones.PositioningFillingType, 0)																												PositioningFillingType, 
				ISNULL(SKLAD_WMS_Zones.EnableInventory, 0)																														EnableInventory, 
				ISNULL(SKLAD_WMS_Zones.InventoryQuantityLimitOneByOne, 0)																										InventoryQuantityLimitOneByOne, 
				ISNULL(SKLAD_WMS_Zones.EnablePrinting, 0)																														EnablePrinting, 
				ISNULL(SKLAD_WMS_Zones.ToSolveDoPrint, 0)																														ToSolveDoPrint, 
				ISNULL(SKLAD_WMS_Zones.ToSolveTargetVirtualServer, '')																											ToSolveTargetVirtualServer, 
				ISNULL(SKLAD_WMS_Zones.ToSolveReportID, -1)																														ToSolveReportID, 
				ISNULL(SKLAD_WMS_Zones.PrintingProductLabelDoPrint, 0)																											PrintingProductLabelDoPrint, 
				ISNULL(SKLAD_WMS_Zones.PrintingProductLabelTargetVirtualServer, '')																								PrintingProductLabelTargetVirtualServer, 
				ISNULL(SKLAD_WMS_Zones.PrintingProductLabelReportID, -1)																										PrintingProductLabelReportID, 
				ISNULL(SKLAD_WMS_Zones.PrintingPackingLabelWithManifestDoPrint, 0)																								PrintingPackingLabelWithManifestDoPrint, 
				ISNULL(SKLAD_WMS_Zones.PrintingPackingLabelWithManifestTargetVirtualServer, '')																					PrintingPackingLabelWithManifestTargetVirtualServer, 
				ISNULL(SKLAD_WMS_Zones.PrintingPackingLabelWithManifestReportID, -1)																							PrintingPackingLabelWithManifestReportID, 
				ISNULL(SKLAD_WMS_Zones.PrintingPackingLabelWithoutManifestDoPrint, 0)																							PrintingPackingLabelWithoutManifestDoPrint, 
				ISNULL(SKLAD_WMS_Zones.PrintingPackingLabelWithoutManifestTargetVirtualServer, '')																				PrintingPackingLabelWithoutManifestTargetVirtualServer, 
				ISNULL(SKLAD_WMS_Zones.PrintingPackingLabelWithoutManifestReportID, -1)																							PrintingPackingLabelWithoutManifestReportID, 
				ISNULL(SKLAD_WMS_Zones.PrintingTransportLabelDoPrint, 0)																										PrintingTransportLabelDoPrint, 
				ISNULL(SKLAD_WMS_Zones.PrintingTransportLabelTargetVirtualServer, '')																							PrintingTransportLabelTargetVirtualServer, 
				ISNULL(SKLAD_WMS_Zones.PrintingTransportLabelReportID, -1)																										PrintingTransportLabelReportID, 
				ISNULL(SKLAD_WMS_Zones.EnableCustomDesign, 0)																													EnableCustomDesign, 
				ISNULL(SKLAD_WMS_Zones.CatalogItemDesignGeneral, '')																											CatalogItemDesignGeneral, 
				ISNULL(SKLAD_WMS_Zones.CatalogItemDesignStockCard, '')																											CatalogItemDesignStockCard, 
				ISNULL(SKLAD_WMS_Zones.IsArchived, 0)																															IsArchived, 
				SKLAD_WMS_Zones.ArchivedDate																																	ArchivedDate, 
				ISNULL(SKLAD_WMS_Zones.ArchivedUserID, -1)																														ArchivedUserID 
	FROM		SKLAD_WMS_Zones				WITH (NOLOCK) 
	LEFT JOIN	PROVOZOVNY_CIS_Sklady		WITH (NOLOCK) ON PROVOZOVNY_CIS_Sklady.ID = SKLAD_WMS_Zones.WarehouseID 
	LEFT JOIN	(" & Positions & ") DocumentsPositions ON DocumentsPositions.ID = SKLAD_WMS_Zones.ReceivingDocumentsPositionID 
	LEFT JOIN	(" & Positions & ") TransfersPositions ON TransfersPositions.ID = SKLAD_WMS_Zones.ReceivingTransfersPositionID 
	WHERE		SKLAD_WMS_Zones.ID = " & SQL.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " "

                        ' The WHERE matches on the primary ID, so only the first row is read.
                        If SQL.Read Then
                            ' The constructor needs a warehouse and order type, so it gets them
                            ' from the row itself. Enabled is then set again from the stored
                            ' column.
                            Dim Zone As New Zone(SQL.Reader("WarehouseID").ToString.ToInt32, SQL.Reader("OrderType").ToString.ToInt32)

                            Zone.ID = SQL.Reader("ID").ToString.ToInt32
                            If SQL.Reader("Name").ToString IsNot Nothing Then Zone.Name = SQL.Reader("Name").ToString
                            Zone.WarehouseID = SQL.Reader("WarehouseID").ToString.ToInt32
                            If SQL.Reader("WarehouseName").ToString IsNot Nothing Then Zone.WarehouseName = SQL.Reader("WarehouseName").ToString
                            If SQL.Reader("Description").ToString IsNot Nothing Then Zone.Description = SQL.Reader("Description").ToString

                            ' The stored flag replaces the value the constructor derived from the
                            ' order type, so a zone saved with picking switched off loads switched
                            ' off.
                            Zone.OrderPicking.Enabled = SQL.Reader("EnableOrderPicking").ToString.ToBoolean
                            Zone.OrderPicking.OrderType = SQL.Reader("OrderType").ToString.ToInt32
                            Zone.OrderPicking.WhereFrom = SQL.Reader("WhereFrom").ToString.ToInt32
                            Zone.OrderPicking.WhereTo = SQL.Reader("WhereTo").ToString.ToInt32
                            Zone.OrderPicking.OutputGroupBy = SQL.Reader("OutputGroupBy").ToString.ToInt32
                            Zone.OrderPicking.OutputGroupByOnward = SQL.Reader("OutputGroupByOnward").ToString.ToInt32
                            Zone.OrderPicking.OutputOrderBy = SQL.Reader("OutputOrderBy").ToString.ToInt32
                            ' Transports and sectors come through TransportsInZones and
                            ' SectorsInZones, not through the Fill methods. EndingTransports is
                            ' not loaded here and stays empty.
                            Zone.OrderPicking.Transports = TransportsInZones.DBLoad(Zone.ID)
                            Zone.OrderPicking.SectorNames = SectorsInZones.DBLoad(Zone.ID)
                            Zone.OrderPicking.ToConfirmBefore = SQL.Reader("ToConfirmBefore").ToString.ToInt32
                            Zone.OrderPicking.ToConfirmAfter = SQL.Reader("ToConfirmAfter").ToString.ToInt32
                            Zone.OrderPicking.QuantityPresetType = SQL.Reader("QuantityPresetType").ToString.ToInt32
                            Zone.OrderPicking.QuantityLimitOneByOne = SQL.Reader("QuantityLimitOneByOne").ToString.ToInt32
                            ' MultipleWaysInfo is written by SaveMultipleWaysTransportsInfo during
                            ' a continuity check. DBStore does not write it, so this loaded text
                            ' is for display only.
                            Zone.OrderPicking.MultipleWaysInfo = SQL.Reader("MultipleWaysInfo").ToString
                            Zone.OrderPicking.ShowOrderNotesInReleaseList = SQL.Reader("PickingShowOrderNotesInReleaseList").ToString.ToBoolean
                            Zone.OrderPicking.PossibilityToChangePosition = SQL.Reader("OrderPickingPossibilityToChangePosition").ToString.ToBoolean
                            Zone.OrderPicking.RecipientNameType = SQL.Reader("OrderPickingRecipientNameType").ToString.ToInt32

                            Zone.Receiving.Enabled = SQL.Reader("EnableReceiving").ToString.ToBoolean
                            Zone.Receiving.DocumentsPositionID = SQL.Reader("ReceivingDocumentsPositionID").ToString.ToInt32
                            ' The position text comes from the joined position query. DBStore
                            ' saves only the ID, so changing the text on the object does not
                            ' persist.
                            Zone.Receiving.DocumentsPositionText = SQL.Reader("ReceivingDocumentsPositionText").ToString
                            Zone.Receiving.DocumentsShowNote = SQL.Reader("ReceivingShowDocumentNote").ToString.ToBoolean
                            Zone.Receiving.DocumentsAllowToReceiveMore = SQL.Reader("ReceivingDocumentsAllowToReceiveMore").ToString.ToBoolean
                            Zone.Receiving.DocumentsAllowToLocateMore = SQL.Reader("ReceivingDocumentsAllowToLocateMore").ToString.ToBoolean
                            Zone.Receiving.TransfersPositionID = SQL.Reader("ReceivingTransfersPositionID").ToString.ToInt32
                            Zone.Receiving.TransfersPositionText = SQL.Reader("ReceivingTransfersPositionText").ToString
                            Zone.Receiving.TransfersShowNote = SQL.Reader("ReceivingShowTransferNote").ToString.ToBoolean
                            Zone.Receiving.TransfersAllowToReceiveMore = SQL.Reader("ReceivingTransfersAllowToReceiveMore").ToString.ToBoolean
                            Zone.Receiving.TransfersAllowToLocateMore = SQL.Reader("ReceivingTransfersAllowToLocateMore").ToString.ToBoolean

                            Zone.Positioning.Enabled = SQL.Reader("EnablePositioning").ToString.ToBoolean()
                            Zone.Positioning.FilledSectorID = SQL.Reader("PositioningFilledSectorID").ToString.ToInt32()
                            ' The stored integer is cast straight to PositioningFillingType. A
                            ' value outside the enum still converts and keeps its number.
                            Zone.Positioning.FillingType = CType(SQL.Reader("PositioningFillingType").ToString.ToInt32(), PositioningFillingType)

                            Zone.Inventory.Enabled = SQL.Reader("EnableInventory").ToString.ToBoolean
                            Zone.Inventory.QuantityLimitOneByOne = SQL.Reader("InventoryQuantityLimitOneByOne").ToString.ToInt32

                            Zone.Printing.Enabled = SQL.Reader("EnablePrinting").ToString.ToBoolean

                            ' ToSolve's flag counts as set for any non-zero stored value.
                            Zone.Printing.ToSolve.DoPrint = SQL.Reader("ToSolveDoPrint").ToString.ToInt32 <> 0
                            Zone.Printing.ToSolve.TargetVirtualServer = SQL.Reader("ToSolveTargetVirtualServer").ToString
                            Zone.Printing.ToSolve.ReportID = SQL.Reader("ToSolveReportID").ToString.ToInt32

                            Zone.Printing.ProductLabel.DoPrint = SQL.Reader("PrintingProductLabelDoPrint").ToString.ToBoolean
                            Zone.Printing.ProductLabel.TargetVirtualServer = SQL.Reader("PrintingProductLabelTargetVirtualServer").ToString
                            Zone.Printing.ProductLabel.ReportID = SQL.Reader("PrintingProductLabelReportID").ToString.ToInt32

                            Zone.Printing.PackingLabelWithManifest.DoPrint = SQL.Reader("PrintingPackingLabelWithManifestDoPrint").ToString.ToBoolean
                            Zone.Printing.PackingLabelWithManifest.TargetVirtualServer = SQL.Reader("PrintingPackingLabelWithManifestTargetVirtualServer").ToString
                            Zone.Printing.PackingLabelWithManifest.ReportID = SQL.Reader("PrintingPackingLabelWithManifestReportID").ToString.ToInt32

                            Zone.Printing.PackingLabelWithoutManifest.DoPrint = SQL.Reader("PrintingPackingLabelWithoutManifestDoPrint").ToString.ToBoolean
                            Zone.Printing.PackingLabelWithoutManifest.TargetVirtualServer = SQL.Reader("PrintingPackingLabelWithoutManifestTargetVirtualServer").ToString
                            Zone.Printing.PackingLabelWithoutManifest.ReportID = SQL.Reader("PrintingPackingLabelWithoutManifestReportID").ToString.ToInt32

                            Zone.Printing.TransportLabel.DoPrint = SQL.Reader("PrintingTransportLabelDoPrint").ToString.ToBoolean
                            Zone.Printing.TransportLabel.TargetVirtualServer = SQL.Reader("PrintingTransportLabelTargetVirtualServer").ToString
                            Zone.Printing.TransportLabel.ReportID = SQL.Reader("PrintingTransportLabelReportID").ToString.ToInt32

                            Zone.CustomDesign.Enabled = SQL.Reader("EnableCustomDesign").ToString.ToBoolean
                            ' Each design takes its own query through the zone's design ID column.
                            ' A zone without a matching design gets an empty design with ID -1,
                            ' which DBStore writes back as -1.
                            Zone.CustomDesign.CatalogItemDesignGeneral = CatalogItemDesignInfo.LoadGeneralByZoneID(Zone.ID)
                            Zone.CustomDesign.CatalogItemDesignStockCard = CatalogItemDesignInfo.LoadStockCardByZoneID(Zone.ID)

                            Zone.Archivation.IsArchived = SQL.Reader("IsArchived").ToString.ToBoolean
                            If Zone.Archivation.IsArchived Then
                                ' As in the list loader, a NULL date becomes Nothing and only
                                ' archived zones read the archive fields.
                                Zone.Archivation.ArchivedDate = If(SQL.Reader("ArchivedDate") Is System.DBNull.Value, Nothing, SQL.Reader("ArchivedDate"))
                                Zone.Archivation.ArchivedUserID = SQL.Reader("ArchivedUserID").ToString.ToInt32
                            End If

                            Return Zone
                        Else
                            ' No row with this ID. The returned zone has ID -1, so saving it with
                            ' DBStore inserts a new row; it does not restore the requested ID.
                            Return New Zone(WarehouseID, OrderType)
                        End If

                    End If

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return New Zone(WarehouseID, OrderType)
                End Try
            End Using

        End Function

        ''' <summary>
        ''' DBStore calls this to choose between inserting a new row and updating an existing one.
        ''' </summary>
        Public Shared Function DBExists(ByVal ZoneID As Integer) As Boolean

            Using SQL As New SQLClient.SQLCommand
                Try

                    ' The result is read as a scalar 1 or 0. Errors are logged and passed on, so
                    ' DBStore does not take a failed check for a missing row.
                    SQL.CommandText = " IF EXISTS( SELECT * FROM SKLAD_WMS_Zones WHERE ID = " & SQL.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " ) SELECT 1 ELSE SELECT 0 "
                    Return SQL.ScalarBoolean

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Throw
                End Try
            End Using

        End Function
        ''' <summary>
        ''' Saves a zone and returns its ID, or -1 on failure. A zone without a row first gets one
        ''' from AddRow. Then a single UPDATE writes every column, and the transport and sector
        ''' links are rewritten.
        ''' </summary>
        Public Shared Function DBStore(ByVal Zone As Zone) As Integer

            Using SQL As New SQLClient.SQLCommand
                Try

                    ' The new ID is written into the passed Zone object, so the caller's instance
                    ' changes even before the method returns. For example, a zone with ID -1 fails
                    ' the existence check, AddRow creates, say, row 42, and the UPDATE below fills
                    ' row 42. The ID stays set even if a later step fails.
                    If Not DBExists(Zone.ID) Then Zone.ID = CInt(ERP.Database.Table.AddRow("SKLAD_WMS_Zones"))

                    ' Booleans go in as 1 or 0. A missing design is written as -1 and a missing
                    ' archive date as NULL. Position texts, MultipleWaysInfo and ending transports
                    ' are not part of this UPDATE; the continuity check maintains the last two.
                    SQL.CommandText = "
	UPDATE		SKLAD_WMS_Zones 
	SET			WarehouseID =						" & SQL.AddParameter("@WarehouseID", SqlDbType.Int, Zone.WarehouseID) & ", 
				Name =									" & SQL.AddParameter("@Name", SqlDbType.NVarChar, Zone.Name) & ", 
				Description =							" & SQL.AddParameter("@Description", SqlDbType.NVarChar, Zone.Description) & ", 
				EnableOrderPicking =					" & SQL.AddParameter("@EnableOrderPicking", SqlDbType.Int, If(Zone.OrderPicking.Enabled, 1, 0)) & ", 
				OrderType =								" & SQL.AddParameter("@OrderType", SqlDbType.Int, Zone.OrderPicking.OrderType) & ", 
				WhereFrom =								" & SQL.AddParameter("@WhereFrom", SqlDbType.Int, Zone.OrderPicking.WhereFrom) & ", 
				WhereTo =								" & SQL.AddParameter("@WhereTo", SqlDbType.Int, Zone.OrderPicking.WhereTo) & ", 
				OutputGroupBy =							" & SQL.AddParameter("@OutputGroupBy", SqlDbType.Int, Zone.OrderPicking.OutputGroupBy) & ", 
				OutputGroupByOnward =					" & SQL.AddParameter("@OutputGroupByOnward", SqlDbType.Int, Zone.OrderPicking.OutputGroupByOnward) & ", 
				OutputOrderBy =							" & SQL.AddParameter("@OutputOrderBy", SqlDbType.Int, Zone.OrderPicking.OutputOrderBy) & ", 
				ToConfirmBefore =						" & SQL.AddParameter("@ToConfirmBefore", SqlDbType.Int, Zone.OrderPicking.ToConfirmBefore) & ", 
				ToConfirmAfter =						" & SQL.AddParameter("@ToConfirmAfter", SqlDbType.Int, Zone.OrderPicking.ToConfirmAfter) & ", 
				QuantityPresetType =					" & SQL.AddParameter("@QuantityPresetType", SqlDbType.Int, Zone.OrderPicking.QuantityPresetType) & ", 
				QuantityLimitOneByOne =					" & SQL.AddParameter("@QuantityLimitOneByOne", SqlDbType.Int, Zone.OrderPicking.QuantityLimitOneByOne) & ", 
				PickingShowOrderNotesInReleaseList =	" & SQL.AddParameter("@PickingShowOrderNotesInReleaseList", SqlDbType.Int, If(Zone.OrderPicking.ShowOrderNotesInReleaseList, 1, 0)) & ", 
				OrderPickingPossibilityToChangePosition = " & SQL.AddParameter("@OrderPickingPossibilityToChangePosition", SqlDbType.Int, If(Zone.OrderPicking.PossibilityToChangePosition, 1, 0)) & ", 
				OrderPickingRecipientNameType =			" & SQL.AddParameter("@OrderPickingRecipientNameType", SqlDbType.Int, Zone.OrderPicking.RecipientNameType) & ", 
				EnableReceiving =						" & SQL.AddParameter("@EnableReceiving", SqlDbType.Int, If(Zone.Receiving.Enabled, 1, 0)) & ", 
				ReceivingDocumentsPositionID =			" & SQL.AddParameter("@ReceivingDocumentsPositionID", SqlDbType.Int, Zone.Receiving.DocumentsPositionID) & ", 
				ReceivingShowDocumentNote =				" & SQL.AddParameter("@ReceivingShowDocumentNote", SqlDbType.Int, If(Zone.Receiving.DocumentsShowNote, 1, 0)) & ", 
				ReceivingDocumentsAllowToReceiveMore =	" & SQL.AddParameter("@ReceivingDocumentsAllowToReceiveMore", SqlDbType.Int, If(Zone.Receiving.DocumentsAllowToReceiveMore, 1, 0)) & ", 
				ReceivingDocumentsAllowToLocateMore =	" & SQL.AddParameter("@ReceivingDocumentsAllowToLocateMore", SqlDbType.Int, If(Zone.Receiving.DocumentsAllowToLocateMore, 1, 0)) & ", 
				ReceivingTransfersPositionID =			" & SQL.AddParameter("@ReceivingTransfersPositionID", SqlDbType.Int, Zone.Receiving.TransfersPositionID) & ", 
				ReceivingShowTransferNote =				" & SQL.AddParameter("@ReceivingShowTransferNote", SqlDbType.Int, If(Zone.Receiving.TransfersShowNote, 1, 0)) & ", 
				ReceivingTransfersAllowToReceiveMore =	" & SQL.AddParameter("@ReceivingTransfersAllowToReceiveMore", SqlDbType.Int, If(Zone.Receiving.TransfersAllowToReceiveMore, 1, 0)) & ", 
				ReceivingTransfersAllowToLocateMore =	" & SQL.AddParameter("@ReceivingTransfersAllowToLocateMore", SqlDbType.Int, If(Zone.Receiving.TransfersAllowToLocateMore, 1, 0)) & ", 
				EnablePositioning =						" & SQL.AddParameter("@EnablePositioning", SqlDbType.Int, If(Zone.Positioning.Enabled, 1, 0)) & ", 
				PositioningFilledSectorID =				" & SQL.AddParameter("@PositioningFilledSectorID", SqlDbType.Int, Zone.Positioning.FilledSectorID) & ", 
				PositioningFillingType =				" & SQL.AddParameter("@PositioningFillingType", SqlDbType.Int, Zone.Positioning.FillingType) & ", 
				EnableInventory =						" & SQL.AddParameter("@EnableInventory", SqlDbType.Int, If(Zone.Inventory.Enabled, 1, 0)) & ", 
				InventoryQuantityLimitOneByOne =		" & SQL.AddParameter("@InventoryQuantityLimitOneByOne", SqlDbType.Int, Zone.Inventory.QuantityLimitOneByOne) & ", 
				EnablePrinting =						" & SQL.AddParameter("@EnablePrinting", SqlDbType.Int, If(Zone.Printing.Enabled, 1, 0)) & ", 
				ToSolveDoPrint =						" & SQL.AddParameter("@ToSolveDoPrint", SqlDbType.Int, If(Zone.Printing.ToSolve.DoPrint, 1, 0)) & ", 
				ToSolveTargetVirtualServer =			" & SQL.AddParameter("@ToSolveTargetVirtualServer", SqlDbType.NVarChar, Zone.Printing.ToSolve.TargetVirtualServer) & ", 
				ToSolveReportID =						" & SQL.AddParameter("@ToSolveReportID", SqlDbType.Int, Zone.Printing.ToSolve.ReportID) & ", 
				PrintingProductLabelDoPrint =			" & SQL.AddParameter("@PrintingProductLabelDoPrint", SqlDbType.Int, If(Zone.Printing.ProductLabel.DoPrint, 1, 0)) & ", 
				PrintingProductLabelTargetVirtualServer =					" & SQL.AddParameter("@PrintingProductLabelTargetVirtualServer", SqlDbType.NVarChar, Zone.Printing.ProductLabel.TargetVirtualServer) & ", 
				PrintingProductLabelReportID =								" & SQL.AddParameter("@PrintingProductLabelReportID", SqlDbType.Int, Zone.Printing.ProductLabel.ReportID) & ", 
				PrintingPackingLabelWithManifestDoPrint =					" & SQL.AddParameter("@PrintingPackingLabelWithManifestDoPrint", SqlDbType.Int, If(Zone.Printing.PackingLabelWithManifest.DoPrint, 1, 0)) & ", 
				PrintingPackingLabelWithManifestTargetVirtualServer =		" & SQL.AddParameter("@PrintingPackingLabelWithManifestTargetVirtualServer", SqlDbType.NVarChar, Zone.Printing.PackingLabelWithManifest.TargetVirtualServer) & ", 
				PrintingPackingLabelWithManifestReportID =					" & SQL.AddParameter("@PrintingPackingLabelWithManifestReportID", SqlDbType.Int, Zone.Printing.PackingLabelWithManifest.ReportID) & ", 
				PrintingPackingLabelWithoutManifestDoPrint =				" & SQL.AddParameter("@PrintingPackingLabelWithoutManifestDoPrint", SqlDbType.Int, If(Zone.Printing.PackingLabelWithoutManifest.DoPrint, 1, 0)) & ", 
				PrintingPackingLabelWithoutManifestTargetVirtualServer =	" & SQL.AddParameter("@PrintingPackingLabelWithoutManifestTargetVirtualServer", SqlDbType.NVarChar, Zone.Printing.PackingLabelWithoutManifest.TargetVirtualServer) & ", 
				PrintingPackingLabelWithoutManifestReportID =				" & SQL.AddParameter("@PrintingPackingLabelWithoutManifestReportID", SqlDbType.Int, Zone.Printing.PackingLabelWithoutManifest.ReportID) & ", 
				PrintingTransportLabelDoPrint =								" & SQL.AddParameter("@PrintingTransportLabelDoPrint", SqlDbType.Int, If(Zone.Printing.TransportLabel.DoPrint, 1, 0)) & ", 
				PrintingTransportLabelTargetVirtualServer =					" & SQL.AddParameter("@PrintingTransportLabelTargetVirtualServer", SqlDbType.NVarChar, Zone.Printing.TransportLabel.TargetVirtualServer) & ", 
				PrintingTransportLabelReportID =							" & SQL.AddParameter("@PrintingTransportLabelReportID", SqlDbType.Int, Zone.Printing.TransportLabel.ReportID) & ", 
				EnableCustomDesign =					" & SQL.AddParameter("@EnableCustomDesign", SqlDbType.Int, If(Zone.CustomDesign.Enabled, 1, 0)) & ", 
				CatalogItemGeneralDesignID =			" & SQL.AddParameter("@CatalogItemGeneralDesignID", SqlDbType.Int, If(Zone.CustomDesign.CatalogItemDesignGeneral Is Nothing, -1, Zone.CustomDesign.CatalogItemDesignGeneral.ID)) & ", 
				CatalogItemStockCardDesignID =			" & SQL.AddParameter("@CatalogItemStockCardDesignID", SqlDbType.Int, If(Zone.CustomDesign.CatalogItemDesignStockCard Is Nothing, -1, Zone.CustomDesign.CatalogItemDesignStockCard.ID)) & ", 
				IsArchived =							" & SQL.AddParameter("@IsArchived", SqlDbType.Int, If(Zone.Archivation.IsArchived, 1, 0)) & ", 
				ArchivedDate =							" & SQL.AddParameter("@ArchivedDate", SqlDbType.DateTime, If(Zone.Archivation.ArchivedDate Is Nothing, DBNull.Value, Zone.Archivation.ArchivedDate.Value)) & ", 
				ArchivedUserID =						" & SQL.AddParameter("@ArchivedUserID", SqlDbType.Int, Zone.Archivation.ArchivedUserID) & " 
	WHERE		ID = " & SQL.AddParameter("@ZoneID", SqlDbType.Int, Zone.ID) & " "

                    SQL.ExecuteNonQuery()

                    ' Only the transport IDs are passed on, so the names held in Transports are
                    ' not stored. Both link writes use the ID settled above, which is why they
                    ' come after the main UPDATE.
                    TransportsInZones.DBStore(Zone.WarehouseID, Zone.ID, Zone.OrderPicking.Transports.Keys.ToList)
                    SectorsInZones.DBStore(Zone.WarehouseID, Zone.ID, Zone.OrderPicking.SectorNames)

                    ' Runs only after every write above has finished without throwing.
                    Config.Global.ConfigurationUtils.ResetConfigurationCache(Config.Global.ConfigurationUtils.ConfigurationID.WarehouseWebService)


                    Return Zone.ID

                Catch ex As Exception
                    ' The result -1 tells the caller the save failed. Rows already written before
                    ' the error stay in the table.
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Using

        End Function

        ''' <summary>
        ''' Deletes a zone and its link rows. Returns False, with nothing deleted, when a zone
        ''' connection leads into or out of it or when an error occurs.
        ''' </summary>
        Public Shared Function DBDelete(ByVal ZoneID As Integer) As Boolean

            Using SQL As New SQLClient.SQLCommand
                Try

                    ' A zone still in the connection graph must not lose its row, so the method
                    ' stops before touching any table.
                    If HasConnections(ZoneID) Then Return False
                    ' The transport links, sector links and the zone's diagram symbol are removed
                    ' first, and the zone row last, so no link row is left for a zone that no
                    ' longer exists.
                    TransportsInZones.DBDelete(ZoneID)
                    SectorsInZones.DBDelete(ZoneID)
                    ZoneSymbol.DBDelete(ZoneID, DiagramSymbolType.Zone)

                    SQL.CommandText = " DELETE FROM SKLAD_WMS_Zones WHERE ID = " & SQL.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " "
                    SQL.ExecuteNonQuery()

                    Config.Global.ConfigurationUtils.ResetConfigurationCache(Config.Global.ConfigurationUtils.ConfigurationID.WarehouseWebService)
                    Return True

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using

        End Function

        ''' <summary>
        ''' Marks a zone as archived, with the current server time and the session user's ID. The
        ''' same connection check as DBDelete applies, so a zone that is still connected cannot be
        ''' archived.
        ''' </summary>
        Public Shared Function DBArchivate(ByVal ZoneID As Integer) As Boolean

            Using SQL As New SQLClient.SQLCommand
                Try

                    If HasConnections(ZoneID) Then Return False
                    ' GetDate() gives the database server's clock, not the client's.
                    SQL.CommandText = " 
	UPDATE		SKLAD_WMS_Zones 
	SET			IsArchived = 1, 
				ArchivedDate = GetDate(), 
				ArchivedUserID = " & SQL.AddParameter("@ArchivedUserID", SqlDbType.Int, Session.Info.User.ID) & " 
	WHERE		ID = " & SQL.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " "

                    SQL.ExecuteNonQuery()

                    Config.Global.ConfigurationUtils.ResetConfigurationCache(Config.Global.ConfigurationUtils.ConfigurationID.WarehouseWebService)
                    Return True

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using

        End Function
        ''' <summary>
        ''' Returns a zone from the archive without any connection check. It clears the date to NULL
        ''' and the user to -1, which matches the ArchivationInfo defaults that the loaders expect
        ''' for active zones.
        ''' </summary>
        Public Shared Function DBActivate(ByVal ZoneID As Integer) As Boolean

            Using SQL As New SQLClient.SQLCommand
                Try

                    SQL.CommandText = " 
	UPDATE		SKLAD_WMS_Zones 
	SET			IsArchived = 0, 
				ArchivedDate = NULL, 
				ArchivedUserID = -1 
	WHERE		ID = " & SQL.AddParameter("@ZoneID", SqlDbType.Int, ZoneID) & " "

                    SQL.ExecuteNonQuery()

                    Config.Global.ConfigurationUtils.ResetConfigurationCache(Config.Global.ConfigurationUtils.ConfigurationID.WarehouseWebService)
                    Return True

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using

        End Function

        ''' <summary>
        ''' True when any of the zones has a connection on either side. Or evaluates both sides, so
        ''' both queries always run.
        ''' </summary>
        Public Shared Function HaveConnections(ByVal ZoneIDs As List(Of Integer)) As Boolean
            Return HaveZoneBefore(ZoneIDs) Or HaveZoneAfter(ZoneIDs)
        End Function
        ''' <summary>
        ''' Used by DBDelete and DBArchivate as their guard.
        ''' </summary>
        Public Shared Function HasConnections(ByVal ZoneID As Integer) As Boolean
            Return HasZoneBefore(ZoneID) Or HasZoneAfter(ZoneID)
        End Function
        Public Shared Function HasZoneBefore(ByVal ZoneID As Integer) As Boolean
            Return HaveZoneBefore(New List(Of Integer)({ZoneID}))
        End Function
        ''' <summary>
        ''' True when any listed zone is the end of a connection, meaning some zone leads into it.
        ''' On a database error the result is False.
        ''' </summary>
        Public Shared Function HaveZoneBefore(ByVal ZoneIDs As List(Of Integer)) As Boolean

            Using SQL As New SQLClient.SQLCommand
                Try

                    ' An empty list would make an invalid empty IN list, and a list holding only
                    ' -1 is an unsaved zone, which cannot be in a connection yet; both answer
                    ' False without a query.
                    If ZoneIDs.Count = 0 Then Return False
                    If ZoneIDs.Count = 1 AndAlso ZoneIDs(0) = -1 Then Return False
                    SQL.CommandText = " 
	IF EXISTS( SELECT ID FROM SKLAD_WMS_ZoneConnections WHERE EndZoneID IN (" & String.Join(",", ZoneIDs) & " )) 
		BEGIN
			SELECT 1 
		END 
	ELSE 
		BEGIN
			SELECT 0 
		END "
                    Return SQL.ScalarBoolean

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using

        End Function
        Public Shared Function HasZoneAfter(ByVal ZoneID As Integer) As Boolean
            Return HaveZoneAfter(New List(Of Integer)({ZoneID}))
        End Function
        ''' <summary>
        ''' The mirror of HaveZoneBefore. It checks BeginZoneID, meaning a listed zone leads on to
        ''' another zone, with the same early exits and the same False on error.
        ''' </summary>
        Public Shared Function HaveZoneAfter(ByVal ZoneIDs As List(Of Integer)) As Boolean

            Using SQL As New SQLClient.SQLCommand
                Try

                    If ZoneIDs.Count = 0 Then Return False
                    If ZoneIDs.Count = 1 AndAlso ZoneIDs(0) = -1 Then Return False
                    SQL.CommandText = " 
	IF EXISTS( SELECT ID FROM SKLAD_WMS_ZoneConnections WHERE BeginZoneID IN (" & String.Join(",", ZoneIDs) & " )) 
		BEGIN
			SELECT 1 
		END 
	ELSE 
		BEGIN
			SELECT 0 
		END "
                    Return SQL.ScalarBoolean

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using

        End Function

        ''' <summary>
        ''' Order-picking settings of a zone. Most members map one to one to SKLAD_WMS_Zones
        ''' columns. Transports and SectorNames come from link tables, and EndingTransports and
        ''' MultipleWaysInfo hold results of the continuity check.
        ''' </summary>
        Public Class OrderPickingInfo
            Public Property Enabled As Boolean = False
            Public Property OrderType As Documents.Orders.Customer.DruhObjednavky = Documents.Orders.Customer.DruhObjednavky.Bezna
            Public Property WhereFrom As ZoneWhereFrom = ZoneWhereFrom.FromLocations
            Public Property WhereTo As ZoneWhereTo = ZoneWhereTo.ToTransport
            Public Property OutputGroupBy As ZoneOutputGroupBy = ZoneOutputGroupBy.None
            Public Property OutputGroupByOnward As ZoneOutputGroupBy = ZoneOutputGroupBy.None
            Public Property OutputOrderBy As ZoneOutputOrderBy = ZoneOutputOrderBy.PositionAsc
            Public Property SectorNames As List(Of String) = New List(Of String)
            ''' <summary>
            ''' Keyed by transport ID, with the transport name as value. The continuity check
            ''' matches zones through these keys, and DBStore saves only the keys.
            ''' </summary>
            Public Property Transports As SortedList(Of Integer, String) = New SortedList(Of Integer, String)
            ''' <summary>
            ''' The zone's transports that no following zone carries on, as written by
            ''' SaveEndingTransports. Only DBLoadOrderPickingZones fills it.
            ''' </summary>
            Public Property EndingTransports As SortedList(Of Integer, String) = New SortedList(Of Integer, String)
            ''' <summary>
            ''' One line per transport that continues into more than one following zone, built by
            ''' SaveMultipleWaysTransportsInfo.
            ''' </summary>
            Public Property MultipleWaysInfo As String = ""
            Public Property ToConfirmBefore As ZoneToConfirmBefore = ZoneToConfirmBefore.None
            Public Property ToConfirmAfter As ZoneToConfirmAfter = ZoneToConfirmAfter.None
            Public Property QuantityPresetType As ZoneQuantityPresetType = ZoneQuantityPresetType.OnePiece
            Public Property QuantityLimitOneByOne As Integer = 0
            Public Property ShowOrderNotesInReleaseList As Boolean = False
            Public Property PossibilityToChangePosition As Boolean = False
            Public Property RecipientNameType As OrderPickingRecipientNameType = OrderPickingRecipientNameType.RecipientShortNameAndCustomerName
        End Class
        ''' <summary>
        ''' Receiving settings kept separately for documents and transfers. Position ID -1 means no
        ''' position is set, and the text fields are filled only by DBLoad's join.
        ''' </summary>
        Public Class ReceivingInfo
            Public Property Enabled As Boolean = False
            Public Property DocumentsPositionID As Integer = -1
            Public Property DocumentsPositionText As String = ""
            Public Property DocumentsShowNote As Boolean = False
            Public Property DocumentsAllowToReceiveMore As Boolean = False
            Public Property DocumentsAllowToLocateMore As Boolean = False
            Public Property TransfersPositionID As Integer = -1
            Public Property TransfersPositionText As String = ""
            Public Property TransfersShowNote As Boolean = False
            Public Property TransfersAllowToReceiveMore As Boolean = False
            Public Property TransfersAllowToLocateMore As Boolean = False
        End Class
        ''' <summary>
        ''' FilledSectorID -1 means no sector. FillingType is stored as its integer value.
        ''' </summary>
        Public Class PositioningInfo
            Public Property Enabled As Boolean = False
            Public Property FilledSectorID As Integer = -1
            Public Property FillingType As PositioningFillingType = PositioningFillingType.BelowMinimumToMinimum
        End Class
        Public Class InventoryInfo
            Public Property Enabled As Boolean = False
            Public Property QuantityLimitOneByOne As Integer = 0
        End Class
        ''' <summary>
        ''' One print job: whether to print, the target virtual server name and the report to use,
        ''' where -1 means none. PrintingInfo uses five of these, and each maps to a DoPrint,
        ''' TargetVirtualServer and ReportID column group.
        ''' </summary>
        Public Class PrintInfo
            Public Property DoPrint As Boolean = False
            Public Property TargetVirtualServer As String = ""
            Public Property ReportID As Integer = -1
        End Class
        Public Class PrintingInfo
            Public Property Enabled As Boolean = False
            Public Property ToSolve As PrintInfo = New PrintInfo
            Public Property ProductLabel As PrintInfo = New PrintInfo
            Public Property PackingLabelWithManifest As PrintInfo = New PrintInfo
            Public Property PackingLabelWithoutManifest As PrintInfo = New PrintInfo
            Public Property TransportLabel As PrintInfo = New PrintInfo
        End Class
        ''' <summary>
        ''' A label layout of a three by three grid, left, center and right by top, middle and
        ''' bottom. Each slot holds an information type and a custom string, and each row has a bold
        ''' flag. The layout is stored as JSON in SKLAD_WMS_Designs.Design, and ID, Name and the
        ''' preview item ID sit in their own columns.
        ''' </summary>
        Public Class CatalogItemDesignInfo
            Public Property ID As Integer = -1
            Public Property Type As DesignType = DesignType.CatalogItemInfo
            Public Property Name As String = ""
            Public Property CatalogItem As Catalogs.Products.WMS.CatalogItemInfo = Nothing

            Public Property LeftTop As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA
            Public Property LeftMiddle As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA
            Public Property LeftBottom As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA
            Public Property CenterTop As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA
            Public Property CenterMiddle As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA
            Public Property CenterBottom As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA
            Public Property RightTop As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA
            Public Property RightMiddle As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA
            Public Property RightBottom As Catalogs.Products.CatalogItemInformationType = Catalogs.Products.CatalogItemInformationType._NA

            Public Property CustomStringLeftTop As String = ""
            Public Property CustomStringLeftMiddle As String = ""
            Public Property CustomStringLeftBottom As String = ""
            Public Property CustomStringCenterTop As String = ""
            Public Property CustomStringCenterMiddle As String = ""
            Public Property CustomStringCenterBottom As String = ""
            Public Property CustomStringRightTop As String = ""
            Public Property CustomStringRightMiddle As String = ""
            Public Property CustomStringRightBottom As String = ""

            Public Property IsBoldTop As Boolean = False
            Public Property IsBoldMiddle As Boolean = False
            Public Property IsBoldBottom As Boolean = False

            ''' <summary>
            ''' The parameterless constructor is the one JsonConvert uses when LoadFromString
            ''' deserializes. It leaves an empty CatalogItemInfo in place of Nothing.
            ''' </summary>
            Public Sub New()
                Me.CatalogItem = New Catalogs.Products.WMS.CatalogItemInfo()
            End Sub
            ''' <summary>
            ''' CatalogItemID is the preview item, loaded for the given warehouse.
            ''' </summary>
            Public Sub New(ID As Integer, Name As String, CatalogItemID As Integer, ByVal WarehouseID As Integer)
                Me.ID = ID
                Me.Name = Name
                Me.CatalogItem = Catalogs.Products.WMS.CatalogItemInfo.Load(CatalogItemID, WarehouseID)
            End Sub

            ''' <summary>
            ''' Loads a design by its own ID. A missing row or an error gives an empty design with
            ''' ID -1.
            ''' </summary>
            Public Shared Function LoadByID(ByVal ID As Integer) As CatalogItemDesignInfo

                Using SQL As New SQLClient.SQLCommand
                    Try

                        SQL.CommandText = "
	SELECT		ID, 
				Name, 
				Design, 
				PreviewID 
	FROM		SKLAD_WMS_Designs	with (nolock)	 
	WHERE		ID = " & ID & " "
                        If SQL.Read Then
                            ' The preview item is loaded for the session's warehouse, whatever
                            ' warehouse the design is later used in.
                            Dim M As New CatalogItemDesignInfo(SQL.Reader("ID").ToString.ToInt32, SQL.Reader("Name").ToString, SQL.Reader("PreviewID").ToString.ToInt32, Session.Info.IDSklad)
                            M.LoadFromString(SQL.Reader("Design").ToString)
                            Return M
                        Else
                            Return New CatalogItemDesignInfo(-1, "", -1, -1)
                        End If

                    Catch ex As Exception
                        ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return New CatalogItemDesignInfo(-1, "", -1, -1)
                    End Try
                End Using

            End Function
            ''' <summary>
            ''' Writes name, type, JSON layout and preview item to an existing design row. It never
            ''' inserts, so a design with ID -1 matches no row and nothing is saved. CatalogItem
            ''' must be set, because PreviewID is read from its ID.
            ''' </summary>
            Public Shared Sub Store(ByVal Design As CatalogItemDesignInfo)

                Using SQL As New SQLClient.SQLCommand
                    Try

                        SQL.CommandText = "
	UPDATE		SKLAD_WMS_Designs 
	SET			Name =		" & SQL.AddParameter("@Name", SqlDbType.NVarChar, Design.Name) & ", 
				Type =		" & SQL.AddParameter("@Type", SqlDbType.Int, Design.Type) & ", 
				Design =	" & SQL.AddParameter("@Design", SqlDbType.NVarChar, Design.SaveToString) & ", 
				PreviewID = " & Design.CatalogItem.ID & " 
	WHERE		ID = " & Design.ID & " "
                        SQL.ExecuteNonQuery()

                    Catch ex As Exception
                        ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using

            End Sub

            ''' <summary>
            ''' Loads the zone's general design through the CatalogItemGeneralDesignID column. When
            ''' the zone is missing or its design ID matches no design, no row comes back and the
            ''' result is an empty design with ID -1.
            ''' </summary>
            Public Shared Function LoadGeneralByZoneID(ByVal ZoneID As Integer) As CatalogItemDesignInfo

                Using SQL As New SQLClient.SQLCommand
                    Try

                        SQL.CommandText = "
	SELECT		ID, 
				Name, 
				Design, 
				PreviewID 
	FROM		SKLAD_WMS_Designs	with (nolock)	 
	WHERE		ID = ( SELECT CatalogItemGeneralDesignID FROM SKLAD_WMS_Zones WHERE ID = " & ZoneID & " ) "
                        If SQL.Read Then
                            Dim M As New CatalogItemDesignInfo(SQL.Reader("ID").ToString.ToInt32, SQL.Reader("Name").ToString, SQL.Reader("PreviewID").ToString.ToInt32, Session.Info.IDSklad)
                            M.LoadFromString(SQL.Reader("Design").ToString)
                            Return M
                        Else
                            Return New CatalogItemDesignInfo(-1, "", -1, -1)
                        End If

                    Catch ex As Exception
                        ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return New CatalogItemDesignInfo(-1, "", -1, -1)
                    End Try
                End Using

            End Function
            ''' <summary>
            ''' The same lookup as LoadGeneralByZoneID, but through the CatalogItemStockCardDesignID
            ''' column.
            ''' </summary>
            Public Shared Function LoadStockCardByZoneID(ByVal ZoneID As Integer) As CatalogItemDesignInfo

                Using SQL As New SQLClient.SQLCommand
                    Try

                        SQL.CommandText = "
	SELECT		ID, 
				Name, 
				Design, 
				PreviewID 
	FROM		SKLAD_WMS_Designs	with (nolock)	 
	WHERE		ID = ( SELECT CatalogItemStockCardDesignID FROM SKLAD_WMS_Zones WHERE ID = " & ZoneID & " ) "
                        If SQL.Read Then
                            Dim M As New CatalogItemDesignInfo(SQL.Reader("ID").ToString.ToInt32, SQL.Reader("Name").ToString, SQL.Reader("PreviewID").ToString.ToInt32, Session.Info.IDSklad)
                            M.LoadFromString(SQL.Reader("Design").ToString)
                            Return M
                        Else
                            Return New CatalogItemDesignInfo(-1, "", -1, -1)
                        End If

                    Catch ex As Exception
                        ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return New CatalogItemDesignInfo(-1, "", -1, -1)
                    End Try
                End Using

            End Function

            ''' <summary>
            ''' Copies only the layout members, the nine slot types, nine custom strings and three
            ''' bold flags, from the JSON. ID, Name and CatalogItem keep the values taken from the
            ''' table columns. Invalid JSON throws, and the loaders' Catch turns that into an empty
            ''' design.
            ''' </summary>
            Public Sub LoadFromString(ByVal item As String)
                Dim Design As CatalogItemDesignInfo = JsonConvert.DeserializeObject(Of CatalogItemDesignInfo)(item)
                ' When deserialization yields Nothing, the current layout stays as it is.
                If Design Is Nothing Then Exit Sub

                Me.LeftTop = Design.LeftTop
                Me.LeftMiddle = Design.LeftMiddle
                Me.LeftBottom = Design.LeftBottom
                Me.CenterTop = Design.CenterTop
                Me.CenterMiddle = Design.CenterMiddle
                Me.CenterBottom = Design.CenterBottom
                Me.RightTop = Design.RightTop
                Me.RightMiddle = Design.RightMiddle
                Me.RightBottom = Design.RightBottom

                Me.CustomStringLeftTop = Design.CustomStringLeftTop
                Me.CustomStringLeftMiddle = Design.CustomStringLeftMiddle
                Me.CustomStringLeftBottom = Design.CustomStringLeftBottom
                Me.CustomStringCenterTop = Design.CustomStringCenterTop
                Me.CustomStringCenterMiddle = Design.CustomStringCenterMiddle
                Me.CustomStringCenterBottom = Design.CustomStringCenterBottom
                Me.CustomStringRightTop = Design.CustomStringRightTop
                Me.CustomStringRightMiddle = Design.CustomStringRightMiddle
                Me.CustomStringRightBottom = Design.CustomStringRightBottom

                Me.IsBoldTop = Design.IsBoldTop
                Me.IsBoldMiddle = Design.IsBoldMiddle
                Me.IsBoldBottom = Design.IsBoldBottom

            End Sub
            ''' <summary>
            ''' Serializes the whole object, including ID, Name and CatalogItem. LoadFromString
            ''' ignores those members when reading the JSON back.
            ''' </summary>
            Public Function SaveToString() As String
                Return JsonConvert.SerializeObject(Me)
            End Function

        End Class
        ''' <summary>
        ''' Label designs for the zone. Both default to an empty design with ID -1, which DBStore
        ''' writes back as -1.
        ''' </summary>
        Public Class CustomDesignInfo
            Public Property Enabled As Boolean = False
            Public Property CatalogItemDesignGeneral As CatalogItemDesignInfo = New CatalogItemDesignInfo(-1, "", -1, -1)
            Public Property CatalogItemDesignStockCard As CatalogItemDesignInfo = New CatalogItemDesignInfo(-1, "", -1, -1)
        End Class
        ''' <summary>
        ''' Archive state of a zone. Active zones keep the defaults Nothing and -1.
        ''' </summary>
        Public Class ArchivationInfo
            Public Property IsArchived As Boolean = False
            Public Property ArchivedDate As Date? = Nothing
            Public Property ArchivedUserID As Integer = -1

            ''' <summary>
            ''' Archived zones show the user name and the long date, for example a user name
            ''' followed by the date in parentheses. A missing date shows as "???" and an active
            ''' zone shows as "-".
            ''' </summary>
            Public Overrides Function ToString() As String
                Return If(Me.IsArchived, Users.User.Name(Me.ArchivedUserID, "") & " (" & If(Me.ArchivedDate Is Nothing, "???", Me.ArchivedDate.Value.ToString(ElvaLia.Culture.DateTime.LongDateTime)) & ")", "-")
            End Function
        End Class

        ''' <summary>
        ''' Per-zone result of the continuity check. TransportsNotFound lists transports that no
        ''' following zone carries, and TransportsFoundMoreTimes lists those carried by more than
        ''' one following zone.
        ''' </summary>
        Public Class TransportsContinuityResultZone
            Public Property TransportsNotFound As List(Of TransportsContinuityResultTransport) = New List(Of TransportsContinuityResultTransport)
            Public Property TransportsFoundMoreTimes As List(Of TransportsContinuityResultTransport) = New List(Of TransportsContinuityResultTransport)
        End Class
        ''' <summary>
        ''' Count is the number of following zones that carry the transport, and Zones joins their
        ''' names with ", ". Both stay 0 and empty for transports that are not found.
        ''' </summary>
        Public Class TransportsContinuityResultTransport
            Public Property ID As Integer = -1
            Public Property Name As String = ""
            Public Property Count As Integer = 0
            Public Property Zones As String = ""
            Public Sub New(ID As Integer, Name As String, Count As Integer, Zones As String)
                Me.ID = ID
                Me.Name = Name
                Me.Count = Count
                Me.Zones = Zones
            End Sub
        End Class

        ''' <summary>
        ''' Recomputes the ending transports and MultipleWaysInfo for all non-archived picking zones
        ''' of a warehouse and order type. Following zones come from the zone connections, and the
        ''' results are written in two batches.
        ''' </summary>
        Public Shared Sub CheckTransportsContinuityOfZones(ByVal WarehouseID As Integer, ByVal OrderType As Documents.Orders.Customer.DruhObjednavky)

            Using SQL As New SQLClient.SQLCommand()
                Try

                    ' Transports are needed for the comparison and sectors are not. Archived zones
                    ' are left out, so they take no part in the check.
                    Dim Zones As SortedList(Of Integer, Zone) = ERP.Warehouse.OrderPicking.Zone.DBLoadOrderPickingZones(WarehouseID, OrderType, True, False, False)
                    ' Without zones there is nothing to compare or write, and the cache is not
                    ' reset.
                    If Zones.Count = 0 Then Exit Sub
                    Dim ZoneConnections As SortedList(Of Integer, ZoneConnection) = ERP.Warehouse.OrderPicking.ZoneConnection.DBLoadConnections(WarehouseID, OrderType)

                    Dim Results As New SortedList(Of Integer, TransportsContinuityResultZone)
                    ' For each zone, the following zones are the end zones of connections that
                    ' begin at it. This scans every connection once per zone.
                    For Each ZoneInCollection In Zones.Values
                        Dim ZonesAfter As New List(Of Zone)
                        For Each ZoneConnectionInCollection In ZoneConnections.Values
                            If ZoneConnectionInCollection.BeginZoneID = ZoneInCollection.ID Then
                                ' A connection whose end zone is not in the loaded set, for
                                ' example an archived zone, makes this lookup throw. The Catch
                                ' logs it, and nothing is saved for any zone.
                                ZonesAfter.Add(Zones(ZoneConnectionInCollection.EndZoneID))
                            End If
                        Next
                        Results.Add(ZoneInCollection.ID, CheckTransportsContinuityOfZone(ZoneInCollection, ZonesAfter))
                    Next

                    ' Both writes run only after results exist for every zone, so an error during
                    ' the comparison leaves the stored results unchanged.
                    SaveEndingTransports(Results)
                    SaveMultipleWaysTransportsInfo(Results)

                    Config.Global.ConfigurationUtils.ResetConfigurationCache(Config.Global.ConfigurationUtils.ConfigurationID.WarehouseWebService)

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using

        End Sub
        ''' <summary>
        ''' Sorts each of the zone's transports by how many following zones also carry it. For
        ''' example, a zone with transports 5, 7 and 9 and following zones B (5) and C (5, 7):
        ''' transport 5 is found twice and listed with count 2 and "B, C", 7 is found once and not
        ''' listed, and 9 is found nowhere and ends here. A zone with no following zones lists all
        ''' its transports as not found.
        ''' </summary>
        Private Shared Function CheckTransportsContinuityOfZone(ByVal Zone As Zone, ByVal ZonesAfter As List(Of Zone)) As TransportsContinuityResultZone

            Try

                Dim Result As New TransportsContinuityResultZone
                Dim CountOfZonesFound As Integer = 0
                Dim NamesOfZonesFound As String = ""

                For Each KvpTransportInCollection In Zone.OrderPicking.Transports

                    ' The counters are reset for every transport so earlier matches do not carry
                    ' over.
                    CountOfZonesFound = 0
                    NamesOfZonesFound = ""

                    For Each ZoneAfterInCollection In ZonesAfter
                        If ZoneAfterInCollection.OrderPicking.Transports.ContainsKey(KvpTransportInCollection.Key) Then
                            CountOfZonesFound += 1
                            NamesOfZonesFound &= If(NamesOfZonesFound.Length = 0, ZoneAfterInCollection.Name, ", " & ZoneAfterInCollection.Name)
                        End If
                    Next

                    ' Exactly one following zone is the expected continuation, so it adds nothing
                    ' to the result.
                    If CountOfZonesFound = 0 Then
                        Result.TransportsNotFound.Add(New TransportsContinuityResultTransport(KvpTransportInCollection.Key, KvpTransportInCollection.Value, 0, ""))
                    ElseIf CountOfZonesFound > 1 Then
                        Result.TransportsFoundMoreTimes.Add(New TransportsContinuityResultTransport(KvpTransportInCollection.Key, KvpTransportInCollection.Value, CountOfZonesFound, NamesOfZonesFound))
                    End If

                Next

                Return Result

            Catch ex As Exception
                ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New TransportsContinuityResultZone
            End Try

        End Function
        ''' <summary>
        ''' Writes a MultipleWaysInfo text for each zone in the results as one batched UPDATE. A
        ''' zone without branching transports gets an empty text, which replaces any earlier info.
        ''' </summary>
        Public Shared Sub SaveMultipleWaysTransportsInfo(ByVal TransportsContinuityResultZones As SortedList(Of Integer, TransportsContinuityResultZone))

            Using SQL As New SQLClient.SQLCommand
                Try

                    SQL.CommandText = ""

                    Dim Info As String = ""
                    For Each KvpResultZoneInCollection In TransportsContinuityResultZones
                        Info = ""
                        For Each KvpMoreTimesTransportInCollection In KvpResultZoneInCollection.Value.TransportsFoundMoreTimes
                            ' One line per branching transport. For example, count 2 for transport
                            ' "Express" through zones B and C gives "2x  Express    (B, C)", with
                            ' lines separated by vbNewLine.
                            Info &= If(Info.Length > 0, vbNewLine, "") & KvpMoreTimesTransportInCollection.Count & "x  " & KvpMoreTimesTransportInCollection.Name & If(KvpMoreTimesTransportInCollection.Zones.Length > 0, "    (" & KvpMoreTimesTransportInCollection.Zones & ")", "")
                        Next
                        ' Parameter names carry the zone ID, so each zone's statement in the
                        ' shared batch has its own names.
                        SQL.CommandText &= "
	UPDATE		SKLAD_WMS_Zones 
	SET			MultipleWaysInfo = " & SQL.AddParameter("@MultipleWaysInfo" & KvpResultZoneInCollection.Key, SqlDbType.NVarChar, Info) & " 
	WHERE		ID = " & SQL.AddParameter("@ZoneID" & KvpResultZoneInCollection.Key, SqlDbType.Int, KvpResultZoneInCollection.Key) & " "
                    Next

                    SQL.ExecuteNonQuery()

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using

        End Sub
        ''' <summary>
        ''' Replaces each zone's ending transports with the transports its result did not find in
        ''' any following zone. The delete and the inserts for all zones go in one batch.
        ''' </summary>
        Private Shared Sub SaveEndingTransports(ByVal TransportsContinuityResultZones As SortedList(Of Integer, TransportsContinuityResultZone))

            Using SQL As New SQLClient.SQLCommand
                Try

                    SQL.CommandText = ""
                    For Each KvpResultZoneInCollection In TransportsContinuityResultZones
                        ' The old rows are removed before the inserts, so a transport that now
                        ' continues somewhere stops being listed as ending here.
                        SQL.CommandText &= "
 DELETE FROM SKLAD_WMS_EndingTransportsInZones WHERE ZoneID = " & SQL.AddParameter("@ZoneID" & KvpResultZoneInCollection.Key, SqlDbType.Int, KvpResultZoneInCollection.Key) & " "
                        For Each TransportInCollection In KvpResultZoneInCollection.Value.TransportsNotFound
                            ' The transport parameter name joins the zone ID and transport ID, for
                            ' example @TransportID12_5, which keeps it distinct across zones and
                            ' transports.
                            SQL.CommandText &= "
	INSERT INTO		SKLAD_WMS_EndingTransportsInZones(ZoneID, TransportID) 
	VALUES			(" & SQL.AddParameter("@ZoneID" & KvpResultZoneInCollection.Key, SqlDbType.Int, KvpResultZoneInCollection.Key) & ", " & SQL.AddParameter("@TransportID" & KvpResultZoneInCollection.Key & "_" & TransportInCollection.ID, SqlDbType.Int, TransportInCollection.ID) & ") "
                        Next
                    Next

                    SQL.ExecuteNonQuery()

                Catch ex As Exception
                    ERP.Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using

        End Sub

    End Class

End Namespace
