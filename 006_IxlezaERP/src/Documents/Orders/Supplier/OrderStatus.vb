' Supplier order statuses, valued Koncept 0, Sent 1 and Closed 2. An unset variable reads as
' Koncept.
Imports System.ComponentModel

Namespace Documents.Orders.Supplier
Public Enum OrderStatus
  <Description("(není)")> _na = -1
  <Description("Koncept")> Koncept = 0

  <Description("Odeslaná")> Sent = 1

  <Description("Uzavřená")> Closed = 2
End Enum
End Namespace
