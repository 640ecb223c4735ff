' Builds a protocol of position differences for an inventory in one warehouse as a background
' process. Run stores the inventory and warehouse IDs, and Process computes the items for that
' pair and creates a PositionCorrections protocol. It writes the items as concatenated SQL in
' batches of 20, with a final partial batch after the loop. ProtocolID becomes set only after all
' of them have been written.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.TypeExtensions
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Errors

Namespace Warehouse.Inventory.Processes
    Public Class GeneratingPositionProtocolProcess
        Inherits ProcessAsyncEx
        Public InventoryID As Integer = -1
        Public OrderIDs As New List(Of Integer)
        Public WarehouseID As Integer = -1
        ''' <summary>
        ''' Remains -1 unless every item was written, which makes it the success signal for callers.
        ''' </summary>
        Public ProtocolID As Integer = -1

        Public Sub New()
            MyBase.New(True, "Generování protokolu pozičních rozdílů", False, PerformanceImpact.mid)
        End Sub

        Public Sub Run(ByVal InventoryID As Integer, ByVal WarehouseID As Integer)
            Me.InventoryID = InventoryID
            Me.WarehouseID = WarehouseID
            RunAsync()
        End Sub

        Protected Overrides Sub Process()

            Using cmd As New SQLCommand
                Try
                    ReportProgress(0, "")

                    Dim PositionProtocolItems = New List(Of PositionProtocolItem)

                    ReportProgress(2, 0, "Počítání pozičních rozdílů", 1, 0, "")
                    ' Items come from a dictionary keyed by the counting step, and its values are
                    ' listed in enumeration order.
                    PositionProtocolItems = PositionProtocolItem.CountPositionProtocolItems(InventoryID, WarehouseID).Values.ToList
                    ReportProgress(2, 0, "Počítání pozičních rozdílů", 1, 1, "")

                    Dim ProtocolID As Integer = Protocol.CreateProtocol(ProtocolType.PositionCorrections, InventoryID, "")

                    ' A protocol ID of zero or less skips all writing and leaves ProtocolID at -1.
                    If ProtocolID > 0 Then
                        cmd.CommandText = " "

                        ReportProgress(2, 1, "Zápis pozičních rozdílů", PositionProtocolItems.Count, 0, "")
                        Dim Counter As Integer = 0
                        For Each PositionProtocolItem In PositionProtocolItems
                            cmd.CommandText &= Protocol.CreatePositionProtocolItemSQLQuery(ProtocolID, PositionProtocolItem)
                            Counter += 1

                            ' Executes each full group of 20 statements and clears the text before
                            ' the next group.
                            If Counter Mod 20 = 0 Then
                                cmd.ExecuteNonQuery(300)
                                cmd.CommandText = ""

                                ReportProgress(2, 1, "Zápis pozičních rozdílů", PositionProtocolItems.Count, Counter, "")
                            End If
                        Next
                        ' Sends only the leftover statements. For example, 23 items are written at
                        ' 20 and then 3 here, while with 20 items the text is empty and this is
                        ' skipped.
                        If cmd.CommandText <> "" Then
                            cmd.ExecuteNonQuery(300)
                        End If

                        ' The public field is assigned only after all writes, because the local
                        ' variable of the same name shadows it.
                        Me.ProtocolID = ProtocolID
                        ReportProgress(2, 1, "Zápis pozičních rozdílů", PositionProtocolItems.Count, Counter, "")
                    End If

                Catch ex As Exception
                    ' Failures are logged and swallowed. A protocol created before the failure
                    ' keeps whatever batches had already run.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub
    End Class
End Namespace
