' Invoicing state of an issued delivery note item. An unset variable holds 0, so it reads as
' NotInvoiced, not as unknown (-1).
Imports System.ComponentModel

Namespace Documents.DeliveryNotes.Issued
Public Enum ItemInvoicingStates
  <Description("(není)")> unknown = -1

  <Description("Nevyfakturováno")> NotInvoiced = 0
  <Description("Částečně vyfakturováno")> PartialyInvoiced = 1
  <Description("Vyfakturováno")> Invoiced = 3
  <Description("Prázdné")> Empty = 10
End Enum
End Namespace
