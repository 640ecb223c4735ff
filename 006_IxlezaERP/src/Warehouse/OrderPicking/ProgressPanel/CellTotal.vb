' Totals cell with the fixed key "-" and the caption "Totals". SelectSubItems returns a new list
' of every sub-item of the given item, without casting or filtering, or an empty list if reading
' them fails.
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.General.ProgressPanel

Namespace Warehouse.OrderPicking.ProgressPanel
    Public Class CellTotal
        Inherits CellBase

        Sub New()
            MyBase.New(TileTypes._NA, "-", "Totals")
        End Sub

        Public Overrides Function SelectSubItems(Item As CellItemBase) As List(Of CellSubItemBase)
            Try

                Dim Output As New List(Of CellSubItemBase)

                For Each SubItem As CellSubItemBase In Item.SubItems
                    Output.Add(SubItem)
                Next

                Return Output
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New List(Of CellSubItemBase)
            End Try
        End Function
    End Class
End Namespace
