' Price levels. There is no 0 member, so an unset variable matches neither level.
Namespace Documents
Public Enum PriceLevels
  Customer = 1
  Subcustomer = 2
End Enum
End Namespace
