' Holds packing label IDs together with transport, partner and branch IDs, each -1 when unset.
Namespace Warehouse.OutboundPositions

Public Class PackingLabelsInfo
    Public Property PackingLabelIDs As List(Of Integer)
    Public Property TransportID As Integer = -1
    Public Property PartnerID As Integer = -1
    Public Property PartnerBranchID As Integer = -1
End Class
End Namespace
