' Per-item outcome codes for sent orders, with none at -1.
Namespace Orders.Sending
    Public Enum ResponseItemStatus
        none = -1
        OrderedProperly = 0
        OrderedUncomplete = 1
        NotOrdered = 2
        NotFound = 5
        InvalidItem = 6
    End Enum
End Namespace
