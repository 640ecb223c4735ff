' EDI order item statuses. Values 1 to 5 follow the declaration order, and Finished jumps to 20.
' An unset variable's 0 matches no member, not _NA (-1).
Imports System.ComponentModel

Namespace Documents.Orders.Supplier
Public Enum EDIOrderItemStatus
  <Description("(není info)")> _NA = -1
  <Description("Přijato")> Created = 1

  <Description("Objednáno")> Ordered = 2
  <Description("Potvrzeno")> Received = 3
  <Description("Expedováno")> Expedited = 4

  <Description("Zrušeno")> Rejected = 5

  <Description("Vyřízeno")> Finished = 20

End Enum
End Namespace
