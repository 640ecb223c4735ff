' Loads per-warehouse stock minimums for catalog items held at a sector or sector group. It
' compares each minimum with the stock already in the target and with the stock in other sectors,
' and can start a hold for the first minimum that can be topped up. GetMinimumInfos runs one query
' that returns a row per minimum and stock location. It folds rows with the same minimum ID into
' one MinimumInfo and hands each location to AddLocation, which files it as a target or a source
' location. The read-only quantity properties are computed on each read from those two lists.
' GetTargets, GetSourceSectors and HoldFirstMinimum all call GetMinimumInfos and only regroup or
' pick from its result.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia

Namespace Warehouse.Locations.MinimumsAtSectors
    Public Class MinimumInfo


#Region "Proeprties"

        ''' <summary>
        ''' Defaults of -1 mark an instance not yet filled from a query row; GetMinimumInfos sets
        ''' ID, WarehouseID and the target fields from the first row seen for each minimum.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property WarehouseID As Integer = -1
        ''' <summary>
        ''' Each instance gets its own Target, whose Sectors list GetMinimumInfos fills before any
        ''' location is added, because AddLocation matches sector-group locations against it.
        ''' </summary>
        Public Property Target As New Target
        ''' <summary>
        ''' Limits which non-target sectors count as sources; -1 accepts locations in any sector.
        ''' GetMinimumInfos copies its own argument here for every minimum it creates.
        ''' </summary>
        Public Property FilterSourceSectorID As Integer = -1

        ''' <summary>
        ''' Filled from the left-joined product and name tables, so the text fields can come back
        ''' empty when no product row matches.
        ''' </summary>
        Public Property CatalogItemID As Integer = -1
        Public Property CatalogItemCode As String = ""
        Public Property CatalogItemBrandName As String = ""
        Public Property CatalogItemName As String = ""

        ''' <summary>
        ''' Minimum is the level the target should hold; QuantityInProgress is the sum of
        ''' uncommitted move quantities for the same warehouse, target and item.
        ''' </summary>
        Public Property Minimum As Integer = 0
        Public Property QuantityInProgress As Integer = 0

#End Region


#Region "Locations"

        ''' <summary>
        ''' Sums Qty over the locations inside the target, recomputed on every read, so it reflects
        ''' whatever AddLocation has filed so far.
        ''' </summary>
        Public ReadOnly Property CurrentQuantity As Integer
            Get
                Dim TotalQty As Integer = 0
                For Each Location In TargetLocations.Values
                    TotalQty = TotalQty + Location.Qty
                Next
                Return TotalQty
            End Get
        End Property

        ''' <summary>
        ''' Shortfall after counting both stock on hand and stock already on its way. Example:
        ''' Minimum 10, in progress 3, current 4 gives 10 - 3 - 4 = 3; with current 12 the result
        ''' would be -5 and is clamped to 0.
        ''' </summary>
        Public ReadOnly Property RequiredQuantity As Integer
            Get
                Return Math.Max(0, Minimum - Me.QuantityInProgress - Me.CurrentQuantity)
            End Get
        End Property

        ''' <summary>
        ''' Sums Qty over the source locations, which AddLocation accepts only when their quantity
        ''' is above zero and their sector passes FilterSourceSectorID.
        ''' </summary>
        Public ReadOnly Property QuantityInSourceSector As Integer
            Get
                Dim TotalQty As Integer = 0
                For Each Location In Me.SourceLocations.Values
                    TotalQty = TotalQty + Location.Qty
                Next
                Return TotalQty
            End Get
        End Property

        ''' <summary>
        ''' How much can be moved now: the shortfall capped by what the sources hold. Example:
        ''' required 3 with source stock 2 gives 2; either side being 0 gives 0, which is what the
        ''' OnlyFillable filter in GetMinimumInfos removes.
        ''' </summary>
        Public ReadOnly Property QuantityPossibleToFill As Integer
            Get
                Return Math.Min(Me.RequiredQuantity, Me.QuantityInSourceSector)
            End Get
        End Property


        ''' <summary>
        ''' Both lists are keyed by location ID, so locations stay in ID order whatever the order of
        ''' the query rows.
        ''' </summary>
        Public Property SourceLocations As New SortedList(Of Integer, LocationInfo)
        Public Property TargetLocations As New SortedList(Of Integer, LocationInfo)

        ''' <summary>
        ''' Sorts one location into the target or source list by target type. A location belongs to
        ''' the target when its sector is the target sector, or one of the group's sectors; any
        ''' other location is a candidate source.
        ''' </summary>
        Public Sub AddLocation(Location As LocationInfo)
            Try
                Select Case Me.Target.Type
                    Case MinimumsAtSectorsTargetTypes.Sector
                        ' For a sector target, the location's sector ID is compared directly with
                        ' the target ID.
                        If Location.Sector.ID = Me.Target.ID Then
                            ' Target locations are kept even at zero quantity, so CurrentQuantity
                            ' counts them as 0; a repeated location ID is ignored.
                            If Not TargetLocations.ContainsKey(Location.ID) Then
                                TargetLocations.Add(Location.ID, Location)
                            End If
                        Else
                            ' A source must lie in the filter sector, or in any sector when the
                            ' filter is -1, and must hold stock. The placeholder row for an item
                            ' with no locations carries sector -1 and quantity 0, so it fails this
                            ' test and adds nothing.
                            If (Me.FilterSourceSectorID = -1 Or Location.Sector.ID = Me.FilterSourceSectorID) And Location.Qty > 0 Then
                                Me.SourceLocations.Add(Location.ID, Location)
                            End If
                        End If

                    Case MinimumsAtSectorsTargetTypes.SectorGroup
                        ' The group membership test uses the Target.Sectors list built from the
                        ' loaded sector groups; when the group was not found there,
                        ' GetMinimumInfos adds no sectors to it and locations fall through to the
                        ' source branch.
                        If Me.Target.Sectors.ContainsKey(Location.Sector.ID) Then
                            If Not Me.TargetLocations.ContainsKey(Location.ID) Then
                                Me.TargetLocations.Add(Location.ID, Location)
                            End If

                        Else
                            If (Me.FilterSourceSectorID = -1 Or Location.Sector.ID = Me.FilterSourceSectorID) And Location.Qty > 0 Then
                                Me.SourceLocations.Add(Location.ID, Location)
                            End If
                        End If
                End Select

            Catch ex As Exception
                ' Errors are logged and swallowed, so a location that fails is left out of both
                ' lists and the caller continues with the next row.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

#End Region


        ''' <summary>
        ''' Lists every target that has at least one minimum in the warehouse, with the number of
        ''' minimums pointing at it. FilterTargetID is -1, so GetMinimumInfos applies no target
        ''' filter and both sector and sector-group targets come back even though the type argument
        ''' is Sector.
        ''' </summary>
        Public Shared Function GetTargets(WarehouseID As Integer, OnlyFillable As Boolean) As Dictionary(Of Target, Integer)
            Try

                Dim MinimumInfos As SortedList(Of Integer, MinimumInfo) = Nothing
                MinimumInfos = GetMinimumInfos(WarehouseID, MinimumsAtSectorsTargetTypes.Sector, -1, -1, New List(Of Integer), OnlyFillable)

                ' Targets are deduplicated by Target.Key. The first MinimumInfo seen for a key
                ' supplies the Target instance, and Counts tracks how many minimums share that
                ' key.
                Dim SortedTargets As New SortedList(Of String, Target)
                Dim Counts As New SortedList(Of String, Integer)

                For Each MinimumInfo In MinimumInfos.Values
                    If SortedTargets.ContainsKey(MinimumInfo.Target.Key) Then
                        Counts(MinimumInfo.Target.Key) += 1
                    Else
                        SortedTargets.Add(MinimumInfo.Target.Key, MinimumInfo.Target)
                        Counts.Add(MinimumInfo.Target.Key, 1)
                    End If
                Next

                ' Re-keys by display text plus key so the output follows the targets' ToString
                ' order; appending the key keeps targets with equal text from colliding.
                Dim ResortedTargets As New SortedList(Of String, Target)
                For Each Target As Target In SortedTargets.Values
                    ResortedTargets.Add(Target.ToString & "_" & Target.Key, Target)
                Next


                ' Entries are added in the resorted order; the value is the minimum count for that
                ' target, so three item minimums on one sector give a count of 3.
                Dim TargetsDictionary As New Dictionary(Of Target, Integer)
                For Each Target As Target In ResortedTargets.Values
                    TargetsDictionary.Add(SortedTargets(Target.Key), Counts(Target.Key))
                Next

                Return TargetsDictionary


            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                ' On failure an empty dictionary is returned after logging.
                Return New Dictionary(Of Target, Integer)
            End Try
        End Function


        ''' <summary>
        ''' Lists the sectors that hold source stock for the minimums of one target, each with the
        ''' number of source locations found there across all those minimums. Example: two minimums,
        ''' each with one stocked location in sector 5, give sector 5 a count of 2.
        ''' </summary>
        Public Shared Function GetSourceSectors(WarehouseID As Integer, TargetType As MinimumsAtSectorsTargetTypes, TargetID As Integer, OnlyFillable As Boolean) As Dictionary(Of Locations.Sectors.Sector, Integer)
            Try

                Dim MinimumInfos As SortedList(Of Integer, MinimumInfo) = Nothing
                ' No source-sector filter is passed (-1), so every stocked non-target sector is
                ' considered; when TargetID is not above 0, neither the target type nor the target
                ' ID is filtered.
                MinimumInfos = GetMinimumInfos(WarehouseID, TargetType, TargetID, -1, New List(Of Integer), OnlyFillable)

                Dim SortedSectors As New SortedList(Of Integer, Locations.Sectors.Sector)
                Dim Counts As New SortedList(Of Integer, Integer)

                For Each MinimumInfo In MinimumInfos.Values
                    For Each Location In MinimumInfo.SourceLocations.Values

                        ' Sectors are deduplicated by ID, and the Sector object from the first
                        ' location seen is the one returned.
                        If SortedSectors.ContainsKey(Location.Sector.ID) Then
                            Counts(Location.Sector.ID) += 1
                        Else
                            SortedSectors.Add(Location.Sector.ID, Location.Sector)
                            Counts.Add(Location.Sector.ID, 1)
                        End If
                    Next
                Next


                ' Re-keyed by name plus ID so the result is ordered by sector name, with the ID
                ' separating sectors that share a name.
                Dim ResortedSectors As New SortedList(Of String, Locations.Sectors.Sector)
                For Each Sector As Locations.Sectors.Sector In SortedSectors.Values
                    ResortedSectors.Add(Sector.Name & "_" & Sector.ID, Sector)
                Next


                Dim SectorsDictionary As New Dictionary(Of Locations.Sectors.Sector, Integer)
                For Each Sector In ResortedSectors.Values
                    SectorsDictionary.Add(SortedSectors(Sector.ID), Counts(Sector.ID))
                Next


                Return SectorsDictionary

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Function

        ''' <summary>
        ''' Builds MinimumInfo objects for one warehouse, keyed by minimum ID. The query joins each
        ''' minimum to every live dynamic location of the same item in the same warehouse, so a
        ''' minimum appears once per location. The loop creates the MinimumInfo on its first row and
        ''' only adds locations on later rows. With OnlyFillable, minimums that cannot be topped up
        ''' from source stock are dropped at the end.
        ''' </summary>
        Public Shared Function GetMinimumInfos(WarehouseID As Integer, FilterTargetType As MinimumsAtSectorsTargetTypes, FilterTargetID As Integer, FilterSourceSectorID As Integer, MinimumIDs As List(Of Integer), OnlyFillable As Boolean) As SortedList(Of Integer, MinimumInfo)
            Try

                Dim MinimumInfos As New SortedList(Of Integer, MinimumInfo)

                ' Sector groups are loaded once up front so that sector-group targets can be
                ' expanded into their member sectors while rows are read.
                Dim SectorGroups As SortedList(Of Integer, Locations.Sectors.SectorGroup) = Sectors.SectorGroup.LoadByWarehouse(WarehouseID, True)
                ' Text of the positions subquery, embedded in the locations subquery below and
                ' joined by position ID.
                Dim PositionsQuery As String = Position.TablePositionsWithPattern

                Using Command As New Ixleza.ElvaLia.SQLClient.SQLCommand

                    Dim SqlQuery As Query = New Query
                    With SqlQuery

                        ' The minimum header columns repeat on every row of the same minimum; the
                        ' reading loop uses only the first row's values.
                        .Append(vbTab & "SELECT" & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.WarehouseID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WarehouseID, ")

                        .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.TargetType" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "TargetType, ")
                        .AppendEnum(Of MinimumsAtSectorsTargetTypes)("SKLAD_Produkty_MinMaxOnPositions.TargetType", "TargetTypeText").Comma()
                        .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.TargetID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "TargetID, ")
                        ' TargetName comes from whichever of the two conditional joins below
                        ' matched, falling back to an empty string.
                        .Append(vbTab & vbTab & vbTab & vbTab & "isnull(isnull(SKLAD_CIS_Sektory.Name, SKLAD_CIS_SectorGroup.Name), '' )" & vbTab & vbTab & "TargetName, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.CatalogItemID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CatalogItemID, ")

                        .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty.Kod_Zbozi" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CatalogItemCode, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty.TecDoc_BrandName" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CatalogItemBrandName, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_CIS_Nazvy.Nazev" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CatalogItemName, ")

                        .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.Minimum" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Minimum, ")

                        ' Comes from the MovesGrouped subquery, and is NULL in SQL when the
                        ' minimum has no uncommitted moves.
                        .Append(vbTab & vbTab & vbTab & vbTab & "MovesGrouped.Quantity" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "QuantityInProgress, ")

                        ' Location columns fall back to -1, empty text or 0 when the item has no
                        ' location in the warehouse, so each minimum still yields one row.
                        .Append(vbTab & vbTab & vbTab & vbTab & "isnull(Locations.ID, -1)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "LocationID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "isnull(Locations.SectorID, -1)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SectorID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "isnull(Locations.SectorName, '')" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SectorName, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "isnull(Locations.PositionID, -1)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PositionID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "isnull(Locations.PositionText, '')" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PositionText, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & "isnull(Locations.Qty, 0)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "LocationQty ")

                        .Append(vbTab & "FROM" & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions" & vbTab & "with (nolock) ")

                        ' Each of these two joins matches only for its own target type, so a
                        ' target ID is resolved only against the table for that type.
                        .Append(vbTab & "LEFT JOIN" & vbTab & "SKLAD_CIS_Sektory" & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_CIS_Sektory.ID = SKLAD_Produkty_MinMaxOnPositions.TargetID ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND SKLAD_Produkty_MinMaxOnPositions.TargetType = " & MinimumsAtSectorsTargetTypes.Sector & " ")
                        .Append(vbTab & "LEFT JOIN" & vbTab & "SKLAD_CIS_SectorGroup" & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_CIS_SectorGroup.ID = SKLAD_Produkty_MinMaxOnPositions.TargetID ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND SKLAD_Produkty_MinMaxOnPositions.TargetType = " & MinimumsAtSectorsTargetTypes.SectorGroup & " ")

                        .Append(vbTab & "LEFT JOIN" & vbTab & "SKLAD_Produkty" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_Produkty.ID = SKLAD_Produkty_MinMaxOnPositions.CatalogItemID ")
                        .Append(vbTab & "LEFT JOIN" & vbTab & "SKLAD_CIS_Nazvy" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev ")

                        ' Sums the quantities of moves not yet committed, per warehouse, target
                        ' and item; the result becomes QuantityInProgress.
                        .Append(vbTab & "LEFT JOIN" & vbTab & "(" & vbTab & "SELECT" & vbTab & vbTab & "WarehouseID, TargetType, TargetID, CatalogItemID, Sum(Quantity) Quantity ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & "FROM" & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions_Moves" & vbTab & vbTab & "with (nolock)" & vbTab)
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "CommittedDate IS NULL ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & "GROUP BY" & vbTab & "WarehouseID, TargetType, TargetID, CatalogItemID ")
                        .Append(vbTab & vbTab & vbTab & vbTab & ") MovesGrouped" & vbTab & "ON" & vbTab & "MovesGrouped.WarehouseID = SKLAD_Produkty_MinMaxOnPositions.WarehouseID ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND" & vbTab & "MovesGrouped.TargetType = SKLAD_Produkty_MinMaxOnPositions.TargetType ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND" & vbTab & "MovesGrouped.TargetID = SKLAD_Produkty_MinMaxOnPositions.TargetID ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND" & vbTab & "MovesGrouped.CatalogItemID = SKLAD_Produkty_MinMaxOnPositions.CatalogItemID ")

                        ' All non-deleted dynamic location records with their position and sector.
                        ' The sector is found by warehouse and by the sector name stored on the
                        ' position, not by an ID.
                        .Append(vbTab & "LEFT JOIN" & vbTab & "(" & vbTab & "SELECT" & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad" & vbTab & vbTab & vbTab & vbTab & vbTab & "WarehouseID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina" & vbTab & vbTab & vbTab & vbTab & "CatalogItemID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SKLAD_CIS_Sektory.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SectorID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SKLAD_CIS_Sektory.Name" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SectorName, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Positions.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PositionID, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Positions.Position" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PositionText, ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke.Qty" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Qty ")


                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & "FROM" & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke" & vbTab & vbTab & "with (nolock) ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & "LEFT JOIN" & vbTab & "SKLAD_CIS_Pozice" & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_CIS_Pozice.ID = SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & "LEFT JOIN   (" & PositionsQuery & ") Positions" & vbTab & vbTab & vbTab & vbTab & vbTab & "ON" & vbTab & "Positions.ID = SKLAD_CIS_Pozice.ID ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & "LEFT JOIN" & vbTab & "SKLAD_CIS_Sektory" & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_CIS_Sektory.WarehouseID = SKLAD_CIS_Pozice.ID_Sklad ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND" & vbTab & "SKLAD_CIS_Sektory.Name = SKLAD_CIS_Pozice.Sektor ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke.IsDeleted = 0 ")
                        ' Joined on warehouse and item only, not on the target, so every location
                        ' of the item appears and AddLocation decides whether it is a target or a
                        ' source.
                        .Append(vbTab & vbTab & vbTab & vbTab & ") Locations" & vbTab & "ON" & vbTab & "Locations.WarehouseID = SKLAD_Produkty_MinMaxOnPositions.WarehouseID ")
                        .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND" & vbTab & "Locations.CatalogItemID = SKLAD_Produkty_MinMaxOnPositions.CatalogItemID ")


                        .Append(vbTab & "WHERE" & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.WarehouseID = " & WarehouseID & " ")
                        ' Minimums without a positive target ID are left out, which keeps every
                        ' loaded target ID above 0.
                        .Append(vbTab & vbTab & vbTab & "AND" & vbTab & "SKLAD_Produkty_MinMaxOnPositions.TargetID > 0 ")
                        ' When IDs are given, they are sent as a one-column bulk table and used as
                        ' an IN filter; an empty list means no ID filter.
                        .Append(If(MinimumIDs.Count > 0, vbNewLine & vbTab & vbTab & "AND" & vbTab & " SKLAD_Produkty_MinMaxOnPositions.ID IN (SELECT ID FROM " & Command.Bulk.Add1ColumnTable("MinimumIDs", "ID", MinimumIDs) & ") ", "") & " ")
                        ' The type and ID filters are both gated on FilterTargetID alone, so a
                        ' positive ID brings the type filter with it and -1 disables both.
                        .Append(If(FilterTargetID > 0, vbNewLine & vbTab & vbTab & "AND" & vbTab & " SKLAD_Produkty_MinMaxOnPositions.TargetType = " & FilterTargetType, "") & " ")
                        .Append(If(FilterTargetID > 0, vbNewLine & vbTab & vbTab & "AND" & vbTab & " SKLAD_Produkty_MinMaxOnPositions.TargetID = " & FilterTargetID, "") & " ")

                    End With

                    Command.CommandText = SqlQuery.Text

                    ' Rows for one minimum can arrive in any order; the SortedList lookup by ID
                    ' merges them.
                    While Command.Read
                        Dim MinimumID As Integer = Command.Reader("ID").ToString.ToInt32
                        Dim MinimumInfo As MinimumInfo = Nothing

                        If MinimumInfos.ContainsKey(MinimumID) Then
                            MinimumInfo = MinimumInfos(MinimumID)
                        Else
                            MinimumInfo = New MinimumInfo
                            MinimumInfo.ID = MinimumID
                            MinimumInfo.WarehouseID = Command.Reader("WarehouseID").ToString.ToInt32
                            MinimumInfo.Target.Type = Command.Reader("TargetType").ToString.ToInt32
                            MinimumInfo.Target.TypeText = Command.Reader("TargetTypeText").ToString
                            MinimumInfo.Target.ID = Command.Reader("TargetID").ToString.ToInt32
                            MinimumInfo.Target.Name = Command.Reader("TargetName").ToString

                            ' A sector target holds only itself, built from the row; a
                            ' sector-group target is expanded into the group's sectors when the
                            ' group was among those loaded above.
                            Select Case MinimumInfo.Target.Type
                                Case MinimumsAtSectorsTargetTypes.Sector
                                    MinimumInfo.Target.Sectors.Add(MinimumInfo.Target.ID, New Sectors.Sector(MinimumInfo.Target.ID, WarehouseID, MinimumInfo.Target.Name))
                                Case MinimumsAtSectorsTargetTypes.SectorGroup
                                    If SectorGroups.ContainsKey(MinimumInfo.Target.ID) Then
                                        For Each Sector In SectorGroups(MinimumInfo.Target.ID).Sectors.Values
                                            MinimumInfo.Target.Sectors.Add(Sector.ID, Sector)
                                        Next
                                    End If
                            End Select


                            MinimumInfo.CatalogItemID = Command.Reader("CatalogItemID").ToString.ToInt32
                            MinimumInfo.CatalogItemCode = Command.Reader("CatalogItemCode").ToString
                            MinimumInfo.CatalogItemBrandName = Command.Reader("CatalogItemBrandName").ToString
                            MinimumInfo.CatalogItemName = Command.Reader("CatalogItemName").ToString

                            MinimumInfo.Minimum = Command.Reader("Minimum").ToString.ToInt32
                            MinimumInfo.QuantityInProgress = Command.Reader("QuantityInProgress").ToString.ToInt32
                            ' Set before the first AddLocation call below, because AddLocation
                            ' reads it to filter sources.
                            MinimumInfo.FilterSourceSectorID = FilterSourceSectorID

                            MinimumInfos.Add(MinimumInfo.ID, MinimumInfo)
                        End If


                        ' Each row contributes one location; its sector's warehouse is taken from
                        ' the argument rather than from the row.
                        Dim Location As New LocationInfo
                        Location.ID = Command.Reader("LocationID").ToString.ToInt32
                        Location.Sector.ID = Command.Reader("SectorID").ToString.ToInt32
                        Location.Sector.Name = Command.Reader("SectorName").ToString
                        Location.Sector.WarehouseID = WarehouseID
                        Location.PositionID = Command.Reader("PositionID").ToString.ToInt32
                        Location.PositionText = Command.Reader("PositionText").ToString
                        Location.Qty = Command.Reader("LocationQty").ToString.ToInt32

                        ' Runs for the first row of a minimum as well as for later ones, after
                        ' Target.Sectors has been filled, so group membership is known when the
                        ' location is filed.
                        MinimumInfo.AddLocation(Location)
                    End While


                    ' Removal works on a copied list because removing from a SortedList while
                    ' enumerating its Values would throw.
                    If OnlyFillable Then
                        Dim MinInfos As List(Of MinimumInfo) = MinimumInfos.Values.ToList
                        For Each MinimumInfo In MinInfos
                            ' QuantityPossibleToFill is 0 whenever the target already meets its
                            ' minimum or no source stock passes the filter.
                            If MinimumInfo.QuantityPossibleToFill <= 0 Then
                                MinimumInfos.Remove(MinimumInfo.ID)
                            End If
                        Next
                    End If


                    Return MinimumInfos
                End Using

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                ' On error an empty list is returned, which callers handle the same way as finding
                ' no minimums.
                Return New SortedList(Of Integer, MinimumInfo)
            End Try
        End Function


        ''' <summary>
        ''' Returns the SQL text of a header-only view of the minimums: one row per minimum, with
        ''' warehouse name, target and item details, but no locations or moves. No method in this
        ''' class runs this query.
        ''' </summary>
        Public Shared Function GetSQLQuery(WarehouseID As Integer, WithCondition As Boolean) As String
            Try

                Dim Query As New Query
                With Query
                    .Append(vbTab & "SELECT" & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.ID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ID, ")
                    .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.WarehouseID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WarehouseID, ")
                    ' The warehouse name is shown as its number in parentheses followed by its
                    ' name.
                    .Append(vbTab & vbTab & vbTab & vbTab & "'(' + PROVOZOVNY_CIS_Sklady.Number + ') ' + PROVOZOVNY_CIS_Sklady.Name" & vbTab & vbTab & "WarehouseName, ")


                    .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.TargetType" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "TargetType, ")
                    .AppendEnum(Of MinimumsAtSectorsTargetTypes)("SKLAD_Produkty_MinMaxOnPositions.TargetType", "TargetTypeText").Comma()
                    .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.TargetID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "TargetID, ")
                    .Append(vbTab & vbTab & vbTab & vbTab & "isnull(isnull(SKLAD_CIS_Sektory.Name, SKLAD_CIS_SectorGroup.Name), '' )" & vbTab & vbTab & "TargetName, ")
                    .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.CatalogItemID" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CatalogItemID, ")

                    .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty.Kod_Zbozi" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CatalogItemCode, ")
                    .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty.TecDoc_BrandName" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CatalogItemBrandName, ")
                    .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_CIS_Nazvy.Nazev" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CatalogItemName, ")

                    .Append(vbTab & vbTab & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions.Minimum" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Minimum ")

                    .Append(vbTab & "FROM" & vbTab & vbTab & "SKLAD_Produkty_MinMaxOnPositions" & vbTab & "with (nolock) ")
                    .Append(vbTab & "LEFT JOIN" & vbTab & "PROVOZOVNY_CIS_Sklady" & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "PROVOZOVNY_CIS_Sklady.ID = SKLAD_Produkty_MinMaxOnPositions.WarehouseID ")
                    .Append(vbTab & "LEFT JOIN" & vbTab & "SKLAD_CIS_Sektory" & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_CIS_Sektory.ID = SKLAD_Produkty_MinMaxOnPositions.TargetID ")
                    .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND SKLAD_Produkty_MinMaxOnPositions.TargetType = " & MinimumsAtSectorsTargetTypes.Sector & " ")
                    .Append(vbTab & "LEFT JOIN" & vbTab & "SKLAD_CIS_SectorGroup" & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_CIS_SectorGroup.ID = SKLAD_Produkty_MinMaxOnPositions.TargetID ")
                    .Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND SKLAD_Produkty_MinMaxOnPositions.TargetType = " & MinimumsAtSectorsTargetTypes.SectorGroup & " ")
                    .Append(vbTab & "LEFT JOIN" & vbTab & "SKLAD_Produkty" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_Produkty.ID = SKLAD_Produkty_MinMaxOnPositions.CatalogItemID ")
                    .Append(vbTab & "LEFT JOIN" & vbTab & "SKLAD_CIS_Nazvy" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev ")
                    ' Without WithCondition no WHERE clause is appended, so the query covers all
                    ' warehouses and WarehouseID is unused.
                    .Append(vbTab & If(WithCondition, " WHERE" & vbTab & "SKLAD_Produkty_MinMaxOnPositions.WarehouseID = " & WarehouseID, ""))
                End With


                Return Query.Text

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                ' An empty string is returned when building the text fails.
                Return ""
            End Try
        End Function


        ''' <summary>
        ''' Picks the fillable minimum with the lowest ID for a target, counting only source stock
        ''' in SourceSectorID, and asks Move.Hold to reserve its fillable quantity for the session.
        ''' Returns the ID from Move.Hold, or -1 when nothing is fillable.
        ''' </summary>
        Public Shared Function HoldFirstMinimum(SessionGUID As String, WarehouseID As Integer, TargetType As MinimumsAtSectorsTargetTypes, TargetID As Integer, SourceSectorID As Integer) As Integer
            Try

                Dim MoveID As Integer = -1
                Dim MinimumInfos As SortedList(Of Integer, MinimumInfo) = Nothing

                ' OnlyFillable set to True ensures that any entry left has QuantityPossibleToFill
                ' above 0; a SourceSectorID of -1 would accept stock in any sector.
                MinimumInfos = GetMinimumInfos(WarehouseID, TargetType, TargetID, SourceSectorID, New List(Of Integer), True)
                If MinimumInfos.Count > 0 Then
                    ' SortedList.First is the entry with the smallest minimum ID. The held
                    ' quantity is QuantityPossibleToFill, for example 2 when 3 are missing but
                    ' only 2 are in the source sector.
                    MoveID = Move.Hold(SessionGUID, WarehouseID, MinimumInfos.First.Value.Target.Type, MinimumInfos.First.Value.Target.ID, MinimumInfos.First.Value.Target.Name, MinimumInfos.First.Value.CatalogItemID, MinimumInfos.First.Value.QuantityPossibleToFill)
                End If

                Return MoveID

            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                ' Errors return -1, the same value as when no fillable minimum exists.
                Return -1
            End Try
        End Function

    End Class
End Namespace
