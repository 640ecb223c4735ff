' Supplier order item statuses. Value 3 is skipped between PartialFinished (2) and
' FinishedPartialCanceled (4). An unset variable reads as Active (0).
Imports System.ComponentModel

Namespace Documents.Orders.Supplier
Public Enum OrderItemStatus
  <Description("(není)")> _NA = -1
  <Description("Aktivní")> Active = 0
  <Description("Uzavřená")> Finished = 1
  <Description("Částečně uzavřená")> PartialFinished = 2
  <Description("Uzavřená (částečně zrušená)")> FinishedPartialCanceled = 4
  <Description("Zrušená")> Canceled = 5
End Enum
End Namespace
