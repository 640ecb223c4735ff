' Order type variants. _default = 0 is also what an unset variable holds.
Namespace Documents.Orders
Public Enum CustomOrderTypes
  _default = 0
  _custom = 1
  _profile = 2
End Enum
End Namespace
