' Priorities ordered by value: Low (-1) is below Base (0), which is below High (1). An unset
' variable reads as Base.
Namespace Documents.Orders
Public Enum OrderTypePriority
  Low = -1
  [Base] = 0
  High = 1
End Enum
End Namespace
