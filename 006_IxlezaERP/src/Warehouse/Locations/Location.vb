' Finds the storage locations a warehouse item can be taken from, either for one card
' (LocationsList) or for a batch of catalog item IDs in one warehouse (LocationListDynamic), and
' orders them by LocationInfo.Key inside SortedLists. The location system and level read from
' configuration pick the data source: comma-separated text for Simple, assignment tables for
' Extended, and dynamic location rows for Dynamic. For Dynamic,
' SortSettings.SelectingLocationsType further chooses nearest-position order, oldest-receipt order
' rebuilt from movement history, or the fewest locations that cover a requested Quantity, the last
' found by DepthPickerStarter and DepthPicker searching combinations of growing size. Both entry
' points log any exception and return empty results instead of throwing.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Locations

''' <summary>
''' Holds only shared members, so callers never create an instance; the nested LocationInfo is what
''' the listing members hand back.
''' </summary>
Public Class Location

  ''' <summary>
  ''' Summary of LocationsList.
  ''' </summary>
  Public Shared ReadOnly Property LocationsList(ByVal IDSkladKarta As Integer) As List(Of LocationInfo)
    Get
      ' IDSklad is looked up from the card, so configuration and sort settings are read for the
      ' card's own IDSklad rather than one supplied by the caller.
      Dim IDSklad As Integer = Catalogs.Products.WhsCard.IDSklad(IDSkladKarta)

      ' Location system and level are both per-IDSklad settings; together they decide which branch
      ' of the full overload runs, and a combination it does not list yields an empty list.
      Dim LocationSystem As Config.Global.Products.General.WhsLocationSystem = Config.Configuration(Of Config.Global.Products.General).O.LocationSystem(IDSklad)
      Dim LocationLevel As Config.Global.Products.General.WhsLocationLevel = Config.Configuration(Of Config.Global.Products.General).O.LocationLevel(IDSklad)
      ' Sort settings for the same IDSklad; their LocationTextTypeForSort shapes every
      ' LocationInfo.Key and therefore the order of the returned list.
      Dim SortSettings As SortSettings = SortSettings.LoadForReleaseByWarehouse(IDSklad)

      ' Delegates with no ignored sector and Quantity 0. In the Dynamic system with
      ' MinimumNumberOfPositions, a Quantity of 0 is met by the receiving-position total as long
      ' as that total is not negative, so only the entries routed straight into the result by the
      ' AlwaysUse flags come back.
      Return Location.LocationsList(IDSkladKarta, IDSklad, LocationSystem, LocationLevel, SortSettings, "", 0)
    End Get
  End Property

  ''' <summary>
  ''' Returns locations for context in the form of dictionary. Locations are sorted by type.
  ''' </summary>
  Public Shared Function LocationListDynamic(ByVal CatalogItemIDs As List(Of Integer), ByVal WarehouseID As Integer, ByVal SortSettings As SortSettings, ByVal IgnoreSectorName As String, ByVal Quantity As Double) As Dictionary(Of Integer, List(Of LocationInfo))
    ' One command object serves the whole call; the sector parameter and the bulk ID table are
    ' attached to it, and the Using block disposes it on every exit path, including the Catch
    ' return.
    Using SQLCommand As New SQLCommand
      ' Any exception ends in the Catch below, so callers get a dictionary of empty lists rather
      ' than an exception.
      Try

        ' Working result per catalog item ID, keyed by LocationInfo.Key so entries stay in sort
        ' order. Seeding every requested ID up front means later lookups by ID and the final
        ' conversion always find an entry, even for items with no locations.
        Dim Result As New Dictionary(Of Integer, SortedList(Of String, LocationInfo))
        For Each CatalogItemID In CatalogItemIDs
          ' Duplicate IDs in the input are tolerated and collapse to one entry.
          If Not Result.ContainsKey(CatalogItemID) Then
            Result.Add(CatalogItemID, New SortedList(Of String, LocationInfo))
          End If
        Next

        ' Derived table joined as Positions in every query below; it supplies
        ' PositionTypeOrderable, PositionOrderable, the Position text and the IsBlocked flag read
        ' by the filters.
        Dim PositionSQL As String = Position.TablePositionsWithPattern()
        ' Strategy comes from the sort settings; any SelectingLocationsType not listed leaves
        ' every list empty. The Quantity argument is read only in the MinimumNumberOfPositions
        ' branch.
        Select Case SortSettings.SelectingLocationsType

          ' Each dynamic location row becomes one LocationInfo with its current Qty; order comes
          ' purely from the key, that is position type and position text, not from dates.
          Case SelectingLocationsType.NearestPositionFirst
            ' Rows are limited to the requested IDs through the one-column ID table built by
            ' SQLCommand.Bulk, to WarehouseID, and to rows not deleted or blocked. Rows with no
            ' match in Positions drop out too, since the IsBlocked test fails on NULL. An empty
            ' IgnoreSectorName adds no condition; otherwise its value goes in as a parameter and
            ' that Sektor is excluded. IgnoreSectorName must not be Nothing, as its Length is
            ' read. Positions with no Expedition value count as Regular.
            Dim SQL As String = "
  SELECT      SKLAD_Karty_Umisteni_Dynamicke.ID																	ID, 
  			SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina															CatalogItemID, 
				isnull(SKLAD_CIS_Pozice.Expedition, " & PositionType.Regular & ")	PositionType,  
  			Positions.PositionTypeOrderable																		PositionTypeOrderable, 
  			Positions.ID																						PositionID,  
  			Positions.Position																					Position,  
  			Positions.PositionOrderable																			PositionOrderable,  
  			isnull(SKLAD_CIS_Pozice.Rada, '')																	Rada,  
  			isnull(SKLAD_CIS_Pozice.Sektor, '')																	Sektor,  
  			SKLAD_Karty_Umisteni_Dynamicke.DateCreated															Zavedeno, 
  			isnull(SKLAD_Karty_Umisteni_Dynamicke.Qty,0.00)														Qty 
  FROM 		SKLAD_Karty_Umisteni_Dynamicke	with (nolock) 
  JOIN		SKLAD_CIS_Pozice				with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
  JOIN 		PROVOZOVNY_CIS_Sklady			with (nolock)	ON	PROVOZOVNY_CIS_Sklady.ID = SKLAD_CIS_Pozice.ID_Sklad 
  LEFT JOIN   (" & PositionSQL & ") Positions				ON	Positions.ID = SKLAD_CIS_Pozice.ID 
  WHERE       SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina in ( SELECT ID FROM " & SQLCommand.Bulk.Add1ColumnTable("IDs", "ID", CatalogItemIDs) & ") 
  		AND SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & WarehouseID & " 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsBlocked = 0 
  		AND Positions.IsBlocked = 0 
			" & If(IgnoreSectorName.Length > 0, "AND	SKLAD_CIS_Pozice.Sektor <> " & SQLCommand.AddParameter("Sector", SqlDbType.NVarChar, IgnoreSectorName), "") & " "
            SQLCommand.CommandText = SQL

            ' Each Read advances one row; the loop ends when the result set is exhausted.
            While SQLCommand.Read
              ' The WHERE clause restricts rows to requested IDs, so Result always has an entry
              ' for this ID.
              Dim CatalogItemID As Integer = SQLCommand.Reader("CatalogItemID").ToString.ToInt32
              Dim Li As LocationInfo = New LocationInfo(SQLCommand.Reader("ID").ToString.ToInt32, SortSettings, SQLCommand.Reader("PositionID").ToString.ToInt32, CType(SQLCommand.Reader("PositionType").ToString.ToInt32, PositionType), SQLCommand.Reader("PositionTypeOrderable").ToString.ToInt32, SQLCommand.Reader("Position").ToString.Trim, SQLCommand.Reader("PositionOrderable").ToString.Trim, SQLCommand.Reader("Sektor").ToString.Trim, SQLCommand.Reader("Rada").ToString.Trim, SQLCommand.Reader("Qty").ToString.ToDouble)

              ' Keys end in the location ID, so a clash means the same row came back twice; the
              ' first one is kept.
              If (Not Result(CatalogItemID).ContainsKey(Li.Key)) Then Result(CatalogItemID).Add(Li.Key, Li)
            End While

          ' Oldest-first: the current stock of each location is rebuilt as dated batches from its
          ' movement history, consumed first in first out, and the surviving batches are listed
          ' oldest first within each position type.
          Case SelectingLocationsType.OldestLocationFirst
            ' Each row is one movement of a dynamic location, with QtyAdd signed: positive adds
            ' stock, negative removes it. ORDER BY DateUpdated matters because the replay below
            ' assumes receipts are seen before the issues that consume them.
            Dim SQL As String = "
	SELECT 		SKLAD_Karty_Umisteni_Dynamicke.ID																	ID, 
				SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina															CatalogItemID, 
				isnull(SKLAD_CIS_Pozice.Expedition, " & PositionType.Regular & ")	PositionType,  
  			Positions.PositionTypeOrderable																		PositionTypeOrderable, 
				Positions.ID																						PositionID,  
  			Positions.Position																					Position,  
  			Positions.PositionOrderable																			PositionOrderable, 
				isnull(SKLAD_CIS_Pozice.Rada, '')																	Rada, 
				isnull(SKLAD_CIS_Pozice.Sektor, '')																	Sektor, 
				SKLAD_Karty_Umisteni_Dynamicke_Pohyby.DateUpdated													Zavedeno, 
				SKLAD_Karty_Umisteni_Dynamicke_Pohyby.QtyAdd														Qty 
	FROM		SKLAD_Karty_Umisteni_Dynamicke			with (nolock) 
	JOIN		SKLAD_Karty_Umisteni_Dynamicke_Pohyby	with (nolock)	ON	SKLAD_Karty_Umisteni_Dynamicke_Pohyby.ID_Location = SKLAD_Karty_Umisteni_Dynamicke.ID 
	LEFT JOIN	SKLAD_CIS_Pozice						with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
	LEFT JOIN	(" & PositionSQL & ") Positions						ON	Positions.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina in ( SELECT ID FROM " & SQLCommand.Bulk.Add1ColumnTable("IDs", "ID", CatalogItemIDs) & ") 
  		AND SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & WarehouseID & " 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsBlocked = 0 
  		AND Positions.IsBlocked = 0 
			" & If(IgnoreSectorName.Length > 0, "AND	SKLAD_CIS_Pozice.Sektor <> " & SQLCommand.AddParameter("Sector", SqlDbType.NVarChar, IgnoreSectorName), "") & " 
	ORDER BY	SKLAD_Karty_Umisteni_Dynamicke_Pohyby.DateUpdated "
            SQLCommand.CommandText = SQL
            ' Per catalog item ID, one LocationInfoGroup per dynamic location, each holding its
            ' stock as date-to-quantity batches.
            Dim LocationGroupBase As Dictionary(Of Integer, SortedList(Of String, LocationInfoGroup)) = New Dictionary(Of Integer, SortedList(Of String, LocationInfoGroup))
            While SQLCommand.Read
              Dim CatalogItemID As Integer = SQLCommand.Reader("CatalogItemID").ToString.ToInt32
              ' Same shape as LocationInfo.Key in PositionPattern mode; all movements of one
              ' location map to the same group, and the trailing ID keeps two locations on one
              ' position apart.
              Dim LiKey As String = SQLCommand.Reader("PositionTypeOrderable").ToString & "_" & SQLCommand.Reader("Position").ToString.Trim.PadRight(40, "0") & "_" & SQLCommand.Reader("ID").ToString
              ' Created on the first row for an ID so the negative branch below can test
              ' ContainsKey on it without a missing-key failure.
              If Not LocationGroupBase.ContainsKey(CatalogItemID) Then
                LocationGroupBase.Add(CatalogItemID, New SortedList(Of String, LocationInfoGroup))
              End If

              ' Positive quantities open or top up a batch, negative ones consume batches, and
              ' zero movements change nothing.
              Select Case SQLCommand.Reader("Qty").ToString.ToDouble

                Case Is > 0
                  Dim Lig As LocationInfoGroup = New LocationInfoGroup
                  Lig.ID = SQLCommand.Reader("ID").ToString.ToInt32
                  Lig.PositionType = CType(SQLCommand.Reader("PositionType").ToString.ToInt32, PositionType)
                  Lig.PositionTypeOrderable = SQLCommand.Reader("PositionTypeOrderable").ToString.ToInt32
                  Lig.PositionID = SQLCommand.Reader("PositionID").ToString.ToInt32
                  Lig.Position = SQLCommand.Reader("Position").ToString.Trim
                  Lig.PositionOrderable = SQLCommand.Reader("PositionOrderable").ToString.Trim
                  Lig.Sektor = SQLCommand.Reader("Sektor").ToString.Trim
                  Lig.Rada = SQLCommand.Reader("Rada").ToString.Trim
                  ' If the location already has a group, this new object is discarded, so
                  ' descriptive fields always come from the location's first positive movement.
                  If (Not LocationGroupBase(CatalogItemID).ContainsKey(LiKey)) Then LocationGroupBase(CatalogItemID).Add(LiKey, Lig)

                  ' Movements with the same timestamp merge into one batch; QtyList is sorted by
                  ' date, so index 0 is always the oldest batch.
                  Dim LiKey2 As DateTime = SQLCommand.Reader("Zavedeno").ToString.ToDate
                  If (Not LocationGroupBase(CatalogItemID)(LiKey).QtyList.ContainsKey(LiKey2)) Then LocationGroupBase(CatalogItemID)(LiKey).QtyList.Add(LiKey2, 0)
                  LocationGroupBase(CatalogItemID)(LiKey).QtyList(SQLCommand.Reader("Zavedeno").ToString.ToDate) += SQLCommand.Reader("Qty").ToString.ToDouble

                Case Is < 0
                  ' An issue for a location with no recorded receipt is ignored, since there is no
                  ' batch to take it from.
                  If LocationGroupBase(CatalogItemID).ContainsKey(LiKey) Then
                    ' Amount still to remove, kept positive.
                    Dim VyskladnitColumn As Double = Math.Abs(SQLCommand.Reader("Qty").ToString.ToDouble)

                    ' FIFO consumption. Example: batches of 10 at d1 and 5 at d2 and a movement of
                    ' -12: the d1 batch covers 10, drops to 0 and is removed, leaving 2; the d2
                    ' batch covers those and is left at 3.
                    While VyskladnitColumn > 0

                      ' When issues exceed all recorded batches, the surplus is dropped rather
                      ' than carried as negative stock.
                      If LocationGroupBase(CatalogItemID)(LiKey).QtyList.Count = 0 Then Exit While

                      Dim Vyskladnito As Double = LocationGroupBase(CatalogItemID)(LiKey).QtyList(LocationGroupBase(CatalogItemID)(LiKey).QtyList.Keys(0))

                      ' The oldest batch covers the rest of the issue: reduce it and stop.
                      If Vyskladnito >= VyskladnitColumn Then
                        LocationGroupBase(CatalogItemID)(LiKey).QtyList(LocationGroupBase(CatalogItemID)(LiKey).QtyList.Keys(0)) -= VyskladnitColumn
                        VyskladnitColumn = 0
                      Else
                        ' The oldest batch is too small: empty it and carry the difference to the
                        ' next one.
                        LocationGroupBase(CatalogItemID)(LiKey).QtyList(LocationGroupBase(CatalogItemID)(LiKey).QtyList.Keys(0)) -= Vyskladnito
                        VyskladnitColumn -= Vyskladnito
                      End If

                      ' Emptied batches are removed so index 0 moves on to the next date.
                      If LocationGroupBase(CatalogItemID)(LiKey).QtyList(LocationGroupBase(CatalogItemID)(LiKey).QtyList.Keys(0)) = 0 Then
                        LocationGroupBase(CatalogItemID)(LiKey).QtyList.RemoveAt(0)
                      End If
                    End While
                  End If

                Case Else
                  'neco, co je nula...
              End Select

            End While

            ' Second pass turns the surviving batches into LocationInfo entries, one per location
            ' and batch date.
            For Each CatalogItemID In LocationGroupBase.Keys
              ' Keyed by type, then batch date, then padded position, so within one position type
              ' older batches come first whichever location holds them.
              Dim LocationGroupSorted As New SortedList(Of String, LocationInfo)
              For Each LocationGroup In LocationGroupBase(CatalogItemID)
                For Each LocationDate In LocationGroup.Value.QtyList.Keys
                  ' Each batch becomes its own LocationInfo carrying that batch's remaining
                  ' quantity.
                  Dim LocationProcessing As LocationInfo = New LocationInfo(LocationGroup.Value.ID, SortSettings, LocationGroup.Value.PositionID, LocationGroup.Value.PositionType, LocationGroup.Value.PositionTypeOrderable, LocationGroup.Value.Position, LocationGroup.Value.PositionOrderable, LocationGroup.Value.Sektor, LocationGroup.Value.Rada, LocationGroup.Value.QtyList(LocationDate))
                  ' The date format writes fields from largest to smallest at fixed widths, so
                  ' text order equals chronological order. The key has no location ID, so two
                  ' locations with the same type, timestamp and position text share one entry.
                  Dim LiKey As String = LocationGroup.Value.PositionTypeOrderable & "_" & LocationDate.ToString("yyyy_MM_dd_HH_mm_ss_fff") & "_" & LocationProcessing.Position.PadRight(40, "0")
                  ' Batches sharing type, timestamp and position text are summed into one entry.
                  If LocationGroupSorted.ContainsKey(LiKey) Then
                    LocationGroupSorted(LiKey).Qty += LocationProcessing.Qty
                  Else
                    LocationGroupSorted.Add(LiKey, LocationProcessing)
                  End If
                Next
              Next

              ' Entries are walked in key order, so Result for this ID receives them oldest first.
              For Each LocationGroupSortedMember In LocationGroupSorted
                If Result(CatalogItemID).Count > 0 Then
                  ' Result started empty for this ID and receives keys in ascending order, so its
                  ' highest key is the entry just added. If that came from the same location, the
                  ' quantity is added to it, so consecutive batches of one location show as one
                  ' line; a different location in between keeps them apart.
                  If Result(CatalogItemID).Values(Result(CatalogItemID).Count - 1).ID = LocationGroupSortedMember.Value.ID Then
                    Result(CatalogItemID).Values(Result(CatalogItemID).Count - 1).Qty += LocationGroupSortedMember.Value.Qty
                  Else
                    Result(CatalogItemID).Add(LocationGroupSortedMember.Key, LocationGroupSortedMember.Value)
                  End If
                Else
                  Result(CatalogItemID).Add(LocationGroupSortedMember.Key, LocationGroupSortedMember.Value)
                End If
              Next

            Next

          ' Fewest-locations mode: receiving and picking positions may be forced in, pallet
          ' positions may be held back, and the rest of the need is covered with as few regular
          ' locations as DepthPickerStarter can find.
          Case SelectingLocationsType.MinimumNumberOfPositions

            ' Per-ID containers for held-back pallets and regular locations, seeded for every
            ' requested ID so the read loop can index them without checks.
            Dim LocationsPallet As Dictionary(Of Integer, SortedList(Of String, LocationInfo)) = New Dictionary(Of Integer, SortedList(Of String, LocationInfo))
            For Each CatalogItemID In CatalogItemIDs
              If Not LocationsPallet.ContainsKey(CatalogItemID) Then
                LocationsPallet.Add(CatalogItemID, New SortedList(Of String, LocationInfo))
              End If
            Next

            Dim LocationsRegular As Dictionary(Of Integer, SortedList(Of String, LocationInfo)) = New Dictionary(Of Integer, SortedList(Of String, LocationInfo))
            For Each CatalogItemID In CatalogItemIDs
              If Not LocationsRegular.ContainsKey(CatalogItemID) Then
                LocationsRegular.Add(CatalogItemID, New SortedList(Of String, LocationInfo))
              End If
            Next

            ' Running quantity totals per ID for the three categories; the receiving total also
            ' includes forced picking positions.
            Dim QuantityReceivingPosition As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
            For Each CatalogItemID In CatalogItemIDs
              If Not QuantityReceivingPosition.ContainsKey(CatalogItemID) Then
                QuantityReceivingPosition.Add(CatalogItemID, 0)
              End If
            Next

            Dim QuantityPallet As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
            For Each CatalogItemID In CatalogItemIDs
              If Not QuantityPallet.ContainsKey(CatalogItemID) Then
                QuantityPallet.Add(CatalogItemID, 0)
              End If
            Next

            Dim QuantityRegular As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
            For Each CatalogItemID In CatalogItemIDs
              If Not QuantityRegular.ContainsKey(CatalogItemID) Then
                QuantityRegular.Add(CatalogItemID, 0)
              End If
            Next

            ' Same filters as the nearest-position query; each location contributes its current
            ' Qty.
            Dim SQL As String = "
  SELECT      SKLAD_Karty_Umisteni_Dynamicke.ID																	ID, 
  			SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina															CatalogItemID, 
				isnull(SKLAD_CIS_Pozice.Expedition, " & PositionType.Regular & ")	PositionType,  
  			Positions.PositionTypeOrderable																		PositionTypeOrderable, 
  			Positions.ID																						PositionID,  
  			Positions.Position																					Position,  
  			Positions.PositionOrderable																			PositionOrderable,  
  			isnull(SKLAD_CIS_Pozice.Rada, '')																	Rada,  
  			isnull(SKLAD_CIS_Pozice.Sektor, '')																	Sektor,  
  			SKLAD_Karty_Umisteni_Dynamicke.DateCreated															Zavedeno, 
  			isnull(SKLAD_Karty_Umisteni_Dynamicke.Qty,0.00)														Qty 
  FROM		SKLAD_Karty_Umisteni_Dynamicke	with (nolock) 
  JOIN 		SKLAD_CIS_Pozice				with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
  JOIN 		PROVOZOVNY_CIS_Sklady			with (nolock)	ON	PROVOZOVNY_CIS_Sklady.ID = SKLAD_CIS_Pozice.ID_Sklad 
  LEFT JOIN   (" & PositionSQL & ") Positions				ON	Positions.ID = SKLAD_CIS_Pozice.ID 
  WHERE       SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina in ( SELECT ID FROM " & SQLCommand.Bulk.Add1ColumnTable("IDs", "ID", CatalogItemIDs) & ") 
  		AND SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & WarehouseID & " 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsBlocked = 0 
  		AND Positions.IsBlocked = 0 
			" & If(IgnoreSectorName.Length > 0, "AND	SKLAD_CIS_Pozice.Sektor <> " & SQLCommand.AddParameter("Sector", SqlDbType.NVarChar, IgnoreSectorName), "") & " "

            SQLCommand.CommandText = SQL

            While SQLCommand.Read
              Dim CatalogItemID As Integer = SQLCommand.Reader("CatalogItemID").ToString.ToInt32
              Dim Li As LocationInfo = New LocationInfo(SQLCommand.Reader("ID").ToString.ToInt32, SortSettings, SQLCommand.Reader("PositionID").ToString.ToInt32, CType(SQLCommand.Reader("PositionType").ToString.ToInt32, PositionType), SQLCommand.Reader("PositionTypeOrderable").ToString.ToInt32, SQLCommand.Reader("Position").ToString.Trim, SQLCommand.Reader("PositionOrderable").ToString.Trim, SQLCommand.Reader("Sektor").ToString.Trim, SQLCommand.Reader("Rada").ToString.Trim, SQLCommand.Reader("Qty").ToString.ToDouble)

              ' Routing: a Receiving position with AlwaysUseReceivingPositions or a Picking
              ' position with AlwaysUsePickingPositions goes straight into Result and counts as
              ' forced; a Pallet position with UsePalletPositionsOnlyIfNecessary is held aside;
              ' everything else, including pallets when that flag is off, is regular.
              If (SortSettings.AlwaysUseReceivingPositions AndAlso Li.PositionType = PositionType.Receiving) Or (SortSettings.AlwaysUsePickingPositions AndAlso Li.PositionType = PositionType.Picking) Then
                If (Not Result(CatalogItemID).ContainsKey(Li.Key)) Then
                  Result(CatalogItemID).Add(Li.Key, Li)
                  QuantityReceivingPosition(CatalogItemID) += Li.Qty
                End If

              ElseIf (SortSettings.UsePalletPositionsOnlyIfNecessary AndAlso Li.PositionType = PositionType.Pallet) Then
                If (Not LocationsPallet(CatalogItemID).ContainsKey(Li.Key)) Then
                  LocationsPallet(CatalogItemID).Add(Li.Key, Li)
                  QuantityPallet(CatalogItemID) += Li.Qty
                End If

              Else
                If (Not LocationsRegular(CatalogItemID).ContainsKey(Li.Key)) Then
                  LocationsRegular(CatalogItemID).Add(Li.Key, Li)
                  QuantityRegular(CatalogItemID) += Li.Qty
                End If
              End If

            End While


            ' Distinct keeps a repeated input ID from being processed twice, which would add the
            ' same keys again.
            For Each CatalogItemID In CatalogItemIDs.Distinct()

              ' When forced positions already hold at least Quantity, nothing else is added for
              ' this ID.
              If QuantityReceivingPosition(CatalogItemID) < Quantity Then


                ' Stock available without the held-back pallets.
                Dim QuantityIsThere As Double = QuantityReceivingPosition(CatalogItemID) + QuantityRegular(CatalogItemID)

                ' Exact match: every regular location is needed, so no search runs.
                If QuantityIsThere = Quantity Then

                  For Each LocationSkladPozice In LocationsRegular(CatalogItemID).Values
                    Result(CatalogItemID).Add(LocationSkladPozice.Key, LocationSkladPozice)
                  Next


                ElseIf QuantityIsThere > Quantity Then
                  ' More than enough: search only for the remainder beyond the forced positions.
                  ' Example: Quantity 20, forced 4, regular quantities 6, 12 and 9: the remainder
                  ' is 16, no single location reaches it, and the first pair 6 and 12 gives 18, so
                  ' those two are added.
                  Dim LocationsDepth As List(Of LocationInfo) = Location.DepthPickerStarter(LocationsRegular(CatalogItemID).Values.ToList, Quantity - QuantityReceivingPosition(CatalogItemID))
                  For Each LocationSkladPozice In LocationsDepth
                    Result(CatalogItemID).Add(LocationSkladPozice.Key, LocationSkladPozice)
                  Next

                Else


                  ' Short even with regular stock: when adding pallets still cannot exceed
                  ' Quantity, every regular and pallet location is returned.
                  If QuantityIsThere + QuantityPallet(CatalogItemID) <= Quantity Then

                    For Each LocationSkladPozice In LocationsRegular(CatalogItemID).Values
                      Result(CatalogItemID).Add(LocationSkladPozice.Key, LocationSkladPozice)
                    Next

                    For Each LocationSkladPozice In LocationsPallet(CatalogItemID).Values
                      Result(CatalogItemID).Add(LocationSkladPozice.Key, LocationSkladPozice)
                    Next


                  Else

                    ' Pallets make the difference, so they join the regular pool and the search
                    ' picks the fewest locations from both.
                    For Each LocationSkladPozice In LocationsPallet(CatalogItemID).Values
                      LocationsRegular(CatalogItemID).Add(LocationSkladPozice.Key, LocationSkladPozice)
                    Next

                    Dim LocationsDepth As List(Of LocationInfo) = Location.DepthPickerStarter(LocationsRegular(CatalogItemID).Values.ToList, Quantity - QuantityReceivingPosition(CatalogItemID))

                    For Each LocationSkladPozice In LocationsDepth
                      Result(CatalogItemID).Add(LocationSkladPozice.Key, LocationSkladPozice)
                    Next


                  End If

                End If


              End If
            Next

        End Select

        ' Converts to plain lists in key order, one entry per distinct ID in input order.
        Dim Ret As New Dictionary(Of Integer, List(Of LocationInfo))

        For Each CatalogItemID In CatalogItemIDs
          If Not Ret.ContainsKey(CatalogItemID) Then
            Ret.Add(CatalogItemID, Result(CatalogItemID).Values.ToList)
          End If
        Next


        Return Ret

      Catch ex As Exception
        ' The exception is logged and not rethrown.
        Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        ' The failure result maps every requested ID to an empty list, the same key set a
        ' successful call returns.
        Return Location.ToDictionary(CatalogItemIDs)
      End Try
    End Using
  End Function




  ''' <summary>
  ''' Summary of LocationsList.
  ''' </summary>
  Public Shared ReadOnly Property LocationsList(ByVal IDSkladKarta As Integer, ByVal IDSklad As Integer, ByVal LocationSystem As Config.Global.Products.General.WhsLocationSystem, ByVal LocationLevel As Config.Global.Products.General.WhsLocationLevel, ByVal SortSettings As SortSettings, ByVal IgnoreSectorName As String, ByVal Quantity As Double) As List(Of LocationInfo)
    Get
      ' Each call opens its own command, disposed by Using on every return path, including the
      ' early return in the minimum-positions branch.
      Using SQLCommand As New SQLCommand
        ' Single sorted collection shared by all branches; its key order is the order of the
        ' returned list.
        Dim Result As New SortedList(Of String, LocationInfo)
        Try
          ' Product and catalog item IDs are resolved up front; group-level, dynamic and Simple
          ' OnGroup paths filter by IDCatalogItem, while card-level paths use IDSkladKarta.
          Dim IDProdukt As Integer = Catalogs.Products.WhsCard.IDProdukt(IDSkladKarta)
          Dim IDCatalogItem As Integer = Catalogs.Products.CatalogItemProduct.IDCatalogItem(IDProdukt)

          Dim PositionSQL As String = Position.TablePositionsWithPattern()

          ' The location system selects the data source; a value not listed leaves Result empty.
          Select Case LocationSystem


            ' Extended: fixed assignments, either per card or per catalog item in IDSklad; no
            ' quantity is read, so every entry carries Qty 0.
            Case Config.Global.Products.General.WhsLocationSystem.Extended

              Select Case LocationLevel
                ' Card-level assignments, filtered by IDSkladKarta and the position's Deleted
                ' flag; the same optional sector filter applies.
                Case Config.Global.Products.General.WhsLocationLevel.OnProduct
                  Dim SQL As String = "
	SELECT		SKLAD_Karty_Pozice.ID																				ID, 
				isnull(SKLAD_CIS_Pozice.Expedition, " & PositionType.Regular & ")	PositionType,  
  			Positions.PositionTypeOrderable																		PositionTypeOrderable, 
				Positions.ID																						PositionID,  
  			Positions.Position																					Position,  
				Positions.PositionOrderable																			PositionOrderable,  
				isnull(SKLAD_CIS_Pozice.Rada, '')																	Rada,  
				isnull(SKLAD_CIS_Pozice.Sektor, '')																	Sektor,  
				SKLAD_Karty_Pozice.Created_Date																		Zavedeno 
	FROM		SKLAD_Karty_Pozice				with (nolock)	 
	JOIN		SKLAD_CIS_Pozice				with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Pozice.ID_Pozice 
	JOIN		PROVOZOVNY_CIS_Sklady			with (nolock)	ON	PROVOZOVNY_CIS_Sklady.ID = SKLAD_CIS_Pozice.ID_Sklad 
	LEFT JOIN	(" & PositionSQL & ") Positions				ON Positions.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_Karty_Pozice.ID_SkladKarta = " & IDSkladKarta & " 
			AND	SKLAD_CIS_Pozice.Deleted = 0 
			" & If(IgnoreSectorName.Length > 0, "AND	SKLAD_CIS_Pozice.Sektor <> " & SQLCommand.AddParameter("Sector", SqlDbType.NVarChar, IgnoreSectorName), "") & " "

                  SQLCommand.CommandText = SQL

                  While SQLCommand.Read
                    ' Qty is fixed at 0 because this query returns no quantity.
                    Dim Li As LocationInfo = New LocationInfo(SQLCommand.Reader("ID").ToString.ToInt32, SortSettings, SQLCommand.Reader("PositionID").ToString.ToInt32, CType(SQLCommand.Reader("PositionType").ToString.ToInt32, PositionType), SQLCommand.Reader("PositionTypeOrderable").ToString.ToInt32, SQLCommand.Reader("Position").ToString.Trim, SQLCommand.Reader("PositionOrderable").ToString.Trim, SQLCommand.Reader("Sektor").ToString.Trim, SQLCommand.Reader("Rada").ToString.Trim, 0)
                    If (Not Result.ContainsKey(Li.Key)) Then Result.Add(Li.Key, Li)
                  End While

                ' Group-level assignments for IDCatalogItem within IDSklad, skipping assignment
                ' rows marked Deleted.
                Case Config.Global.Products.General.WhsLocationLevel.OnGroup
                  Dim SQL As String = "
  SELECT      SKLAD_Karty_Skupiny_Pozice.ID																		ID, 
  			isnull(SKLAD_CIS_Pozice.Expedition, " & PositionType.Regular & ")	PositionType,  
  			Positions.PositionTypeOrderable																		PositionTypeOrderable, 
  			Positions.ID																						PositionID,  
  			Positions.Position																					Position,  
  			Positions.PositionOrderable																			PositionOrderable,  
  			isnull(SKLAD_CIS_Pozice.Rada, '')																	Rada,  
  			isnull(SKLAD_CIS_Pozice.Sektor, '')																	Sektor,  
  			SKLAD_Karty_Skupiny_Pozice.Created_Date																Zavedeno 
  FROM 		SKLAD_Karty_Skupiny_Pozice		with (nolock) 
  JOIN		SKLAD_CIS_Pozice				with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Skupiny_Pozice.ID_Pozice 
  JOIN 		PROVOZOVNY_CIS_Sklady			with (nolock)	ON	PROVOZOVNY_CIS_Sklady.ID = SKLAD_CIS_Pozice.ID_Sklad 
  LEFT JOIN   (" & PositionSQL & ") Positions				ON	Positions.ID = SKLAD_CIS_Pozice.ID 
  WHERE       SKLAD_Karty_Skupiny_Pozice.ID_Skupina = " & IDCatalogItem & " 
  		AND	SKLAD_Karty_Skupiny_Pozice.ID_Sklad = " & IDSklad & " 
  		AND SKLAD_Karty_Skupiny_Pozice.Deleted = 0 
			" & If(IgnoreSectorName.Length > 0, "AND	SKLAD_CIS_Pozice.Sektor <> " & SQLCommand.AddParameter("Sector", SqlDbType.NVarChar, IgnoreSectorName), "") & " "
                  SQLCommand.CommandText = SQL

                  While SQLCommand.Read
                    Dim Li As LocationInfo = New LocationInfo(SQLCommand.Reader("ID").ToString.ToInt32, SortSettings, SQLCommand.Reader("PositionID").ToString.ToInt32, CType(SQLCommand.Reader("PositionType").ToString.ToInt32, PositionType), SQLCommand.Reader("PositionTypeOrderable").ToString.ToInt32, SQLCommand.Reader("Position").ToString.Trim, SQLCommand.Reader("PositionOrderable").ToString.Trim, SQLCommand.Reader("Sektor").ToString.Trim, SQLCommand.Reader("Rada").ToString.Trim, 0)
                    If (Not Result.ContainsKey(Li.Key)) Then Result.Add(Li.Key, Li)
                  End While

              End Select

            ' Dynamic: the same three strategies as LocationListDynamic, for the one catalog item
            ' of this card and without per-ID dictionaries.
            Case Config.Global.Products.General.WhsLocationSystem.Dynamic
              Select Case SortSettings.SelectingLocationsType
                      ' treba zvoliť najbližšiu pozíciu
                Case SelectingLocationsType.NearestPositionFirst
                  ' Nearest-first query for one catalog item; each location row carries its
                  ' current Qty.
                  Dim SQL As String = "
  SELECT      SKLAD_Karty_Umisteni_Dynamicke.ID																	ID, 
  			isnull(SKLAD_CIS_Pozice.Expedition, " & PositionType.Regular & ")	PositionType,  
  			Positions.PositionTypeOrderable																		PositionTypeOrderable, 
  			Positions.ID																						PositionID,  
  			Positions.Position																					Position,  
  			Positions.PositionOrderable																			PositionOrderable,  
  			isnull(SKLAD_CIS_Pozice.Rada, '')																	Rada,  
  			isnull(SKLAD_CIS_Pozice.Sektor, '')																	Sektor,  
  			SKLAD_Karty_Umisteni_Dynamicke.DateCreated															Zavedeno, 
  			isnull(SKLAD_Karty_Umisteni_Dynamicke.Qty,0.00)														Qty 
  FROM 		SKLAD_Karty_Umisteni_Dynamicke	with (nolock) 
  JOIN		SKLAD_CIS_Pozice				with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
  JOIN 		PROVOZOVNY_CIS_Sklady			with (nolock)	ON	PROVOZOVNY_CIS_Sklady.ID = SKLAD_CIS_Pozice.ID_Sklad 
  LEFT JOIN   (" & PositionSQL & ") Positions				ON	Positions.ID = SKLAD_CIS_Pozice.ID 
  WHERE       SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina = " & IDCatalogItem & " 
  		AND SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & IDSklad & " 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsBlocked = 0 
  		AND Positions.IsBlocked = 0 
			" & If(IgnoreSectorName.Length > 0, "AND	SKLAD_CIS_Pozice.Sektor <> " & SQLCommand.AddParameter("Sector", SqlDbType.NVarChar, IgnoreSectorName), "") & " "
                  SQLCommand.CommandText = SQL

                  While SQLCommand.Read
                    Dim Li As LocationInfo = New LocationInfo(SQLCommand.Reader("ID").ToString.ToInt32, SortSettings, SQLCommand.Reader("PositionID").ToString.ToInt32, CType(SQLCommand.Reader("PositionType").ToString.ToInt32, PositionType), SQLCommand.Reader("PositionTypeOrderable").ToString.ToInt32, SQLCommand.Reader("Position").ToString.Trim, SQLCommand.Reader("PositionOrderable").ToString.Trim, SQLCommand.Reader("Sektor").ToString.Trim, SQLCommand.Reader("Rada").ToString.Trim, SQLCommand.Reader("Qty").ToString.ToDouble)

                    If (Not Result.ContainsKey(Li.Key)) Then Result.Add(Li.Key, Li)
                  End While

                  ' treba zvoliť produkt z najstaršieho prijmu
                Case SelectingLocationsType.OldestLocationFirst
                  ' Movement history of the item's dynamic locations in IDSklad, oldest first,
                  ' replayed below into dated batches.
                  Dim SQL As String = "
	SELECT 		SKLAD_Karty_Umisteni_Dynamicke.ID																	ID, 
				isnull(SKLAD_CIS_Pozice.Expedition, " & PositionType.Regular & ")	PositionType,  
  			Positions.PositionTypeOrderable																		PositionTypeOrderable, 
				Positions.ID																						PositionID,  
  			Positions.Position																					Position,  
  			Positions.PositionOrderable																			PositionOrderable, 
				isnull(SKLAD_CIS_Pozice.Rada, '')																	Rada, 
				isnull(SKLAD_CIS_Pozice.Sektor, '')																	Sektor, 
				SKLAD_Karty_Umisteni_Dynamicke_Pohyby.DateUpdated													Zavedeno, 
				SKLAD_Karty_Umisteni_Dynamicke_Pohyby.QtyAdd														Qty 
	FROM		SKLAD_Karty_Umisteni_Dynamicke			with (nolock) 
	JOIN		SKLAD_Karty_Umisteni_Dynamicke_Pohyby	with (nolock)	ON	SKLAD_Karty_Umisteni_Dynamicke_Pohyby.ID_Location = SKLAD_Karty_Umisteni_Dynamicke.ID 
	LEFT JOIN	SKLAD_CIS_Pozice						with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
	LEFT JOIN	(" & PositionSQL & ") Positions						ON	Positions.ID = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina = " & IDCatalogItem & " 
			AND SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & IDSklad & " 
			AND SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsBlocked = 0 
  		AND Positions.IsBlocked = 0 
			" & If(IgnoreSectorName.Length > 0, "AND	SKLAD_CIS_Pozice.Sektor <> " & SQLCommand.AddParameter("Sector", SqlDbType.NVarChar, IgnoreSectorName), "") & " 
	ORDER BY	SKLAD_Karty_Umisteni_Dynamicke_Pohyby.DateUpdated "
                  SQLCommand.CommandText = SQL
                  ' One group per location for this single item, mirroring the per-ID structure in
                  ' LocationListDynamic.
                  Dim LocationGroupBase As SortedList(Of String, LocationInfoGroup) = New SortedList(Of String, LocationInfoGroup)
                  While SQLCommand.Read
                    ' Groups all movements of one location; the ID suffix keeps locations on the
                    ' same position apart.
                    Dim LiKey As String = SQLCommand.Reader("PositionTypeOrderable").ToString & "_" & SQLCommand.Reader("Position").ToString.Trim.PadRight(40, "0") & "_" & SQLCommand.Reader("ID").ToString
                    Select Case SQLCommand.Reader("Qty").ToString.ToDouble

                      Case Is > 0
                        ' The first positive movement of a location creates its group and fixes
                        ' its descriptive fields.
                        If (Not LocationGroupBase.ContainsKey(LiKey)) Then

                          Dim Lig As LocationInfoGroup = New LocationInfoGroup
                          Lig.ID = SQLCommand.Reader("ID").ToString.ToInt32
                          Lig.PositionType = CType(SQLCommand.Reader("PositionType").ToString.ToInt32, PositionType)
                          Lig.PositionTypeOrderable = SQLCommand.Reader("PositionTypeOrderable").ToString.ToInt32
                          Lig.PositionID = SQLCommand.Reader("PositionID").ToString.ToInt32
                          Lig.Position = SQLCommand.Reader("Position").ToString.Trim
                          Lig.PositionOrderable = SQLCommand.Reader("PositionOrderable").ToString.Trim
                          Lig.Sektor = SQLCommand.Reader("Sektor").ToString.Trim
                          Lig.Rada = SQLCommand.Reader("Rada").ToString.Trim
                          LocationGroupBase.Add(LiKey, Lig)
                        End If
                        ' Receipts with the same timestamp are summed into one batch.
                        If (Not LocationGroupBase(LiKey).QtyList.ContainsKey(SQLCommand.Reader("Zavedeno").ToString.ToDate)) Then LocationGroupBase(LiKey).QtyList.Add(SQLCommand.Reader("Zavedeno").ToString.ToDate, 0)
                        LocationGroupBase(LiKey).QtyList(SQLCommand.Reader("Zavedeno").ToString.ToDate) += SQLCommand.Reader("Qty").ToString.ToDouble

                      Case Is < 0
                        ' Issues are ignored until the location has a receipt.
                        If LocationGroupBase.ContainsKey(LiKey) Then
                          Dim VyskladnitColumn As Double = Math.Abs(SQLCommand.Reader("Qty").ToString.ToDouble)

                          ' Consumes batches oldest first; issue quantity beyond all batches is
                          ' dropped.
                          While VyskladnitColumn > 0

                            If LocationGroupBase(LiKey).QtyList.Count = 0 Then Exit While

                            Dim Vyskladnito As Double = LocationGroupBase(LiKey).QtyList(LocationGroupBase(LiKey).QtyList.Keys(0))

                            If Vyskladnito >= VyskladnitColumn Then
                              LocationGroupBase(LiKey).QtyList(LocationGroupBase(LiKey).QtyList.Keys(0)) -= VyskladnitColumn
                              VyskladnitColumn = 0
                            Else
                              LocationGroupBase(LiKey).QtyList(LocationGroupBase(LiKey).QtyList.Keys(0)) -= Vyskladnito
                              VyskladnitColumn -= Vyskladnito
                            End If

                            ' An emptied batch is removed so the next pass reads the following
                            ' date.
                            If LocationGroupBase(LiKey).QtyList(LocationGroupBase(LiKey).QtyList.Keys(0)) = 0 Then
                              LocationGroupBase(LiKey).QtyList.RemoveAt(0)
                            End If
                          End While
                        End If

                      Case Else
                        'neco, co je nula...
                    End Select

                  End While

                  ' Flattens batches into entries ordered by type, date and position, summing
                  ' entries that share all three.
                  Dim LocationGroupSorted As New SortedList(Of String, LocationInfo)
                  For Each LocationGroup In LocationGroupBase
                    For Each LocationDate In LocationGroup.Value.QtyList.Keys
                      Dim LocationProcessing As LocationInfo = New LocationInfo(LocationGroup.Value.ID, SortSettings, LocationGroup.Value.PositionID, LocationGroup.Value.PositionType, LocationGroup.Value.PositionTypeOrderable, LocationGroup.Value.Position, LocationGroup.Value.PositionOrderable, LocationGroup.Value.Sektor, LocationGroup.Value.Rada, LocationGroup.Value.QtyList(LocationDate))
                      Dim LiKey As String = LocationGroup.Value.PositionTypeOrderable & "_" & LocationDate.ToString("yyyy_MM_dd_HH_mm_ss_fff") & "_" & LocationProcessing.Position.PadRight(40, "0")
                      If LocationGroupSorted.ContainsKey(LiKey) Then
                        LocationGroupSorted(LiKey).Qty += LocationProcessing.Qty
                      Else
                        LocationGroupSorted.Add(LiKey, LocationProcessing)
                      End If
                    Next
                  Next


                  ' Result is empty on entering this branch, so its highest key is always the
                  ' entry just added; consecutive entries with the same location ID are merged
                  ' into it.
                  For Each LocationGroupSortedMember In LocationGroupSorted
                    If Result.Count > 0 Then
                      If Result.Values(Result.Count - 1).ID = LocationGroupSortedMember.Value.ID Then
                        Result.Values(Result.Count - 1).Qty += LocationGroupSortedMember.Value.Qty
                      Else
                        Result.Add(LocationGroupSortedMember.Key, LocationGroupSortedMember.Value)
                      End If
                    Else
                      Result.Add(LocationGroupSortedMember.Key, LocationGroupSortedMember.Value)
                    End If
                  Next

                ' Single-item version of the minimum-positions selection; routing and the choice
                ' between all, searched or pallet-extended locations follow the same rules as in
                ' LocationListDynamic.
                Case SelectingLocationsType.MinimumNumberOfPositions
                  Dim LocationsPallet As SortedList(Of String, LocationInfo) = New SortedList(Of String, LocationInfo)
                  Dim LocationsRegular As SortedList(Of String, LocationInfo) = New SortedList(Of String, LocationInfo)

                  ' Per-category totals filled by the routing below.
                  Dim QuantityReceivingPosition As Double = 0
                  Dim QuantityPallet As Double = 0
                  Dim QuantityRegular As Double = 0

                  Dim SQL As String = "
  SELECT      SKLAD_Karty_Umisteni_Dynamicke.ID																	ID, 
  			isnull(SKLAD_CIS_Pozice.Expedition, " & PositionType.Regular & ")	PositionType,  
  			Positions.PositionTypeOrderable																		PositionTypeOrderable, 
  			Positions.ID																						PositionID,  
  			Positions.Position																					Position,  
  			Positions.PositionOrderable																			PositionOrderable,  
  			isnull(SKLAD_CIS_Pozice.Rada, '')																	Rada,  
  			isnull(SKLAD_CIS_Pozice.Sektor, '')																	Sektor,  
  			SKLAD_Karty_Umisteni_Dynamicke.DateCreated															Zavedeno, 
  			isnull(SKLAD_Karty_Umisteni_Dynamicke.Qty,0.00)														Qty 
  FROM		SKLAD_Karty_Umisteni_Dynamicke	with (nolock) 
  JOIN 		SKLAD_CIS_Pozice				with (nolock)	ON	SKLAD_CIS_Pozice.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
  JOIN 		PROVOZOVNY_CIS_Sklady			with (nolock)	ON	PROVOZOVNY_CIS_Sklady.ID = SKLAD_CIS_Pozice.ID_Sklad 
  LEFT JOIN   (" & PositionSQL & ") Positions				ON	Positions.ID = SKLAD_CIS_Pozice.ID 
  WHERE       SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina = " & IDCatalogItem & " 
  		AND SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = " & IDSklad & " 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 
  		AND SKLAD_Karty_Umisteni_Dynamicke.IsBlocked = 0 
  		AND Positions.IsBlocked = 0 
			" & If(IgnoreSectorName.Length > 0, "AND	SKLAD_CIS_Pozice.Sektor <> " & SQLCommand.AddParameter("Sector", SqlDbType.NVarChar, IgnoreSectorName), "") & " "

                  SQLCommand.CommandText = SQL

                  While SQLCommand.Read
                    Dim Li As LocationInfo = New LocationInfo(SQLCommand.Reader("ID").ToString.ToInt32, SortSettings, SQLCommand.Reader("PositionID").ToString.ToInt32, CType(SQLCommand.Reader("PositionType").ToString.ToInt32, PositionType), SQLCommand.Reader("PositionTypeOrderable").ToString.ToInt32, SQLCommand.Reader("Position").ToString.Trim, SQLCommand.Reader("PositionOrderable").ToString.Trim, SQLCommand.Reader("Sektor").ToString.Trim, SQLCommand.Reader("Rada").ToString.Trim, SQLCommand.Reader("Qty").ToString.ToDouble)

                    ' Forced receiving or picking positions go straight to Result; pallets are
                    ' held back only when UsePalletPositionsOnlyIfNecessary is set.
                    If (SortSettings.AlwaysUseReceivingPositions AndAlso Li.PositionType = PositionType.Receiving) Or (SortSettings.AlwaysUsePickingPositions AndAlso Li.PositionType = PositionType.Picking) Then
                      If (Not Result.ContainsKey(Li.Key)) Then
                        Result.Add(Li.Key, Li)
                        QuantityReceivingPosition += Li.Qty
                      End If

                    ElseIf (SortSettings.UsePalletPositionsOnlyIfNecessary AndAlso Li.PositionType = PositionType.Pallet) Then
                      If (Not LocationsPallet.ContainsKey(Li.Key)) Then
                        LocationsPallet.Add(Li.Key, Li)
                        QuantityPallet += Li.Qty
                      End If

                    Else
                      If (Not LocationsRegular.ContainsKey(Li.Key)) Then
                        LocationsRegular.Add(Li.Key, Li)
                        QuantityRegular += Li.Qty
                      End If
                    End If

                  End While

                  ' Forced positions alone are enough, so the held-back regular and pallet
                  ' locations are discarded. With Quantity 0, as passed by the single-argument
                  ' overload, this branch is taken whenever the forced total is not negative.
                  If QuantityReceivingPosition >= Quantity Then
                    Return Result.Values.ToList

                  Else

                    ' Stock available without the held-back pallets.
                    Dim QuantityIsThere As Double = QuantityReceivingPosition + QuantityRegular

                    ' An exact match uses every regular location without a search.
                    If QuantityIsThere = Quantity Then

                      For Each LocationSkladPozice In LocationsRegular.Values
                        Result.Add(LocationSkladPozice.Key, LocationSkladPozice)
                      Next

                    ElseIf QuantityIsThere > Quantity Then
                      ' The search covers only what forced positions leave, choosing the fewest
                      ' regular locations.
                      Dim LocationsDepth As List(Of LocationInfo) = Location.DepthPickerStarter(LocationsRegular.Values.ToList, Quantity - QuantityReceivingPosition)
                      For Each LocationSkladPozice In LocationsDepth
                        Result.Add(LocationSkladPozice.Key, LocationSkladPozice)
                      Next

                    Else

                      ' Even with pallets the stock does not exceed Quantity, so everything
                      ' available is returned.
                      If QuantityIsThere + QuantityPallet <= Quantity Then
                        For Each LocationSkladPozice In LocationsRegular.Values
                          Result.Add(LocationSkladPozice.Key, LocationSkladPozice)
                        Next

                        For Each LocationSkladPozice In LocationsPallet.Values
                          Result.Add(LocationSkladPozice.Key, LocationSkladPozice)
                        Next

                      Else

                        ' Pallets are needed to reach Quantity, so they join the pool searched for
                        ' the fewest locations.
                        For Each LocationSkladPozice In LocationsPallet.Values
                          LocationsRegular.Add(LocationSkladPozice.Key, LocationSkladPozice)
                        Next

                        Dim LocationsDepth As List(Of LocationInfo) = Location.DepthPickerStarter(LocationsRegular.Values.ToList, Quantity - QuantityReceivingPosition)
                        For Each LocationSkladPozice In LocationsDepth
                          Result.Add(LocationSkladPozice.Key, LocationSkladPozice)
                        Next
                      End If
                    End If
                  End If

              End Select

            ' Simple: locations are free text split at commas into entries with no database
            ' identity.
            Case Config.Global.Products.General.WhsLocationSystem.Simple
              Select Case LocationLevel
                Case Config.Global.Products.General.WhsLocationLevel.OnGroup
                  ' Group-level text for IDCatalogItem in IDSklad.
                  Dim LocationText As String = SimpleLocation.LocationText(IDCatalogItem, IDSklad)
                  Dim LocationsNames As String() = LocationText.NxSplit(",")
                  For Each LocationName In LocationsNames
                    ' Zero-length names are skipped.
                    If LocationName.Length > 0 Then
                      ' ID and PositionID -1 with PositionTypeOrderable 0 mark text-only
                      ' locations; the name serves as both Position and PositionOrderable, so
                      ' every sort mode orders them by name. All keys end in -1, so a name
                      ' repeated in the text appears once.
                      Dim Li As LocationInfo = New LocationInfo(-1, SortSettings, -1, PositionType.Regular, 0, LocationName, LocationName, "", "", 0)
                      If (Not Result.ContainsKey(Li.Key)) Then Result.Add(Li.Key, Li)
                    End If
                  Next

                Case Config.Global.Products.General.WhsLocationLevel.OnProduct
                  ' Card-level text for IDSkladKarta, handled like the group text.
                  Dim LocationText As String = SimpleSupplierLocation.LocationText(IDSkladKarta)
                  Dim LocationsNames As String() = LocationText.NxSplit(",")

                  For Each LocationName In LocationsNames
                    If LocationName.Length > 0 Then
                      Dim Li As LocationInfo = New LocationInfo(-1, SortSettings, -1, PositionType.Regular, 0, LocationName, LocationName, "", "", 0)
                      If (Not Result.ContainsKey(Li.Key)) Then Result.Add(Li.Key, Li)
                    End If
                  Next

              End Select

          End Select

          ' Values come out in key order.
          Return Result.Values.ToList

        Catch ex As Exception
          Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
          ' Errors are logged and reported as an empty list, the same as an item with no
          ' locations.
          Return New List(Of LocationInfo)
        End Try
      End Using
    End Get
  End Property

  ''' <summary>
  ''' Builds the failure result for LocationListDynamic: one empty list per distinct key.
  ''' </summary>
  Private Shared Function ToDictionary(ByVal Keys As List(Of Integer)) As Dictionary(Of Integer, List(Of LocationInfo))
    Dim c As New Dictionary(Of Integer, List(Of LocationInfo))
    ' Duplicate keys are skipped so repeated input IDs do not throw.
    For Each Key In Keys
      If (Not c.ContainsKey(Key)) Then c.Add(Key, New List(Of LocationInfo))
    Next
    Return c
  End Function

  ''' <summary>
  ''' Tries subset sizes 1, 2, 3 and so on, so the first hit uses the fewest locations; among
  ''' subsets of one size, the first in list order wins. The number of combinations tried grows
  ''' quickly with the list length. A Quantity of 0 or less returns an empty selection at size 1.
  ''' </summary>
  Private Shared Function DepthPickerStarter(ByVal Locations As List(Of LocationInfo), ByVal Quantity As Double) As List(Of LocationInfo)
    Dim Result As New List(Of LocationInfo)
    For i As Integer = 1 To Locations.Count
      ' Starts each size with an empty selection.
      Result.Clear()
      If DepthPicker(Locations, i, 0, Quantity, Result) Then Return Result
    Next
    ' Fallback when no combination covers Quantity, or the list is empty: every location, in input
    ' order.
    Return Locations
  End Function

  ''' <summary>
  ''' Recursive search for NumberOfPositionsToSelect locations from StartIndex on whose Qty covers
  ''' Quantity, the amount still missing. Result is the shared working selection: picks are appended
  ''' on the way down and removed on backtrack, so on True it holds the chosen locations. Example
  ''' with quantities 5, 3, 8 and Quantity 7 at size 1: 5 leaves 2 and 3 leaves 4, both fail, while
  ''' 8 leaves -1 and succeeds.
  ''' </summary>
  Private Shared Function DepthPicker(ByVal Locations As List(Of LocationInfo), ByVal NumberOfPositionsToSelect As Integer, ByVal StartIndex As Integer, ByVal Quantity As Double, ByRef Result As List(Of LocationInfo)) As Boolean
    ' All picks used: success only if nothing is missing.
    If NumberOfPositionsToSelect = 0 Then
      If Quantity > 0 Then Return False Else Return True
    End If

    ' Need already met: success is reported even if fewer picks were made than requested.
    If Quantity > 0 Then
      ' Indexes only increase, so each combination is tried once and in list order.
      For i As Integer = StartIndex To Locations.Count - 1
        ' Subtracts this location's quantity from what is missing, then recurses for the remaining
        ' picks after it.
        Quantity -= Locations(i).Qty
        Result.Add(Locations(i))
        If DepthPicker(Locations, NumberOfPositionsToSelect - 1, i + 1, Quantity, Result) Then
          Return True
        Else
          ' Backtrack: restore the missing amount and drop the pick before trying the next index.
          Quantity += Locations(i).Qty
          Result.RemoveAt(Result.Count - 1)
        End If
      Next

      ' No location from StartIndex on completes a selection of the required size.
      Return False
    Else
      Return True
    End If
  End Function

  ''' <summary>
  ''' Accumulator for one dynamic location during the oldest-first replay: descriptive fields from
  ''' its first receipt plus its remaining stock split into dated batches.
  ''' </summary>
  Private Class LocationInfoGroup

    Public Property ID As Integer = -1
    Public Property PositionType As PositionType = PositionType.Regular
    Public Property PositionTypeOrderable As Integer = 0

    Public Property PositionID As Integer = -1
    Public Property Position As String = ""
    Public Property PositionOrderable As String = ""
    Public Property Sektor As String = ""
    Public Property Rada As String = ""
    ''' <summary>
    ''' Batch date to remaining quantity, sorted by date so index 0 is the oldest batch; emptied
    ''' batches are removed.
    ''' </summary>
    Public Property QtyList As New SortedList(Of Date, Double)

  End Class

  ''' <summary>
  ''' One candidate location returned to callers; it keeps its SortSettings so Key can order it by
  ''' the settings it was built with.
  ''' </summary>
  Public Class LocationInfo
    Public Property ID As Integer = -1
    ''' <summary>
    ''' May be Nothing; Key then falls back to Position followed by ID.
    ''' </summary>
    Public Property SortSettings As SortSettings
    Public Property PositionID As Integer = -1
    Public Property PositionType As PositionType = PositionType.Regular
    Public Property PositionTypeOrderable As Integer = 0
    Public Property Position As String = ""
    Public Property PositionOrderable As String = ""
    Public Property Sektor As String = ""
    Public Property Rada As String = ""
    ''' <summary>
    ''' Current stock, remaining batch total or 0 where the source has none; the oldest-first merges
    ''' add to it after construction.
    ''' </summary>
    Public Property Qty As Double = 0

    ''' <summary>
    ''' Sort key for the SortedLists above; every form ends in ID, which keeps different locations
    ''' apart. Without settings, or for a sort type not listed, it is Position followed by ID.
    ''' </summary>
    Public ReadOnly Property Key As String
      Get
        If Me.SortSettings Is Nothing Then
          Return (Me.Position & ID.ToString)
        Else
          Select Case Me.SortSettings.LocationTextTypeForSort
            Case LocationTextTypeForSort.PositionPattern
              ' Example: PositionTypeOrderable 2, Position A1 and ID 15 give 2_A1 followed by 38
              ' zeros, then _15. Padding to 40 characters puts the ID suffix at the same offset
              ' for every position of up to 40 characters, so the position text decides order
              ' before the ID; all parts compare as text.
              Return PositionTypeOrderable & "_" & Me.Position.PadRight(40, "0") & "_" & ID
            Case LocationTextTypeForSort.FullPosition
              ' FullPosition mode uses the PositionOrderable text from the Positions table instead
              ' of padding Position.
              Return PositionTypeOrderable & "_" & PositionOrderable & "_" & ID
            Case Else
              Return Me.Position & ID.ToString
          End Select
        End If
      End Get
    End Property

    ''' <summary>
    ''' Copies the values as given. Key is computed on each read from these fields, so changing
    ''' Position, ID or SortSettings after an entry is stored in a SortedList changes its key there.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal SortSettings As SortSettings, ByVal PositionID As Integer, ByVal PositionType As PositionType, ByVal PositionTypeOrderable As Integer, ByVal Position As String, ByVal PositionOrderable As String, ByVal Sektor As String, ByVal Rada As String, ByVal Qty As Double)
      Me.ID = ID
      Me.SortSettings = SortSettings
      Me.PositionID = PositionID
      Me.PositionType = PositionType
      Me.PositionTypeOrderable = PositionTypeOrderable
      Me.Position = Position
      Me.PositionOrderable = PositionOrderable
      Me.Sektor = Sektor
      Me.Rada = Rada
      Me.Qty = Qty
    End Sub
  End Class

End Class

End Namespace
