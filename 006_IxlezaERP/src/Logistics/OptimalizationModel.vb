' Holds a route optimization model read from database tables. The model has a header (name,
' description, stored total duration), the plan document types it covers, an ordered list of
' waypoint assignments, and the user-defined points it can use. A positive ID makes the
' constructor run the loaders in a fixed order and then recompute time windows and priority
' colors. The first and last user-defined assignment rows are moved out into StartItem and
' FinishItem, so Items holds only the waypoints between them. The editing methods recompute
' windows and colors after each change, and Save rewrites the header, document types and
' assignment rows, normally after IsValid has passed.
Imports Microsoft.Data.SqlClient
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia

Namespace Logistics
Public Class OptimalizationModel
	''' <summary>
	''' -1 marks a model with no database row: the constructor loads only when the ID is above 0,
	''' and Save returns at once when it is 0 or less.
	''' </summary>
	Public Property ID As Int32 = -1
	Public Property Name As String = ""
	Public Property Description As String = ""
	Public Property StartItem As OptimalizationModelItem = Nothing
	Public Property FinishItem As OptimalizationModelItem = Nothing
	''' <summary>
	''' After loading, this holds only the middle waypoints. StartItem and FinishItem are kept apart
	''' and are written as the first and last assignment rows by SaveModelItems.
	''' </summary>
	Public Property Items As New List(Of OptimalizationModelItem)
	''' <summary>
	''' Keyed by user point ID. It holds the points stored for this model and also those stored with
	''' IDModel -1.
	''' </summary>
	Public Property UserPointCompleteList As New SortedList(Of Integer, RoutePlanner.UserPoint)
	Public Property DocTypes As New List(Of ElvaLia.Logistics.PlanDocType)
	Public Property NumberOfVehicles As Integer = 1
	''' <summary>
	''' Read from and written to the header row as stored. It is not recomputed here;
	''' TotalDurationByItems is the value that CountDurationTimes computes.
	''' </summary>
	Public Property TotalDuration As Integer = 0
	Public Property TotalDurationByItems As Integer = 0

	''' <summary>
	''' The default of 24 hours gives 1440 minutes and 86400 seconds through the two derived
	''' properties below; IsValid compares against the minutes value.
	''' </summary>
	Public Property OptimalizationModelTimeLimitInHours As Integer = 24
	Public ReadOnly Property OptimalizationModelTimeLimitInMinutes As Integer
		Get
			Return OptimalizationModelTimeLimitInHours * 60
		End Get
	End Property
	Public ReadOnly Property OptimalizationModelTimeLimitInSeconds As Integer
		Get
			Return OptimalizationModelTimeLimitInMinutes * 60
		End Get
	End Property

	Private iColorPalette As ElvaLia.Logistics.ColorPalettes = ElvaLia.Logistics.ColorPalettes.Configuration2
	''' <summary>
	''' The setter recomputes ColorsForPriorities, because each priority's color is taken from the
	''' selected palette.
	''' </summary>
	Public Property ColorPalette As ElvaLia.Logistics.ColorPalettes
		Get
			Return Me.iColorPalette
		End Get
		Set(value As ElvaLia.Logistics.ColorPalettes)
			Me.iColorPalette = value
			CountColorsForPriorities
		End Set
	End Property

	''' <summary>
	''' Replaced as a whole by CountColorsForPriorities, never edited in place; it is empty after a
	''' failed recount.
	''' </summary>
	Public Property ColorsForPriorities As New SortedList(Of ElvaLia.Partners.Priorita, System.Drawing.Color)

	''' <summary>
	''' Derived from DocTypes: Invoice together with an order or a delivery gives the combined route
	''' type, Invoice alone gives Invoice, and an order or a delivery without Invoice gives
	''' Order_Delivery. For example, {Delivery} gives Order_Delivery. With none of these types, -1
	''' is returned as the enum value.
	''' </summary>
	Public ReadOnly Property RouteType As ElvaLia.Logistics.RouteType
		Get
			If DocTypes.Contains(ElvaLia.Logistics.PlanDocType.Invoice) = True
				If DocTypes.Contains(ElvaLia.Logistics.PlanDocType.OfferOrder_SalesOrder) = True Or DocTypes.Contains(ElvaLia.Logistics.PlanDocType.Delivery) = True Then Return ElvaLia.Logistics.RouteType.OrderWithOrWithoutDelivery_Invoice
				Return ElvaLia.Logistics.RouteType.Invoice
			Else
				If DocTypes.Contains(ElvaLia.Logistics.PlanDocType.OfferOrder_SalesOrder) = True Or DocTypes.Contains(ElvaLia.Logistics.PlanDocType.Delivery) = True Then Return ElvaLia.Logistics.RouteType.Order_Delivery
			End If
			Return -1
		End Get
	End Property

	''' <summary>
	''' An ID of 0 or below leaves an empty model with default values. Each loader catches and logs
	''' its own errors, so a failed load leaves the defaults in place instead of throwing. Durations
	''' and colors are recomputed last because LoadModelItems sets StartItem and FinishItem only
	''' after all rows have been added.
	''' </summary>
	Public Sub New(ModelID As Integer)
		Me.ID = ModelID
		If Me.ID > 0 Then
			LoadModelInfo()
			LoadModelDocTypes()
			LoadModelItems()
			LoadUserPointCompleteList()
			CountDurationTimes()
			CountColorsForPriorities()
		End If
	End Sub

#Region "Load"
	''' <summary>
	''' Fills the header fields from the row with this ID; if there is no row, the defaults stay.
	''' NumberOfVehicles is always set to 1. A TotalDuration that does not convert makes CInt throw;
	''' the error is logged, and Name and Description keep the values already read.
	''' </summary>
	Protected Sub LoadModelInfo()
		Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
			Dim sdr As SqlDataReader = Nothing
			Try
				sqlCommand.CommandText = "
	SELECT		Nazev, 
				Description, 
				TotalDuration 
	FROM		DOPRAVA_OptimalizationModels	with (nolock) 
	WHERE		ID = " & Me.ID & " 
	 "
				sdr = sqlCommand.ExecuteReader
				If sdr.Read Then
					Me.ID = Me.ID
					Me.Name = sdr("Nazev").ToString.Trim
					Me.Description = sdr("Description").ToString.Trim
					Me.NumberOfVehicles = 1
					Me.TotalDuration = CInt(sdr("TotalDuration").ToString.Trim)
				End If
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			End Try
		End Using
	End Sub

	''' <summary>
	''' Adds each stored document type once, so DocTypes holds no duplicates even if the table has
	''' repeated rows.
	''' </summary>
	Protected Sub LoadModelDocTypes()
		Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
			Dim sdr As SqlDataReader = Nothing
			Try
				sqlCommand.CommandText = "
	SELECT		PlanDocType 
	FROM		DOPRAVA_OptimalizationModels_DocTypes		with (nolock) 
	WHERE		IDModel = " & Me.ID & " 
	 "
				sdr = sqlCommand.ExecuteReader
				While sdr.Read
					If Me.DocTypes.Contains(CType(sdr("PlanDocType").ToString.ToInt32, ElvaLia.Logistics.PlanDocType)) = False Then Me.DocTypes.Add(CType(sdr("PlanDocType").ToString.ToInt32, ElvaLia.Logistics.PlanDocType))
				End While
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			End Try
		End Using
	End Sub

	''' <summary>
	''' The LEFT JOINs pick the description by item Type: the route group for Group, the special
	''' group for SpecialGroup, the user point for UserDefined, and '&lt;None&gt;' otherwise. Each
	''' priority flag is 1 when a route definition row with RouteType &gt;= 0 and GroupID 1, 2, 3 or
	''' -1 exists for a Group item. Rows come in SortID order, which Save writes as start, middle
	''' items, finish.
	''' </summary>
	Protected Sub LoadModelItems()
		Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
			Dim sdr As SqlDataReader = Nothing
			Try
				sqlCommand.CommandText = "
	SELECT		Waypoints.ID																						ID, 
				Waypoints.Type																						Type, 
				Waypoints.IDSelectedType																			IDSelectedType, 
				isnull(RouteGroup.Description, isnull(SpecialGroup.SpecGroupName, isnull(UserPoint.Description, '<None>')))		Description, 
				CASE WHEN PriorityA.ID IS NOT NULL THEN 1 ELSE 0 END												IsPriorityA, 
				CASE WHEN PriorityB.ID IS NOT NULL THEN 1 ELSE 0 END												IsPriorityB, 
				CASE WHEN PriorityC.ID IS NOT NULL THEN 1 ELSE 0 END												IsPriorityC, 
				CASE WHEN Priorityless.ID IS NOT NULL THEN 1 ELSE 0 END												IsPriorityless, 
				Waypoints.MaxDuration																				MaxDuration, 
				Waypoints.FinishPreviousItems																		FinishPreviousItems 
	FROM		DOPRAVA_OptimalizationModels_WaypointsAssignment	Waypoints		with (nolock) 
	LEFT JOIN	(   SELECT      PairKeyID, 
                              Description 
                  FROM        DOPRAVA_OptimalizationModels_RouteDefs	with (nolock) 
                  GROUP BY    PairKeyID, Description 
              ) RouteGroup ON	RouteGroup.PairKeyID = Waypoints.IDSelectedType 
									AND	Waypoints.Type = " & ElvaLia.Logistics.PlanPointType.Group & " 
	LEFT JOIN	DOPRAVA_OptimalizationModels_SpecGroups				SpecialGroup	with (nolock)	ON	SpecialGroup.ID = Waypoints.IDSelectedType 
																										AND	Waypoints.Type = " & ElvaLia.Logistics.PlanPointType.SpecialGroup & " 
	LEFT JOIN	DOPRAVA_OptimalizationModels_UserWaypoints			UserPoint		with (nolock)	ON	UserPoint.ID = Waypoints.IDSelectedType 
																										AND	Waypoints.Type = " & ElvaLia.Logistics.PlanPointType.UserDefined & " 
	LEFT JOIN	DOPRAVA_OptimalizationModels_RouteDefs				PriorityA		with (nolock) on	PriorityA.RouteType>=0 
																										AND PriorityA.GroupID = 1 
																										AND PriorityA.PairKeyID = Waypoints.IDSelectedType
																										AND	Waypoints.Type = " & ElvaLia.Logistics.PlanPointType.Group & " 
	LEFT JOIN	DOPRAVA_OptimalizationModels_RouteDefs				PriorityB		with (nolock) on	PriorityB.RouteType>=0 
																										AND PriorityB.GroupID = 2 
																										AND PriorityB.PairKeyID = Waypoints.IDSelectedType
																										AND	Waypoints.Type = " & ElvaLia.Logistics.PlanPointType.Group & " 
	LEFT JOIN	DOPRAVA_OptimalizationModels_RouteDefs				PriorityC		with (nolock) on	PriorityC.RouteType>=0 
																										AND PriorityC.GroupID = 3 
																										AND PriorityC.PairKeyID = Waypoints.IDSelectedType
																										AND	Waypoints.Type = " & ElvaLia.Logistics.PlanPointType.Group & " 
	LEFT JOIN	DOPRAVA_OptimalizationModels_RouteDefs				Priorityless	with (nolock) on	Priorityless.RouteType>=0 
																										AND Priorityless.GroupID = -1 
																										AND Priorityless.PairKeyID = Waypoints.IDSelectedType
																										AND	Waypoints.Type = " & ElvaLia.Logistics.PlanPointType.Group & " 
	WHERE		Waypoints.IDModel = " & Me.ID & " 
	ORDER BY	SortID 
	 "
				sdr = sqlCommand.ExecuteReader
				While sdr.Read
					' Maps the flags A, B and C to Priorita1, Priorita2 and Priorita3, and the
					' priorityless flag to NoPriorita. A non-group item gets an empty list because
					' its flags are all 0.
					Dim prioritaList As New List(Of ElvaLia.Partners.Priorita)
					If sdr("IsPriorityA").ToString.ToBoolean Then prioritaList.Add(ElvaLia.Partners.Priorita.Priorita1)
					If sdr("IsPriorityB").ToString.ToBoolean Then prioritaList.Add(ElvaLia.Partners.Priorita.Priorita2)
					If sdr("IsPriorityC").ToString.ToBoolean Then prioritaList.Add(ElvaLia.Partners.Priorita.Priorita3)
					If sdr("IsPriorityless").ToString.ToBoolean Then prioritaList.Add(ElvaLia.Partners.Priorita.NoPriorita)
					Dim modelItem As New OptimalizationModelItem(sdr("ID").ToString.ToInt32(-1), Me.ID, CType(sdr("Type").ToString.ToInt32, ElvaLia.Logistics.PlanPointType), sdr("IDSelectedType").ToString.ToInt32(-1), sdr("Description").ToString.Trim, prioritaList, sdr("MaxDuration").ToString.ToInt32, sdr("FinishPreviousItems").ToString.ToBoolean)
					' AddItem recomputes durations for each row. While StartItem and FinishItem
					' are still Nothing, that computation only sets TotalDurationByItems to 0.
					Me.AddItem(modelItem)
				End While

				' Only a user-defined item at either end is promoted. If the first row has another
				' type, StartItem stays Nothing and IsValid rejects the model. If only one
				' user-defined row exists, it becomes StartItem, Items is left empty, and
				' FinishItem stays Nothing.
				If Me.Items.Count > 0 Then
					If Me.Items(0).Type = ElvaLia.Logistics.PlanPointType.UserDefined Then
						Me.StartItem = Me.Items(0)
						Me.RemoveItemAt(0)
					End If
				End If
				If Me.Items.Count > 0 Then
					If Me.Items(Me.Items.Count - 1).Type = ElvaLia.Logistics.PlanPointType.UserDefined Then
						Me.FinishItem = Me.Items(Me.Items.Count - 1)
						Me.RemoveItemAt(Me.Items.Count - 1)
					End If
				End If

			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			End Try
		End Using
	End Sub

	''' <summary>
	''' The list is cleared first, so a repeated call rebuilds it instead of adding keys again. The
	''' query takes this model's points together with those stored under IDModel -1.
	''' </summary>
	Protected Sub LoadUserPointCompleteList()
		Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
			Dim sdr As SqlDataReader = Nothing
			Try
				Me.UserPointCompleteList.Clear()

				sqlCommand.CommandText = "
	SELECT		UserPoint.ID														ID, 
				isnull(UserPoint.Description, '')									Description, 
				isnull(UserPoint.Street, '')										Street, 
				isnull(UserPoint.City, '')											City, 
				isnull(UserPoint.CountryID, -1)										CountryID, 
				isnull(Country.Val_1, '')											CountryName, 
				isnull(Country.Val_3, '')											CountryNameShort, 
				UserPoint.Latitude													Latitude, 
				UserPoint.Longitude													Longitude, 
				isnull(UserPoint.DelayDuration, 0)									DelayDuration 
	FROM		DOPRAVA_OptimalizationModels_UserWaypoints			UserPoint		with (nolock)	 
	LEFT JOIN	a_Ciselnik											Country			with (nolock)	on	Country.ID = UserPoint.CountryID 
	WHERE		UserPoint.IDModel in (-1," & Me.ID & ") 
	 "
				sdr = sqlCommand.ExecuteReader
				While sdr.Read
					Dim userPoint As New RoutePlanner.UserPoint

					userPoint.ID = sdr("ID").ToString.ToInt32(-1)
					userPoint.Name = sdr("Description").ToString.Trim
					userPoint.Street = sdr("Street").ToString.Trim
					userPoint.City = sdr("City").ToString.Trim
					userPoint.Country = Culture.CountryList.GetInfo(sdr("CountryID").ToString.ToInt32(-1))
					userPoint.Coordinates = New Map.Coordinates
					userPoint.Coordinates.Lat = sdr("Latitude").ToString.ToDouble
					' A zero latitude or longitude is reset to Nothing, so a stored 0 is not kept
					' as a read coordinate.
					If userPoint.Coordinates.Lat = 0 Then userPoint.Coordinates.Lat = Nothing
					userPoint.Coordinates.Lng = sdr("Longitude").ToString.ToDouble
					If userPoint.Coordinates.Lng = 0 Then userPoint.Coordinates.Lng = Nothing
					userPoint.DelayDuration = sdr("DelayDuration").ToString.ToInt32

					Me.UserPointCompleteList.Add(userPoint.ID, userPoint)
				End While
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			End Try
		End Using
	End Sub

#End Region

#Region "Items actions"
	''' <summary>
	''' Appends to the end of the middle list, then refreshes time windows and priority colors so
	''' they match the new order.
	''' </summary>
	Public Sub AddItem(Item As OptimalizationModelItem)
		Try
			Me.Items.Add(Item)
			CountDurationTimes()
			CountColorsForPriorities
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public Sub RemoveItemAt(ItemIndex As Integer)
		Try
			Me.Items.RemoveAt(ItemIndex)
			CountDurationTimes()
			CountColorsForPriorities
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Gives each middle item a time window in minutes. Items without FinishPreviousItems start
	''' when the current group starts; an item with the flag starts a new group at the latest end so
	''' far. Example: A 60, B 30, C 45 with the flag, D 0. A gets 0-60, B gets 0-30, C gets 60-105,
	''' and D, whose 0 means 1440, gets 60-1500. TotalDurationByItems is then 1500.
	''' </summary>
	Public Sub CountDurationTimes()
		Try
			' Without both end points, item windows are left as they were and the total is 0.
			If Me.StartItem Is Nothing Or Me.FinishItem Is Nothing Then
				Me.TotalDurationByItems = 0
				Exit Sub
			End If

			Dim previousTime, finishTime As Integer
			previousTime = 0
			finishTime = 0
			For Each modelItem As OptimalizationModelItem In Me.Items
				If modelItem.FinishPreviousItems = True Then previousTime = finishTime
				modelItem.TimeWindow = New ElvaLia.Logistics.VehicleRouting.TimeWindow(previousTime, previousTime + If(modelItem.MaxDuration <= 0, (24 * 60), modelItem.MaxDuration))
				If modelItem.TimeWindow.to > finishTime Then finishTime = CInt(modelItem.TimeWindow.to)
			Next
			Me.TotalDurationByItems = finishTime

			' The end points get a window spanning the whole plan only when they are different
			' points; when they are the same point, their windows are not touched.
			If Me.StartItem.IDSelectedType <> Me.FinishItem.IDSelectedType Then
				Me.StartItem.TimeWindow = New ElvaLia.Logistics.VehicleRouting.TimeWindow(0, Me.TotalDurationByItems)
				Me.FinishItem.TimeWindow = New ElvaLia.Logistics.VehicleRouting.TimeWindow(0, Me.TotalDurationByItems)
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Returns the index in Items of the first item whose PriorityList contains the priority, or -1
	''' when no item has it or the search fails.
	''' </summary>
	Public Function GetModelItemIndexForPriority(Priority As ElvaLia.Partners.Priorita) As Integer
		Try
			For i = 0 To Me.Items.Count - 1
				If Me.Items(i).PriorityList.Contains(Priority) = True Then Return i
			Next
			Return -1
		Catch ex As Exception
			Return -1
		End Try
	End Function

	''' <summary>
	''' Builds a new list with a palette color for each of the four priorities, chosen by the index
	''' of the first middle item that carries that priority. A priority carried by no item passes -1
	''' to GetColor. If anything throws, the property becomes an empty list.
	''' </summary>
	Public Sub CountColorsForPriorities()
		Try
			Dim colorList As New SortedList(Of ElvaLia.Partners.Priorita, System.Drawing.Color)
			colorList.Add(ElvaLia.Partners.Priorita.NoPriorita, Colors.ColorPalette.GetColor(Me.ColorPalette, Me.GetModelItemIndexForPriority(ElvaLia.Partners.Priorita.NoPriorita)))
			colorList.Add(ElvaLia.Partners.Priorita.Priorita1, Colors.ColorPalette.GetColor(Me.ColorPalette, Me.GetModelItemIndexForPriority(ElvaLia.Partners.Priorita.Priorita1)))
			colorList.Add(ElvaLia.Partners.Priorita.Priorita2, Colors.ColorPalette.GetColor(Me.ColorPalette, Me.GetModelItemIndexForPriority(ElvaLia.Partners.Priorita.Priorita2)))
			colorList.Add(ElvaLia.Partners.Priorita.Priorita3, Colors.ColorPalette.GetColor(Me.ColorPalette, Me.GetModelItemIndexForPriority(ElvaLia.Partners.Priorita.Priorita3)))
			Me.ColorsForPriorities = colorList
		Catch ex As Exception
			Me.ColorsForPriorities = New SortedList(Of ElvaLia.Partners.Priorita, System.Drawing.Color)
		End Try
	End Sub
#End Region

#Region "Save"
	Public Sub Save()
		' A model without a database row is never written here; the header row must already exist,
		' because SaveModelInfo only updates it.
		If Me.ID <= 0 Then Exit Sub

		' Each step catches and logs its own errors. The document type and item steps delete the
		' old rows first, so they also pass their errors on: a failure there stops the save and
		' reaches the caller, and nothing is rolled back.
		SaveModelInfo()
		SaveModelDocTypes()
		SaveModelItems()
	End Sub

	''' <summary>
	''' IDUserCreated is overwritten with the current session user on each save. The stored
	''' TotalDuration property is written, not TotalDurationByItems.
	''' </summary>
	Protected Sub SaveModelInfo()
		Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
			Try
				sqlCommand.CommandText = "
	UPDATE		DOPRAVA_OptimalizationModels 
	SET			Nazev = @Name, 
				Description = @Description, 
				IDUserCreated = @IDUserCreated, 
				TotalDuration = @TotalDuration 
	WHERE		ID = " & Me.ID & " 
	 "
				sqlCommand.AddParameter("@Name", SqlDbType.NVarChar, Me.Name)
				sqlCommand.AddParameter("@Description", SqlDbType.NVarChar, Me.Description)
				sqlCommand.AddParameter("@IDUserCreated", SqlDbType.Int, Session.Info.User.ID)
				sqlCommand.AddParameter("@TotalDuration", SqlDbType.Int, Me.TotalDuration)
				sqlCommand.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
			End Try
		End Using
	End Sub

	''' <summary>
	''' After the delete, each type gets a new row from Database.Table.AddRow, and that row is then
	''' filled by an UPDATE on its ID. The parameters are cleared on each pass because the same
	''' command is reused.
	''' </summary>
	Protected Sub SaveModelDocTypes()
		Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
			Dim rowID As Integer = -1
			Try
				sqlCommand.CommandText = "
	DELETE FROM DOPRAVA_OptimalizationModels_DocTypes WHERE IDModel = " & Me.ID & " 
	 "
				sqlCommand.ExecuteNonQuery()
				For i = 0 To Me.DocTypes.Count - 1
					rowID = CInt(Database.Table.AddRow("DOPRAVA_OptimalizationModels_DocTypes"))
					sqlCommand.Parameters.Clear()
					sqlCommand.CommandText = " 
	UPDATE		DOPRAVA_OptimalizationModels_DocTypes 
	SET			IDModel = @IDModel, 
				PlanDocType = @PlanDocType 
	WHERE		ID = " & rowID & " 
	 "
					sqlCommand.AddParameter("@IDModel", SqlDbType.Int, Me.ID)
					sqlCommand.AddParameter("@PlanDocType", SqlDbType.Int, Me.DocTypes(i))
					sqlCommand.ExecuteNonQuery()
				Next
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
				Throw
			End Try
		End Using
	End Sub

	''' <summary>
	''' Expects StartItem and FinishItem to be set, as IsValid requires. Existing assignment rows
	''' are deleted before any new row is written, so a failure is logged and passed on.
	''' </summary>
	Protected Sub SaveModelItems()
		Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
			Dim rowID As Integer = -1
			Try
				sqlCommand.CommandText = "
	DELETE FROM DOPRAVA_OptimalizationModels_WaypointsAssignment WHERE IDModel = " & Me.ID & " 
	 "
				sqlCommand.ExecuteNonQuery()

				Dim sortIDCounter As Integer = 0

				' SortIDs run from 0 for the start point, through 1 to n for the middle items, to
				' n+1 for the finish point. With three middle items the finish gets 4, so a reload
				' puts the end points back at the ends.
				rowID = CInt(Database.Table.AddRow("DOPRAVA_OptimalizationModels_WaypointsAssignment"))
				sqlCommand.Parameters.Clear()
				sqlCommand.CommandText = " 
	UPDATE		DOPRAVA_OptimalizationModels_WaypointsAssignment 
	SET			IDModel =				" & sqlCommand.AddParameter("@IDModel", SqlDbType.Int, Me.ID) & ", 
				Type =					" & sqlCommand.AddParameter("@Type", SqlDbType.Int, Me.StartItem.Type) & ", 
				IDSelectedType =		" & sqlCommand.AddParameter("@IDSelectedType", SqlDbType.Int, Me.StartItem.IDSelectedType) & ", 
				SortID =				" & sqlCommand.AddParameter("@SortID", SqlDbType.Int, sortIDCounter) & ", 
				MaxDuration =			" & sqlCommand.AddParameter("@MaxDuration", SqlDbType.Int, Me.StartItem.MaxDuration) & ", 
				FinishPreviousItems =	" & sqlCommand.AddParameter("@FinishPreviousItems", SqlDbType.Int, If(Me.StartItem.FinishPreviousItems = True, 1, 0)) & " 
	WHERE		ID = " & rowID & " 
	 "
				sqlCommand.ExecuteNonQuery()
				sortIDCounter += 1

				For i = 0 To Me.Items.Count - 1
					rowID = CInt(Database.Table.AddRow("DOPRAVA_OptimalizationModels_WaypointsAssignment"))
					sqlCommand.Parameters.Clear()
					sqlCommand.CommandText = " 
	UPDATE		DOPRAVA_OptimalizationModels_WaypointsAssignment 
	SET			IDModel = @IDModel, 
				Type = @Type, 
				IDSelectedType = @IDSelectedType, 
				SortID = @SortID, 
				MaxDuration = @MaxDuration, 
				FinishPreviousItems = @FinishPreviousItems 
	WHERE		ID = " & rowID & " 
	 "
					sqlCommand.AddParameter("@IDModel", SqlDbType.Int, Me.ID)
					sqlCommand.AddParameter("@Type", SqlDbType.Int, Me.Items(i).Type)
					sqlCommand.AddParameter("@IDSelectedType", SqlDbType.Int, Me.Items(i).IDSelectedType)
					sqlCommand.AddParameter("@SortID", SqlDbType.Int, sortIDCounter)
					sqlCommand.AddParameter("@MaxDuration", SqlDbType.Int, Me.Items(i).MaxDuration)
					sqlCommand.AddParameter("@FinishPreviousItems", SqlDbType.Int, If(Me.Items(i).FinishPreviousItems = True, 1, 0))
					sqlCommand.ExecuteNonQuery()
					sortIDCounter += 1
				Next

				rowID = CInt(Database.Table.AddRow("DOPRAVA_OptimalizationModels_WaypointsAssignment"))
				sqlCommand.Parameters.Clear()
				sqlCommand.CommandText = " 
	UPDATE		DOPRAVA_OptimalizationModels_WaypointsAssignment 
	SET			IDModel = @IDModel, 
				Type = @Type, 
				IDSelectedType = @IDSelectedType, 
				SortID = @SortID, 
				MaxDuration = @MaxDuration, 
				FinishPreviousItems = @FinishPreviousItems 
	WHERE		ID = " & rowID & " 
	 "
				sqlCommand.AddParameter("@IDModel", SqlDbType.Int, Me.ID)
				sqlCommand.AddParameter("@Type", SqlDbType.Int, Me.FinishItem.Type)
				sqlCommand.AddParameter("@IDSelectedType", SqlDbType.Int, Me.FinishItem.IDSelectedType)
				sqlCommand.AddParameter("@SortID", SqlDbType.Int, sortIDCounter)
				sqlCommand.AddParameter("@MaxDuration", SqlDbType.Int, Me.FinishItem.MaxDuration)
				sqlCommand.AddParameter("@FinishPreviousItems", SqlDbType.Int, If(Me.FinishItem.FinishPreviousItems = True, 1, 0))
				sqlCommand.ExecuteNonQuery()
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
				Throw
			End Try
		End Using
	End Sub
#End Region

#Region "Validation"
	Public Property ValidationError As String = ""

	''' <summary>
	''' Checks run in order, and only the first failure sets ValidationError. The name uniqueness
	''' query reaches the database only after all in-memory checks pass. Any exception is logged and
	''' gives False, and ValidationError may then still hold an older message.
	''' </summary>
	Public Function IsValid() As Boolean
		Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
			Dim sdr As SqlDataReader = Nothing
			Try
				Dim returnValue As Boolean = True

				If Me.Name.Length = 0 Then
					Me.ValidationError = Culture.Translation.Translator.TranslateObject("Není zadán název modelu!")
					returnValue = False
				ElseIf Me.DocTypes.Count = 0 Then
					Me.ValidationError = Culture.Translation.Translator.TranslateObject("Je nezbytné vybrat nejméně jeden druh typu dokladu, ze kterého bude generována trasa!")
					returnValue = False
				ElseIf Me.Items.Count = 0 Then
					Me.ValidationError = Culture.Translation.Translator.TranslateObject("Není vybrán žádný bod. Model trasy nelze uložit!")
					returnValue = False
				ElseIf Me.Items.FindAll(Function(x) x.MaxDuration <= 0).Count > 0 Then
					Me.ValidationError = Culture.Translation.Translator.TranslateObject("Některá z položek modelu má nastaven čas na 0 minut")
					returnValue = False
				ElseIf Me.TotalDurationByItems > Me.OptimalizationModelTimeLimitInMinutes Then
					Me.ValidationError = Culture.Translation.Translator.TranslateObject($"Plánovaný model je delší než {Me.OptimalizationModelTimeLimitInHours} hodin. Upravte časové okna tak, aby nejdelší možná délka trasy byla menší než {Me.OptimalizationModelTimeLimitInHours} hodin.")
					returnValue = False
				Else
					' Counts other models with the same name; the model's own row is left out
					' through its ID.
					sqlCommand.CommandText = "SELECT count(*) FROM DOPRAVA_OptimalizationModels WHERE Nazev=" & sqlCommand.AddParameter("Name", SqlDbType.NVarChar, Me.Name) & " AND ID<>" & Me.ID
					If sqlCommand.ScalarInt32 > 0 Then
						Me.ValidationError = Culture.Translation.Translator.TranslateObject("Název modelu již existuje v systému, zvolte jiný!")
						returnValue = False
					Else
						' Requires both end points to be present and to have an IDSelectedType of
						' 0 or more.
						If Not (Me.StartItem IsNot Nothing AndAlso Me.FinishItem IsNot Nothing AndAlso Me.StartItem.IDSelectedType >= 0 AndAlso Me.FinishItem.IDSelectedType >= 0) OrElse Me.Items.Count = 0 Then
							Me.ValidationError = Culture.Translation.Translator.TranslateObject("Trasa musí začínat i končit uživatelským bodem a musí obsahovat alespoň jednu položku modelu!")
							returnValue = False
						End If
					End If
				End If

				Return returnValue
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
				Return False
			End Try
		End Using
	End Function
#End Region

#Region "Delete"
	''' <summary>
	''' Removes the header row, this model's user points, its assignment rows and its document
	''' types, in that order. Points stored with IDModel -1 are not touched. Errors are logged and
	''' not passed on, so a failure partway leaves the remaining tables unchanged.
	''' </summary>
	Public Sub Delete()
		Try
			Using sqlCommand As New ElvaLia.SQLClient.SQLCommand
				Database.Table.DeleteRow("DOPRAVA_OptimalizationModels", Me.ID)
				sqlCommand.CommandText = "DELETE FROM DOPRAVA_OptimalizationModels_UserWaypoints WHERE IDModel=" & Me.ID
				sqlCommand.ExecuteNonQuery()
				sqlCommand.CommandText = "DELETE FROM DOPRAVA_OptimalizationModels_WaypointsAssignment WHERE IDModel=" & Me.ID
				sqlCommand.ExecuteNonQuery()
				sqlCommand.CommandText = "DELETE FROM DOPRAVA_OptimalizationModels_DocTypes WHERE IDModel=" & Me.ID
				sqlCommand.ExecuteNonQuery()
			End Using
		Catch ex As Exception
			Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
	End Sub
#End Region

#Region "Modify Items"
	''' <summary>
	''' Indexes refer to Items only, so the end points cannot be moved. Index 0 and out-of-range
	''' indexes return without change.
	''' </summary>
	Public Sub MoveItemUp(ItemIndex As Integer)
		If Me.Items.Count <= 1 Then Exit Sub
		If ItemIndex <= 0 Or ItemIndex > Me.Items.Count - 1 Then Exit Sub
		Try
			Dim customPoint As OptimalizationModelItem = Me.Items(ItemIndex)
			Me.Items.RemoveAt(ItemIndex)
			Me.Items.Insert(ItemIndex - 1, customPoint)
			CountDurationTimes()
			CountColorsForPriorities()
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' The last index and out-of-range indexes return without change.
	''' </summary>
	Public Sub MoveItemDown(ItemIndex As Integer)
		If Me.Items.Count <= 1 Then Exit Sub
		If ItemIndex < 0 Or ItemIndex >= Me.Items.Count - 1 Then Exit Sub
		Try
			Dim customPoint As OptimalizationModelItem = Me.Items(ItemIndex)
			Me.Items.RemoveAt(ItemIndex)
			Me.Items.Insert(ItemIndex + 1, customPoint)
			CountDurationTimes()
			CountColorsForPriorities()
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Unlike RemoveItemAt, an out-of-range index returns without change instead of throwing.
	''' </summary>
	Public Sub DeleteItem(ItemIndex As Integer)
		If Me.Items.Count = 0 Then Exit Sub
		If ItemIndex < 0 Or ItemIndex > Me.Items.Count - 1 Then Exit Sub
		Try
			Me.Items.RemoveAt(ItemIndex)
			CountDurationTimes()
			CountColorsForPriorities()
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
#End Region

End Class
End Namespace
