' Switches a warehouse between the extended and the dynamic location systems, at group level on
' both sides, as a background process. Run stores the arguments in public fields and starts the
' asynchronous run, and Process then reads only those fields. Process first soft-deletes the rows
' of the destination system's table, either for the whole warehouse or in batches of 20 positions.
' It then reads every distinct position and group pair still active in the source system's table
' and creates or looks up the matching location in the destination system. One SQLCommand is
' reused for every statement, and progress is reported after each batch and each row read.
Imports Ixleza.ERP.Processing
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Config.Global.Products.General
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.TypeExtensions
Imports Ixleza.ERP.Errors

Namespace Warehouse.Inventory.Processes

    Public Class ChangingLocationSystemProcess
        Inherits ProcessAsyncEx
        ''' <summary>
        ''' Must be positive. Process returns before any SQL runs for zero or negative values,
        ''' including this default of -1.
        ''' </summary>
        Public WarehouseID As Integer = -1
        Public SourceLocationSystem As WhsLocationSystem
        Public SourceLocationLevel As WhsLocationLevel
        Public DestinationLocationSystem As WhsLocationSystem
        Public DestinationLocationLevel As WhsLocationLevel
        ''' <summary>
        ''' Chooses in Process between one warehouse-wide reset and the per-position reset. Run
        ''' assigns it from its Boolean argument.
        ''' </summary>
        Public Property ChangeWholeWarehouse As InventoryType = InventoryType.FullInventory
        ''' <summary>
        ''' Positions whose rows are reset when the whole warehouse is not being changed. The list
        ''' is ignored on the warehouse-wide path.
        ''' </summary>
        Public Property PositionIDs As List(Of Integer)

        Public Sub New()
            MyBase.New(True, "Změna pozičního systému", False, PerformanceImpact.mid)
        End Sub

        ''' <summary>
        ''' All state that Process needs is copied into fields here before RunAsync starts the run,
        ''' so the fields must be set first.
        ''' </summary>
        Public Sub Run(ByVal WarehouseID As Integer, ByVal SourceLocationSystem As WhsLocationSystem, ByVal SourceLocationLevel As WhsLocationLevel, ByVal DestinationLocationSystem As WhsLocationSystem, ByVal DestinationLocationLevel As WhsLocationLevel, ByVal ChangeWholeWarehouse As Boolean, ByVal PositionIDs As List(Of Integer))
            Me.WarehouseID = WarehouseID
            Me.SourceLocationSystem = SourceLocationSystem
            Me.SourceLocationLevel = SourceLocationLevel
            Me.DestinationLocationSystem = DestinationLocationSystem
            Me.DestinationLocationLevel = DestinationLocationLevel
            Me.ChangeWholeWarehouse = ChangeWholeWarehouse
            ' Nothing becomes an empty list so the For Each in Process can run. With an empty list
            ' no reset UPDATE is issued and only the rebuild step runs.
            Me.PositionIDs = If(PositionIDs Is Nothing, New List(Of Integer), PositionIDs)
            RunAsync()
        End Sub

        Protected Overrides Sub Process()

            ' The single command carries the reset updates, the count query and the reading query
            ' in turn. Using also disposes it when Exit Sub leaves early.
            Using cmd As New SQLCommand
                Try

                    ReportProgress(0, 1, "", 0, 1, "")

                    If WarehouseID <= 0 Then Exit Sub
                    ' Only a group-level source and a group-level destination are handled. Any
                    ' other level combination, or the same system on both sides, ends without
                    ' database changes.
                    If SourceLocationLevel = WhsLocationLevel.OnGroup And DestinationLocationLevel = WhsLocationLevel.OnGroup Then

                        If SourceLocationSystem = WhsLocationSystem.Extended And DestinationLocationSystem = WhsLocationSystem.Dynamic Then

                            Dim tmpPositions As New List(Of Integer)
                            ' Batch size for the IN list of the per-position reset. For example,
                            ' 45 position IDs produce updates of 20, 20 and then 5 IDs.
                            Dim UpdateLimit As Integer = 20
                            Dim Counter As Integer = 0

                            If ChangeWholeWarehouse Then
                                ReportProgress(2, 0, "Resetování dynamických pozic", 1, 0, "")

                                ' Rows are soft-deleted by setting IsDeleted and stamping the time
                                ' and the current user. There is no position filter here, so every
                                ' dynamic row of the warehouse is marked.
                                cmd.CommandText = " " & vbNewLine &
                                                    vbTab & "UPDATE" & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke " & vbNewLine &
                                                    vbTab & "SET" & vbTab & vbTab & vbTab & "IsDeleted = 1, " & vbNewLine &
                                                    vbTab & vbTab & vbTab & vbTab & "DateUpdated = getdate(), " & vbNewLine &
                                                    vbTab & vbTab & vbTab & vbTab & "IDUserUpdated = " & Session.Info.User.ID & " " & vbNewLine &
                                                    vbTab & "WHERE" & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " "

                                cmd.ExecuteNonQuery()

                                ReportProgress(2, 0, "Resetování dynamických pozic", 1, 1, "")
                            Else

                                ReportProgress(2, 0, "Resetování dynamických pozic", PositionIDs.Count, Counter, $"Pozice {Counter} z {PositionIDs.Count}")

                                ' Counter counts IDs taken from the list, not rows updated, so
                                ' progress advances even for IDs that match no row.
                                For Each PositionID In PositionIDs
                                    Counter += 1
                                    tmpPositions.Add(PositionID)
                                    ' A full batch is flushed at once. With 45 IDs this fires at
                                    ' Counter 20 and 40, and the last 5 IDs are left for the block
                                    ' after the loop.
                                    If tmpPositions.Count = UpdateLimit Then
                                        cmd.CommandText = " " & vbNewLine &
                                            vbTab & "UPDATE" & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke " & vbNewLine &
                                            vbTab & "SET" & vbTab & vbTab & vbTab & "IsDeleted = 1, " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "DateUpdated = getdate(), " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "IDUserUpdated = " & Session.Info.User.ID & " " & vbNewLine &
                                            vbTab & "WHERE" & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " " & vbNewLine &
                                            vbTab & vbTab & vbTab & "AND ID_Pozice IN (" & String.Join(",", tmpPositions) & ") "

                                        cmd.ExecuteNonQuery()

                                        ' Clearing starts the next batch empty. Without it, later
                                        ' IN lists would repeat IDs that were already updated.
                                        tmpPositions.Clear()
                                        ReportProgress(2, 0, "Resetování dynamických pozic", PositionIDs.Count, Counter, $"Pozice {Counter} z {PositionIDs.Count}")
                                    End If
                                Next

                                ' Sends the remainder that did not fill a whole batch. It is
                                ' skipped when the ID count is an exact multiple of 20, because
                                ' the last flush inside the loop already cleared the list.
                                If tmpPositions.Count > 0 Then
                                    cmd.CommandText = " " & vbNewLine &
                                        vbTab & "UPDATE" & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke " & vbNewLine &
                                        vbTab & "SET" & vbTab & vbTab & vbTab & "IsDeleted = 1, " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "DateUpdated = getdate(), " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "IDUserUpdated = " & Session.Info.User.ID & " " & vbNewLine &
                                        vbTab & "WHERE" & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " " & vbNewLine &
                                        vbTab & vbTab & vbTab & "AND ID_Pozice IN (" & String.Join(",", tmpPositions) & ") "

                                    cmd.ExecuteNonQuery()
                                    tmpPositions.Clear()

                                    ReportProgress(2, 0, "Resetování dynamických pozic", PositionIDs.Count, Counter, $"Pozice {Counter} z {PositionIDs.Count}")
                                End If

                            End If

                            ' The total is used only to scale progress. It counts distinct
                            ' position and group pairs among the non-deleted rows of the extended
                            ' table, which is the same filter the reading query below uses.
                            cmd.CommandText = " " & vbNewLine &
                                    vbTab & "SELECT" & vbTab & "COUNT(*) " & vbNewLine &
                                    vbTab & "FROM" & vbTab & "( " & vbNewLine &
                                    vbTab & vbTab & vbTab & "SELECT DISTINCT" & vbTab & vbTab & "ID_Pozice, ID_Skupina " & vbNewLine &
                                    vbTab & vbTab & vbTab & "FROM" & vbTab & vbTab & vbTab & vbTab & "SKLAD_Karty_Skupiny_Pozice" & vbTab & vbTab & "with (nolock) " & vbNewLine &
                                    vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " " & vbNewLine &
                                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND Deleted = 0 " & vbNewLine &
                                    vbTab & vbTab & vbTab & ") DTBL "

                            ' The count and the read are separate queries, so the total is what
                            ' the database held when the count ran.
                            Dim GroupedItemsCount As Integer = cmd.ScalarInt32

                            ' Returns the same pairs that were counted. Each pair is handled once,
                            ' however many rows share it.
                            cmd.CommandText = " " & vbNewLine &
                                vbTab & "SELECT DISTINCT" & vbTab & vbTab & "ID_Pozice, ID_Skupina " & vbNewLine &
                                vbTab & "FROM" & vbTab & vbTab & vbTab & vbTab & "SKLAD_Karty_Skupiny_Pozice" & vbTab & vbTab & "with (nolock) " & vbNewLine &
                                vbTab & "WHERE" & vbTab & vbTab & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " " & vbNewLine &
                                vbTab & vbTab & vbTab & vbTab & vbTab & "AND Deleted = 0 " & vbNewLine &
                                vbTab & " "


                            Counter = 0
                            ' cmd.Read steps through the rows of the query that was just assigned
                            ' to CommandText.
                            While cmd.Read

                                Counter += 1
                                ' A missing or non-numeric ID reaches GetLocationID as -1 through
                                ' ToInt32(-1).
                                Dim LocationID = DynamicLocation.GetLocationID(cmd.Reader("ID_Skupina").ToString.ToInt32(-1), cmd.Reader("ID_Pozice").ToString.ToInt32(-1), WarehouseID)

                                ReportProgress(2, 1, "Vytváření a aktivace dynamických pozic", GroupedItemsCount, Counter, $"Lokace {Counter} z {GroupedItemsCount}")

                            End While

                        ElseIf SourceLocationSystem = WhsLocationSystem.Dynamic And DestinationLocationSystem = WhsLocationSystem.Extended Then

                            Dim tmpPositions As New List(Of Integer)
                            Dim UpdateLimit As Integer = 20
                            Dim Counter As Integer = 0

                            ' The reverse direction resets the extended table instead, and it uses
                            ' that table's Deleted, Deleted_Date and Deleted_IDUser columns.
                            If ChangeWholeWarehouse Then
                                ReportProgress(2, 0, "Resetování rozšířených pozic", 1, 0, "")

                                cmd.CommandText = " " & vbNewLine &
                                                    vbTab & "UPDATE" & vbTab & vbTab & "SKLAD_Karty_Skupiny_Pozice " & vbNewLine &
                                                    vbTab & "SET" & vbTab & vbTab & vbTab & "Deleted = 1, " & vbNewLine &
                                                    vbTab & vbTab & vbTab & vbTab & "Deleted_Date = getdate(), " & vbNewLine &
                                                    vbTab & vbTab & vbTab & vbTab & "Deleted_IDUser = " & Session.Info.User.ID & " " & vbNewLine &
                                                    vbTab & "WHERE" & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " "

                                cmd.ExecuteNonQuery()

                                ReportProgress(2, 0, "Resetování rozšířených pozic", 1, 1, "")
                            Else

                                ReportProgress(2, 0, "Resetování rozšířených pozic", PositionIDs.Count, Counter, $"Pozice {Counter} z {PositionIDs.Count}")

                                ' Batching works as in the other direction: 20 IDs per UPDATE,
                                ' with the remainder sent after the loop.
                                For Each PositionID In PositionIDs
                                    Counter += 1
                                    tmpPositions.Add(PositionID)
                                    If tmpPositions.Count = UpdateLimit Then
                                        cmd.CommandText = " " & vbNewLine &
                                            vbTab & "UPDATE" & vbTab & vbTab & "SKLAD_Karty_Skupiny_Pozice " & vbNewLine &
                                            vbTab & "SET" & vbTab & vbTab & vbTab & "Deleted = 1, " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "Deleted_Date = getdate(), " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "Deleted_IDUser = " & Session.Info.User.ID & " " & vbNewLine &
                                            vbTab & "WHERE" & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " " & vbNewLine &
                                            vbTab & vbTab & vbTab & "AND ID_Pozice IN (" & String.Join(",", tmpPositions) & ") "

                                        cmd.ExecuteNonQuery()

                                        tmpPositions.Clear()
                                        ReportProgress(2, 0, "Resetování rozšířených pozic", PositionIDs.Count, Counter, $"Pozice {Counter} z {PositionIDs.Count}")
                                    End If
                                Next

                                If tmpPositions.Count > 0 Then
                                    cmd.CommandText = " " & vbNewLine &
                                        vbTab & "UPDATE" & vbTab & vbTab & "SKLAD_Karty_Skupiny_Pozice " & vbNewLine &
                                        vbTab & "SET" & vbTab & vbTab & vbTab & "Deleted = 1, " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "Deleted_Date = getdate(), " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "Deleted_IDUser = " & Session.Info.User.ID & " " & vbNewLine &
                                        vbTab & "WHERE" & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " " & vbNewLine &
                                        vbTab & vbTab & vbTab & "AND ID_Pozice IN (" & String.Join(",", tmpPositions) & ") "

                                    cmd.ExecuteNonQuery()
                                    tmpPositions.Clear()

                                    ReportProgress(2, 0, "Resetování rozšířených pozic", PositionIDs.Count, Counter, $"Pozice {Counter} z {PositionIDs.Count}")
                                End If

                            End If

                            ' Only dynamic rows that are not deleted and have Qty above zero are
                            ' counted. Dynamic locations with no stock therefore get no extended
                            ' location.
                            cmd.CommandText = " " & vbNewLine &
                                vbTab & "SELECT" & vbTab & "COUNT(*) " & vbNewLine &
                                vbTab & "FROM" & vbTab & "( " & vbNewLine &
                                vbTab & vbTab & vbTab & "SELECT DISTINCT" & vbTab & vbTab & "ID_Pozice, ID_Skupina " & vbNewLine &
                                vbTab & vbTab & vbTab & "FROM" & vbTab & vbTab & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke" & vbTab & vbTab & "with (nolock) " & vbNewLine &
                                vbTab & vbTab & vbTab & "WHERE" & vbTab & vbTab & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " " & vbNewLine &
                                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND IsDeleted = 0 " & vbNewLine &
                                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND Qty > 0 " & vbNewLine &
                                vbTab & vbTab & vbTab & ") DTBL "

                            Dim GroupedItemsCount As Integer = cmd.ScalarInt32

                            ' Uses the same filter as the count, so each stocked position and
                            ' group pair is read once.
                            cmd.CommandText = " " & vbNewLine &
                                vbTab & "SELECT DISTINCT" & vbTab & vbTab & "ID_Pozice, ID_Skupina " & vbNewLine &
                                vbTab & "FROM" & vbTab & vbTab & vbTab & vbTab & "SKLAD_Karty_Umisteni_Dynamicke" & vbTab & vbTab & "with (nolock) " & vbNewLine &
                                vbTab & "WHERE" & vbTab & vbTab & vbTab & vbTab & "ID_Sklad = " & WarehouseID & " " & vbNewLine &
                                vbTab & vbTab & vbTab & vbTab & vbTab & "AND IsDeleted = 0 " & vbNewLine &
                                vbTab & vbTab & vbTab & vbTab & vbTab & "AND Qty > 0 " & vbNewLine &
                                vbTab & " "


                            Counter = 0
                            While cmd.Read

                                Counter += 1
                                ' Each pair is created as an extended location for this warehouse,
                                ' and an unparsable ID is passed as -1.
                                ExtendedLocation.CreateLocationID(cmd.Reader("ID_Skupina").ToString.ToInt32(-1), cmd.Reader("ID_Pozice").ToString.ToInt32(-1), WarehouseID)

                                ReportProgress(2, 1, "Vytváření a aktivace rozšířených pozic", GroupedItemsCount, Counter, $"Lokace {Counter} z {GroupedItemsCount}")
                            End While
                        End If
                    End If

                Catch ex As Exception
                    ' Exceptions are logged and not rethrown, so the caller sees no error.
                    ' Statements that already ran, such as earlier reset batches, are not undone
                    ' here.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub
    End Class
End Namespace
