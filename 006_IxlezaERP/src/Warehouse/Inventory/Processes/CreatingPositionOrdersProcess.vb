' Creates an inventory check order for each given position and blocks the positions that got one,
' as a background process. Run stores the inventory ID and position list, and Process asks
' PositionOrder for an order ID and its SQL for each position. It concatenates the SQL for each
' group of 20 positions into one command, and only after that command has run does it add the
' order IDs to OrderIDs and set the positions as blocked. Any remainder is handled the same way
' after the loop.
Imports Ixleza.ERP.Processing
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ERP.Errors

Namespace Warehouse.Inventory.Processes
    Public Class CreatingPositionOrdersProcess
        Inherits ProcessAsyncEx
        Public InventoryID As Integer = -1
        Public PositionIDs As New List(Of Integer)
        ''' <summary>
        ''' Result list filled as batches succeed. Run does not clear it, so a reused instance keeps
        ''' earlier IDs.
        ''' </summary>
        Public OrderIDs As New List(Of Integer)

        Public Sub New()
            MyBase.New(True, "Vytváření inventurních příkazů ke kontrole", False, PerformanceImpact.mid)
        End Sub

        Public Sub Run(ByVal InventoryID As Integer, ByVal PositionIDs As List(Of Integer))
            Me.InventoryID = InventoryID
            Me.PositionIDs = PositionIDs
            RunAsync()
        End Sub

        Protected Overrides Sub Process()

            Using cmd As New SQLCommand
                Try
                    ReportProgress(1, 0, "Inicializace zápisu příkazů do inventury", 1, 0, "")
                    If InventoryID <= 0 Then Exit Sub

                    cmd.CommandText = " "
                    Dim Counter As Integer = 0
                    Dim tmpPositionIDs As New List(Of Integer)
                    Dim tmpOrderIDs As New List(Of Integer)

                    ReportProgress(1, 0, "Zápis příkazů do inventury", PositionIDs.Count, Counter, $"Položky {Counter} z {PositionIDs.Count}")
                    For Each PositionID In PositionIDs

                        Dim CreateCMD = PositionOrder.GetCreateSQLCommand(InventoryID, PositionID, Session.Info.User.ID)
                        ' A key of zero or less means no order is made for this position: nothing
                        ' is appended and the position is not blocked.
                        If CreateCMD.Key > 0 Then
                            cmd.CommandText &= " " & CreateCMD.Value
                            tmpOrderIDs.Add(CreateCMD.Key)
                            tmpPositionIDs.Add(PositionID)
                        End If

                        Counter += 1
                        ' Counter counts every position, including skipped ones, so batches are 20
                        ' positions rather than 20 orders. With 45 positions the SQL runs at 20,
                        ' at 40 and then after the loop.
                        If Counter Mod 20 = 0 Then
                            cmd.ExecuteNonQuery(300)
                            OrderIDs.AddRange(tmpOrderIDs)
                            ' Blocking follows the execution, so positions are blocked only when
                            ' their orders were written.
                            Position.AreBlocked(tmpPositionIDs) = True

                            cmd.CommandText = " "
                            tmpPositionIDs.Clear()
                            tmpOrderIDs.Clear()

                            ReportProgress(1, 0, "Zápis příkazů do inventury", PositionIDs.Count, Counter, $"Položky {Counter} z {PositionIDs.Count}")
                        End If
                    Next

                    If cmd.CommandText <> "" Then
                        cmd.ExecuteNonQuery(300)
                        OrderIDs.AddRange(tmpOrderIDs)
                        Position.AreBlocked(tmpPositionIDs) = True
                    End If
                    ReportProgress(1, 0, "Zápis příkazů do inventury", PositionIDs.Count, Counter, $"Položky {Counter} z {PositionIDs.Count}")


                Catch ex As Exception
                    ' Errors are logged and swallowed. OrderIDs then holds only the batches that
                    ' ran before the failure.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

    End Class
End Namespace
