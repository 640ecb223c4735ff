' Order item row of the progress panel, keyed by its order item ID as text.
Imports Ixleza.ERP.General.ProgressPanel

Namespace Warehouse.OrderPicking.ProgressPanel
    Public Class CellItemOrderItem
        Inherits CellItemBase

        Sub New(OrderItemID As Integer)
            Me.Key = CStr(OrderItemID)
        End Sub

    End Class
End Namespace
