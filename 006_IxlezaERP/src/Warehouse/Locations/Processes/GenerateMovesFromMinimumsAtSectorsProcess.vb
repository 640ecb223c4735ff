' Generates stock moves that top up sector minimums from source sectors, carrying out each move
' immediately. Run stores the selection, loads sort settings and starts the process. Process loads
' the minimum infos for that selection, picks a single target location for each one, and draws
' from its source locations in order until the fillable quantity is covered. Each move is held,
' picked, taken from the source, added to the target and committed, all under one session GUID.
' The created move IDs and that GUID can be read afterwards, and the GUID is cleared when no move
' was made.
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Warehouse.Locations.MinimumsAtSectors
Imports Ixleza.ERP.Errors

Namespace Warehouse.Locations.Processes

    Public Class GenerateMovesFromMinimumsAtSectorsProcess
        Inherits ProcessAsyncEx

        Private WarehouseID As Integer = -1
        Private TargetType As MinimumsAtSectorsTargetTypes = MinimumsAtSectorsTargetTypes.Sector
        Private TargetID As Integer = -1
        Private SourceSectorID As Integer = -1
        Private MinimumIDs As List(Of Integer)

        ''' <summary>
        ''' Fallback target position for minimums that have no target location; a value of zero or
        ''' below turns the fallback off.
        ''' </summary>
        Private PositionIDForNoTargetPositionItems As Integer = -1

        Private SortSettings As SortSettings = Nothing

        Public Property SessionGUID As String = ""
        ''' <summary>
        ''' Collects each move that got a positive hold ID; its count also decides in the Finally
        ''' block whether SessionGUID is kept.
        ''' </summary>
        Public Property MoveIDs As New List(Of Integer)

        Public Sub New()
            MyBase.New(True, "Generování pohybů podle minim v sektorech", True, PerformanceImpact.mid)
        End Sub

        Public Sub Run(WarehouseID As Integer, TargetType As MinimumsAtSectorsTargetTypes, TargetID As Integer, SourceSectorID As Integer, MinimumIDs As List(Of Integer), PositionIDForNoTargetPositionItems As Integer)
            Me.WarehouseID = WarehouseID
            Me.TargetType = TargetType
            Me.TargetID = TargetID
            Me.SourceSectorID = SourceSectorID
            Me.MinimumIDs = MinimumIDs
            Me.PositionIDForNoTargetPositionItems = PositionIDForNoTargetPositionItems

            Me.SortSettings = (SortSettings.LoadForFillingSectors)

            RunAsync()
        End Sub

        Protected Overrides Sub Process()
            Try
                ReportProgress(1, 0, "Generování pohybů podle minim v sektorech", MinimumIDs.Count, 0, "")

                ' A fresh GUID per run groups all holds of this run under one session.
                SessionGUID = Guid.NewGuid.ToString

                Dim m As Integer = 0
                Dim QuantityToMove As Integer = 0
                Dim SourceLocations As List(Of LocationInfo) = Nothing
                Dim MoveID As Integer = -1

                Dim MinimumsInfo As SortedList(Of Integer, MinimumInfo) = Nothing

                ' Minimums come back in a SortedList, so they are processed in ascending key
                ' order.
                MinimumsInfo = MinimumInfo.GetMinimumInfos(WarehouseID, TargetType, TargetID, SourceSectorID, MinimumIDs, False)

                For Each Minimum In MinimumsInfo.Values
                    ' Exit Sub still passes through Finally, so a cancel before any move leaves
                    ' SessionGUID empty.
                    If CancelPending Then Exit Sub
                    m += 1

                    If Minimum.TargetLocations.Count = 0 And PositionIDForNoTargetPositionItems > 0 Then

                        Dim PositionID As Integer
                        PositionID = PositionIDForNoTargetPositionItems

                        ' Only a positive location ID is accepted; otherwise the minimum keeps no
                        ' target and is skipped below.
                        Dim LocationID As Integer = DynamicLocation.GetLocationID(Minimum.CatalogItemID, PositionID, WarehouseID)
                        If LocationID > 0 Then
                            Dim LocationInfo As New LocationInfo
                            LocationInfo.ID = LocationID
                            LocationInfo.PositionID = PositionID
                            Minimum.TargetLocations.Add(LocationInfo.ID, LocationInfo)
                        End If
                    End If

                    Dim TargetLocationID As Integer = -1
                    Dim TargetLocationPositionID As Integer = -1
                    ' Exactly one target location is required. With none or several, the minimum
                    ' is skipped without a progress report, so m can jump between reports.
                    If Minimum.TargetLocations.Count = 1 Then
                        TargetLocationID = Minimum.TargetLocations.First.Value.ID
                        TargetLocationPositionID = Minimum.TargetLocations.First.Value.PositionID
                    Else
                        Continue For
                    End If

                    QuantityToMove = Minimum.QuantityPossibleToFill
                    ' A zero or negative fillable quantity means there is nothing to move, so the
                    ' minimum is skipped.
                    If QuantityToMove <= 0 Then Continue For

                    For Each SourceLocation In Minimum.SourceLocations.Values
                        If QuantityToMove <= 0 Then Exit For
                        If SourceLocation.Qty <= 0 Then Continue For

                        ' Takes what this source can give. For example, with a need of 10 and
                        ' sources holding 4, 0 and 8, it takes 4, skips the empty one, then takes
                        ' 6 and stops.
                        Dim qty = Math.Min(QuantityToMove, SourceLocation.Qty)

                        ' When the hold fails (an ID of zero or below), no stock changes and
                        ' QuantityToMove stays the same, so the next source tries to cover it.
                        MoveID = Move.Hold(SessionGUID, WarehouseID, MinimumsAtSectorsTargetTypes.Sector, SourceLocation.Sector.ID, SourceLocation.Sector.Name, Minimum.CatalogItemID, qty)
                            If MoveID > 0 Then

                                '' Zapsání odkud jdou do skladu
                                ' The pick is recorded before the stock moves, so a failed record leaves the stock in place.
                                Move.UpdatePicked(MoveID, SourceLocation.PositionID, Session.Info.User.ID, Session.Info.Machine.MachineName, qty, Session.Info.User.ID)
                                '' ----------------------------------------------------------------------------------------------
                                '' Přebrání položek z lokace
                                '' ----------------------------------------------------------------------------------------------
                                DynamicLocation.SubtractQuantity(SourceLocation.ID, qty, DynamicLocationMovementType.FillingPositions, -1, -1, -1, -1, -1)

                                ' -----------------------------------------------------------------------------------------------
                                ' položky vyskladní na pozici v sektoru
                                ' -----------------------------------------------------------------------------------------------
                                DynamicLocation.AddQuantity(TargetLocationID, qty, DynamicLocationMovementType.FillingPositions, -1, -1, -1, -1, -1)
                                ' Commit records the target position, which completes the move
                                ' after both quantity changes.
                                Move.UpdateCommitted(MoveID, TargetLocationPositionID, Session.Info.User.ID, Session.Info.Machine.MachineName)

                                Me.MoveIDs.Add(MoveID)

                                ' Reduced only after a successful hold, so the loop ends once the
                                ' need is met.
                                QuantityToMove -= qty

                        End If

                    Next
                    ReportProgress(1, 0, "Generování pohybů podle minim v sektorech", MinimumIDs.Count, m, "Minmax " & m & " z " & MinimumIDs.Count)
                Next

                ReportProgress(1, 1, "Hotovo", 0, 0, "")
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Finally
                ' An empty GUID tells callers that this run produced no moves, including after an
                ' error or a cancel.
                If Me.MoveIDs.Count = 0 Then
                    SessionGUID = ""
                End If
            End Try

        End Sub

    End Class

End Namespace
