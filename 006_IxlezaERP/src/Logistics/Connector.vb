' Builds SQL text for the logistics hierarchy of drive orders, route points, targets, route-plan
' items, documents and document items, runs it, and also reads and writes single logistic records
' such as confirmations, arrivals, departures, polylines, GPS location sets and road-queue rows.
' BuildQuery first writes filter strings into the Qry*Conditions fields and then concatenates the
' Qry* subquery functions, which read those fields at call time, so a condition must be set before
' the text that embeds it is built. The result lands in _query, which Query and GetQuery return
' and which GetDriveOrders and GetDriveOrdersSeparatedStructure execute. Those two readers get one
' flat joined row per document item, collapse repeated levels by scanning lists they have already
' filled, and either return the flat lists or link them into a tree under each drive order.
' Condition fields persist across builds on the same instance, so a later build can still see
' filters left by an earlier one.
Imports System.Reflection
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.General.Confirmation
Imports Ixleza.ERP.Logistics.Map
Imports ConfirmationState = Ixleza.ElvaLia.General.Confirmation.ConfirmationState
Imports MethodResponseStatus = Ixleza.ElvaLia.General.Confirmation.MethodResponseStatus
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ElvaLia.Partners
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Config
Namespace Logistics
''' <summary>
''' Most readers and writers below open their own SQLCommand in a Using block and turn exceptions
''' into a SQLError status or a logged error, so callers learn of a failure through the returned
''' status or an empty result. The query-building members are the only ones whose output depends on
''' earlier calls made on the same instance.
''' </summary>
Public Class Connector
    ''' <summary>
    ''' Builds _query for one InformationLevel; only the DriveOrder, Document and DocumentItems
    ''' levels are handled, and any other level leaves _query as it was, which is Nothing on a fresh
    ''' instance. The SQLQuery keeps the SELECT and FROM text in SelectionPart and only the sort
    ''' column list in OrderByPart, because the readers prepend the ORDER BY keyword themselves.
    ''' </summary>
    Private Sub BuildQuery(ByVal level As InformationLevel, ByVal deviceIDs As List(Of Integer), ByVal driveOrderIDs As List(Of Integer), ByVal routePointIDs As List(Of Integer), ByVal routeTargetIDs As List(Of Integer))
        Dim script As New Database.SQLQuery
        Select Case level
            Case InformationLevel.DriveOrder
                ' Keeps drive orders that have at least one row in DOPRAVA_RoutePlan and a StartDT
                ' inside the inclusive @StartDT to @EndDT window. The two placeholders are plain
                ' text, replaced only by the GetQuery overload that takes dates. The device filter
                ' is added only for a non-empty list: deviceIDs {3, 7} append "AND
                ' DriveOrder.IDZarizeni IN ( 3,7 )", while an empty list adds nothing. The field
                ' must be assigned before QryDriveOrder() is called below, since that function
                ' reads it when it concatenates.
                QryDriveOrderConditions = "  WHERE	DriveOrder.ID IN (SELECT IDDriveOrder FROM DOPRAVA_RoutePlan with (nolock)) 
		AND DriveOrder.StartDT >= @StartDT 
		AND DriveOrder.StartDT <= @EndDT 
	" & If(deviceIDs.Count > 0, " AND DriveOrder.IDZarizeni IN ( " & String.Join(",", deviceIDs) & " ) ", "")
                ' Repeats DriveOrderID under the name ID ahead of every column of the drive-order
                ' subquery, so the row set has a column called ID.
                script.SelectionPart = "
  SELECT DriveOrderID as ID, * 
  FROM   (" & QryDriveOrder() & ") DriveOrders "
                ' Holds the sort column only; GetDriveOrders and GetDriveOrdersSeparatedStructure
                ' put " ORDER BY " in front of it when the part is non-empty.
                script.OrderByPart = "
 DriveOrders.DriveOrderStartDateTime "
                _query = script
            Case InformationLevel.Document
                ' If definetely no DriveOrderIDs specified, build query, which doesn't return nothing
                If (driveOrderIDs.Count = 0 Or (driveOrderIDs.Count = 1 And driveOrderIDs.Contains(-1))) Then
                    ' Route points are the FROM root of this shape and every other subquery is
                    ' LEFT JOINed to them, so 1=0 here empties the whole result. Any other list
                    ' goes in verbatim: {5, 9} gives IDDriveOrder IN (5,9), and {-1, 4} has two
                    ' entries, so it gives IN (-1,4) rather than an empty result.
                    QryRoutePointConditions = "  WHERE	1=0 "
                Else
                    QryRoutePointConditions = "  WHERE	IDDriveOrder IN (" & String.Join(",", driveOrderIDs) & ") "
                End If
                ' If no DriveOrderIDs specified, create only condition and leave the main query as it is -> this way should be best way (faster), but in case of some bug, implementation would return nothing
                If (driveOrderIDs.Count = 0) Then driveOrderIDs = New List(Of Integer)({-1})
                ' Starts from route points instead of drive orders, so no drive-order columns
                ' appear at this level. Documents are matched on both DocID and DocType because
                ' the UNIONed document subquery mixes rows from four source tables whose IDs can
                ' coincide. A route point yields one row per document item, so ROW_NUMBER, ordered
                ' like the final sort, supplies a per-row ID. The target and route-plan item
                ' subqueries embed QryRouteTargetConditions and QryRelationalDocumentConditions,
                ' which this overload never assigns, so they carry whatever an earlier build on
                ' this instance left, initially no filter.
                script.SelectionPart = "
  SELECT		ROW_NUMBER() over (order by RoutePlanSortID, DocItemDocType) as ID, * 
  FROM		(" & QryRoutePoint() & ")			RoutePlan 
	LEFT JOIN	(" & QryRouteTarget() & ")			Target			ON	Target.TargetRoutePlanID = RoutePlan.RoutePlanID 
	LEFT JOIN	(" & QryRelationalDocument() & ")	RoutePlanItem	ON	RoutePlanItem.RoutePlanItemTargetID = Target.TargetID 
	LEFT JOIN	(" & QryDocuments() & ")			Doc				ON	Doc.DocID = RoutePlanItem.RoutePlanItemDocID 
											AND	Doc.DocType = RoutePlanItem.RoutePlanItemDocType 
	LEFT JOIN	(" & QryDocumentItems() & ")		DocItem			ON	DocItem.DocItemDocID = Doc.DocID 
											AND DocItem.DocItemDocType = Doc.DocType "
                ' Keeps route-point order and, within one point, puts rows of the same document
                ' item type together.
                script.OrderByPart = "
 RoutePlanSortID, DocItemDocType "
                _query = script
            Case InformationLevel.DocumentItems
                ' If definetely no DriveOrderIDs specified, build query, which doesn't return nothing
                If (driveOrderIDs.Count = 0 Or (driveOrderIDs.Count = 1 And driveOrderIDs.Contains(-1))) Then
                    QryDriveOrderConditions = "  WHERE	1=0 "
                    QryRoutePointConditions = "  WHERE	1=0 "
                Else
                    ' With IDs, the drive-order root and the route-point subquery are filtered by
                    ' the same list, so {12} makes both filter on drive order 12. In the empty
                    ' case above both become 1=0, and because drive orders are the FROM root here,
                    ' the 1=0 on that side alone already leaves no rows.
                    QryDriveOrderConditions = "  WHERE	DriveOrder.ID IN (" & String.Join(",", driveOrderIDs) & ") "
                    QryRoutePointConditions = "  WHERE	IDDriveOrder IN (" & String.Join(",", driveOrderIDs) & ") "
                End If
                ' Produces the shape both readers below expect: every row carries drive-order,
                ' route-point, target, route-plan item, document and document-item columns at
                ' once. A drive order without points still yields one row whose later columns are
                ' NULL, and one drive order yields as many rows as it has document items, so the
                ' ID column, a copy of DriveOrderID, repeats across those rows rather than naming
                ' one row. Target and relational-document filtering depends on the condition
                ' fields left from earlier builds, as in the Document case.
                script.SelectionPart = "
  SELECT		DriveOrderID as ID, * 
  FROM		(" & QryDriveOrder() & ")			DriveOrders 
  LEFT JOIN	(" & QryRoutePoint() & ")			RoutePlan       ON	RoutePlan.RoutePlanDriveOrderID = DriveOrders.DriveOrderID 
	LEFT JOIN	(" & QryRouteTarget() & ")			Target			ON	Target.TargetRoutePlanID = RoutePlan.RoutePlanID 
	LEFT JOIN	(" & QryRelationalDocument() & ")	RoutePlanItem	ON	RoutePlanItem.RoutePlanItemTargetID = Target.TargetID 
	LEFT JOIN	(" & QryDocuments() & ")			Doc				ON	Doc.DocID = RoutePlanItem.RoutePlanItemDocID 
											AND	Doc.DocType = RoutePlanItem.RoutePlanItemDocType 
	LEFT JOIN	(" & QryDocumentItems() & ")		DocItem			ON	DocItem.DocItemDocID = Doc.DocID 
											AND DocItem.DocItemDocType = Doc.DocType "
                script.OrderByPart = "
 RoutePlanSortID, DocItemDocType "
                _query = script
        End Select

    End Sub

    ''' <summary>
    ''' Builds a query by walking every integer from rangeStart to rangeEnd inclusive and matching
    ''' it against InformationLevel members; integers that match no member add nothing, and a
    ''' rangeStart greater than rangeEnd leaves both strings empty. The first matching level becomes
    ''' the FROM root and each later one is LEFT JOINed onto the alias the previous level introduced
    ''' (DriveOrders, RoutePlans, Targets, Docs), so a level only joins correctly when the level
    ''' before it is also in the range.
    ''' </summary>
    Private Sub BuildQuery(ByVal rangeStart As Integer, ByVal rangeEnd As Integer, ByVal deviceIDs As List(Of Integer), ByVal driveOrderIDs As List(Of Integer), ByVal routePointIDs As List(Of Integer), ByVal routeTargetIDs As List(Of Integer))
        Dim selStr As String = ""
        Dim orderStr As String = ""
        Dim minRange As Integer = rangeStart
        Dim maxRange As Integer = rangeEnd

        ' Levels are visited in increasing order of their InformationLevel values, and that order
        ' decides which alias each later join can refer to.
        For i As Integer = minRange To maxRange
            Select Case i
                Case Ixleza.ElvaLia.Logistics.InformationLevel.DriveOrder
                    ' Same drive-order filter and device rule as in the level overload.
                    QryDriveOrderConditions = "  WHERE	DriveOrder.ID IN (SELECT IDDriveOrder FROM DOPRAVA_RoutePlan with (nolock)) 
		AND DriveOrder.StartDT >= @StartDT 
		AND DriveOrder.StartDT <= @EndDT 
	" & If(deviceIDs.Count > 0, " AND DriveOrder.IDZarizeni IN ( " & String.Join(",", deviceIDs) & " ) ", "")
                    selStr &= "
  SELECT * 
  FROM   (" & QryDriveOrder() & ") DriveOrders "
                    ' Assigned rather than appended, and it carries its own ORDER BY keyword; the
                    ' Point level later appends its sort column after a comma, giving ORDER BY
                    ' DriveOrders.DriveOrderStartDateTime, RoutePlans.RoutePlanSortID.
                    orderStr = "
  ORDER  BY DriveOrders.DriveOrderStartDateTime "
                Case Ixleza.ElvaLia.Logistics.InformationLevel.Point
                    ' Explicit drive-order IDs win; otherwise route points are limited to the
                    ' drive orders returned by QryDriveOrder(), whose text includes the current
                    ' drive-order condition, which is the one just set when DriveOrder came
                    ' earlier in the range. The condition names the alias RoutePlan because it is
                    ' appended straight after QryRoutePointSelection, whose FROM uses that alias.
                    If driveOrderIDs.Count > 0 Then
                        QryRoutePointConditions = "  WHERE  RoutePlan.IDDriveOrder IN ( " & String.Join(",", driveOrderIDs) & " ) "
                    Else
                        QryRoutePointConditions = "  WHERE  RoutePlan.IDDriveOrder IN (SELECT DriveOrderID FROM (" & QryDriveOrder() & ") DriveOrders) "
                    End If
                    ' An empty selStr means Point is the first level and becomes the FROM root;
                    ' otherwise it is LEFT JOINed to DriveOrders, an alias that exists only when
                    ' the DriveOrder level came first.
                    If selStr.Length = 0 Then
                        selStr &= "
  SELECT * 
  FROM   (" & QryRoutePoint() & ") RoutePlans "
                    Else
                        selStr &= "
         LEFT JOIN (SELECT * 
                    FROM   (" & QryRoutePoint() & ") RoutePlans) RoutePlans 
                ON Routeplans.RoutePlanDriveOrderID = DriveOrders.DriveOrderID "
                    End If
                    ' Starts the ORDER BY when Point is the first level, otherwise extends the
                    ' drive-order sort so points stay ordered inside each drive order.
                    If orderStr.Length = 0 Then
                        orderStr &= "
  ORDER  BY RoutePlans.RoutePlanSortID "
                    Else
                        orderStr &= "
            ,RoutePlans.RoutePlanSortID "
                    End If
                Case Ixleza.ElvaLia.Logistics.InformationLevel.Target
                    ' Explicit route-point IDs win; otherwise targets are limited to the route
                    ' points of QryRoutePoint(), which by now includes the Point condition set
                    ' earlier in this loop. The alias Target matches the FROM alias of
                    ' QryRouteTargetSelection. This level adds no sort column.
                    If routePointIDs.Count > 0 Then
                        QryRouteTargetConditions = "  WHERE  Target.RoutePlanID IN ( " & String.Join(",", routePointIDs) & " ) "
                    Else
                        QryRouteTargetConditions = "  WHERE  Target.RoutePlanID IN (SELECT RoutePlanID FROM (" & QryRoutePoint() & ") RoutePlans) "
                    End If

                    If selStr.Length = 0 Then
                        selStr &= "
  SELECT * 
  FROM   (" & QryRouteTarget() & ") Targets "
                    Else
                        selStr &= "
         LEFT JOIN (" & QryRouteTarget() & ") Targets 
                ON Targets.TargetRoutePlanID = RoutePlans.RoutePlanID "
                    End If
                Case Ixleza.ElvaLia.Logistics.InformationLevel.RoutePlanItem
                    ' Route-plan items are filtered by explicit target IDs or by the targets of
                    ' QryRouteTarget(). QryDocuments() is concatenated after this assignment, and
                    ' each of its four branches embeds QryRelationalDocument(), so the document
                    ' rows are limited to the same set of items.
                    If routeTargetIDs.Count > 0 Then
                        QryRelationalDocumentConditions = "  WHERE  Item.RoutePlanTargetID IN ( " & String.Join(",", routeTargetIDs) & " ) "
                    Else
                        QryRelationalDocumentConditions = "  WHERE  Item.RoutePlanTargetID IN (SELECT TargetID FROM (" & QryRouteTarget() & ") Targets) "
                    End If
                    ' Items and their documents are added together, matched on DocID plus DocType
                    ' because the four UNIONed sources can repeat an ID. The ON clause names
                    ' RoutePlanItemDocID without a prefix, relying on that column name being
                    ' unique among the joined subqueries.
                    If selStr.Length = 0 Then
                        selStr &= "
  SELECT * 
  FROM   (" & QryRelationalDocument() & ")  RoutePlanItems 
         LEFT JOIN (" & QryDocuments() & ") Docs 
                ON Docs.DocID = RoutePlanItemDocID 
                   AND Docs.DocType = RoutePlanItemDocType "
                    Else
                        selStr &= "
         LEFT JOIN (" & QryRelationalDocument() & ") RoutePlanItems 
                ON RoutePlanItems.RoutePlanItemTargetID = Targets.TargetID 
         LEFT JOIN (" & QryDocuments() & ") Docs 
                ON Docs.DocID = RoutePlanItemDocID 
                   AND Docs.DocType = RoutePlanItemDocType "
                    End If
                ' Document items need no condition field of their own: QryDocumentItems() reaches
                ' the route-plan items through the document subqueries it embeds, which carry the
                ' current relational-document condition. As a join it attaches to Docs, so
                ' RoutePlanItem has to come before it in the range.
                Case Ixleza.ElvaLia.Logistics.InformationLevel.DocumentItem
                    If selStr.Length = 0 Then
                        selStr &= "
  SELECT * 
  FROM   (" & QryDocumentItems() & ")  DocItems "
                    Else
                        selStr &= "
         LEFT JOIN (" & QryDocumentItems() & ") DocItems 
                ON DocItems.DocItemDocID = Docs.DocID 
                   AND DocItems.DocItemDocType = Docs.DocType "
                    End If
            End Select
        Next

        ' Stores the result with orderStr already containing the ORDER BY keyword, whereas the
        ' level overload keeps only the column list in OrderByPart.
        _query = New Database.SQLQuery("", "", selStr, orderStr)
    End Sub

    ''' <summary>
    ''' Query from the most recent BuildQuery; each build assigns a new SQLQuery here, and Query and
    ''' both GetQuery overloads hand out this object.
    ''' </summary>
    Private _query As Database.SQLQuery


    Private UseConditionsDriveOrder As Boolean = False
    Private UseConditionsRoutePoint As Boolean = False
    Private UseConditionsRouteTarget As Boolean = False
    Private UseConditionsRelationalDocument As Boolean = False


    ''' <summary>
    ''' Drive-order columns plus the device name, the vehicle and its avoid flags, and the drive
    ''' order's confirmation, joined by using DriveOrder.DriveOrderStatus as a GLOBAL_Confirmation
    ''' ID. ISNULL turns a missing confirmation into -1 or empty text, so such a drive order reads
    ''' as status -1. The status text column is an expression built by SQLAppendEnum from the
    ''' ConfirmationState enum over GLOBAL_Confirmation.[Status]. The FROM alias DriveOrder is what
    ''' every drive-order condition string refers to.
    ''' </summary>
    Private QryDriveOrderSelection As String = "
	SELECT		DriveOrder.ID																	AS DriveOrderID, 
				Isnull(GLOBAL_Confirmation.[ID], -1)												AS DriveOrderConfirmationID, 
				Isnull(GLOBAL_Confirmation.[Type], -1)												AS DriveOrderConfirmationType, 
				Isnull(GLOBAL_Confirmation.[Status], -1)											AS DriveOrderConfirmationStatus, 
" & SQLAppendEnum(Of ConfirmationState)("				", "GLOBAL_Confirmation.[Status]") & "	AS DriveOrderConfirmationStatusText, 
				Isnull(GLOBAL_Confirmation.[Note], '')												AS DriveOrderConfirmationNote, 
				GLOBAL_Confirmation.[Date]														AS DriveOrderConfirmationDate, 
				Isnull(GLOBAL_Confirmation.[Solution], '')											AS DriveOrderConfirmationSolution, 
				DriveOrder.Cislo																AS DriveOrderNumber, 
				Driveorder.StartDT																AS DriveOrderStartDateTime, 
				DriveOrder.IDZarizeni															AS DriveOrderDeviceID, 
				DOPRAVA_Zarizeni.Nazev															AS DriveOrderDeviceName, 
				DOPRAVA_Vozidla.ID															    AS DriveOrderVehicleID, 
				DOPRAVA_Vozidla.SPZ															    AS DriveOrderVehicleLicensePlate, 
				DOPRAVA_Vozidla.GlobalSet														AS DriveOrderVehicleAvoidGlobalSet, 
				DOPRAVA_Vozidla.TollsAvoid														AS DriveOrderVehicleAvoidTolls, 
				DOPRAVA_Vozidla.HighwaysAvoid													AS DriveOrderVehicleAvoidHighways, 
				DOPRAVA_Vozidla.FerriesAvoid													AS DriveOrderVehicleAvoidFerries, 
				Isnull(GLOBAL_Confirmation.UserID, -1)												AS DriveOrderConfirmationUserID, 
				Isnull(v_UZIVATELE_Jmeno.Uzivatel, '')												AS DriveOrderConfirmationUserName 
	FROM		DOPRAVA_RoutePlan_DriveOrder DriveOrder		WITH (NOLOCK) 
	LEFT JOIN	DOPRAVA_Zarizeni							WITH (NOLOCK) ON DOPRAVA_Zarizeni.ID = DriveOrder.IDZarizeni 
	LEFT JOIN	DOPRAVA_Vozidla							    WITH (NOLOCK) ON DOPRAVA_Vozidla.ID = DriveOrder.IDVozidlo 
	LEFT JOIN	GLOBAL_Confirmation							WITH (nolock) On GLOBAL_Confirmation.ID = DriveOrder.DriveOrderStatus 
	LEFT JOIN	v_UZIVATELE_Jmeno							WITH (nolock) On v_UZIVATELE_Jmeno.ID = GLOBAL_Confirmation.UserID "

    ''' <summary>
    ''' Filter appended after QryDriveOrderSelection; empty on a new instance, which leaves drive
    ''' orders unfiltered, and only BuildQuery changes it, so it keeps its value between builds.
    ''' </summary>
    Private QryDriveOrderConditions As String = ""

    ''' <summary>
    ''' Route-point columns with ISNULL defaults: 0 for coordinates, drive-order ID, distance and
    ''' duration, and -1 for delay, sort group and polyline. ArrivalDT and DepartureDT stay NULL
    ''' when unset, and the reader maps those to DateTime.MinValue. Route-point conditions must name
    ''' the alias RoutePlan used in this FROM.
    ''' </summary>
    Private QryRoutePointSelection As String = "
	SELECT		RoutePlan.[ID]									AS RoutePlanID, 
				RoutePlan.SortID								AS RoutePlanSortID, 
				Isnull(RoutePlan.[Latitude], 0)					AS RoutePlanLatitude, 
				Isnull(RoutePlan.[Longitude], 0)				AS RoutePlanLongitude, 
				Isnull(RoutePlan.[IDDriveOrder], 0)				AS RoutePlanDriveOrderID, 
				RoutePlan.[ArrivalDT]				            AS RoutePlanArrivalDateTime, 
				RoutePlan.[DepartureDT]				            AS RoutePlanDepartureDateTime, 
				Isnull(RoutePlan.[DelayOnPoint], -1)			AS RoutePlanDelayOnPoint, 
				Isnull(RoutePlan.[SortGroupID], -1)			    AS RoutePlanSortGroupID, 
				Isnull(RoutePlan.[PolylineFromPrevious], -1)	AS RoutePlanPolylineFromPrevious, 
				Isnull(RoutePlan.[Distance], 0)			        AS RoutePlanDistance, 
				Isnull(RoutePlan.[Duration], 0)	                AS RoutePlanDuration 
	FROM		DOPRAVA_RoutePlan RoutePlan			WITH (nolock) "
    ''' <summary>
    ''' Like QryDriveOrderConditions, this and the target and relational-document condition fields
    ''' below start empty and hold the last value BuildQuery gave them.
    ''' </summary>
    Private QryRoutePointConditions As String = ""

    ''' <summary>
    ''' Every target column is wrapped in ISNULL (-1 for a missing ID, 0 for numeric flags and IDs,
    ''' empty text for address and contact), so NULLs reach the readers only when the outer LEFT
    ''' JOIN finds no target at all. Conditions must refer to the alias Target.
    ''' </summary>
    Private QryRouteTargetSelection As String = "
	SELECT		Isnull(Target.[ID], -1)											AS TargetID, 
				Isnull(Target.[RoutePlanID], 0)									AS TargetRoutePlanID, 
				Isnull(Target.[Confirmed], 0)									AS TargetConfirmed, 
				Isnull(Target.[TargetAllowed], 0)								AS TargetAllowed, 
				Isnull(Target.[PointType], 0)									AS TargetPointType, 
				Isnull(Target.[PartnerPriority], 0)								AS TargetPartnerPriority, 
				Isnull(Target.[TRG_Name], '')									AS TargetAddressName, 
				Isnull(Target.[TRG_Street], '')									AS TargetAddressStreet, 
				Isnull(Target.[TRG_City], '')									AS TargetAddressCity, 
				Isnull(Target.[ID_Prijemce], 0)									AS TargetContactID, 
				Isnull(Target.[TRG_Phone], '')									AS TargetContactPhone, 
				Isnull(Target.[TRG_Mobile], '')									AS TargetContactMobile 
	FROM		DOPRAVA_RoutePlan_Target Target		WITH (nolock) "
    Private QryRouteTargetConditions As String = ""

    ''' <summary>
    ''' One row per route-plan item linking a target to a document by DocID and DocType, with the
    ''' item's amount, its currency (code taken from a_Ciselnik.Val_2) and its own confirmation
    ''' joined through Item.ConfirmationID. The DocID and DocType pair is what the four document
    ''' subqueries filter on, so this text is embedded repeatedly inside QryDocuments and
    ''' QryDocumentItems. Conditions must use the alias Item.
    ''' </summary>
    Private QryRelationalDocumentSelection As String = "
	SELECT		Isnull(Item.[ID], -1)											AS RoutePlanItemID, 
				Isnull(Item.[RoutePlanTargetID], -1)								AS RoutePlanItemTargetID, 
				Isnull(Item.[DocID], -1)										AS RoutePlanItemDocID, 
				Isnull(Item.[DocType], -1)										AS RoutePlanItemDocType, 
				Isnull(Item.[Castka], -1)										AS RoutePlanItemCost, 
				Isnull(Currency.[ID], -1)										AS RoutePlanItemCurrencyID, 
				Isnull(Currency.[Val_2], '')									AS RoutePlanItemCurrencyCode, 
				Isnull(GLOBAL_Confirmation.[ID], -1)								AS RoutePlanItemConfirmationID, 
				Isnull(GLOBAL_Confirmation.[Type], -1)								AS RoutePlanItemConfirmationType, 
				Isnull(GLOBAL_Confirmation.[Status], -1)							AS RoutePlanItemConfirmationStatus, 
" & SQLAppendEnum(Of ConfirmationState)("				", "GLOBAL_Confirmation.[Status]") & "	AS RoutePlanItemConfirmationStatusText, 
				Isnull(GLOBAL_Confirmation.[Note], '')								AS RoutePlanItemConfirmationNote, 
				GLOBAL_Confirmation.[Date]										AS RoutePlanItemConfirmationDate, 
				Isnull(GLOBAL_Confirmation.[Solution], '')							AS RoutePlanItemConfirmationSolution 
	FROM		DOPRAVA_RoutePlan_Item Item WITH (nolock) 
	LEFT JOIN	a_Ciselnik Currency			WITH (nolock) ON Item.[IDMena] = Currency.[ID] 
	LEFT JOIN	GLOBAL_Confirmation			WITH (nolock) On GLOBAL_Confirmation.ID = Item.ConfirmationID "
    Private QryRelationalDocumentConditions As String = ""

    ''' <summary>
    ''' Nothing until the first BuildQuery that handles its level; GetDriveOrders and
    ''' GetDriveOrdersSeparatedStructure read it right after building.
    ''' </summary>
    Public ReadOnly Property Query As Database.SQLQuery
        Get
            Return _query
        End Get
    End Property

    ''' <summary>
    ''' Joins the fixed selection with the condition at call time, so the returned text reflects the
    ''' condition field as it stands at that moment; the three functions below work the same way.
    ''' </summary>
    Private Function QryDriveOrder() As String
        Return QryDriveOrderSelection & " 
" & QryDriveOrderConditions
    End Function

    Private Function QryRoutePoint() As String
        Return QryRoutePointSelection & " 
" & QryRoutePointConditions
    End Function

    Private Function QryRouteTarget() As String
        Return QryRouteTargetSelection & " 
" & QryRouteTargetConditions
    End Function

    Private Function QryRelationalDocument() As String
        Return QryRelationalDocumentSelection & " 
" & QryRelationalDocumentConditions
    End Function

    Private Function QryDeliveryNotes() As String
        ' Maps delivery notes into the Doc* column set shared by all four document sources, with
        ' constant cost, currency and note values. Only delivery notes referenced by a route-plan
        ' item of type DeliveryNote are returned, under the relational-document condition current
        ' when this runs. The enum value is written into the SQL text as a literal.
        Return "
	SELECT		DOKLADY_Prijemky.ID             AS DocID, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.DeliveryNote & "   AS DocType, 
				DOKLADY_Prijemky.Cislo          AS DocNumber, 
				0							    AS DocCost, 
				-1							    AS DocCurrencyID, 
				''						        AS DocCurrencyCode, 
				''								AS DocNote 
	FROM		DOKLADY_Prijemky		        WITH (nolock) 
	WHERE		DOKLADY_Prijemky.ID IN (	SELECT	RoutePlanItemDocID 
											FROM	(" & QryRelationalDocument() & ") RoutePlanItems 
											WHERE  RoutePlanItemDocType = " & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.DeliveryNote & ") "
    End Function

    Private Function QryReturnNotes() As String
        ' Return notes in the same Doc* shape, with no cost, currency or note of their own,
        ' limited to IDs referenced by ReturnNote route-plan items.
        Return "
	SELECT		VRACENKY.ID							AS DocID, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.ReturnNote & "		AS DocType, 
				VRACENKY.Cislo						AS DocNumber, 
				0									AS DocCost, 
				-1									AS DocCurrencyID, 
				''									AS DocCurrencyCode, 
				''									AS DocNote 
	FROM		VRACENKY							WITH (NOLOCK) 
	WHERE		VRACENKY.ID IN (	SELECT		RoutePlanItemDocID 
									FROM		(" & QryRelationalDocument() & ") RoutePlanItems 
									WHERE		RoutePlanItemDocType = " & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.ReturnNote & ") "
    End Function

    Private Function QryVATDocuments() As String
        ' Of the four sources this is the only one with a real cost (Castka_Cizi) and currency,
        ' with the code taken from a_Ciselnik; its note is Poznamka, or empty text when NULL.
        Return "
	SELECT		DOKLADY.ID							AS DocID, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Document & "	AS DocType, 
				DOKLADY.Cislo_Dokladu				AS DocNumber, 
				DOKLADY.Castka_Cizi					AS DocCost, 
				Isnull(Currency.ID, -1)				AS DocCurrencyID, 
				Isnull(Currency.Val_2, '')			AS DocCurrencyCode, 
				ISNULL(DOKLADY.Poznamka, '')		AS DocNote 
	FROM		DOKLADY								WITH (nolock) 
	LEFT JOIN	a_Ciselnik	Currency				WITH (NOLOCK) ON Currency.ID = DOKLADY.ID_Mena_Cizi 
	WHERE		DOKLADY.ID IN (	SELECT	RoutePlanItemDocID 
								FROM	(" & QryRelationalDocument() & ") RoutePlanItems 
								WHERE	RoutePlanItemDocType = " & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Document & ") "
    End Function

    Private Function QrySpecialTasks() As String
        ' Special points have no number, cost or currency; their task description becomes DocNote,
        ' and only points referenced by SpecialTask route-plan items are returned.
        Return "
	SELECT		DOPRAVA_RoutePlan_SpecialPoint.ID						AS DocID, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.SpecialTask & "						AS DocType, 
				''													AS DocNumber, 
				0													AS DocCost, 
				-1													AS DocCurrencyID, 
				''													AS DocCurrencyCode, 
				ISNULL(DOPRAVA_RoutePlan_SpecialPoint.TaskDesc, '')		AS DocNote 
	FROM		DOPRAVA_RoutePlan_SpecialPoint		WITH (nolock) 
	WHERE		DOPRAVA_RoutePlan_SpecialPoint.ID IN (	SELECT	RoutePlanItemDocID 
														FROM	(" & QryRelationalDocument() & ") RoutePlanItems 
														WHERE	RoutePlanItemDocType = " & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.SpecialTask & ") "
    End Function

    Private Function QryDocuments() As String
        ' Stacks the four sources with UNION, which also drops duplicated rows; every branch must
        ' keep the same seven columns in the same order: DocID, DocType, DocNumber, DocCost,
        ' DocCurrencyID, DocCurrencyCode, DocNote.
        Return "
  " & QryDeliveryNotes() & "
  UNION 
  " & QryReturnNotes() & "
  UNION 
  " & QryVATDocuments() & "
  UNION 
  " & QrySpecialTasks()
    End Function

    ''' <summary>
    ''' Produces document-item rows for all four document sources in one column layout, so every
    ''' branch must list the same columns in the same order. The delivery-note and return-note
    ''' branches read real items; the VAT-document and special-task branches add one row per
    ''' document with DocItemID -1 and constant placeholders, including -1 confirmation IDs.
    ''' Return-note items report the DeliveryNote group type and the return note's own number as
    ''' group number.
    ''' </summary>
    Private Function QryDocumentItems() As String
        ' Delivery-note items come from DOKLADY_Polozky rows priced above 0
        ' (Cena_Celkem_PoSleve_Cizi) and link to a VAT document only when that document is absent
        ' from DOPRAVA_RoutePlan_DocBind as DocType Document. With such a link, DocItemUseVATDoc
        ' is 1 and group type and number come from that document, so items of several delivery
        ' notes pointing at one VAT document share one group; without it the group is Unknown with
        ' the delivery note's number. DocItemCost adds the discounted total and its VAT part, e.g.
        ' 100 + 21 = 121, and a MinOrderMJ of NULL, 0 or below becomes 1.
        Return "
	SELECT		DeliveryNoteItems.[ID]										AS DocItemID, 
				DeliveryNotes.[DocID]										AS DocItemDocID, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.DeliveryNote & "										AS DocItemDocType, 
				DeliveryNoteItems.ID_Doklad									AS DocItemVATDocID, 
				Isnull(DOKLADY.Castka_Cizi, 0)								AS DocItemDocCost, 
				Isnull(Currency.ID, -1)										AS DocItemDocCurrencyID, 
				Isnull(Currency.Val_2, '')									AS DocItemDocCurrencyCode, 
				Isnull(DeliveryNoteItems.[Mnozstvi_Vydej], 0)				AS DocItemQuantity, 
				Isnull(ProductCardGroups.Kod_Zbozi, '')						AS DocItemCode, 
				Isnull(ProductCardGroups.TecDoc_BrandName, '')				AS DocItemBrandName, 
				Isnull(Names.Nazev, '')										AS DocItemName, 
				Isnull(DeliveryNoteItems.[Cena_Celkem_PoSleve_Cizi], 0) 
				+ Isnull(DeliveryNoteItems.[Cena_Celkem_DPH_Cizi], 0)	    AS DocItemCost, 
				CASE WHEN Isnull(ProductCardGroups.[MinOrderMJ], 0) <= 0 
                  THEN 1 ELSE Isnull(ProductCardGroups.[MinOrderMJ], 0) END		AS DocItemMinimumOrderQty, 
				[GLOBAL_Confirmation].[ID]									AS DocItemConfirmationID, 
				[GLOBAL_Confirmation].[Type]								AS DocItemConfirmationType, 
				[GLOBAL_Confirmation].[Status]								AS DocItemConfirmationState, 
				[GLOBAL_Confirmation].[Note]								AS DocItemConfirmationNote, 
				[GLOBAL_Confirmation].[Date]								AS DocItemConfirmationDate, 
				[GLOBAL_Confirmation].[Solution]							AS DocItemConfirmationSolution, 
				[DOKLADY_Polozky_CustomInfo].[QtyConfirmed]					AS DocItemConfirmationQty, 
				Isnull(DeliveryNoteItems.LogisticMovementType, " & Ixleza.ElvaLia.Logistics.LogisticMovementType.DeliveryNote & ")	AS DocItemLogisticMovementType, 
" & SQLAppendEnum(Of LogisticMovementType)("				", "Isnull(DeliveryNoteItems.LogisticMovementType, " & Ixleza.ElvaLia.Logistics.LogisticMovementType.DeliveryNote & ")") & "	AS DocItemLogisticMovementTypeText, 
				CASE WHEN Isnull(DOKLADY.ID, -1) > 0 THEN 1 ELSE 0 END				AS DocItemUseVATDoc, 
				ISNULL(DOKLADY.ID_DruhDokladu, " & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Unknown & ") AS DocItemDocGroupType, 
" & SQLAppendEnum(Of DocumentOfDelivery)("				", "ISNULL(DOKLADY.ID_DruhDokladu, " & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Unknown & ")") & "	AS DocItemDocGroupTypeText, 
				ISNULL(DOKLADY.ID_FormaUhrady, -1)									AS DocItemDocGroupPaymentID, 
" & SQLAppendEnum(Of Ixleza.ERP.Payments.PaymentMethods)("				", "ISNULL(DOKLADY.ID_FormaUhrady, -1)", "DocItemDocGroupPaymentText") & " , 
				ISNULL(DOKLADY.Cislo_Dokladu, DeliveryNotes.DocNumber)				AS DocItemDocGroupNumber 
	FROM		(" & QryDeliveryNotes() & ") DeliveryNotes 
	LEFT JOIN	(	SELECT		*, " & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.DeliveryNote & " AS LogisticMovementType 
					FROM		DOKLADY_Polozky			WITH (nolock) 
					WHERE		Cena_Celkem_PoSleve_Cizi > 0 
				) DeliveryNoteItems ON DeliveryNotes.DocID = DeliveryNoteItems.ID_Prijemka 
	LEFT JOIN	SKLAD_Produkty ProductCardSuppliers		WITH (nolock) ON ProductCardSuppliers.ID = DeliveryNoteItems.ID_Produkt 
	LEFT JOIN	SKLAD_Produkty ProductCardGroups		WITH (nolock) ON ProductCardGroups.ID = ProductCardSuppliers.ID_Parent 
	LEFT JOIN	SKLAD_CIS_Nazvy Names					WITH (nolock) ON Names.ID = ProductCardGroups.ID_Nazev 
	LEFT JOIN	(	SELECT	* 
					FROM		DOKLADY					WITH (nolock) 
					WHERE		DOKLADY.ID NOT IN	(	SELECT		ID_Doklad 
														FROM		DOPRAVA_RoutePlan_DocBind WITH (nolock) 
														WHERE		DocType = " & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Document & " 
													) 
				) DOKLADY ON DOKLADY.ID = DeliveryNoteItems.ID_Doklad 
	LEFT JOIN	a_Ciselnik	Currency					WITH (NOLOCK) ON Currency.ID = DOKLADY.ID_Mena_Cizi 
	LEFT JOIN	DOKLADY_Polozky_CustomInfo			    WITH (nolock) ON DOKLADY_Polozky_CustomInfo.ID_Polozka = DeliveryNoteItems.ID 
	LEFT JOIN	GLOBAL_Confirmation					    WITH (nolock) ON GLOBAL_Confirmation.ID = DOKLADY_Polozky_CustomInfo.ConfirmationID 
	WHERE		DeliveryNotes.DocID IN (SELECT DocID 
                                 FROM   (" & QryDeliveryNotes() & ") DeliveryNotes) 
  UNION 
	
	SELECT		ReturnNoteItems.ID												AS DocItemID, 
				ReturnNoteItems.ID_Vracenka										AS DocItemDocID, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.ReturnNote & "										AS DocItemDocType, 
				-1																AS DocItemVATDocID, 
				0																AS DocItemDocCost, 
				-1																AS DocItemDocCurrencyID, 
				''																AS DocItemDocCurrencyCode, 
				Isnull(ReturnNoteItems.[Mnozstvi], 0)							AS DocItemQuantity, 
				Isnull(ProductCardGroups.Kod_Zbozi, '')							AS DocItemCode, 
				Isnull(ProductCardGroups.TecDoc_BrandName, '')					AS DocItemBrandName, 
				Isnull(Names.Nazev, '')											AS DocItemName, 
				0					                                                AS DocItemCost, 
              -1                                                                  AS DocItemMinimumOrderQty, 
				-1											                        AS DocItemConfirmationID, 
				-1										                            AS DocItemConfirmationType, 
				-1                                                                  AS DocItemConfirmationState, 
				''										                            AS DocItemConfirmationNote, 
				''										                            AS DocItemConfirmationDate, 
				''                                									AS DocItemConfirmationSolution, 
				-1                                          						AS DocItemConfirmationQty, 
				" & Ixleza.ElvaLia.Logistics.LogisticMovementType.ReturnNote & "	AS DocItemLogisticMovementType, 
" & SQLAppendEnum(Of LogisticMovementType)("				", Ixleza.ElvaLia.Logistics.LogisticMovementType.ReturnNote) & "	AS DocItemLogisticMovementTypeText, 
				0																	AS DocItemUseVATDoc, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.DeliveryNote & "	AS DocItemDocGroupType, 
" & SQLAppendEnum(Of Ixleza.ElvaLia.Logistics.DocumentOfDelivery)("				", Ixleza.ElvaLia.Logistics.DocumentOfDelivery.DeliveryNote) & "	AS DocItemDocGroupTypeText, 
				-1																	AS DocItemDocGroupPaymentID, 
				'<?>'																AS DocItemDocGroupPaymentText, 
				ReturnNotes.DocNumber												AS DocItemDocGroupNumber 
	FROM		Vracenky_Polozky ReturnNoteItems	WITH (nolock) 
	LEFT JOIN	(" & QryReturnNotes() & ")			ReturnNotes		ON ReturnNotes.DocID = ReturnNoteItems.ID_Vracenka 
	LEFT JOIN	SKLAD_Produkty ProductCardSuppliers WITH (nolock)	ON ProductCardSuppliers.ID = ReturnNoteItems.ID_Produkt 
	LEFT JOIN	SKLAD_Produkty ProductCardGroups	WITH (nolock)	ON ProductCardGroups.ID = ProductCardSuppliers.ID_Parent 
	LEFT JOIN	SKLAD_CIS_Nazvy Names				WITH (nolock)	ON Names.ID = ProductCardGroups.ID_Nazev 
	WHERE		ReturnNoteItems.ID_Vracenka IN (SELECT DocID 
                                         FROM   (" & QryReturnNotes() & ") ReturnNotes) 
  UNION 
	
	SELECT		-1																AS DocItemID, 
				DOKLADY.ID														AS DocItemDocID, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Document & "									AS DocItemDocType, 
				DOKLADY.ID														AS DocItemVATDocID, 
				DOKLADY.Castka_Cizi												AS DocItemDocCost, 
				Isnull(Currency.ID, -1)											AS DocItemDocCurrencyID, 
				Isnull(Currency.Val_2, '')										AS DocItemDocCurrencyCode, 
				0																AS DocItemQuantity, 
				''																AS DocItemCode, 
				''																AS DocItemBrandName, 
				''																AS DocItemName, 
				0					                                                AS DocItemCost, 
              -1                                                                  AS DocItemMinimumOrderQty, 
				-1											                        AS DocItemConfirmationID, 
				-1										                            AS DocItemConfirmationType, 
				-1                                                                  AS DocItemConfirmationState, 
				''										                            AS DocItemConfirmationNote, 
				''										                            AS DocItemConfirmationDate, 
				''                                									AS DocItemConfirmationSolution, 
				-1                                          						AS DocItemConfirmationQty, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Document & "	AS DocItemLogisticMovementType, 
" & SQLAppendEnum(Of LogisticMovementType)("				", Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Document) & "	AS DocItemLogisticMovementTypeText, 
				0																	AS DocItemUseVATDoc, 
				DOKLADY.ID_DruhDokladu												AS DocItemDocGroupType, 
" & SQLAppendEnum(Of DocumentOfDelivery)("				", "DOKLADY.ID_DruhDokladu") & "	AS DocItemDocGroupTypeText, 
				DOKLADY.ID_FormaUhrady												AS DocItemDocGroupPaymentID, 
" & SQLAppendEnum(Of Ixleza.ERP.Payments.PaymentMethods)("				", "DOKLADY.ID_FormaUhrady", "DocItemDocGroupPaymentText") & " , 
				DOKLADY.Cislo_Dokladu												AS DocItemDocGroupNumber 
	FROM		(" & QryVATDocuments() & ") VATDocuments 
	LEFT JOIN	DOKLADY					WITH (nolock) ON DOKLADY.ID = VATDocuments.DocID 
	LEFT JOIN	a_Ciselnik Currency		WITH (NOLOCK) ON Currency.ID = DOKLADY.ID_Mena_Cizi 
	
	UNION 
	
	SELECT		-1																	AS DocItemID, 
				DOPRAVA_RoutePlan_SpecialPoint.ID										AS DocItemDocID, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.SpecialTask & "										AS DocItemDocType, 
				-1																	AS DocItemVATDocID, 
				0																	AS DocItemDocCost, 
				-1																	AS DocItemDocCurrencyID, 
				''																	AS DocItemDocCurrencyCode, 
				0																	AS DocItemQuantity, 
				''																	AS DocItemCode, 
				''																	AS DocItemBrandName, 
				''																	AS DocItemName, 
				0					                                                    AS DocItemCost, 
              -1                                                                      AS DocItemMinimumOrderQty, 
				-1											                            AS DocItemConfirmationID, 
				-1										                                AS DocItemConfirmationType, 
				-1                                                                      AS DocItemConfirmationState, 
				''										                                AS DocItemConfirmationNote, 
				''										                                AS DocItemConfirmationDate, 
				''                                									    AS DocItemConfirmationSolution, 
				-1                                          						    AS DocItemConfirmationQty, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.SpecialTask & "	AS DocItemLogisticMovementType, 
" & SQLAppendEnum(Of LogisticMovementType)("				", Ixleza.ElvaLia.Logistics.DocumentOfDelivery.SpecialTask) & "	AS DocItemLogisticMovementTypeText, 
				0																	AS DocItemUseVATDoc, 
				" & Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Unknown & "				AS DocItemDocGroupType, 
" & SQLAppendEnum(Of Ixleza.ElvaLia.Logistics.DocumentOfDelivery)("				", CStr(Ixleza.ElvaLia.Logistics.DocumentOfDelivery.Unknown)) & "	AS DocItemDocGroupTypeText, 
				-1																	AS DocItemDocGroupPaymentID, 
				'<?>'																AS DocItemDocGroupPaymentText, 
				''																	AS DocItemDocGroupNumber 
	FROM		(" & QrySpecialTasks() & ")		SpecialTasks 
	LEFT JOIN	DOPRAVA_RoutePlan_SpecialPoint		WITH (nolock) ON DOPRAVA_RoutePlan_SpecialPoint.ID = SpecialTasks.DocID "
    End Function


    ''' <summary>
    ''' Runs the query for the given level and drive-order IDs and returns every level as flat,
    ''' unlinked lists in a LogisticMainStructure. The reader takes drive-order, route-point,
    ''' target, route-plan item, document and document-item columns from every row, which only the
    ''' DocumentItems shape supplies together; the DriveOrder and Document shapes lack some of them,
    ''' a missing column throws, the Catch logs it and the structure comes back empty. A Nothing
    ''' list returns an empty structure without touching the database.
    ''' </summary>
    Public Function GetDriveOrdersSeparatedStructure(ByVal InformationLevel As Ixleza.ElvaLia.Logistics.InformationLevel, ByVal driveOrderIDs As List(Of Int32)) As LogisticMainStructure
        Dim result As New LogisticMainStructure

        If (driveOrderIDs Is Nothing) Then Return result

        Try
            ' Device, route-point and target filters are passed as empty lists; only the
            ' drive-order IDs narrow the query.
            BuildQuery(InformationLevel, New List(Of Integer), driveOrderIDs, New List(Of Integer), New List(Of Integer))

            Using cmd As New SQLCommand()
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                ' Prepends the ORDER BY keyword because the level overload of BuildQuery stores
                ' only the column list.
                cmd.CommandText = "
" & Query.SelectionPart.ToString() & "
" & If(Query.OrderByPart.Length > 0, " ORDER BY " & Query.OrderByPart, "")

                cmd.CommandTimeout = 60
                reader = cmd.ExecuteReader()

                ' One list per level, filled while reading and searched by the uniqueness scans
                ' below.
                Dim DriveOrders As New List(Of DriveOrder)
                Dim Points As New List(Of RoutePoint)
                Dim Targets As New List(Of RouteTarget)
                Dim Documents As New List(Of Document)
                Dim DocumentItems As New List(Of DocumentItem)

                If (reader.HasRows()) Then
                    ' Prolejeme všechny záznamy na základě ID přiřadíme do správných struktur
                    While reader.Read()
                        ' Each level is deduplicated by scanning the objects collected so far,
                        ' because a drive order, point, target or document repeats on every row of
                        ' its document items; only the first row with a new DriveOrderID builds
                        ' the drive order. The scan is linear per row, so cost grows with rows
                        ' times collected objects.
                        Dim IsDeviceIDUnique As Boolean = True
                        For Each dro As DriveOrder In DriveOrders
                            If dro.ID = ToInt32(reader("DriveOrderID").ToString(), -1) Then
                                IsDeviceIDUnique = False
                            End If
                        Next

                        If IsDeviceIDUnique Then
                            Dim UseTollsAvoid As Boolean = False
                            Dim UseHighwaysAvoid As Boolean = False
                            Dim UseFerriesAvoid As Boolean = False
                            ' Vehicles flagged DriveOrderVehicleAvoidGlobalSet take all three
                            ' avoid settings from the route-planner configuration instead of their
                            ' own columns.
                            If (reader("DriveOrderVehicleAvoidGlobalSet")) Then
                                UseTollsAvoid = Configuration(Of Ixleza.ERP.Config.Global.Logistics.RoutePlanner).O.TollsAvoid
                                UseHighwaysAvoid = Configuration(Of Ixleza.ERP.Config.Global.Logistics.RoutePlanner).O.HighwaysAvoid
                                UseFerriesAvoid = Configuration(Of Ixleza.ERP.Config.Global.Logistics.RoutePlanner).O.FerriesAvoid
                            Else
                                UseTollsAvoid = reader("DriveOrderVehicleAvoidTolls")
                                UseHighwaysAvoid = reader("DriveOrderVehicleAvoidHighways")
                                UseFerriesAvoid = reader("DriveOrderVehicleAvoidFerries")
                            End If
                            ' Encodes the avoid settings as letters in the fixed order t, h, f:
                            ' tolls and ferries give "tf", all three give "thf", none gives an
                            ' empty string.
                            Dim Avoid As String = ""
                            If (UseTollsAvoid) Then Avoid &= "t"
                            If (UseHighwaysAvoid) Then Avoid &= "h"
                            If (UseFerriesAvoid) Then Avoid &= "f"

                            Dim drvOrder As New DriveOrder()
                            drvOrder.ID = reader("DriveOrderID").ToString().ToInt32(-1)
                            drvOrder.Status = CType(reader("DriveOrderConfirmationStatus").ToString.ToInt32(-1), Ixleza.ElvaLia.General.Confirmation.ConfirmationState)
                            drvOrder.Number = reader("DriveOrderNumber")
                            drvOrder.StartDateTime = CType(reader("DriveOrderStartDateTime"), DateTime)
                            drvOrder.VehicleID = reader("DriveOrderVehicleID").ToString().ToInt32(-1)
                            drvOrder.VehicleLicensePlate = reader("DriveOrderVehicleLicensePlate").ToString().Trim()
                            drvOrder.VehicleAvoid = Avoid
                            DriveOrders.Add(drvOrder)
                        End If

                        Dim IsPointIDUnique As Boolean = True
                        For Each pnt As RoutePoint In Points
                            If pnt.ID = reader("RoutePlanID").ToString().ToInt32(-1) Then
                                IsPointIDUnique = False
                            End If
                        Next
                        If IsPointIDUnique Then
                            Dim Point As New RoutePoint()
                            Point.ID = reader("RoutePlanID").ToString().ToInt32(-1)
                            Point.DriveOrderID = reader("RoutePlanDriveOrderID").ToString().ToInt32(-1)
                            Point.Latitude = reader("RoutePlanLatitude").ToString().ToDouble()
                            Point.Longitude = reader("RoutePlanLongitude").ToString().ToDouble()

                            ' NULL times become DateTime.MinValue, the same value
                            ' GetPointArrivalExists uses to mean that no arrival is stored.
                            Point.ArrivalDateTime = If(IsDBNull(reader("RoutePlanArrivalDateTime")), DateTime.MinValue, CType(reader("RoutePlanArrivalDateTime"), DateTime))
                            Point.DepartureDateTime = If(IsDBNull(reader("RoutePlanDepartureDateTime")), DateTime.MinValue, CType(reader("RoutePlanDepartureDateTime"), DateTime))

                            Point.DelayOnPoint = reader("RoutePlanDelayOnPoint").ToString().ToInt32(-1)
                            Point.SortGroupID = reader("RoutePlanSortGroupID").ToString().ToInt32(-1)
                            Point.Polylines = reader("RoutePlanPolylineFromPrevious").ToString().Trim()
                            Point.Distance = reader("RoutePlanDistance").ToString().ToInt32()
                            Point.Duration = reader("RoutePlanDuration").ToString().ToInt32()
                            Points.Add(Point)
                        End If


                        Dim IsRouteTargetIDUnique As Boolean = True
                        For Each Target As RouteTarget In Targets
                            If Target.ID = reader("TargetID").ToString().ToInt32(-1) Then
                                IsRouteTargetIDUnique = False
                            End If
                        Next
                        If IsRouteTargetIDUnique Then
                            Dim Target As New RouteTarget()
                            Target.ID = reader("TargetID").ToString().ToInt32(-1)
                            Target.RoutePointID = reader("TargetRoutePlanID").ToString().ToInt32(-1)
                            ' Target status is the numeric TargetConfirmed value, the column
                            ' SetTargetStatus writes.
                            Target.Status = reader("TargetConfirmed").ToString().ToInt32(-1)
                            Target.PointType = CType(reader("TargetPointType").ToString().ToInt32(-1), Ixleza.ElvaLia.Logistics.PlanPointType)
                            Target.AddressName = reader("TargetAddressName").ToString().Trim()
                            Target.AddressStreet = reader("TargetAddressStreet").ToString().Trim()
                            Target.AddressCity = reader("TargetAddressCity").ToString().Trim()
                            Target.PartnerID = reader("TargetContactID").ToString().ToInt32(-1)
                            Target.ContactPhone = reader("TargetContactPhone").ToString().Trim()
                            Target.ContactMobile = reader("TargetContactMobile").ToString().Trim()

                            Targets.Add(Target)
                        End If


                        ' Documents are deduplicated by content, not by ID. A row counts as known
                        ' when its DocID converts to -1, or when its group type and group number
                        ' match a collected document and its movement type is not Locomotion. The
                        ' checks sit inside the loop, so the first row read always creates a
                        ' Document, even when its DocID is -1. Example: two delivery notes whose
                        ' items point at the same VAT document share group type and number and
                        ' yield one Document; Locomotion rows are merged only through the -1 test.
                        Dim IsDocumentIDUnique As Boolean = True
                        For Each Doc As Document In Documents
                            Dim DocID As Integer = reader("DocID").ToString.ToInt32(-1)
                            Dim DocDocGroupType As DocumentOfDelivery = CType(reader("DocItemDocGroupType").ToString.ToInt32(-1), DocumentOfDelivery)
                            Dim DocDocGroupNumber As String = reader("DocItemDocGroupNumber").ToString.Trim()
                            Dim DocMovementType As LogisticMovementType = CType(reader("DocItemLogisticMovementType").ToString.ToInt32(-1), LogisticMovementType)
                            If DocID = -1 Or ((DocDocGroupType = Doc.DocumentOfDelivery) And (DocDocGroupNumber = Doc.DocNumber) And DocMovementType <> LogisticMovementType.Locomotion) Then
                                IsDocumentIDUnique = False
                            End If
                        Next
                        If IsDocumentIDUnique Then
                            Dim Doctype As String = CType(reader("DocItemDocType").ToString.ToInt32(-1), Integer).ToString & "_" & CType(reader("DocItemUseVATDoc").ToString.ToInt32(0), Integer).ToString
                            Dim Document As New Document()
                            ' Document.ID takes the VAT document ID and DocID the source
                            ' document's ID; currency comes from the route-plan item, not from the
                            ' document row.
                            Document.RouteItemID = reader("RoutePlanItemID").ToString().ToInt32(-1)
                            Document.DocID = reader("DocID").ToString().ToInt32(-1)
                            Document.ID = reader("DocItemVATDocID").ToString().ToInt32(-1)
                            Document.RouteTargetID = reader("RoutePlanItemTargetID").ToString().ToInt32(-1)
                            Document.DocNumber = reader("DocItemDocGroupNumber").ToString().Trim()
                            Document.Note = reader("DocNote").ToString().Trim()
                            Document.Cost = reader("DocItemDocCost").ToString().ToDouble()
                            Document.CurrencyID = reader("RoutePlanItemCurrencyID").ToString().ToInt32(-1)
                            Document.CurrencyCode = reader("RoutePlanItemCurrencyCode").ToString().Trim()
                            ' Movement type, group type and payment method are cast from their
                            ' numeric columns; DocumentOfDelivery and DocNumber set here are the
                            ' pair the uniqueness test above compares.
                            Document.LogisticMovementType = CType(reader("DocItemLogisticMovementType").ToString.ToInt32(-1), Ixleza.ElvaLia.Logistics.LogisticMovementType)
                            Document.DocumentOfDelivery = CType(reader("DocItemDocGroupType").ToString.ToInt32(-1), Ixleza.ElvaLia.Logistics.DocumentOfDelivery)
                            Document.PaymentMethod = CType(reader("DocItemDocGroupPaymentID").ToString.ToInt32(-1), Ixleza.ERP.Payments.PaymentMethods)
                            Document.ConfirmationStatus = reader("RoutePlanItemConfirmationStatus").ToString().ToInt32(-1)
                            Document.ConfirmationNote = reader("RoutePlanItemConfirmationNote").ToString().Trim()
                            Document.ConfirmationDate = reader("RoutePlanItemConfirmationDate")
                            Documents.Add(Document)
                        End If

                        ' Items are deduplicated by DocItemID, and rows with DocItemID -1, the
                        ' placeholder rows of QryDocumentItems, are skipped once the list is
                        ' non-empty; as with documents, the very first row is added even when its
                        ' ID is -1 because the test runs inside the loop.
                        Dim IsDocItemIDUnique As Boolean = True
                        For Each item As DocumentItem In DocumentItems
                            Dim DocID As Integer = reader("DocItemID").ToString().ToInt32(-1)
                            If DocID = -1 Or item.ID = DocID Then
                                IsDocItemIDUnique = False
                            End If
                        Next

                        If IsDocItemIDUnique Then
                            Dim DocumentItem As New DocumentItem()
                            DocumentItem.ID = reader("DocItemID").ToString().ToInt32(-1)
                            DocumentItem.DocumentID = reader("DocItemDocID").ToString().ToInt32(-1)
                            DocumentItem.Name = reader("DocItemName").ToString().Trim()
                            DocumentItem.Code = reader("DocItemCode").ToString().Trim()
                            DocumentItem.BrandName = reader("DocItemBrandName").ToString().Trim()
                            DocumentItem.Cost = reader("DocItemCost").ToString().ToInt32(-1)
                            DocumentItem.Quantity = reader("DocItemQuantity").ToString().ToInt32(-1)
                            DocumentItem.MinimumOrderQty = reader("DocItemMinimumOrderQty").ToString().ToInt32(-1)
                            ' Only an item whose confirmation ID is not -1 receives a
                            ' DocumentItemConfirmation, carrying the confirmed quantity from
                            ' DOKLADY_Polozky_CustomInfo; the placeholder branches of
                            ' QryDocumentItems put -1 there, so only delivery-note items can carry
                            ' one.
                            If (Not reader("DocItemConfirmationID").ToString().ToInt32(-1) = -1) Then
                                Dim conf As New Ixleza.ERP.General.Confirmation.Confirmation(reader("DocItemConfirmationType").ToString().ToInt32(-1),
                                                   reader("DocItemConfirmationState").ToString().ToInt32(-1),
                                                   reader("DocItemConfirmationDate"),
                                                   reader("DocItemConfirmationNote").ToString().Trim(), CInt(reader("DocItemConfirmationSolution").ToString().Trim()))
                                Dim itmConfExt As New DocumentItemConfirmation(reader("DocItemID").ToString().ToInt32(-1), conf, reader("DocItemConfirmationQty").ToString().ToInt32(-1))
                                DocumentItem.Confirmation = itmConfExt
                            End If
                            DocumentItems.Add(DocumentItem)
                        End If
                    End While

                    ' The lists are copied into the result only after the reader has been
                    ' consumed, so an exception part-way through leaves every list in the
                    ' structure empty.
                    result.DriveOrders.AddRange(DriveOrders)
                    result.Points.AddRange(Points)
                    result.Targets.AddRange(Targets)
                    result.Documents.AddRange(Documents)
                    result.DocumentItems.AddRange(DocumentItems)
                End If


            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reads the same flat rows as GetDriveOrdersSeparatedStructure, builds each object through a
    ''' constructor, then links them bottom-up into a tree and returns only the drive orders. The
    ''' same column precondition applies: only the DocumentItems shape carries every column read
    ''' here. A Nothing list, a result without rows or an exception all return an empty list, the
    ''' last after logging.
    ''' </summary>
    Public Function GetDriveOrders(ByVal InformationLevel As Ixleza.ElvaLia.Logistics.InformationLevel, ByVal driveOrderIDs As List(Of Int32)) As List(Of DriveOrder)
        Dim result As New List(Of DriveOrder)
        If (driveOrderIDs Is Nothing) Then Return result

        Try
            BuildQuery(InformationLevel, New List(Of Integer), driveOrderIDs, New List(Of Integer), New List(Of Integer))

            Using cmd As New SQLCommand()
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                cmd.CommandText = "
" & Query.SelectionPart.ToString() & "
" & If(Query.OrderByPart.Length > 0, " ORDER BY " & Query.OrderByPart, "")

                cmd.CommandTimeout = 60
                reader = cmd.ExecuteReader()

                Dim DriveOrders As New List(Of DriveOrder)
                Dim Points As New List(Of RoutePoint)
                Dim Targets As New List(Of RouteTarget)
                Dim Documents As New List(Of Document)
                Dim DocumentItems As New List(Of DocumentItem)

                If (reader.HasRows()) Then
                    ' Prolejeme všechny záznamy na základě ID přiřadíme do správných struktur
                    While reader.Read()
                        Dim IsDeviceIDUnique As Boolean = True
                        For Each dro As DriveOrder In DriveOrders
                            If dro.ID = ToInt32(reader("DriveOrderID").ToString(), -1) Then
                                IsDeviceIDUnique = False
                            End If
                        Next

                        If IsDeviceIDUnique Then
                            ' Raw column objects are passed to the constructors, which do their
                            ' own conversion.
                            Dim drvOrder As New DriveOrder(reader("DriveOrderID"), reader("DriveOrderConfirmationStatus"), reader("DriveOrderDeviceID"), reader("DriveOrderNumber"), reader("DriveOrderStartDateTime"))
                            DriveOrders.Add(drvOrder)
                        End If
                        Dim IsPointIDUnique As Boolean = True
                        For Each pnt As RoutePoint In Points
                            If pnt.ID = reader("RoutePlanID").ToString().ToInt32(-1) Then
                                IsPointIDUnique = False
                            End If
                        Next
                        If IsPointIDUnique Then
                            Dim Point As New RoutePoint(reader("RoutePlanDriveOrderID"), reader("RoutePlanID"), reader("RoutePlanLatitude"), reader("RoutePlanLongitude"))
                            Points.Add(Point)
                        End If
                        Dim IsRouteTargetIDUnique As Boolean = True
                        For Each Target As RouteTarget In Targets
                            If Target.ID = reader("TargetID").ToString().ToInt32(-1) Then
                                IsRouteTargetIDUnique = False
                            End If
                        Next
                        If IsRouteTargetIDUnique Then
                            Dim Target As New RouteTarget(reader("TargetRoutePlanID"), reader("TargetID"), reader("TargetConfirmed"), reader("TargetAllowed"), reader("TargetPointType"), reader("TargetPartnerPriority"), reader("TargetAddressName"), reader("TargetAddressStreet"), reader("TargetAddressCity"), reader("TargetContactID"), reader("TargetContactPhone"), reader("TargetContactMobile"))
                            Targets.Add(Target)
                        End If
                        Dim IsDocumentIDUnique As Boolean = True
                        For Each Doc As Document In Documents
                            Dim DocID As Integer = reader("DocID").ToString.ToInt32(-1)
                            Dim DocDocGroupType As DocumentOfDelivery = CType(reader("DocItemDocGroupType").ToString.ToInt32(-1), DocumentOfDelivery)
                            Dim DocDocGroupNumber As String = reader("DocItemDocGroupNumber").ToString.Trim()
                            ' Unlike the separated-structure reader there is no Locomotion
                            ' exception here: any row whose group type and number match a
                            ' collected document counts as known.
                            If DocID = -1 Or ((DocDocGroupType = Doc.DocumentOfDelivery) And (DocDocGroupNumber = Doc.DocNumber)) Then
                                IsDocumentIDUnique = False
                            End If
                        Next
                        If IsDocumentIDUnique Then
                            Dim Doctype As String = CType(reader("DocItemDocType").ToString.ToInt32(-1), Integer).ToString & "_" & CType(reader("DocItemUseVATDoc").ToString.ToInt32(), Integer).ToString
                            Dim Document As New Document(reader("RoutePlanItemTargetID").ToString.ToInt32(-1), reader("RoutePlanItemID").ToString.ToInt32(-1), reader("DocID").ToString.ToInt32(-1), reader("DocItemVATDocID").ToString.ToInt32(-1), reader("DocItemLogisticMovementType").ToString.ToInt32(-1), reader("DocItemLogisticMovementTypeText").ToString.Trim(), reader("DocItemDocGroupType").ToString.ToInt32(-1), reader("DocItemDocGroupTypeText").ToString.Trim(), reader("DocItemDocGroupPaymentID").ToString.ToInt32(-1), reader("DocItemDocGroupPaymentText").ToString.Trim(), reader("DocItemDocGroupNumber").ToString.Trim(), reader("RoutePlanItemCost").ToString.ToDouble(-1), reader("DocItemDocCost").ToString.ToDouble(), reader("RoutePlanItemCurrencyID").ToString.ToInt32(-1), reader("RoutePlanItemCurrencyCode").ToString.Trim(), reader("RoutePlanItemConfirmationID").ToString.ToInt32(-1), reader("RoutePlanItemConfirmationType").ToString.ToInt32(-1), reader("RoutePlanItemConfirmationStatus").ToString.ToInt32(-1), reader("RoutePlanItemConfirmationNote").ToString.Trim(), reader("RoutePlanItemConfirmationDate"), reader("RoutePlanItemConfirmationSolution").ToString.Trim(), reader("DocNote").ToString.Trim())

                            Documents.Add(Document)
                        End If
                        Dim IsDocItemIDUnique As Boolean = True
                        For Each item As DocumentItem In DocumentItems
                            Dim DocID As Integer = reader("DocItemID").ToString().ToInt32(-1)
                            If DocID = -1 Or item.ID = DocID Then
                                IsDocItemIDUnique = False
                            End If
                        Next

                        If IsDocItemIDUnique Then
                            Dim DocumentItem As DocumentItem
                            ' Items with confirmation ID -1 get Nothing as confirmation; others
                            ' get a Confirmation wrapped together with the item ID and the
                            ' confirmed quantity.
                            If ToInt32(reader("DocItemConfirmationID").ToString(), -1) = -1 Then
                                DocumentItem = New DocumentItem(reader("DocItemDocID").ToString.ToInt32(-1), reader("DocItemID").ToString.ToInt32(-1), reader("DocItemVATDocID").ToString.ToInt32(-1), reader("DocItemQuantity").ToString.ToInt32(-1), reader("DocItemCode").ToString.Trim, reader("DocItemBrandName").ToString.Trim, reader("DocItemName").ToString.Trim, reader("DocItemDocGroupType").ToString.ToInt32(-1), reader("DocItemDocGroupNumber").ToString.Trim, reader("DocItemCost").ToString.ToInt32(-1), reader("DocItemMinimumOrderQty").ToString.ToInt32(-1), Nothing)
                                DocumentItems.Add(DocumentItem)
                            Else
                                Dim conf As New Ixleza.ERP.General.Confirmation.Confirmation(reader("DocItemConfirmationType").ToString.ToInt32(-1), reader("DocItemConfirmationState").ToString.ToInt32(-1), reader("DocItemConfirmationDate"), reader("DocItemConfirmationNote").ToString.Trim, CInt(reader("DocItemConfirmationSolution").ToString.Trim()))
                                Dim itmConfExt As New DocumentItemConfirmation(reader("DocItemID").ToString.ToInt32(-1), conf, reader("DocItemConfirmationQty").ToString.ToInt32(-1))
                                DocumentItem = New DocumentItem(reader("DocItemDocID").ToString.ToInt32(-1), reader("DocItemID").ToString.ToInt32(-1), reader("DocItemVATDocID").ToString.ToInt32(-1), reader("DocItemQuantity").ToString.ToInt32(-1), reader("DocItemCode").ToString.Trim, reader("DocItemBrandName").ToString.Trim, reader("DocItemName").ToString.Trim, reader("DocItemDocGroupType").ToString.ToInt32(-1), reader("DocItemDocGroupNumber").ToString.Trim, reader("DocItemCost").ToString.ToInt32(-1), reader("DocItemMinimumOrderQty").ToString.ToInt32(-1), itmConfExt)
                                DocumentItems.Add(DocumentItem)
                            End If
                        End If
                    End While
                Else
                    ' No rows: returns the empty list before any linking.
                    Return result
                End If

                For Each Doc As Document In Documents
                    ' Attaches items where the item's GroupType and GroupNumber equal the
                    ' document's DocumentOfDelivery and DocNumber, the same pair used for
                    ' deduplication above, so every item of a group lands under the one document
                    ' kept for that group. Each link is a full scan of the child list per parent.
                    Dim items = (From item As DocumentItem In DocumentItems Where ((item.GroupType = Doc.DocumentOfDelivery) And (item.GroupNumber = Doc.DocNumber))).ToList()
                    Doc.Items.AddRange(items)
                Next

                For Each Target As RouteTarget In Targets
                    ' Linking continues bottom-up by reference: targets collect documents by
                    ' RouteTargetID, points collect targets by RoutePointID, and drive orders
                    ' collect points by DriveOrderID.
                    Dim Docs = (From Doc As Document In Documents Where (Doc.RouteTargetID = Target.ID)).ToList()
                    Target.Documents.AddRange(Docs)
                Next

                For Each Point As RoutePoint In Points
                    Dim Targ = (From Target As RouteTarget In Targets Where (Target.RoutePointID = Point.ID)).ToList()
                    Point.RouteTargets.AddRange(Targ)
                Next
                For Each DriveOrder As DriveOrder In DriveOrders
                    Dim pnts = (From Point As RoutePoint In Points Where (Point.DriveOrderID = DriveOrder.ID)).ToList()
                    DriveOrder.RoutePoints.AddRange(pnts)
                Next
                ' Points, targets, documents and items are reachable only through the returned
                ' drive orders.
                result = DriveOrders
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Builds with the level overload and returns _query; for a level that BuildQuery does not
    ''' handle this is whatever query was last built on this instance.
    ''' </summary>
    Public Function GetQuery(ByVal InformationLevel As Ixleza.ElvaLia.Logistics.InformationLevel, ByVal deviceIDs As List(Of Integer), ByVal driveOrderIDs As List(Of Integer), ByVal routePointIDs As List(Of Integer), ByVal routeTargetIDs As List(Of Integer)) As Database.SQLQuery
        BuildQuery(InformationLevel, deviceIDs, driveOrderIDs, routePointIDs, routeTargetIDs)
        Return Query
    End Function

    Public Function GetQuery(ByVal InformationLevel As Ixleza.ElvaLia.Logistics.InformationLevel, ByVal deviceIDs As List(Of Integer), ByVal driveOrderIDs As List(Of Integer), ByVal routePointIDs As List(Of Integer), ByVal routeTargetIDs As List(Of Integer), ByVal dateStart As DateTime, ByVal dateEnd As DateTime) As Database.SQLQuery
        BuildQuery(InformationLevel, deviceIDs, driveOrderIDs, routePointIDs, routeTargetIDs)
        _query.SelectionPart = _query.SelectionPart.Replace("@StartDT", Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(dateStart, True))
        _query.SelectionPart = _query.SelectionPart.Replace("@EndDT", Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(dateEnd, False))
        Return _query
    End Function

    ''' <summary>
    ''' Lists devices that have drive orders starting in the half-open window startDateTime &lt;=
    ''' StartDT &lt; endDateTime whose confirmation Status equals 0, each with those drive orders.
    ''' The WHERE tests drive-order and confirmation columns, so devices without such a drive order
    ''' drop out despite the LEFT JOINs, and drive orders without a confirmation row are excluded.
    ''' Dates travel as SqlDbType.DateTime parameters, unlike the text replacement in GetQuery. A
    ''' result without rows gives NonResponse and no value.
    ''' </summary>
    Public Function GetLogisticDevices(startDateTime As Date, endDateTime As DateTime) As MethodResponse(Of List(Of LogisticDevice))
        GetLogisticDevices = New MethodResponse(Of List(Of LogisticDevice))

        Try
            Using cmd As New SQLCommand
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                cmd.CommandText = " SELECT [Device].[ID]     DeviceID, 
        [Device].[Nazev]          DeviceName, 
		  [DriveOrder].[ID]		    DriveOrderID, 
        [DriveOrder].[Cislo]	    Number, 
        [Confirmation].[Status]	DriveOrderConfirmationState, 
        [DriveOrder].[StartDT]	StartDateTime 
 FROM   [DOPRAVA_Zarizeni] Device WITH (NOLOCK) 
 LEFT JOIN [DOPRAVA_RoutePlan_DriveOrder] DriveOrder WITH (nolock) 
		ON DriveOrder.[IDZarizeni] = Device.[ID] 
 LEFT JOIN GLOBAL_Confirmation Confirmation WITH (nolock) 
		ON Confirmation.[ID] = DriveOrder.[DriveOrderStatus] 
 WHERE  DriveOrder.[StartDT] >= @StartDT 
        AND DriveOrder.[StartDT] < @EndDT 
		AND [Confirmation].[Status] = 0 
 ORDER BY [DriveOrder].[Cislo] ASC "
                cmd.AddParameter("@StartDT", SqlDbType.DateTime, startDateTime)
                cmd.AddParameter("@EndDT", SqlDbType.DateTime, endDateTime)
                Dim devices As List(Of LogisticDevice) = New List(Of LogisticDevice)
                Dim IDdevices As New List(Of LogisticDevice)
                Dim drvOrders As New List(Of DriveOrder)

                reader = cmd.ExecuteReader()

                If (reader.HasRows()) Then

                    While reader.Read()

                        ' Devices and drive orders repeat across rows, so each object is created
                        ' only from the first row carrying a new ID.
                        Dim IsDeviceIDUnique As Boolean = True
                        For Each dev As LogisticDevice In IDdevices
                            If dev.ID = ToInt32(reader.Item("DeviceID").ToString(), -1) Then
                                IsDeviceIDUnique = False
                            End If
                        Next

                        If IsDeviceIDUnique Then
                            Dim device As New LogisticDevice
                            device.ID = ToInt32(reader.Item("DeviceID").ToString(), -1)
                            device.Name = reader.Item("DeviceName").ToString().Trim()
                            device.DriveOrders = New List(Of DriveOrder)
                            IDdevices.Add(device)
                        End If

                        Dim IsDriveOrderIDUnique As Boolean = True
                        For Each drv As DriveOrder In drvOrders
                            If drv.ID = ToInt32(reader.Item("DriveOrderID").ToString(), -1) Then
                                IsDriveOrderIDUnique = False
                            End If
                        Next

                        If IsDriveOrderIDUnique Then
                            Dim drvOrder As New DriveOrder
                            drvOrder.ID = ToInt32(reader.Item("DriveOrderID").ToString(), -1)
                            drvOrder.DeviceID = ToInt32(reader.Item("DeviceID").ToString(), -1)
                            drvOrder.Number = reader.Item("Number").ToString().Trim()
                            drvOrder.StartDateTime = reader.Item("StartDateTime")
                            drvOrder.Status = ToInt32(reader.Item("DriveOrderConfirmationState").ToString(), -1)
                            drvOrder.RoutePoints = New List(Of RoutePoint)
                            drvOrders.Add(drvOrder)
                        End If
                    End While

                    ' Groups drive orders under devices by DeviceID; the SQL sorts by drive-order
                    ' number and Where keeps list order, so each device's list stays in that
                    ' order.
                    For Each dev In IDdevices
                        Dim orders = drvOrders.Where(Function(item) item.DeviceID = dev.ID).Select(Function(item) item).ToList()
                        dev.DriveOrders = orders
                    Next

                    devices = IDdevices
                    GetLogisticDevices.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                    GetLogisticDevices.ResponseValue = devices
                Else
                    GetLogisticDevices.ResponseStatus = New ResponseStatus(MethodResponseStatus.NonResponse)
                End If
            End Using
        Catch ex As Exception
            GetLogisticDevices.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Adds a new drive-order confirmation only for the transitions Accepted to Unknown, Unknown to
    ''' Accepted and Accepted to Cancel, judged against the confirmation found through
    ''' GetConfirmationIDByConnectedID. Example: current Accepted and requested Cancel adds one and
    ''' returns its ID; current Cancel and requested Accepted returns StatusWillNotChanged. With no
    ''' existing confirmation, or when reading it fails, the result is UnknownError, so this method
    ''' never creates the first confirmation of a drive order.
    ''' </summary>
    Public Function SetDriveOrderStatus(ByVal DriveOrderID As Integer,
                                        ByVal Status As ConfirmationState,
                                        ByVal UserID As Integer,
                                        ByVal DateTime As DateTime) As MethodResponse(Of Integer)
        SetDriveOrderStatus = New MethodResponse(Of Integer)
        Try
            Dim confExists As Boolean = False
            Dim newerStatusExists As Boolean = False
            If (Confirmation.ExistsConfirmation(DriveOrderID, ElvaLia.General.Confirmation.ConfirmationType.DriveOrder)) Then
                Dim prevConf = Confirmation.GetConfirmationByID(Confirmation.GetConfirmationIDByConnectedID(DriveOrderID, ElvaLia.General.Confirmation.ConfirmationType.DriveOrder))
                If (prevConf.ResponseStatus.ResponseStatusType = ElvaLia.General.Confirmation.MethodResponseStatus.OK) Then
                    If ((Status = ConfirmationState.Unknown AndAlso prevConf.ResponseValue.State = ConfirmationState.Accepted) Or
                        (Status = ConfirmationState.Accepted AndAlso prevConf.ResponseValue.State = ConfirmationState.Unknown) Or
                        ((Status = ConfirmationState.Cancel AndAlso prevConf.ResponseValue.State = ConfirmationState.Accepted))) Then
                        confExists = True
                        newerStatusExists = True
                    Else
                        confExists = True
                    End If
                End If
            End If
            If confExists Then
                If newerStatusExists Then
                    ' A new Confirmation with the requested status, date and user is passed to
                    ' AddConfirmation for this drive order, and the ID it returns becomes the
                    ' result value.
                    Dim newConfirm As New Ixleza.ERP.General.Confirmation.Confirmation(ElvaLia.General.Confirmation.ConfirmationType.DriveOrder, Status, DateTime, UserID)
                    Dim addConf As ElvaLia.General.Confirmation.MethodResponse(Of Integer) = Confirmation.AddConfirmation(newConfirm, DriveOrderID)
                    If (addConf.ResponseStatus.ResponseStatusType = ElvaLia.General.Confirmation.MethodResponseStatus.OK) Then
                        SetDriveOrderStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                        SetDriveOrderStatus.ResponseValue = addConf.ResponseValue
                    Else
                        SetDriveOrderStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.UnknownError)
                    End If
                Else
                    SetDriveOrderStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.StatusWillNotChanged)
                End If
            Else
                SetDriveOrderStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.UnknownError)
            End If
        Catch ex As Exception
            SetDriveOrderStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Writes Status into the target's Confirmed column: OK with the written value when a row
    ''' changed, ExecutionError when no target has that ID, SQLError with the message when the
    ''' statement throws.
    ''' </summary>
    Public Function SetTargetStatus(ByVal TargetID As Integer,
                                    ByVal Status As Integer) As MethodResponse(Of Integer)

        SetTargetStatus = New MethodResponse(Of Integer)
        Dim prevStatus As MethodResponse(Of Boolean) = New MethodResponse(Of Boolean)(New ResponseStatus(MethodResponseStatus.OK), False)
        If (prevStatus.ResponseStatus.ResponseStatusType = MethodResponseStatus.OK) Then
            If (prevStatus.ResponseValue = False) Then
                Using cmd As New SQLCommand()
                    Try
                        cmd.CommandText = " UPDATE [DOPRAVA_RoutePlan_Target] 
 SET [Confirmed] = @STATUS 
 WHERE [ID] = @ID "
                        cmd.AddParameter("@STATUS", SqlDbType.Int, Status)
                        cmd.AddParameter("@ID", SqlDbType.Int, TargetID)
                        Dim changesUpdated As Integer = cmd.ExecuteNonQuery()
                        If (changesUpdated > 0) Then
                            SetTargetStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                            SetTargetStatus.ResponseValue = Status
                        Else
                            SetTargetStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.ExecutionError)
                        End If
                    Catch ex As Exception
                        SetTargetStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
                    End Try
                End Using
            Else
                SetTargetStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.StatusWillNotChanged)
            End If
        Else
            SetTargetStatus.ResponseStatus = prevStatus.ResponseStatus
        End If
    End Function

    ''' <summary>
    ''' Reports whether a target already has a non-zero Confirmed value. Only a stored 0 yields
    ''' False; a missing target leaves ConfirmedStatus at -1 and therefore also yields True.
    ''' </summary>
    Private Function GetTargetStatusExists(ByVal TargetID As Integer) As MethodResponse(Of Boolean)
        GetTargetStatusExists = New MethodResponse(Of Boolean)
        Try

            Using cmd As New SQLCommand()
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                cmd.CommandText = " SELECT  
 [Confirmed] 
 FROM [DOPRAVA_RoutePlan_Target] 
 WHERE [ID] = @ID "
                cmd.AddParameter("@ID", SqlDbType.Int, TargetID)
                Dim ConfirmedStatus As Integer = -1

                reader = cmd.ExecuteReader()

                If (reader.HasRows()) Then
                    While reader.Read()
                        ConfirmedStatus = ToInt32(reader.Item("Confirmed").ToString(), -1)
                    End While
                End If

                GetTargetStatusExists.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)

                If (ConfirmedStatus = 0) Then
                    GetTargetStatusExists.ResponseValue = False
                Else
                    GetTargetStatusExists.ResponseValue = True
                End If
            End Using
        Catch ex As Exception
            GetTargetStatusExists.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records one document-level confirmation and then one confirmation plus confirmed quantity
    ''' per item. A second call for a document that already has a DocumentRelatedConfirmation
    ''' returns StatusWillNotChanged without writing. A failing item does not stop the loop; it only
    ''' turns the final status into UnknownError, and writes already made for the document and other
    ''' items stay. An empty item list returns OK with the new confirmation ID; a Nothing list
    ''' throws inside the Try and returns SQLError.
    ''' </summary>
    Public Function SetDocumentStatus(ByVal DocumentID As Integer,
                                      ByVal Status As ConfirmationState,
                                      ByVal Note As String,
                                      ByVal DateTime As DateTime,
                                      ByVal UserID As Integer,
                                      ByVal DocumentItemConfirmations As List(Of DocumentItemConfirmation)) As MethodResponse(Of Integer)
        SetDocumentStatus = New MethodResponse(Of Integer)
        Try
            If Confirmation.ExistsConfirmation(DocumentID, ElvaLia.General.Confirmation.ConfirmationType.DocumentRelatedConfirmation) Then
                SetDocumentStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.StatusWillNotChanged)
                Return SetDocumentStatus
            End If
            ' The document confirmation carries the Note; the item confirmations arrive already
            ' built from the caller and only get the UserID stamped on.
            Dim newConfirm As New Ixleza.ERP.General.Confirmation.Confirmation(ElvaLia.General.Confirmation.ConfirmationType.DocumentRelatedConfirmation, Status, DateTime, Note, UserID)
            Dim addConf As ElvaLia.General.Confirmation.MethodResponse(Of Integer) = Confirmation.AddConfirmation(newConfirm, DocumentID)
            If (addConf.ResponseStatus.ResponseStatusType = ElvaLia.General.Confirmation.MethodResponseStatus.OK) Then

                ' Add QtyConfirmed for every DocItem
                Using cmd As New SQLCommand()
                    Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    Dim everythingIsFine As Boolean = True

                    For Each item As DocumentItemConfirmation In DocumentItemConfirmations
                        ' Overwrites any UserID the caller put on the item confirmation with the
                        ' one passed to this method.
                        item.Confirmation.UserID = UserID
                        cmd.CommandText = " SELECT [ID] FROM [DOKLADY_Polozky_CustomInfo] with(nolock) where [ID_Polozka] = @ITEMID "
                        cmd.AddParameter("@ITEMID", SqlDbType.Int, item.DocItemID)
                        Dim CustomItemID As Integer = -1

                        reader = cmd.ExecuteReader()

                        ' Looks up the item's DOKLADY_Polozky_CustomInfo row; with several
                        ' matches, the last one read wins.
                        If (reader.HasRows()) Then
                            While reader.Read()
                                CustomItemID = ToInt32(reader.Item("ID").ToString(), -1)
                            End While
                        Else
                            ' The reader is closed before the same command object is reused for
                            ' the UPDATE. Table.AddRow supplies a new row ID, which is then bound
                            ' to the item by setting ID_Polozka; if that UPDATE touches no row, -1
                            ' marks the item as failed.
                            reader.Close()
                            CustomItemID = Table.AddRow("DOKLADY_Polozky_CustomInfo")

                            ' Add DocItemID to [DOKLADY_Polozky_CustomInfo]
                            cmd.CommandText = " UPDATE [DOKLADY_Polozky_CustomInfo] SET [ID_Polozka] = @ITEMID2 WHERE [ID] = @CID "
                            cmd.AddParameter("@ITEMID2", SqlDbType.Int, item.DocItemID)
                            cmd.AddParameter("@CID", SqlDbType.Int, CustomItemID)
                            If (cmd.ExecuteNonQuery <= 0) Then
                                CustomItemID = -1
                            End If

                        End If
                        reader.Close()

                        If CustomItemID > -1 Then

                            ' Add confirmation with right value CustomItemID (DocItemID in CustomInfo)
                            Dim DocItemConfirmTry As ElvaLia.General.Confirmation.MethodResponse(Of Integer) = Confirmation.AddConfirmation(item.Confirmation, CustomItemID)
                            If (DocItemConfirmTry.ResponseStatus.ResponseStatusType = ElvaLia.General.Confirmation.MethodResponseStatus.OK) Then

                                ' Add QtyConfirmed value to the right CustomInfo
                                cmd.CommandText = " UPDATE [DOKLADY_Polozky_CustomInfo] SET [QtyConfirmed] = @QTY WHERE [ID] = @CID2 "
                                ' QtyConfirmed is what QryDocumentItems later reads back as
                                ' DocItemConfirmationQty.
                                cmd.AddParameter("@QTY", SqlDbType.Int, item.Quantity)
                                cmd.AddParameter("@CID2", SqlDbType.Int, CustomItemID)
                                If (cmd.ExecuteNonQuery() <= 0) Then
                                    everythingIsFine = False
                                End If
                            Else
                                everythingIsFine = False
                            End If
                        Else
                            everythingIsFine = False
                        End If
                    Next
                    If (everythingIsFine = True) Then
                        SetDocumentStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                        SetDocumentStatus.ResponseValue = addConf.ResponseValue
                    Else
                        SetDocumentStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.UnknownError)
                    End If
                End Using
            Else
                SetDocumentStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.UnknownError)
            End If
        Catch ex As Exception
            SetDocumentStatus.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores a point's arrival once: with checkArrivalExists True, an existing ArrivalDT is read
    ''' back and returned unchanged, otherwise the given time is written. With checkArrivalExists
    ''' False the check is skipped and the UPDATE runs, replacing any stored time. The multi-target
    ''' branch and the final Else both read back the stored arrival. A failed target count,
    ''' including a point with no targets, counts as single-target.
    ''' </summary>
    Public Function SetPointArrival(ByVal PointID As Integer,
                                    ByVal ArrivalDateTime As Date,
                                    ByVal checkArrivalExists As Boolean) As MethodResponse(Of DateTime)
        SetPointArrival = New MethodResponse(Of DateTime)


        ' The target count only decides which of the two read-back branches below runs.
        Dim ResponseTargetCount As MethodResponse(Of Integer) = GetTargetCountOfPoint(PointID)
        Dim IsMultiTargetPoint As Boolean = False
        If (ResponseTargetCount.ResponseStatus.ResponseStatusType = MethodResponseStatus.OK) Then
            IsMultiTargetPoint = If(ResponseTargetCount.ResponseValue > 1, True, False)
        End If

        Dim ResponsePointArrivalExists As MethodResponse(Of Boolean)
        If checkArrivalExists Then
            ResponsePointArrivalExists = GetPointArrivalExists(PointID)
        Else
            ResponsePointArrivalExists = New MethodResponse(Of Boolean)(New ResponseStatus(MethodResponseStatus.OK), False)
        End If

        ' A failed arrival check, such as NonResponse for an unknown point, is passed back as the
        ' result status without any write.
        If (ResponsePointArrivalExists.ResponseStatus.ResponseStatusType = MethodResponseStatus.OK) Then
            'MultiTargetPoint with already added arrival (More routepoint with the same coordinates)
            If IsMultiTargetPoint AndAlso ResponsePointArrivalExists.ResponseValue Then
                Try
                    Using cmd As New SQLCommand()
                        Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        cmd.CommandText = " Select [ArrivalDT] 
 FROM [DOPRAVA_RoutePlan] with (nolock) 
 WHERE [ID] = @ID "
                        cmd.AddParameter("@ID", SqlDbType.Int, PointID)
                        reader = cmd.ExecuteReader()

                        If (reader.HasRows()) Then
                            While reader.Read()
                                ' Replaces the argument with the stored arrival, so the caller
                                ' receives the time already on record.
                                ArrivalDateTime = reader.Item("ArrivalDT")
                            End While
                            SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                            SetPointArrival.ResponseValue = ArrivalDateTime
                        Else
                            SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.NonResponse)
                        End If
                    End Using
                Catch ex As Exception
                    SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
                End Try
                'Every standard case
            ElseIf Not ResponsePointArrivalExists.ResponseValue Then
                Try
                    Using cmd As New SQLCommand()
                        cmd.CommandText = " UPDATE [DOPRAVA_RoutePlan] 
 SET [ArrivalDT] = @ArrDT 
 WHERE [ID] = @ID "
                        cmd.AddParameter("@ArrDT", SqlDbType.DateTime, ArrivalDateTime)
                        cmd.AddParameter("@ID", SqlDbType.Int, PointID)
                        Dim changesUpdated As Integer = cmd.ExecuteNonQuery()
                        If (changesUpdated > 0) Then
                            SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                            SetPointArrival.ResponseValue = ArrivalDateTime
                        Else
                            SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.ExecutionError)
                        End If
                    End Using
                Catch ex As Exception
                    SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
                End Try
            Else
                Try
                    Using cmd As New SQLCommand()
                        Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        cmd.CommandText = " Select [ArrivalDT] 
 FROM [DOPRAVA_RoutePlan] with (nolock) 
 WHERE [ID] = @ID "
                        cmd.AddParameter("@ID", SqlDbType.Int, PointID)
                        reader = cmd.ExecuteReader()

                        If (reader.HasRows()) Then
                            While reader.Read()
                                ArrivalDateTime = reader.Item("ArrivalDT")
                            End While
                            SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                            SetPointArrival.ResponseValue = ArrivalDateTime
                        Else
                            SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.NonResponse)
                        End If
                    End Using
                Catch ex As Exception
                    SetPointArrival.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
                End Try
            End If
        Else
            SetPointArrival.ResponseStatus = ResponsePointArrivalExists.ResponseStatus
        End If

    End Function

    ''' <summary>
    ''' Counts the point's targets; zero is reported as NonResponse rather than OK with 0, which
    ''' SetPointArrival treats the same as a single target.
    ''' </summary>
    Private Function GetTargetCountOfPoint(ByVal PointID As Integer) As MethodResponse(Of Integer)
        GetTargetCountOfPoint = New MethodResponse(Of Integer)
        Using cmd As New SQLCommand()
            Try
                cmd.CommandText = " SELECT COUNT([ID]) 
 FROM [DOPRAVA_RoutePlan_Target] with (nolock) 
 WHERE [RoutePlanID] = @ID "
                cmd.AddParameter("@ID", SqlDbType.Int, PointID)

                Dim pointArrival As Integer = cmd.ScalarInt32().ToString.ToInt32()
                If pointArrival > 0 Then
                    GetTargetCountOfPoint.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                    GetTargetCountOfPoint.ResponseValue = pointArrival
                Else
                    GetTargetCountOfPoint.ResponseStatus = New ResponseStatus(MethodResponseStatus.NonResponse)
                End If

            Catch ex As Exception
                GetTargetCountOfPoint.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Reads the point's ArrivalDT and reports True when it holds a value; NULL leaves
    ''' DateTime.MinValue and gives False, and an unknown point gives NonResponse.
    ''' </summary>
    Private Function GetPointArrivalExists(ByVal PointID As Integer) As MethodResponse(Of Boolean)
        GetPointArrivalExists = New MethodResponse(Of Boolean)
        Try
            Using cmd As New SQLCommand()
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                cmd.CommandText = " SELECT  
 [ArrivalDT] 
 FROM [DOPRAVA_RoutePlan] with (nolock) 
 WHERE [ID] = @ID "
                cmd.AddParameter("@ID", SqlDbType.Int, PointID)
                Dim PointArrival As Date = DateTime.MinValue

                reader = cmd.ExecuteReader()

                If (reader.HasRows()) Then
                    While reader.Read()
                        If Not IsDBNull(reader.Item("ArrivalDT")) Then PointArrival = reader.Item("ArrivalDT")
                    End While
                    GetPointArrivalExists.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                    If PointArrival <> DateTime.MinValue Then
                        GetPointArrivalExists.ResponseValue = True
                    Else
                        GetPointArrivalExists.ResponseValue = False
                    End If
                Else
                    GetPointArrivalExists.ResponseStatus = New ResponseStatus(MethodResponseStatus.NonResponse)
                End If

            End Using
        Catch ex As Exception
            GetPointArrivalExists.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Unlike SetPointArrival, writes the departure without checking, replacing any earlier value;
    ''' ExecutionError when no point has that ID.
    ''' </summary>
    Public Function SetPointDeparture(ByVal PointID As Integer,
                                      ByVal DepartureDateTime As DateTime) As MethodResponse(Of DateTime)
        SetPointDeparture = New MethodResponse(Of DateTime)
        Using cmd As New SQLCommand()
            Try
                cmd.CommandText = " UPDATE [DOPRAVA_RoutePlan] 
 SET [DepartureDT] = @DepDT 
 WHERE [ID] = @ID "
                cmd.AddParameter("@DepDT", SqlDbType.DateTime, DepartureDateTime)
                cmd.AddParameter("@ID", SqlDbType.Int, PointID)
                Dim changesUpdated As Integer = cmd.ExecuteNonQuery()
                If (changesUpdated > 0) Then
                    SetPointDeparture.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                    SetPointDeparture.ResponseValue = DepartureDateTime
                Else
                    SetPointDeparture.ResponseStatus = New ResponseStatus(MethodResponseStatus.ExecutionError)
                End If
            Catch ex As Exception
                SetPointDeparture.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Maps each route point of the drive order to its trimmed PolylineFromPrevious text.
    ''' Dictionary.Add throws on a repeated key, which would surface as SQLError. A drive order
    ''' without points gives NonResponse and no dictionary.
    ''' </summary>
    Public Function GetPolylines(ByVal DriveOrderID As Integer) As MethodResponse(Of Dictionary(Of Integer, String))
        GetPolylines = New MethodResponse(Of Dictionary(Of Integer, String))
        Try
            Using cmd As New SQLCommand()
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                cmd.CommandText = " SELECT [ID], [PolylineFromPrevious] " & Environment.NewLine &
                                  " FROM [DOPRAVA_RoutePlan] " & Environment.NewLine &
                                  " WHERE [IDDriveOrder] = @ID "
                cmd.AddParameter("@ID", SqlDbType.Int, DriveOrderID)
                reader = cmd.ExecuteReader()
                If (reader.HasRows()) Then
                    GetPolylines.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                    GetPolylines.ResponseValue = New Dictionary(Of Integer, String)
                    While reader.Read()
                        GetPolylines.ResponseValue.Add(ToInt32(reader.Item("ID").ToString(), -1),
                                                       reader.Item("PolylineFromPrevious").ToString().Trim())
                    End While
                Else
                    GetPolylines.ResponseStatus = New ResponseStatus(MethodResponseStatus.NonResponse)
                End If
            End Using
        Catch ex As Exception
            GetPolylines.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first DriveOrderIndex under a descending sort, i.e. the highest index stored for
    ''' the drive order; the result starts at -1, which is kept when the query throws and the error
    ''' is logged. AddMonitoringLocationSet adds 1, so a result of -1 gives the next set index 0.
    ''' </summary>
    Private Function GetLastIndexOfTrack(ByVal DriveOrderID As Integer) As Integer
        GetLastIndexOfTrack = -1
        Try
            Using cmd As New SQLCommand()
                cmd.CommandText = " SELECT [DriveOrderIndex] " &
                                  " FROM [DOPRAVA_RoutePlan_Monitoring_LocationSet] with (nolock) " &
                                  " WHERE [DriveOrderID] = @DID " &
                                  " ORDER BY [DriveOrderIndex] DESC"
                cmd.AddParameter("@DID", SqlDbType.Int, DriveOrderID)
                GetLastIndexOfTrack = cmd.ScalarInt32(-1)
            End Using
        Catch ex As Exception
            Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try
    End Function

    ''' <summary>
    ''' Appends one GPS location set to a drive order's track under the next DriveOrderIndex.
    ''' Indices above 100 are refused with OutOfDefinedRange404 before anything is written: a last
    ''' index of 99 gives 100 and is stored, a last index of 100 gives 101 and is refused. The new
    ''' index is written into the caller's LocationSet object even when refused.
    ''' </summary>
    Public Function AddMonitoringLocationSet(ByVal LocationSet As LogisticLocationSet) As MethodResponse(Of Integer)
        AddMonitoringLocationSet = New MethodResponse(Of Integer)
        Dim lastIndex As Integer = GetLastIndexOfTrack(LocationSet.DriveOrderID)
        LocationSet.DriveOrderIndex = lastIndex + 1
        If LocationSet.DriveOrderIndex > 100 Then
            AddMonitoringLocationSet.ResponseStatus = New ResponseStatus(MethodResponseStatus.OutOfDefinedRange404)
            Return AddMonitoringLocationSet
        End If

        Using cmd As New SQLCommand()
            Try
                ' LocationList is stored as JSON made by System.Text.Json, while
                ' GetDriveOrderLocationSet and GetFirstItemRoadQueue read it with Newtonsoft.Json,
                ' so LogisticLocation must round-trip under both serializers.
                Dim locationListAsString As String = System.Text.Json.JsonSerializer.Serialize(LocationSet.LocationList)
                ' Rows are created in two steps: Table.AddRow returns the ID of a new row, and the
                ' UPDATE below fills its columns; an UPDATE that changes nothing gives
                ' ExecutionError.
                Dim newID As Integer = Table.AddRow("DOPRAVA_RoutePlan_Monitoring_LocationSet")


                cmd.CommandText = " UPDATE [DOPRAVA_RoutePlan_Monitoring_LocationSet] " &
                                  " SET [DriveOrderID] = @DRIVEORDERID, " &
                                  "     [DriveOrderIndex] = @DRIVEORDERINDEX, " &
                                  "     [UserID] = @UID, " &
                                  "     [VehicleID] = @VID, " &
                                  "     [DateCreated] = @DATEC, " &
                                  "     [DistanceLength] = @DISTLEN, " &
                                  "     [DistanceTime] = @DISTTIME, " &
                                  "     [LocationList] = @LOCLIST " &
                                  " WHERE [ID] = @NEWID "

                cmd.AddParameter("@DRIVEORDERID", SqlDbType.Int, LocationSet.DriveOrderID)
                cmd.AddParameter("@DRIVEORDERINDEX", SqlDbType.Int, LocationSet.DriveOrderIndex)
                cmd.AddParameter("@UID", SqlDbType.Int, LocationSet.UserID)
                cmd.AddParameter("@VID", SqlDbType.Int, LocationSet.VehicleID)
                cmd.AddParameter("@DATEC", SqlDbType.DateTime, LocationSet.DateCreated)
                cmd.AddParameter("@DISTLEN", SqlDbType.Float, LocationSet.DistanceLength)
                cmd.AddParameter("@DISTTIME", SqlDbType.Int, LocationSet.DistanceTime)
                cmd.AddParameter("@LOCLIST", SqlDbType.NText, locationListAsString)
                cmd.AddParameter("@NEWID", SqlDbType.Int, newID)

                If (cmd.ExecuteNonQuery() > 0) Then
                    AddMonitoringLocationSet.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                    AddMonitoringLocationSet.ResponseValue = LocationSet.DriveOrderIndex
                Else
                    AddMonitoringLocationSet.ResponseStatus = New ResponseStatus(MethodResponseStatus.ExecutionError)
                End If
            Catch ex As Exception
                AddMonitoringLocationSet.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Merges every location set of the drive order, read in ascending DriveOrderIndex, into one
    ''' LogisticLocationSet. Distance length and time are summed over all sets, while
    ''' DriveOrderIndex, UserID, VehicleID and DateCreated end up holding the values of the last set
    ''' read. A drive order without sets gives OK with zero totals and an empty location list.
    ''' </summary>
    Public Function GetDriveOrderLocationSet(ByVal DriveOrderID As Integer) As MethodResponse(Of LogisticLocationSet)
        GetDriveOrderLocationSet = New MethodResponse(Of LogisticLocationSet)
        Dim driveOrderTracking As New LogisticLocationSet
        driveOrderTracking.DriveOrderID = DriveOrderID
        driveOrderTracking.DistanceLength = 0.0
        driveOrderTracking.DistanceTime = 0
        driveOrderTracking.LocationList = New List(Of LogisticLocation)


        Try
            Using cmd As New SQLCommand
                cmd.CommandText = " SELECT [DriveOrderIndex], 
        [UserID], 
        [VehicleID], 
        [DateCreated], 
        [DistanceLength], 
        [DistanceTime], 
        [LocationList] 
        FROM [DOPRAVA_RoutePlan_Monitoring_LocationSet] with (nolock) 
        WHERE [DriveOrderID] = @DID 
        ORDER BY [DriveOrderIndex] ASC"
                cmd.AddParameter("@DID", SqlDbType.Int, DriveOrderID)
                While cmd.Read
                    driveOrderTracking.DriveOrderIndex = cmd.Reader("DriveOrderIndex", 0)
                    driveOrderTracking.UserID = cmd.Reader("UserID", -1)
                    driveOrderTracking.VehicleID = cmd.Reader("VehicleID", -1)
                    driveOrderTracking.DateCreated = CType(cmd.Reader("DateCreated").ToString(), DateTime)

                    Dim dlength As Double = Convert.ToDouble(cmd.Reader("DistanceLength", 0))
                    driveOrderTracking.DistanceLength += dlength
                    Dim dtime As Integer = cmd.Reader("DistanceTime", 0)
                    driveOrderTracking.DistanceTime += dtime

                    ' A set whose JSON is empty or fails to parse contributes no locations instead
                    ' of failing the whole read.
                    Dim locList As List(Of LogisticLocation) = Nothing
                    Dim serializedObj As String = cmd.Reader("LocationList", "").ToString.Trim()
                    If serializedObj.Length > 0 Then
                        Try
                            locList = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of LogisticLocation))(serializedObj)
                        Catch ex As Exception
                            locList = Nothing
                        End Try
                    End If
                    If locList Is Nothing Then locList = New List(Of LogisticLocation)
                    ' Once locations have been collected, the first location of every following
                    ' non-empty set is dropped before appending: sets [p1, p2, p3] then [q1, q2]
                    ' merge into [p1, p2, p3, q2]. A set that follows only empty ones keeps its
                    ' first location.
                    If driveOrderTracking.LocationList.Count > 0 AndAlso locList.Count > 0 Then
                        locList.RemoveAt(0)
                    End If
                    If locList.Count > 0 Then driveOrderTracking.LocationList.AddRange(locList)
                End While
            End Using
            GetDriveOrderLocationSet.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
            GetDriveOrderLocationSet.ResponseValue = driveOrderTracking
        Catch ex As Exception
            GetDriveOrderLocationSet.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
            Return GetDriveOrderLocationSet
        End Try
    End Function


    ''' <summary>
    ''' Queues a GPS location list for a drive order: creates a DriveorderRoadQueue row through
    ''' Table.AddRow, fills it by UPDATE with DateCreated taken from DateTime.Now on this machine,
    ''' and returns the new row ID on success.
    ''' </summary>
    Public Function AddDriveOrderRoadQueue(ByVal LicenceID As Integer,
                                           ByVal DriveOrderID As Integer,
                                           ByVal UserID As Integer,
                                           ByVal VehicleID As Integer,
                                           ByVal LocationList As List(Of LogisticLocation)) As MethodResponse(Of Integer)


        AddDriveOrderRoadQueue = New MethodResponse(Of Integer)
        Using cmd As New SQLCommand()
            Try
                Dim locationListAsString As String = System.Text.Json.JsonSerializer.Serialize(LocationList)
                Dim newID As Integer = Table.AddRow("DriveorderRoadQueue")


                cmd.CommandText = " UPDATE [DriveorderRoadQueue] " &
                                  " SET [LicenceID] = @LICENCEID, " &
                                  "     [DriveOrderID] = @DRIVEORDERID, " &
                                  "     [UserID] = @UID, " &
                                  "     [VehicleID] = @VID, " &
                                  "     [LocationList] = @LOCLIST, " &
                                  "     [DateCreated] = @DATECREATED " &
                                  " WHERE [ID] = @NEWID "

                cmd.AddParameter("@LICENCEID", SqlDbType.Int, LicenceID)
                cmd.AddParameter("@DRIVEORDERID", SqlDbType.Int, DriveOrderID)
                cmd.AddParameter("@UID", SqlDbType.Int, UserID)
                cmd.AddParameter("@VID", SqlDbType.Int, VehicleID)
                cmd.AddParameter("@LOCLIST", SqlDbType.NText, locationListAsString)
                cmd.AddParameter("@DATECREATED", SqlDbType.DateTime, DateTime.Now)
                cmd.AddParameter("@NEWID", SqlDbType.Int, newID)

                If (cmd.ExecuteNonQuery() > 0) Then
                    AddDriveOrderRoadQueue.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                    AddDriveOrderRoadQueue.ResponseValue = newID
                Else
                    AddDriveOrderRoadQueue.ResponseStatus = New ResponseStatus(MethodResponseStatus.ExecutionError)
                End If
            Catch ex As Exception
                AddDriveOrderRoadQueue.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Deletes one queue row by ID and returns the status enum itself rather than a MethodResponse:
    ''' OK when Table.DeleteRow reports success, SQLError when it returns False, and UnknownError
    ''' when it throws.
    ''' </summary>
    Public Function DeleteDriveOrderRoadItem(ByVal ID As Integer) As MethodResponseStatus
        DeleteDriveOrderRoadItem = New MethodResponseStatus
        Dim cmd As New SQLCommand
        Try
            Dim retval As Boolean = Table.DeleteRow("DriveorderRoadQueue", ID)
            If retval Then
                DeleteDriveOrderRoadItem = MethodResponseStatus.OK
            Else
                DeleteDriveOrderRoadItem = MethodResponseStatus.SQLError
            End If
        Catch ex As Exception
            DeleteDriveOrderRoadItem = MethodResponseStatus.UnknownError
        End Try
    End Function
    ''' <summary>
    ''' Reads the oldest queue row, the lowest ID with Error = 0, without removing it, so repeated
    ''' calls return the same row until DeleteDriveOrderRoadItem deletes it. Distance fields and
    ''' DriveOrderIndex are set to -1 and DateCreated to Nothing, since this query selects none of
    ''' those columns. JSON that fails to parse lands in the Catch and is reported as SQLError.
    ''' </summary>
    Public Function GetFirstItemRoadQueue() As MethodResponse(Of LogisticLocationSet)
        GetFirstItemRoadQueue = New MethodResponse(Of LogisticLocationSet)
        Dim LocItem As New LogisticLocationSet
        LocItem.LocationList = New List(Of LogisticLocation)
        Using cmd As New SQLCommand
            Try
                Dim reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                cmd.CommandText = " SELECT TOP 1 [ID], 
        [LicenceID], 
        [DriveOrderID], 
        [UserID], 
        [VehicleID], 
        [LocationList] 
        FROM [DriveorderRoadQueue] with (nolock) 
        WHERE [Error] = 0 
        ORDER BY [ID] ASC"
                reader = cmd.ExecuteReader()
                If (reader.HasRows()) Then
                    If reader.Read Then
                        LocItem.ID = ToInt32(reader("ID").ToString, -1)
                        LocItem.LicenceID = ToInt32(reader("LicenceID").ToString, -1)
                        LocItem.DriveOrderID = ToInt32(reader("DriveOrderID").ToString, -1)
                        LocItem.UserID = ToInt32(reader("UserID").ToString, -1)
                        LocItem.VehicleID = ToInt32(reader("VehicleID").ToString, -1)
                        LocItem.DistanceLength = -1
                        LocItem.DistanceTime = -1
                        LocItem.DriveOrderIndex = -1
                        LocItem.DateCreated = Nothing
                        Dim serializedObj As String = reader("LocationList").ToString.Trim()
                        Dim deserializedobj As List(Of LogisticLocation) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of LogisticLocation))(serializedObj)
                        LocItem.LocationList = deserializedobj
                        GetFirstItemRoadQueue.ResponseStatus = New ResponseStatus(MethodResponseStatus.OK)
                        GetFirstItemRoadQueue.ResponseValue = LocItem
                    Else
                        GetFirstItemRoadQueue.ResponseStatus = New ResponseStatus(MethodResponseStatus.NonResponse)
                    End If
                Else
                    GetFirstItemRoadQueue.ResponseStatus = New ResponseStatus(MethodResponseStatus.NonResponse)
                End If
            Catch ex As Exception
                GetFirstItemRoadQueue.ResponseStatus = New ResponseStatus(MethodResponseStatus.SQLError, ex.Message)
            End Try
        End Using
    End Function

End Class
End Namespace
