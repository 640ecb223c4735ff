' Data for one sub-item of an order item, holding the IDs that the zone, transport and customer
' cells compare against. Most IDs default to -1, but both branch IDs default to 1.
Imports Ixleza.ERP.General.ProgressPanel

Namespace Warehouse.OrderPicking.ProgressPanel
    Public Class CellSubItemOrderItem
        Inherits CellSubItemBase

        Public Property ZoneID As Integer = -1
        Public Property TransportID As Integer = -1
        Public Property IsInterbranch As Boolean = False
        Public Property CustomerID As Integer = -1
        Public Property CustomerBranchID As Integer = 1
        Public Property SourceSystemBranchID As Integer = 1
        Public Property OrderID As Integer = -1
        Public Property OrderItemID As Integer = -1
        Public Property ReleaseItemID As Integer = -1
        Public Property TransportPrepareID As Integer = -1

    End Class
End Namespace
