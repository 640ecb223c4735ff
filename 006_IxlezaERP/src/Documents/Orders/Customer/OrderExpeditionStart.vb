' When shipping of an order starts: immediately, or only once it is complete. 0 matches no member.
Imports System.ComponentModel

Namespace Documents.Orders.Customer
Public Enum OrderExpeditionStart
  <Description("N/A")> _NA = -1
  <Description("Ihned")> Immediately = 1
  <Description("Kompletní")> EntireOnly = 2
End Enum
End Namespace
