' Writes a caller-supplied batch of sector minimum changes to storage as a background process. Run
' stores the list and starts the process. Process then calls Sectors.SetMinimum once per change in
' list order and reports progress after each one. Any exception is logged rather than rethrown.
Imports Ixleza.ERP.Processing
Imports Ixleza.ERP.Warehouse.Locations.MinimumsAtSectors
Imports Ixleza.ERP.Errors

Namespace Warehouse.Locations.Processes

    Public Class ApplyMinimumsAtSectorsChangesProcess
        Inherits ProcessAsyncEx

        Private Changes As List(Of MinimumsAtSectorsChange)

        Public Sub New()
            MyBase.New(True, "Aplikování minim v sektorech", False, PerformanceImpact.mid)
        End Sub

        Public Sub Run(Changes As List(Of MinimumsAtSectorsChange))
            Me.Changes = Changes
            RunAsync()
        End Sub

        Protected Overrides Sub Process()
            Try
                ReportProgress(1, 0, "Aplikování minim v sektorech", Changes.Count, 0, "")

                Dim m As Integer = 0
                For Each Change In Changes
                    m += 1
                    ' Minimum is read through .Value, so a change without a minimum throws here;
                    ' the catch then logs it and the remaining changes are not applied.
                    Sectors.SetMinimum(Change.WarehouseID, Change.TargetType, Change.TargetID, Change.CatalogItemID, Change.Minimum.Value)
                    ReportProgress(1, 0, "Aplikování minim v sektorech", Changes.Count, m, "Minimum " & m & " z " & Changes.Count)
                Next

                ReportProgress(1, 1, "Hotovo", 0, 0, "")

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class

End Namespace
