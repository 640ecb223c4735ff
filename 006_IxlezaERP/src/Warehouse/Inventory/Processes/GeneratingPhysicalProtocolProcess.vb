' Builds a protocol of physical differences for a dynamic inventory as a background process. Run
' stores the inventory, and Process computes the protocol items from it and creates a
' PhysicalCorrections protocol. It then writes the items by concatenating their SQL into batches
' of 20 on one command, with any remainder written after the loop. ProtocolID is published only
' after every batch has run.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.TypeExtensions
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Errors

Namespace Warehouse.Inventory.Processes
    Public Class GeneratingPhysicalProtocolProcess
        Inherits ProcessAsyncEx
        Public Inventory As DynamicInventory = Nothing
        Public OrderIDs As New List(Of Integer)
        Public PositionIDs As New List(Of Integer)
        ''' <summary>
        ''' Stays -1 unless Process finishes writing all items, so callers can test it to see
        ''' whether the run succeeded.
        ''' </summary>
        Public ProtocolID As Integer = -1

        Public Sub New()
            MyBase.New(True, "Generování protokolu fyzických rozdílů", False, PerformanceImpact.mid)
        End Sub

        Public Sub Run(ByVal Inventory As DynamicInventory)
            Me.Inventory = Inventory
            RunAsync()
        End Sub

        Protected Overrides Sub Process()

            Using cmd = New SQLCommand
                Try
                    ReportProgress(0, "")

                    Dim PhysicalProtocolItems = New List(Of PhysicalProtocolItem)

                    ReportProgress(2, 0, "Počítání fyzických rozdílů", 1, 0, "")
                    ' The computed items arrive as a dictionary, and only its values are written.
                    PhysicalProtocolItems = PhysicalProtocol.CountPhysicalProtocolItems(Inventory).Values.ToList
                    ReportProgress(2, 0, "Počítání fyzických rozdílů", 1, 1, "")

                    Dim ProtocolID As Integer = Protocol.CreateProtocol(ProtocolType.PhysicalCorrections, Inventory.ID, "")

                    ' Items are written only when the protocol was created with a positive ID.
                    If ProtocolID > 0 Then
                        cmd.CommandText = " "

                        ReportProgress(2, 1, "Zápis fyzických rozdílů", PhysicalProtocolItems.Count, 0, "")
                        Dim Counter As Integer = 0
                        For Each PhysicalProtocolItem In PhysicalProtocolItems
                            cmd.CommandText &= Protocol.CreatePhysicalProtocolItemSQLQuery(ProtocolID, PhysicalProtocolItem)
                            Counter += 1

                            ' Flushes every 20 items and then resets the text to empty.
                            If Counter Mod 20 = 0 Then
                                cmd.ExecuteNonQuery(300)
                                cmd.CommandText = ""

                                ReportProgress(2, 1, "Zápis fyzických rozdílů", PhysicalProtocolItems.Count, Counter, "")
                            End If
                        Next
                        ' Writes a final partial batch. For example, 45 items are written at 20
                        ' and 40, and the last 5 are written here. With 40 items the text is
                        ' already empty, so nothing runs.
                        If cmd.CommandText <> "" Then
                            cmd.ExecuteNonQuery(300)
                        End If

                        ' Assigns the local ID to the public field, which the local variable
                        ' shadows, only after every write has run.
                        Me.ProtocolID = ProtocolID
                        ReportProgress(2, 1, "Zápis fyzických rozdílů", PhysicalProtocolItems.Count, Counter, "")
                    End If

                Catch ex As Exception
                    ' Errors are logged and not rethrown. If a write fails, the protocol row
                    ' remains but ProtocolID stays -1.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub
    End Class
End Namespace
