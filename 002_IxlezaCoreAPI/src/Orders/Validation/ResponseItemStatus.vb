' Per-item validation outcomes, sharing codes 5 and 6 with sending statuses.
Namespace Orders.Validation
Public Enum ResponseItemStatus
    Valid = 0
    NotFound = 5
    Invalid = 6
End Enum
End Namespace
